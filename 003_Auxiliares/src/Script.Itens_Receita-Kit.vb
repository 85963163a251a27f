' Builds three T-SQL batches for SQL Server as strings, one each for TB_ITENS_RECEITA,
' TB_INTER_ESTADUAL and TB_KIT. Every batch follows the same three steps. If sys.tables has no
' such table, it creates the table. Otherwise it checks each expected column by name in
' sys.columns and adds only the missing ones. It then adds a primary key unless sys.objects
' already holds an object with that key's name. Because every step is guarded, the same batch can
' be run again against a database that is already partly or fully upgraded. None of the functions
' opens a connection or runs the SQL; each only returns the text.
Partial Public Class Script

#Region "Criação de Tabelas"

    'CRIA TABELAS
    Private Shared Function Itens_Receita() As String
        ' Filled in three stages: a create branch, then an ELSE upgrade branch appended to it,
        ' then a separate primary-key block. The IF/ELSE pair must stay in one batch string so
        ' that ELSE binds to the table-existence test.
        Dim sSQL As String

        ' The first six columns are NOT NULL because they are the six columns of the primary key
        ' added further down. SQL Server refuses a primary key on nullable columns, so loosening
        ' any of them here would make the key step fail on a fresh database.
        sSQL = "  IF NOT EXISTS ( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')  " & vbCrLf &
               "  BEGIN " & vbCrLf &
               "     CREATE TABLE TB_ITENS_RECEITA( " & vbCrLf &
               "           COD_LOJA VARCHAR(10) NOT NULL, " & vbCrLf &
               "           COD_PRODUTO VARCHAR(14) NOT NULL, " & vbCrLf &
               "           NRO_ORCAMENTO VARCHAR(15) NOT NULL, " & vbCrLf &
               "           DTA_ORCAMENTO DATETIME NOT NULL, " & vbCrLf &
               "           DTA_RECEITA DATETIME NOT NULL, " & vbCrLf &
               "           IDE_SEQFIS INT NOT NULL, " & vbCrLf &
               "           NRO_CRM VARCHAR(20), " & vbCrLf &
               "           DSC_NOTIFICACAO VARCHAR(20), " & vbCrLf &
               "           DSC_COMPRADOR VARCHAR(100), " & vbCrLf &
               "           NRO_DOCUMENTO VARCHAR(50), " & vbCrLf &
               "           FLG_SEXO VARCHAR(1), " & vbCrLf &
               "           DSC_PACIENTE VARCHAR(100), " & vbCrLf &
               "           COD_CID VARCHAR(10), " & vbCrLf &
               "           FLG_PROLONGADO VARCHAR(1), " & vbCrLf &
               "           NRO_IDADE INT, " & vbCrLf &
               "           COD_UF VARCHAR(2), " & vbCrLf &
               "           COD_ORGAO VARCHAR(10), " & vbCrLf &
               "           COD_TIPO_DOCUMENTO VARCHAR(10), " & vbCrLf &
               "           QTD_RECEITA DECIMAL(12,4)," & vbCrLf &
               "           COD_CLIENTE VARCHAR(7)," & vbCrLf &
               "           COD_DEPENDENTE VARCHAR(15)," & vbCrLf &
               "           NRO_CEP VARCHAR(8),  " & vbCrLf &
               "           NOME_LOGRADOURO VARCHAR(50),  " & vbCrLf &
               "           NRO_IMOVEL VARCHAR(10),  " & vbCrLf &
               "           BAIRRO VARCHAR(25),  " & vbCrLf &
               "           MUNICIPIO VARCHAR(30),  " & vbCrLf &
               "           NRO_FONE VARCHAR(15), " & vbCrLf &
               "           DSC_OBSERVACAO VARCHAR(100), " & vbCrLf &
               "           IDE_RECEITA VARCHAR(5))" & vbCrLf &
               "  END" & vbCrLf

        ' Runs only when the table already exists. Each check matches the column name and the
        ' table's object_id, so a column with the same name in another table does not count. Key
        ' columns added here are NOT NULL with a DEFAULT because SQL Server needs a value for rows
        ' already in the table. Existing rows get '' for text columns, GETDATE() for DTA_ORCAMENTO
        ' and DTA_RECEITA, and 0 for IDE_SEQFIS. DSC_ENDERECO_COMPRADOR is dropped whenever it is
        ' found. NRO_DOCUMENTO is re-declared as VARCHAR(50) on every run, so any stored value
        ' must fit 50 characters.
        sSQL = sSQL & " ELSE " & vbCrLf &
        "  BEGIN " & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND OBJECT_ID = " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        " 				   ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('')" & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PRODUTO' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('') " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_ORCAMENTO' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD NRO_ORCAMENTO VARCHAR(15) NOT NULL DEFAULT ('')   " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ORCAMENTO' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD DTA_ORCAMENTO DATETIME NOT NULL DEFAULT (GETDATE()) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_SEQFIS' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD IDE_SEQFIS INT NOT NULL DEFAULT (0) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CRM' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD NRO_CRM VARCHAR(20) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_NOTIFICACAO' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD DSC_NOTIFICACAO VARCHAR(20) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_RECEITA' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD DTA_RECEITA DATETIME NOT NULL DEFAULT (GETDATE())" & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_COMPRADOR' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD DSC_COMPRADOR VARCHAR(100) " & vbCrLf &
        "     END" & vbCrLf &
        " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_ENDERECO_COMPRADOR' AND OBJECT_ID =  " & vbCrLf &
        " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        " 	  BEGIN " & vbCrLf &
        " 			ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        " 				DROP COLUMN DSC_ENDERECO_COMPRADOR  " & vbCrLf &
        " 	  END " & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_DOCUMENTO' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD NRO_DOCUMENTO VARCHAR(50) " & vbCrLf &
        "     END" & vbCrLf &
        "     ELSE" & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ALTER COLUMN NRO_DOCUMENTO VARCHAR(50) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_SEXO' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD FLG_SEXO VARCHAR(1) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_PACIENTE' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD DSC_PACIENTE VARCHAR(100) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CID' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD COD_CID VARCHAR(10) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_PROLONGADO' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "             ADD FLG_PROLONGADO VARCHAR(1) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_IDADE' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD NRO_IDADE INT " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_UF' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD COD_UF VARCHAR(2) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_ORGAO' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD COD_ORGAO VARCHAR(10) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_DOCUMENTO' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD COD_TIPO_DOCUMENTO  VARCHAR(10) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_RECEITA' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD QTD_RECEITA DECIMAL(12,4) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CLIENTE' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD COD_CLIENTE VARCHAR(7) " & vbCrLf &
        "     END" & vbCrLf &
        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_DEPENDENTE' AND OBJECT_ID =  " & vbCrLf &
        "                    (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        "     BEGIN" & vbCrLf &
        "           ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        "              ADD COD_DEPENDENTE VARCHAR(15) " & vbCrLf &
        "     END" & vbCrLf &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CEP' AND  " & vbCrLf &
        " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        " 		BEGIN  " & vbCrLf &
        " 			ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        " 				ADD NRO_CEP VARCHAR(8) " & vbCrLf &
        " 		END " & vbCrLf &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NOME_LOGRADOURO' AND  " & vbCrLf &
        " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        " 		BEGIN  " & vbCrLf &
        " 			ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        " 				ADD NOME_LOGRADOURO VARCHAR(50) " & vbCrLf &
        " 		END " & vbCrLf &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_IMOVEL' AND  " & vbCrLf &
        " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        " 		BEGIN  " & vbCrLf &
        " 			ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        " 				ADD NRO_IMOVEL VARCHAR(10) " & vbCrLf &
        " 		END " & vbCrLf &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'BAIRRO' AND  " & vbCrLf &
        " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        " 		BEGIN  " & vbCrLf &
        " 			ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        " 				ADD BAIRRO VARCHAR(25) " & vbCrLf &
        " 		END " & vbCrLf &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'MUNICIPIO' AND  " & vbCrLf &
        " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        " 		BEGIN  " & vbCrLf &
        " 			ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        " 				ADD MUNICIPIO  VARCHAR(30) " & vbCrLf &
        " 		END " & vbCrLf &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_FONE' AND  " & vbCrLf &
        " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        " 		BEGIN  " & vbCrLf &
        " 			ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        " 				ADD NRO_FONE  VARCHAR(15) " & vbCrLf &
        " 		END " & vbCrLf &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_OBSERVACAO' AND  " & vbCrLf &
        " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        " 		BEGIN  " & vbCrLf &
        " 			ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        " 				ADD DSC_OBSERVACAO VARCHAR(100) " & vbCrLf &
        " 		END " & vbCrLf &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_RECEITA' AND  " & vbCrLf &
        " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) " & vbCrLf &
        " 		BEGIN  " & vbCrLf &
        " 			ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
        " 				ADD IDE_RECEITA  VARCHAR(5) " & vbCrLf &
        " 		END " & vbCrLf &
        " END " & vbCrLf

        ' Sits outside the IF/ELSE, so it runs both after a fresh create and after an upgrade. The
        ' test only looks for an object named TB_ITENS_RECEITA_PK. A constraint with that name but
        ' different columns is left alone. The key spans COD_LOJA, COD_PRODUTO, NRO_ORCAMENTO,
        ' DTA_ORCAMENTO, IDE_SEQFIS and DTA_RECEITA. Existing rows must be unique across all six,
        ' including values just filled by the defaults above. For example, two old rows that both
        ' receive COD_LOJA '' and IDE_SEQFIS 0 and otherwise match make ADD CONSTRAINT fail.
        sSQL = sSQL & " IF NOT EXISTS( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ITENS_RECEITA_PK') " & vbCrLf &
               "  BEGIN " & vbCrLf &
               "  		ALTER TABLE TB_ITENS_RECEITA " & vbCrLf &
               "  			ADD CONSTRAINT TB_ITENS_RECEITA_PK PRIMARY KEY (COD_LOJA,  " & vbCrLf &
               "  															               COD_PRODUTO,  " & vbCrLf &
               "  															               NRO_ORCAMENTO,  " & vbCrLf &
               "  															               DTA_ORCAMENTO, " & vbCrLf &
               "  															               IDE_SEQFIS, " & vbCrLf &
               "                                                             DTA_RECEITA) " & vbCrLf &
               " END " & vbCrLf

        ' Unlike the other two builders, this one has no Try block, so the concatenated batch is
        ' returned exactly as built.
        Return sSQL
    End Function

    ''' <summary>
    ''' Builds the batch for TB_INTER_ESTADUAL, whose key is a single auto-numbered column instead
    ''' of the composite keys used by the other two tables.
    ''' </summary>
    Private Shared Function Inter_Estadual() As String
        ' Stays unassigned until the first concatenation; the Catch gives it a value on the
        ' failure path, so Return always has a string.
        Dim sSQL As String

        ' Any exception thrown while the text is assembled is turned into an empty result instead
        ' of being passed to the caller.
        Try
            ' IDENTITY(1,1) numbers rows 1, 2, 3 and so on as they are inserted. An identity
            ' column is implicitly NOT NULL, which is why it alone can carry the primary key while
            ' every other column stays nullable. PER_ALIQUOTA is DECIMAL(5,2), holding up to three
            ' integer digits and two decimals, for example 12.00 or 4.50, with a maximum of
            ' 999.99.
            sSQL = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_INTER_ESTADUAL') " & vbCrLf &
                   "BEGIN" & vbCrLf &
                   "CREATE TABLE TB_INTER_ESTADUAL(" & vbCrLf &
                   "			 IDE_INTER_ESTADUAL INT IDENTITY(1,1)," & vbCrLf &
                   "			 COD_INTER_ESTADUAL VARCHAR(2)," & vbCrLf &
                   "			 DSC_INTER_ESTADUAL VARCHAR(30)," & vbCrLf &
                   "			 PER_ALIQUOTA DECIMAL(5,2)," & vbCrLf &
                   "			 FLAG_INTER_ESTADUAL CHAR(1), " & vbCrLf &
                   "			 COD_LOJA VARCHAR(10)," & vbCrLf &
                   "			 DTA_ULT_ALTERACAO DATETIME)" & vbCrLf & vbCrLf &
                   "END" & vbCrLf

            ' Opens the upgrade branch with a BEGIN that is closed only by the END at the close of
            ' the next concatenation. The two strings must therefore be edited together to keep
            ' the batch balanced. When IDE_INTER_ESTADUAL is missing it is added as an identity,
            ' and SQL Server fills existing rows with generated numbers. A table may hold only one
            ' identity column, so this add fails if another column already has that property.
            sSQL = sSQL & "ELSE" & vbCrLf &
                   "BEGIN" & vbCrLf & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INTER_ESTADUAL') AND" & vbCrLf &
                   "						  NAME = 'IDE_INTER_ESTADUAL')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_INTER_ESTADUAL" & vbCrLf &
                   "				ADD  IDE_INTER_ESTADUAL INT IDENTITY(1,1)" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INTER_ESTADUAL') AND " & vbCrLf &
                   "						  NAME = 'COD_INTER_ESTADUAL')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_INTER_ESTADUAL" & vbCrLf &
                   "				ADD  COD_INTER_ESTADUAL VARCHAR(2)" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf

            ' Continues the same upgrade block. The columns added here are nullable and have no
            ' default, so rows already in the table receive NULL in each new column. The T-SQL
            ' keywords mix End and END, which is harmless because the language is
            ' case-insensitive.
            sSQL = sSQL & "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INTER_ESTADUAL') AND " & vbCrLf &
                   "						  NAME = 'DSC_INTER_ESTADUAL')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_INTER_ESTADUAL " & vbCrLf &
                   "				ADD  DSC_INTER_ESTADUAL VARCHAR(30)" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INTER_ESTADUAL') AND " & vbCrLf &
                   "						  NAME = 'PER_ALIQUOTA')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_INTER_ESTADUAL" & vbCrLf &
                   "				ADD  PER_ALIQUOTA DECIMAL(5,2)" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INTER_ESTADUAL') AND " & vbCrLf &
                   "						  NAME = 'FLAG_INTER_ESTADUAL')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_INTER_ESTADUAL" & vbCrLf &
                   "				ADD  FLAG_INTER_ESTADUAL CHAR(1)" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INTER_ESTADUAL') AND" & vbCrLf &
                   "						  NAME = 'COD_LOJA')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_INTER_ESTADUAL " & vbCrLf &
                   "				ADD  COD_LOJA VARCHAR(10)" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INTER_ESTADUAL') AND" & vbCrLf &
                   "						  NAME = 'DTA_ULT_ALTERACAO')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_INTER_ESTADUAL" & vbCrLf &
                   "				ADD  DTA_ULT_ALTERACAO DATETIME" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf & vbCrLf &
                   "END" & vbCrLf

            ' Runs whether the table was just created or only upgraded, and skips itself once any
            ' object named TB_INTER_ESTADUAL_PK exists. The key rests on the identity column
            ' alone. Identity generation does not itself enforce uniqueness, so the constraint is
            ' what rejects duplicates from explicit inserts or reseeds.
            sSQL = sSQL & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INTER_ESTADUAL_PK') " & vbCrLf &
                   " BEGIN " & vbCrLf &
                   "     ALTER TABLE TB_INTER_ESTADUAL" & vbCrLf &
                   "	      ADD CONSTRAINT TB_INTER_ESTADUAL_PK PRIMARY KEY (IDE_INTER_ESTADUAL)" & vbCrLf &
                   " END " & vbCrLf
        Catch ex As Exception
            ' The exception is discarded without being logged or rethrown; an empty string is the
            ' only sign of failure.
            sSQL = String.Empty
        End Try

        ' Returns either the whole three-part batch or String.Empty, never a partially built
        ' string.
        Return sSQL
    End Function
    ''' <summary>
    ''' Builds the batch for TB_KIT, where each row links a COD_KIT to a COD_PRODUTO for a given
    ''' COD_LOJA, with a quantity.
    ''' </summary>
    Private Shared Function Kit() As String
        ' Assigned in two concatenations: the table create/upgrade text first, then the
        ' primary-key text.
        Dim sSQL As String

        ' Same failure rule as Inter_Estadual: any exception during assembly yields an empty
        ' string instead of propagating.
        Try
            ' The create and upgrade branches are a single expression here. COD_KIT, COD_PRODUTO
            ' and COD_LOJA are NOT NULL because all three make up the key added below. COD_LOJA is
            ' VARCHAR(4) in this table, while the other two tables use VARCHAR(10), so store codes
            ' written here must fit four characters. QTA_PEDIDO is DECIMAL(11,3): eight integer
            ' digits and three decimals, up to 99999999.999. In the upgrade branch, missing key
            ' columns get DEFAULT (''), so existing rows hold an empty string in them.
            sSQL = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_KIT') " & vbCrLf &
                   "BEGIN" & vbCrLf &
                   "CREATE TABLE TB_KIT(" & vbCrLf &
                   "			 COD_KIT VARCHAR(14) NOT NULL," & vbCrLf &
                   "			 COD_PRODUTO VARCHAR(14) NOT NULL," & vbCrLf &
                   "			 QTA_PEDIDO DECIMAL(11, 3) NULL," & vbCrLf &
                   "			 COD_LOJA VARCHAR(4) NOT NULL," & vbCrLf &
                   "			 DTA_ULT_ALTERACAO DATETIME)" & vbCrLf & vbCrLf &
                   "End" & vbCrLf &
                   "ELSE" & vbCrLf &
                   "BEGIN" & vbCrLf & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_KIT') AND " & vbCrLf &
                   "						  NAME = 'COD_KIT')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_KIT" & vbCrLf &
                   "				ADD  COD_KIT VARCHAR(14) NOT NULL DEFAULT ('')" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_KIT') AND " & vbCrLf &
                   "						  NAME = 'COD_PRODUTO')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_KIT" & vbCrLf &
                   "				ADD  COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('')" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_KIT') AND " & vbCrLf &
                   "						  NAME = 'QTA_PEDIDO')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_KIT" & vbCrLf &
                   "				ADD  QTA_PEDIDO DECIMAL(11, 3) NULL" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_KIT') AND " & vbCrLf &
                   "						  NAME = 'COD_LOJA')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_KIT" & vbCrLf &
                   "				ADD  COD_LOJA VARCHAR(4) NOT NULL DEFAULT ('')" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf &
                   "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                   "					WHERE OBJECT_ID = " & vbCrLf &
                   "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_KIT') AND " & vbCrLf &
                   "						  NAME = 'DTA_ULT_ALTERACAO')" & vbCrLf &
                   "        BEGIN" & vbCrLf &
                   "			ALTER TABLE TB_KIT" & vbCrLf &
                   "				ADD  DTA_ULT_ALTERACAO DATETIME" & vbCrLf & vbCrLf &
                   "        End" & vbCrLf & vbCrLf &
                   "End" & vbCrLf

            ' Appended after the create/upgrade text so its three columns already exist when it
            ' runs, and skipped once TB_KIT_PK exists. Existing rows must be unique across
            ' COD_KIT, COD_PRODUTO and COD_LOJA. For example, two old rows with the same kit and
            ' product that both receive COD_LOJA '' from the upgrade default make the constraint
            ' fail.
            sSQL = sSQL & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_KIT_PK') " & vbCrLf &
                   " BEGIN " & vbCrLf &
                   "       ALTER TABLE TB_KIT" & vbCrLf &
                   "			      ADD CONSTRAINT TB_KIT_PK PRIMARY KEY (COD_KIT, COD_PRODUTO, COD_LOJA) " & vbCrLf &
                   " END " & vbCrLf
        Catch ex As Exception
            ' Swallows the exception the same way as the other builder, leaving String.Empty as
            ' the result.
            sSQL = String.Empty
        End Try

        ' Returns either the complete batch or String.Empty. Nothing here checks whether the SQL
        ' it returns would succeed.
        Return sSQL
    End Function

#End Region

End Class
