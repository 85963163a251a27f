' Builds, as plain strings, four T-SQL scripts that bring SQL Server tables for deliveries, title
' states, labels and label rows to a fixed shape without dropping data. Each script follows the
' same pattern. It creates the table when sys.tables lacks it. Otherwise it checks sys.columns and
' adds each missing column one by one. Last, it adds a named primary key when sys.objects has no
' object with that name. Every step is guarded, so running a script a second time changes nothing.
' The functions execute no SQL themselves, and none calls another, so they can be produced in any
' order.
Imports System.Data.SqlClient
Imports Conexao
Imports System.Data
Imports System.Threading.Thread
Imports System.IO.Compression
Imports Microsoft.Win32

Partial Public Class Script


    ''' <summary>
    ''' Returns the script for TB_ENTREGAS, keyed by store code, quote date and quote number
    ''' together. Unlike the other builders here it has no Try block, so an exception while building
    ''' the string reaches the caller instead of becoming an empty result.
    ''' </summary>
    Private Shared Function Entregas() As String

        ' The CREATE branch and the ELSE branch cover the same seventeen columns with the same
        ' types, so a column added to one must also be added to the other. The three key columns
        ' are added NOT NULL with a DEFAULT because SQL Server refuses to add a NOT NULL column
        ' without one to a table that already has rows. Existing rows get '' for store and quote
        ' number, and the time of the ALTER for DTA_ORCAMENTO. COD_MEIO_PAGTO, DECIMAL(2,0), holds
        ' whole numbers from -99 to 99; storing 100 overflows.
        Dim strSQL As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS') " & vbNewLine &
                               " BEGIN " & vbNewLine &
                               " 		CREATE TABLE TB_ENTREGAS( " & vbNewLine &
                               " 					 COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
                               " 					 DTA_ORCAMENTO DATETIME NOT NULL, " & vbNewLine &
                               " 					 NRO_ORCAMENTO VARCHAR(15) NOT NULL, " & vbNewLine &
                               " 					 DSC_VEICULO VARCHAR(100), " & vbNewLine &
                               " 					 DSC_ENDERECO VARCHAR(100),  " & vbNewLine &
                               " 					 NRO_IMOVEL VARCHAR(10), " & vbNewLine &
                               " 					 DSC_COMPLEMENTO VARCHAR(50),     " & vbNewLine &
                               " 					 NRO_CEP VARCHAR(10), " & vbNewLine &
                               " 					 DSC_BAIRRO VARCHAR(50), " & vbNewLine &
                               " 					 NRO_DDD VARCHAR(3), " & vbNewLine &
                               " 					 NRO_TELEFONE VARCHAR(10), " & vbNewLine &
                               " 					 DSC_MUNICIPIO VARCHAR(50), " & vbNewLine &
                               " 					 UF VARCHAR(2), " & vbNewLine &
                               " 					 DSC_REFERENCIA VARCHAR(200), " & vbNewLine &
                               "                NRO_CELULAR VARCHAR(20), " & vbNewLine &
                               "                COD_MEIO_PAGTO DECIMAL(2,0), " & vbNewLine &
                               "                DSC_BANDEIRA VARCHAR(50)) " & vbNewLine &
                               " END " & vbNewLine &
                               " ELSE " & vbNewLine &
                               " BEGIN " & vbNewLine &
                               " 		IF Not EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbNewLine &
                               " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ORCAMENTO' AND  " & vbNewLine &
                               " 			OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD DTA_ORCAMENTO DATETIME NOT NULL DEFAULT (GETDATE()) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_ORCAMENTO' AND  " & vbNewLine &
                               " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD NRO_ORCAMENTO VARCHAR(15) NOT NULL DEFAULT ('') " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_VEICULO' AND  " & vbNewLine &
                               " 			OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD DSC_VEICULO VARCHAR(100) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_ENDERECO' AND  " & vbNewLine &
                               " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD  DSC_ENDERECO VARCHAR(100) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_IMOVEL' AND  " & vbNewLine &
                               " 			OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD NRO_IMOVEL VARCHAR(10) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_COMPLEMENTO' AND  " & vbNewLine &
                               " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD DSC_COMPLEMENTO VARCHAR(50)     " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CEP' AND  " & vbNewLine &
                               " 			OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD NRO_CEP VARCHAR(10) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_BAIRRO' AND  " & vbNewLine &
                               " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD DSC_BAIRRO VARCHAR(50) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_DDD' AND  " & vbNewLine &
                               " 			OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD NRO_DDD VARCHAR(3) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_TELEFONE' AND  " & vbNewLine &
                               " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD NRO_TELEFONE VARCHAR(10) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_MUNICIPIO' AND  " & vbNewLine &
                               " 			OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD DSC_MUNICIPIO VARCHAR(50) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'UF' AND  " & vbNewLine &
                               " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD UF VARCHAR(2) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_REFERENCIA' AND  " & vbNewLine &
                               " 			OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD DSC_REFERENCIA VARCHAR(200) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CELULAR' AND  " & vbNewLine &
                               " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD NRO_CELULAR VARCHAR(20) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_MEIO_PAGTO' AND  " & vbNewLine &
                               " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD COD_MEIO_PAGTO DECIMAL(2,0) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_BANDEIRA' AND  " & vbNewLine &
                               " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENTREGAS')) " & vbNewLine &
                               " 		BEGIN " & vbNewLine &
                               " 			ALTER TABLE TB_ENTREGAS " & vbNewLine &
                               " 				ADD DSC_BANDEIRA VARCHAR(50) " & vbNewLine &
                               " 		END " & vbNewLine &
                               " END " & vbNewLine

        ' Runs after the table block, so the table exists here with all three key columns NOT
        ' NULL, which a primary key requires. The guard looks up the constraint name in
        ' sys.objects, where key constraints are listed, so changing the name in only one of the
        ' two places makes the script try to add a second key on every run. The ALTER fails if
        ' existing rows already repeat a (COD_LOJA, DTA_ORCAMENTO, NRO_ORCAMENTO) combination.
        strSQL += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ENTREGAS_PK') " & vbNewLine &
            " BEGIN " & vbNewLine &
            " 	 ALTER TABLE TB_ENTREGAS " & vbNewLine &
            " 		ADD CONSTRAINT TB_ENTREGAS_PK PRIMARY KEY (COD_LOJA, DTA_ORCAMENTO, NRO_ORCAMENTO) " & vbNewLine &
            " END " & vbNewLine

        ' The table part and the key part form one batch separated by vbNewLine, so a single
        ' string covers table, columns and key.
        Return strSQL

    End Function

    ''' <summary>
    ''' Returns the script for TB_ESTADO_TITULO, a two-column table keyed by a one-character code.
    ''' Building the text is wrapped in Try, so a failure yields an empty string instead of an
    ''' exception.
    ''' </summary>
    Private Shared Function Estado_Titulo() As String

        Dim strSQL As String

        Try

            ' On an existing table, a missing code column is added as CHAR(1) NOT NULL DEFAULT
            ' (''). A CHAR(1) column stores the empty string padded to one space, so every
            ' existing row receives the same code ' '. The primary key added afterwards can then
            ' only succeed if the table holds at most one row. The description column is NOT NULL
            ' DEFAULT ('') for the same reason the code column has a default: SQL Server cannot
            ' add a NOT NULL column to a table with rows otherwise.
            strSQL = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ESTADO_TITULO')  " & vbNewLine &
                    "BEGIN " & vbNewLine &
                    "CREATE TABLE TB_ESTADO_TITULO (  " & vbNewLine &
                    "			 COD_ESTADO_TITULO char(1) not null, " & vbNewLine &
                    "			 DSC_ESTADO_TITULO varchar(20) not null)   " & vbNewLine &
                    " " & vbNewLine &
                    "END " & vbNewLine &
                    "ELSE " & vbNewLine &
                    "BEGIN " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ESTADO_TITULO') AND  " & vbNewLine &
                    "						  NAME = 'COD_ESTADO_TITULO') " & vbNewLine &
                    "        BEGIN " & vbNewLine &
                    "			ALTER TABLE TB_ESTADO_TITULO " & vbNewLine &
                    "				ADD   COD_ESTADO_TITULO char(1) not null DEFAULT ('') " & vbNewLine &
                    " " & vbNewLine &
                    "        END " & vbNewLine &
                    "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                    "					WHERE OBJECT_ID =  " & vbNewLine &
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ESTADO_TITULO') AND  " & vbNewLine &
                    "						  NAME = 'DSC_ESTADO_TITULO')  " & vbNewLine &
                    "        BEGIN  " & vbNewLine &
                    "			ALTER TABLE TB_ESTADO_TITULO  " & vbNewLine &
                    "				ADD  DSC_ESTADO_TITULO varchar(20) not null DEFAULT ('')  " & vbNewLine &
                    "  " & vbNewLine &
                    "        END  " & vbNewLine &
                    "END  " & vbNewLine

            ' The key is a separate guarded step after the table block, so it applies both to a
            ' table created just now and to one that already existed without a key. The constraint
            ' name written here must match the name the sys.objects check searches for.
            strSQL += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ESTADO_TITULO_PK') " & vbNewLine &
                    " BEGIN " & vbNewLine &
                    "      ALTER TABLE TB_ESTADO_TITULO " & vbNewLine &
                    "	         ADD CONSTRAINT TB_ESTADO_TITULO_PK PRIMARY KEY (COD_ESTADO_TITULO) " & vbNewLine &
                    " END " & vbNewLine

        Catch ex As Exception

            ' A failure replaces whatever text had been built, so the result is either the whole
            ' script or empty, never a partial script.
            strSQL = String.Empty

        End Try

        Return strSQL

    End Function

    ''' <summary>
    ''' Returns the script for TB_ETIQUETAS, keyed by label number. The text is built in pieces: the
    ''' CREATE block, an ELSE opener, one guarded ALTER per column, the closing END, and then the
    ''' primary key step.
    ''' </summary>
    Private Shared Function Etiqueta() As String

        Dim strSQL As String

        Try

            ' In a freshly created table, FLG_BARRA's DEFAULT('N') fills any insert that omits the
            ' column. NRO_ETIQUETA is the only NOT NULL column, since it becomes the key.
            strSQL = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETAS') " & vbNewLine &
                     " BEGIN " & vbNewLine &
                     " 		CREATE TABLE TB_ETIQUETAS( " & vbNewLine &
                     " 					 NRO_ETIQUETA VARCHAR(10) NOT NULL, " & vbNewLine &
                     " 					 DSC_TAMANHO VARCHAR(50), " & vbNewLine &
                     " 					 DSC_IMPRESSORA VARCHAR(50), " & vbNewLine &
                     " 					 DSC_OBSERVACAO VARCHAR(100), " & vbNewLine &
                     " 					 FLG_ETIQUETA VARCHAR(2), " & vbNewLine &
                     " 					 QTD_ETIQUETAS INT, " & vbNewLine &
                     "                FLG_BARRA VARCHAR(2) DEFAULT('N'), " & vbNewLine &
                     " 					 DTA_ULT_ALTERACAO DATETIME) " & vbNewLine &
                     " END " & vbNewLine

            ' The ELSE must directly follow the END of the CREATE block. Any statement placed
            ' between them breaks the IF/ELSE pairing and the batch no longer compiles. Its BEGIN
            ' is closed by the END appended after the last column check.
            strSQL += " ELSE " & vbNewLine &
                      " BEGIN " & vbNewLine

            ' NRO_ETIQUETA is added NOT NULL with DEFAULT ('') so the ALTER succeeds on a table
            ' that already has rows. Those rows all get '', so if there are two or more, the
            ' primary key added at the end fails on duplicates.
            strSQL += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_ETIQUETA' AND  " & vbNewLine &
                                                " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETAS')) " & vbNewLine &
                                                " 		BEGIN " & vbNewLine &
                                                " 				ALTER TABLE TB_ETIQUETAS " & vbNewLine &
                                                " 					ADD NRO_ETIQUETA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine &
                                                " 		END " & vbNewLine

            ' The remaining column checks are independent of each other, so a table missing any
            ' subset of them gets exactly those columns added. Columns added without a default
            ' receive NULL in existing rows.
            strSQL += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_TAMANHO' AND  " & vbNewLine &
                                                " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETAS')) " & vbNewLine &
                                                " 		BEGIN " & vbNewLine &
                                                " 				ALTER TABLE TB_ETIQUETAS " & vbNewLine &
                                                " 					ADD DSC_TAMANHO VARCHAR(50) " & vbNewLine &
                                                " 		END " & vbNewLine

            strSQL += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_IMPRESSORA' AND  " & vbNewLine &
                                                " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETAS')) " & vbNewLine &
                                                " 		BEGIN " & vbNewLine &
                                                " 				ALTER TABLE TB_ETIQUETAS " & vbNewLine &
                                                " 					ADD DSC_IMPRESSORA VARCHAR(50) " & vbNewLine &
                                                " 		END " & vbNewLine

            strSQL += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_OBSERVACAO' AND  " & vbNewLine &
                                                " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETAS')) " & vbNewLine &
                                                " 		BEGIN " & vbNewLine &
                                                " 				ALTER TABLE TB_ETIQUETAS " & vbNewLine &
                                                " 					ADD DSC_OBSERVACAO VARCHAR(100) " & vbNewLine &
                                                " 		END " & vbNewLine

            strSQL += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_ETIQUETA' AND  " & vbNewLine &
                                                " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETAS')) " & vbNewLine &
                                                " 		BEGIN " & vbNewLine &
                                                " 				ALTER TABLE TB_ETIQUETAS " & vbNewLine &
                                                " 					ADD FLG_ETIQUETA VARCHAR(2) " & vbNewLine &
                                                " 		END " & vbNewLine

            strSQL += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_ETIQUETAS' AND  " & vbNewLine &
                                                " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETAS')) " & vbNewLine &
                                                " 		BEGIN " & vbNewLine &
                                                " 				ALTER TABLE TB_ETIQUETAS " & vbNewLine &
                                                " 					ADD QTD_ETIQUETAS INT " & vbNewLine &
                                                " 		END " & vbNewLine

            ' When FLG_BARRA is added to an existing table as a nullable column with a default,
            ' SQL Server leaves existing rows NULL because WITH VALUES is not given. Only rows
            ' inserted later get 'N' automatically.
            strSQL += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_BARRA' AND  " & vbNewLine &
                                                " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETAS')) " & vbNewLine &
                                                " 		BEGIN " & vbNewLine &
                                                " 				ALTER TABLE TB_ETIQUETAS " & vbNewLine &
                                                " 					ADD FLG_BARRA VARCHAR(2) DEFAULT('N') " & vbNewLine &
                                                " 		END " & vbNewLine

            ' The script gives DTA_ULT_ALTERACAO no default in either branch, so it stays NULL
            ' until a row is written with a value.
            strSQL += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbNewLine &
                                                " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETAS')) " & vbNewLine &
                                                " 		BEGIN " & vbNewLine &
                                                " 				ALTER TABLE TB_ETIQUETAS " & vbNewLine &
                                                " 					ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                                                " 		END " & vbNewLine

            ' Closes the ELSE opened above. It must come after the last column check and before
            ' the key step, because the key step has to run whether the table was just created or
            ' already existed.
            strSQL += " END " & vbNewLine

            ' PRIMARY KEY requires NRO_ETIQUETA to be NOT NULL, which both the CREATE path and the
            ' ALTER path ensure.
            strSQL += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ETIQUETAS_PK') " & vbNewLine &
            " BEGIN " & vbNewLine &
            " 		ALTER TABLE TB_ETIQUETAS " & vbNewLine &
            " 			ADD CONSTRAINT TB_ETIQUETAS_PK PRIMARY KEY(NRO_ETIQUETA) " & vbNewLine &
            " END " & vbNewLine

        Catch ex As Exception

            ' Any failure while concatenating discards the partial text and returns an empty
            ' string.
            strSQL = String.Empty

        End Try

        ' The returned text is one batch: the table block followed by the key block.
        Return strSQL

    End Function

    ''' <summary>
    ''' Returns the script for TB_ETIQUETA_CAMPOS, whose rows hold a DSC_LINHA text identified by a
    ''' label number plus IDE_SEQFIS. One label number can therefore own many rows, one per
    ''' IDE_SEQFIS value.
    ''' </summary>
    Private Shared Function Etiqueta_Campos() As String

        Dim strSQL As String

        Try

            ' NRO_ETIQUETA has the same type here, VARCHAR(10), as the key of TB_ETIQUETAS. The
            ' script declares no foreign key between the two tables, so the database itself does
            ' not check that a row's label number exists there.
            strSQL = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETA_CAMPOS') " & vbNewLine &
                     " BEGIN " & vbNewLine &
                     " 			CREATE TABLE TB_ETIQUETA_CAMPOS( " & vbNewLine &
                     " 					NRO_ETIQUETA VARCHAR(10) NOT NULL, " & vbNewLine &
                     " 					IDE_SEQFIS INT NOT NULL, " & vbNewLine &
                     " 					DSC_LINHA VARCHAR(50), " & vbNewLine &
                     " 					DTA_ULT_ALTERACAO DATETIME) " & vbNewLine &
                     " END " & vbNewLine

            ' As in Etiqueta, this ELSE has to follow the CREATE block's END directly for the
            ' IF/ELSE pair to parse. Its BEGIN is closed at the end of the DTA_ULT_ALTERACAO
            ' check.
            strSQL += " ELSE " & vbNewLine &
                              " BEGIN " & vbNewLine

            strSQL += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_ETIQUETA' AND  " & vbNewLine &
                                                " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETA_CAMPOS')) " & vbNewLine &
                                                " 		BEGIN " & vbNewLine &
                                                " 				ALTER TABLE TB_ETIQUETA_CAMPOS " & vbNewLine &
                                                " 					ADD NRO_ETIQUETA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine &
                                                " 		END " & vbNewLine

            ' IDE_SEQFIS is added NOT NULL DEFAULT (0), so every existing row gets 0. For example,
            ' two old rows for label 'A1' would both become ('A1', 0), and the composite key added
            ' below would then fail.
            strSQL += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_SEQFIS' AND  " & vbNewLine &
                                                " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETA_CAMPOS')) " & vbNewLine &
                                                " 		BEGIN " & vbNewLine &
                                                " 				ALTER TABLE TB_ETIQUETA_CAMPOS " & vbNewLine &
                                                " 					ADD IDE_SEQFIS INT NOT NULL DEFAULT (0) " & vbNewLine &
                                                " 		END " & vbNewLine

            ' DSC_LINHA is nullable with no default, so it is added to a populated table without
            ' error, and existing rows hold NULL.
            strSQL += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_LINHA' AND  " & vbNewLine &
                                                " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETA_CAMPOS')) " & vbNewLine &
                                                " 		BEGIN " & vbNewLine &
                                                " 				ALTER TABLE TB_ETIQUETA_CAMPOS " & vbNewLine &
                                                " 					ADD DSC_LINHA VARCHAR(50) " & vbNewLine &
                                                " 		END " & vbNewLine

            ' Unlike Etiqueta, this piece also closes the ELSE block within the same
            ' concatenation. The trailing blank line only separates the key step in the generated
            ' text.
            strSQL += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbNewLine &
                                                " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ETIQUETA_CAMPOS')) " & vbNewLine &
                                                " 		BEGIN " & vbNewLine &
                                                " 				ALTER TABLE TB_ETIQUETA_CAMPOS " & vbNewLine &
                                                " 					ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                                                " 		END " & vbNewLine &
                                            " END " & vbNewLine & "  " & vbNewLine

            ' The composite key (NRO_ETIQUETA, IDE_SEQFIS) allows many rows per label number but
            ' only one per pair. Both columns are NOT NULL on the CREATE path and the ALTER path,
            ' as the key requires.
            strSQL += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ETIQUETA_CAMPOS_PK') " & vbNewLine &
            " BEGIN " & vbNewLine &
            " 		ALTER TABLE TB_ETIQUETA_CAMPOS " & vbNewLine &
            " 			ADD CONSTRAINT TB_ETIQUETA_CAMPOS_PK PRIMARY KEY(NRO_ETIQUETA, IDE_SEQFIS) " & vbNewLine &
            " END " & vbNewLine & "  " & vbNewLine

        Catch ex As Exception

            ' On failure the whole script is dropped and an empty string is returned.
            strSQL = String.Empty

        End Try

        ' Returns the table block and the key block together as one batch of text.
        Return strSQL

    End Function

End Class
