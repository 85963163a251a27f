' Builds idempotent T-SQL schema scripts for four tables, each returned as a string by a private
' shared function of the Script partial class. Each script checks SYS.TABLES for its table and
' either creates the whole table or, if the table exists, checks SYS.COLUMNS for each column and
' adds only the missing ones, so repeated runs lead to the same schema. Configuracao,
' Consulta_Cheque and Contato then add a primary key constraint only when no object with that
' constraint's name is found in SYS.OBJECTS. The functions share no state and execute nothing;
' they only build text that a caller must run against SQL Server. Conciliacao_Cartao,
' Consulta_Cheque and Contato catch any exception and return an empty string, while Configuracao
' lets exceptions reach its caller.
Partial Public Class Script

    ''' <summary>
    ''' Returns the create-or-upgrade script for TB_CONCILIACAO_CARTOES as one IF/ELSE block. Unlike
    ''' the other three functions here, it appends no primary key or other constraint, so this
    ''' script does not stop duplicate rows. The text is a single concatenation of literals with
    ''' vbNewLine separators; the line breaks only aid reading, because T-SQL does not need them
    ''' between these statements.
    ''' </summary>
    Private Shared Function Conciliacao_Cartao() As String
        ' Any exception raised while the string is built falls to the Catch below, which returns
        ' String.Empty, so a caller that executes the result must handle an empty script as well
        ' as a full one.
        Try
            ' The CREATE TABLE branch and the ELSE branch must describe the same columns with the
            ' same types and nullability. If a column is added to one branch and not the other,
            ' new databases and upgraded databases end up with different schemas. In the ELSE
            ' branch, every NOT NULL column is added with a DEFAULT (0, GETDATE() or ''), because
            ' SQL Server refuses to add a NOT NULL column without a default to a table that
            ' already holds rows. The nullable columns need no default. For example, an existing
            ' table that lacks DATA_ARQUIVO gains the column with every current row set to the
            ' date and time when the ALTER ran. Each column check finds the table's OBJECT_ID
            ' through a subquery on sys.tables by name, then looks for the column name under that
            ' id.
            Conciliacao_Cartao = "IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "BEGIN " & vbNewLine &
                                 "CREATE TABLE TB_CONCILIACAO_CARTOES( " & vbNewLine &
                                 "			 COD_TIPO_CONCILIACAO INT NOT NULL, " & vbNewLine &
                                 "			 DATA_ARQUIVO DATETIME NOT NULL, " & vbNewLine &
                                 "			 TIPO_REGISTRO INT NOT NULL, " & vbNewLine &
                                 "			 DSC_LINHA_CONCILIACAO VARCHAR(500) NOT NULL, " & vbNewLine &
                                 "			 DATA_VENDA DATETIME NULL, " & vbNewLine &
                                 "			 DATA_PREVISTA_PAGTO DATETIME NULL, " & vbNewLine &
                                 "			 VALOR_BRUTO DECIMAL(18, 2) NULL, " & vbNewLine &
                                 "			 VALOR_COMISSAO DECIMAL(18, 2) NULL, " & vbNewLine &
                                 "			 VALOR_REJEITADO DECIMAL(18, 2) NULL, " & vbNewLine &
                                 "			 VALOR_LIQUIDO DECIMAL(18, 2) NULL, " & vbNewLine &
                                 "			 DATA_PARCELA DATETIME NULL, " & vbNewLine &
                                 "			 PARCELA INT NULL, " & vbNewLine &
                                 "			 QTD_PARCELAS INT NULL, " & vbNewLine &
                                 "			 VALOR_LIQ_PARCELA DECIMAL(18, 2) NULL, " & vbNewLine &
                                 "			 NUMERO_AUTORIZACAO VARCHAR(100) NULL, " & vbNewLine &
                                 "			 NUMERO_PV VARCHAR(10) NULL, " & vbNewLine &
                                 "			 NUMERO_RO VARCHAR(9) NULL, " & vbNewLine &
                                 "			 VALOR_LIQ_DEMAIS_PARCELAS DECIMAL(18, 2) NULL, " & vbNewLine &
                                 "			 NSU VARCHAR(12) NULL) " & vbNewLine &
                                 "         End " & vbNewLine &
                                 "ELSE " & vbNewLine &
                                 "BEGIN " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'COD_TIPO_CONCILIACAO') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD COD_TIPO_CONCILIACAO INT NOT NULL DEFAULT 0 " & vbNewLine &
                                 "   END " & vbNewLine &
                                 " " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'DATA_ARQUIVO') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD DATA_ARQUIVO DATETIME NOT NULL DEFAULT GETDATE() " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'TIPO_REGISTRO') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD TIPO_REGISTRO INT NOT NULL DEFAULT 0 " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'DSC_LINHA_CONCILIACAO') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD DSC_LINHA_CONCILIACAO VARCHAR(500) NOT NULL DEFAULT '' " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'DATA_VENDA') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD DATA_VENDA DATETIME NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'DATA_PREVISTA_PAGTO') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD DATA_PREVISTA_PAGTO DATETIME NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'VALOR_BRUTO') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD VALOR_BRUTO DECIMAL(18, 2) NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'VALOR_COMISSAO') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD VALOR_COMISSAO DECIMAL(18, 2) NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'VALOR_REJEITADO') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD VALOR_REJEITADO DECIMAL(18, 2) NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'VALOR_LIQUIDO') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD VALOR_LIQUIDO DECIMAL(18, 2) NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'DATA_PARCELA') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD  DATA_PARCELA DATETIME NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'PARCELA') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD PARCELA INT NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'QTD_PARCELAS') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD  QTD_PARCELAS INT NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "			               (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "              			 AND NAME = 'VALOR_LIQ_PARCELA') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD VALOR_LIQ_PARCELA DECIMAL(18, 2) NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'NUMERO_AUTORIZACAO') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD NUMERO_AUTORIZACAO VARCHAR(100) NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'NUMERO_PV') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD NUMERO_PV VARCHAR(10) NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'NUMERO_RO') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD NUMERO_RO VARCHAR(9) NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'VALOR_LIQ_DEMAIS_PARCELAS') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD  VALOR_LIQ_DEMAIS_PARCELAS DECIMAL(18, 2) NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                 "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CONCILIACAO_CARTOES') " & vbNewLine &
                                 "								 AND NAME = 'NSU') " & vbNewLine &
                                 "   BEGIN " & vbNewLine &
                                 "			ALTER TABLE TB_CONCILIACAO_CARTOES " & vbNewLine &
                                 "				ADD NSU VARCHAR(12) NULL " & vbNewLine &
                                 "   END " & vbNewLine &
                                 " " & vbNewLine &
                                 "END " & vbNewLine

        Catch ex As Exception
            ' This is the failure path for the whole script. No partial text is returned, only an
            ' empty string.
            Conciliacao_Cartao = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the create-or-upgrade script for TB_CONFIGURACAO and then the script for its
    ''' five-column primary key. This function has no Try/Catch, so an exception thrown while the
    ''' string is built goes to the caller instead of becoming an empty string. The order of the two
    ''' appended parts matters: the key is added after the table block, so all five key columns
    ''' exist by the time the ALTER ... ADD CONSTRAINT runs.
    ''' </summary>
    Private Shared Function Configuracao() As String
        ' COD_LOJA, DSC_SECAO, DSC_CHAVE, FLG_TIPO and COD_TERMINAL are NOT NULL in both branches
        ' because they make up the primary key appended below, and SQL Server does not allow
        ' nullable columns in a primary key. DSC_VALOR, DTA_ULT_ALTERACAO and COD_USUARIO_SISTEMA
        ' stay nullable and are added without defaults. When COD_TERMINAL is added to an existing
        ' table, every row gets '' for it. That value then becomes part of each row's key.
        Configuracao = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME ='TB_CONFIGURACAO') " & vbNewLine &
                       " BEGIN " & vbNewLine &
                       "  " & vbNewLine &
                       " 		CREATE TABLE TB_CONFIGURACAO( " & vbNewLine &
                       " 			COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
                       " 			DSC_SECAO VARCHAR(200) NOT NULL, " & vbNewLine &
                       " 			DSC_CHAVE VARCHAR(200) NOT NULL, " & vbNewLine &
                       " 			FLG_TIPO VARCHAR(2) NOT NULL, " & vbNewLine &
                       " 			DSC_VALOR VARCHAR(5000),  " & vbNewLine &
                       " 			DTA_ULT_ALTERACAO DATETIME,  " & vbNewLine &
                       " 			COD_USUARIO_SISTEMA VARCHAR(5), " & vbNewLine &
                       "        COD_TERMINAL VARCHAR(3) NOT NULL) " & vbNewLine &
                       " END " & vbNewLine &
                       " ELSE " & vbNewLine &
                       " BEGIN " & vbNewLine &
                       " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbNewLine &
                       " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONFIGURACAO'))  " & vbNewLine &
                       " 	BEGIN " & vbNewLine &
                       " 			ALTER TABLE TB_CONFIGURACAO  " & vbNewLine &
                       " 				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT '' " & vbNewLine &
                       " 	END " & vbNewLine &
                       " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_SECAO' AND  " & vbNewLine &
                       " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONFIGURACAO'))  " & vbNewLine &
                       " 	BEGIN " & vbNewLine &
                       " 			ALTER TABLE TB_CONFIGURACAO  " & vbNewLine &
                       " 				ADD DSC_SECAO VARCHAR(200) NOT NULL DEFAULT '' " & vbNewLine &
                       " 	END " & vbNewLine &
                       " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_CHAVE' AND  " & vbNewLine &
                       " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONFIGURACAO'))  " & vbNewLine &
                       " 	BEGIN " & vbNewLine &
                       " 			ALTER TABLE TB_CONFIGURACAO  " & vbNewLine &
                       " 				ADD DSC_CHAVE VARCHAR(200) NOT NULL DEFAULT '' " & vbNewLine &
                       " 	END " & vbNewLine &
                       " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_TIPO' AND  " & vbNewLine &
                       " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONFIGURACAO'))  " & vbNewLine &
                       " 	BEGIN " & vbNewLine &
                       " 			ALTER TABLE TB_CONFIGURACAO  " & vbNewLine &
                       " 				ADD FLG_TIPO VARCHAR(2) NOT NULL DEFAULT '' " & vbNewLine &
                       " 	END " & vbNewLine &
                       " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_VALOR' AND  " & vbNewLine &
                       " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONFIGURACAO'))  " & vbNewLine &
                       " 	BEGIN " & vbNewLine &
                       " 			ALTER TABLE TB_CONFIGURACAO  " & vbNewLine &
                       " 				ADD DSC_VALOR VARCHAR(5000) " & vbNewLine &
                       " 	END " & vbNewLine &
                       " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbNewLine &
                       " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONFIGURACAO'))  " & vbNewLine &
                       " 	BEGIN " & vbNewLine &
                       " 			ALTER TABLE TB_CONFIGURACAO  " & vbNewLine &
                       " 				ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                       " 	END " & vbNewLine &
                       " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO_SISTEMA' AND  " & vbNewLine &
                       " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONFIGURACAO'))  " & vbNewLine &
                       " 	BEGIN " & vbNewLine &
                       " 			ALTER TABLE TB_CONFIGURACAO  " & vbNewLine &
                       " 				ADD COD_USUARIO_SISTEMA VARCHAR(5) " & vbNewLine &
                       " 	END " & vbNewLine &
                       " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TERMINAL' AND  " & vbNewLine &
                       " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONFIGURACAO'))  " & vbNewLine &
                       " 	BEGIN " & vbNewLine &
                       " 			ALTER TABLE TB_CONFIGURACAO  " & vbNewLine &
                       " 				ADD COD_TERMINAL VARCHAR(3) NOT NULL DEFAULT '' " & vbNewLine &
                       " 	END " & vbNewLine &
                       " END " & vbNewLine

        ' The constraint is appended as a separate IF block after the table block ends, so it runs
        ' whichever branch created or upgraded the table. The check looks only for an object named
        ' TB_CONFIGURACAO_PK, so a primary key stored under another name is not detected, and a
        ' second primary key cannot be added to the same table. Adding the key also fails if
        ' existing rows share the same five-column combination. For example, two older rows with
        ' equal COD_LOJA, DSC_SECAO, DSC_CHAVE and FLG_TIPO that both received '' for a newly
        ' added COD_TERMINAL collide.
        Configuracao &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONFIGURACAO_PK') " & vbNewLine &
                        " BEGIN " & vbNewLine &
                        " 	ALTER TABLE TB_CONFIGURACAO " & vbNewLine &
                        " 		ADD CONSTRAINT TB_CONFIGURACAO_PK PRIMARY KEY (COD_LOJA, DSC_SECAO, DSC_CHAVE, FLG_TIPO, COD_TERMINAL) " & vbNewLine &
                        " END " & vbNewLine

    End Function

    ''' <summary>
    ''' Returns the create-or-upgrade script for TB_CONSULTA_CHEQUE, followed by its single-column
    ''' primary key on COD_CONSULTA_CHEQUE. The script is built in three appended parts: the CREATE
    ''' branch, the ELSE branch and the key block.
    ''' </summary>
    Private Shared Function Consulta_Cheque() As String

        ' As in Conciliacao_Cartao and Contato, any exception while the text is built makes the
        ' function return String.Empty instead of a partial script.
        Try

            ' This first part ends with the END of the CREATE block and has no statement after it,
            ' because the next appended part starts with ELSE. T-SQL needs that ELSE to follow the
            ' IF's BEGIN...END block directly, so nothing may be inserted between these two
            ' concatenations. COD_CONSULTA_CHEQUE is NOT NULL with DEFAULT '' even when the table
            ' is created, because it is the primary key column added at the end.
            Consulta_Cheque = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CONSULTA_CHEQUE')" & vbNewLine &
                              "BEGIN" & vbNewLine &
                              "		CREATE TABLE TB_CONSULTA_CHEQUE(" & vbNewLine &
                              "				COD_CONSULTA_CHEQUE VARCHAR(3) NOT NULL DEFAULT ''," & vbNewLine &
                              "				DSC_CONSULTA_CHEQUE VARCHAR(30)," & vbNewLine &
                              "				STATUS_CONSULTA_CHEQUE VARCHAR(1)," & vbNewLine &
                              "				COD_LOJA VARCHAR(10)," & vbNewLine &
                              "				DTA_ULT_ALTERACAO DATETIME)" & vbNewLine &
                              "END" & vbNewLine

            ' Each block adds one missing column to an existing TB_CONSULTA_CHEQUE, with the same
            ' type as in the CREATE branch. Only COD_CONSULTA_CHEQUE is NOT NULL and therefore
            ' carries a DEFAULT. DSC_CONSULTA_CHEQUE, STATUS_CONSULTA_CHEQUE, COD_LOJA and
            ' DTA_ULT_ALTERACAO are nullable. The final END closes the ELSE block opened at the
            ' start of this part.
            Consulta_Cheque &= "ELSE" & vbNewLine &
                               "BEGIN" & vbNewLine &
                               "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                               "								 WHERE NAME = 'COD_CONSULTA_CHEQUE' AND " & vbNewLine &
                               "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSULTA_CHEQUE'))" & vbNewLine &
                               "		BEGIN" & vbNewLine &
                               "			   ALTER TABLE TB_CONSULTA_CHEQUE" & vbNewLine &
                               "				  ADD COD_CONSULTA_CHEQUE VARCHAR(3) NOT NULL DEFAULT ''" & vbNewLine &
                               "		END" & vbNewLine &
                               "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                               "								 WHERE NAME = 'DSC_CONSULTA_CHEQUE' AND " & vbNewLine &
                               "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSULTA_CHEQUE'))" & vbNewLine &
                               "		BEGIN" & vbNewLine &
                               "			   ALTER TABLE TB_CONSULTA_CHEQUE" & vbNewLine &
                               "				  ADD DSC_CONSULTA_CHEQUE VARCHAR(30)" & vbNewLine &
                               "		END" & vbNewLine &
                               "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                               "								 WHERE NAME = 'STATUS_CONSULTA_CHEQUE' AND " & vbNewLine &
                               "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSULTA_CHEQUE'))" & vbNewLine &
                               "		BEGIN" & vbNewLine &
                               "			   ALTER TABLE TB_CONSULTA_CHEQUE" & vbNewLine &
                               "				  ADD STATUS_CONSULTA_CHEQUE VARCHAR(1)" & vbNewLine &
                               "		END" & vbNewLine &
                               "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                               "								 WHERE NAME = 'COD_LOJA' AND " & vbNewLine &
                               "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSULTA_CHEQUE'))" & vbNewLine &
                               "	    BEGIN" & vbNewLine &
                               "			ALTER TABLE TB_CONSULTA_CHEQUE" & vbNewLine &
                               "				ADD COD_LOJA VARCHAR(10)" & vbNewLine &
                               "		END" & vbNewLine &
                               "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                               "								 WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                               "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSULTA_CHEQUE'))" & vbNewLine &
                               "		BEGIN" & vbNewLine &
                               "			   ALTER TABLE TB_CONSULTA_CHEQUE" & vbNewLine &
                               "				  ADD DTA_ULT_ALTERACAO DATETIME" & vbNewLine &
                               "		END" & vbNewLine &
                               "END" & vbNewLine

            ' The key block runs after the table exists in either branch and is skipped when an
            ' object named TB_CONSULTA_CHEQUE_PK is already present. If COD_CONSULTA_CHEQUE was
            ' only just added to a table that has rows, every row holds '' for it. In that case,
            ' with two or more rows the values repeat and the ADD CONSTRAINT fails. With zero or
            ' one row it succeeds.
            Consulta_Cheque &= "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONSULTA_CHEQUE_PK')" & vbNewLine &
                               "BEGIN" & vbNewLine &
                               "		ALTER TABLE TB_CONSULTA_CHEQUE" & vbNewLine &
                               "			ADD CONSTRAINT TB_CONSULTA_CHEQUE_PK PRIMARY KEY(COD_CONSULTA_CHEQUE)" & vbNewLine &
                               "END" & vbNewLine

        Catch ex As Exception
            ' This is the failure path. The caller receives an empty string and no part of the
            ' script.
            Consulta_Cheque = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Returns the create-or-upgrade script for TB_CONTATO, followed by a composite primary key on
    ''' NS_CONTATO and COD_CLIENTE. The table script and the key script are built in two
    ''' concatenations, and the key comes second so that both key columns exist before the
    ''' constraint is added.
    ''' </summary>
    Private Shared Function Contato() As String
        ' Any exception while the text is built makes the function return String.Empty.
        Try
            ' COD_CLIENTE, NOME_CONTATO, DSC_CONTATO and NS_CONTATO are NOT NULL. In the ELSE
            ' branch each of them is added with a DEFAULT ('' or 0) so the ALTER succeeds on a
            ' table that already has rows. COD_LOJA, COD_TIPO_CONTATO and DTA_ULT_ALTERACAO are
            ' nullable and need no default. NS_CONTATO and COD_TIPO_CONTATO are decimal(2,0),
            ' which holds whole numbers from -99 to 99. A value such as 100 is rejected with an
            ' overflow error when it is inserted. Here the column checks use SELECT * rather than
            ' SELECT NAME, which makes no difference inside IF NOT EXISTS.
            Contato = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CONTATO')  " & vbNewLine &
                      "BEGIN  " & vbNewLine &
                      "CREATE TABLE TB_CONTATO (   " & vbNewLine &
                      "			 COD_CLIENTE varchar(7) not null,  " & vbNewLine &
                      "			 COD_LOJA varchar(4) null,  " & vbNewLine &
                      "			 NOME_CONTATO varchar(50) not null,  " & vbNewLine &
                      "			 DSC_CONTATO varchar(40) not null,  " & vbNewLine &
                      "			 NS_CONTATO decimal(2,0) not null,  " & vbNewLine &
                      "			 COD_TIPO_CONTATO decimal(2,0) null, " & vbNewLine &
                      "        DTA_ULT_ALTERACAO DATETIME)  " & vbNewLine &
                      "  " & vbNewLine &
                      "END  " & vbNewLine &
                      "ELSE  " & vbNewLine &
                      "BEGIN  " & vbNewLine &
                      "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =  " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTATO') AND  " & vbNewLine &
                      "						  NAME = 'COD_CLIENTE') " & vbNewLine &
                      "        BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_CONTATO " & vbNewLine &
                      "				ADD  COD_CLIENTE varchar(7) not null DEFAULT '' " & vbNewLine &
                      " " & vbNewLine &
                      "        END " & vbNewLine &
                      "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =  " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTATO') AND  " & vbNewLine &
                      "						  NAME = 'COD_LOJA') " & vbNewLine &
                      "        BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_CONTATO " & vbNewLine &
                      "				ADD  COD_LOJA varchar(4) null " & vbNewLine &
                      " " & vbNewLine &
                      "        END " & vbNewLine &
                      "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =  " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTATO') AND  " & vbNewLine &
                      "						  NAME = 'NOME_CONTATO') " & vbNewLine &
                      "        BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_CONTATO " & vbNewLine &
                      "				ADD  NOME_CONTATO varchar(50) not null DEFAULT '' " & vbNewLine &
                      " " & vbNewLine &
                      "        END " & vbNewLine &
                      "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =  " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTATO') AND  " & vbNewLine &
                      "						  NAME = 'DSC_CONTATO') " & vbNewLine &
                      "        BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_CONTATO " & vbNewLine &
                      "				ADD  DSC_CONTATO varchar(40) not null DEFAULT '' " & vbNewLine &
                      " " & vbNewLine &
                      "        END " & vbNewLine &
                      "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =  " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTATO') AND  " & vbNewLine &
                      "						  NAME = 'NS_CONTATO') " & vbNewLine &
                      "        BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_CONTATO " & vbNewLine &
                      "				ADD  NS_CONTATO decimal(2,0) not null DEFAULT 0 " & vbNewLine &
                      " " & vbNewLine &
                      "        END " & vbNewLine &
                      "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =  " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTATO') AND  " & vbNewLine &
                      "						  NAME = 'COD_TIPO_CONTATO') " & vbNewLine &
                      "        BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_CONTATO " & vbNewLine &
                      "				ADD  COD_TIPO_CONTATO decimal(2,0) null " & vbNewLine &
                      "  " & vbNewLine &
                      "        END  " & vbNewLine &
                      "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =  " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTATO') AND  " & vbNewLine &
                      "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine &
                      "        BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_CONTATO " & vbNewLine &
                      "				ADD  DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                      "  " & vbNewLine &
                      "        END  " & vbNewLine &
                      "END  " & vbNewLine
            ' The pair (NS_CONTATO, COD_CLIENTE) must be unique, so each client can hold at most
            ' 199 contacts, one for each decimal(2,0) value from -99 to 99. The key is skipped
            ' when an object named TB_CONTATO_PK already exists. If NS_CONTATO was just added to
            ' an existing table, every row gets 0. Then any client with two contacts has a
            ' duplicate pair, such as (0, same COD_CLIENTE), and the ADD CONSTRAINT fails.
            Contato &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONTATO_PK') " & vbNewLine &
                       " BEGIN " & vbNewLine &
                       "      ALTER TABLE TB_CONTATO " & vbNewLine &
                       "	      ADD CONSTRAINT TB_CONTATO_PK PRIMARY KEY (NS_CONTATO,  " & vbNewLine &
                       "	               											COD_CLIENTE)     " & vbNewLine &
                       " END " & vbNewLine

        Catch ex As Exception
            ' This is the failure path. The caller receives an empty string instead of the table
            ' and key script.
            Contato = String.Empty
        End Try
    End Function
End Class
