' Builds T-SQL scripts that create or bring up to date five SQL Server tables: time-clock entries,
' shop prices, supplier price links, prizes, and prizes per shop. Each function returns one script
' text and does not open a connection or run anything. Every script follows the same three steps:
' create the table if it is absent; otherwise add any column that is missing; then add the primary
' key if a constraint with that name does not exist yet. Each check reads the system catalog
' first, so running a script again on a database that already has the table, columns and key
' changes nothing.
Imports System.Data.SqlClient

Partial Public Class Script

    ''' <summary>
    ''' Returns the script for TB_PONTO, where the key (COD_LOJA, COD_USUARIO_SISTEMA, DTA_PONTO)
    ''' allows one row per shop, user and calendar day. Because DTA_PONTO is DATE, all clock-ins for
    ''' a day share that row and fill up to four entry and exit pairs. There is no Try here, so any
    ''' exception while building the text reaches the caller.
    ''' </summary>
    Private Shared Function Ponto() As String

        ' The CREATE branch declares the key columns NOT NULL because SQL Server only accepts
        ' nullable columns in a primary key if they are made NOT NULL first. On a new database
        ' this branch runs, the ELSE block is skipped, and the key is added afterwards. Every
        ' literal ends with vbNewLine, which keeps keywords from merging at the joins.
        Dim _sSQL As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PONTO') " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              " 	 CREATE TABLE TB_PONTO( " & vbNewLine &
                              " 				  COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
                              " 				  COD_USUARIO_SISTEMA VARCHAR(5) NOT NULL, " & vbNewLine &
                              " 				  DTA_PONTO DATE NOT NULL, " & vbNewLine &
                              " 				  HRA_ENTRADA_1 TIME, " & vbNewLine &
                              " 				  HRA_SAIDA_1 TIME, " & vbNewLine &
                              " 				  HRA_ENTRADA_2 TIME, " & vbNewLine &
                              " 				  HRA_SAIDA_2 TIME, " & vbNewLine &
                              " 				  HRA_ENTRADA_3 TIME, " & vbNewLine &
                              " 				  HRA_SAIDA_3 TIME, " & vbNewLine &
                              " 				  HRA_ENTRADA_4 TIME, " & vbNewLine &
                              " 				  HRA_SAIDA_4 TIME, " & vbNewLine &
                              "              DSC_MOTIVO TEXT, " & vbNewLine &
                              "              DTA_ULT_ALTERACAO DATETIME) " & vbNewLine &
                              " END " & vbNewLine
        ' The ELSE block brings an older TB_PONTO up to date one column at a time. Each IF NOT
        ' EXISTS finds the table's OBJECT_ID through SYS.TABLES and checks SYS.COLUMNS for that
        ' name, so only missing columns are added. For example, a table that lacks only
        ' HRA_ENTRADA_4 and HRA_SAIDA_4 gets just those two. The three key columns are added as
        ' NOT NULL with a DEFAULT, because SQL Server rejects a NOT NULL column added to a table
        ' that has rows unless a default fills them. COD_LOJA and COD_USUARIO_SISTEMA get '', and
        ' DTA_PONTO gets the current date.
        _sSQL = _sSQL & " ELSE " & vbNewLine &
                        " BEGIN " & vbNewLine &
                        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND " & vbNewLine &
                        " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PONTO')) " & vbNewLine &
                        " 		BEGIN " & vbNewLine &
                        " 			 ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 				ADD  COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine &
                        " 		END " & vbNewLine &
                        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO_SISTEMA' AND " & vbNewLine &
                        " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PONTO')) " & vbNewLine &
                        " 		BEGIN " & vbNewLine &
                        " 			 ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 				ADD COD_USUARIO_SISTEMA VARCHAR(5) NOT NULL DEFAULT ('') " & vbNewLine &
                        " 		END " & vbNewLine &
                        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_PONTO' AND " & vbNewLine &
                        " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PONTO')) " & vbNewLine &
                        " 		BEGIN " & vbNewLine &
                        " 			 ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 				ADD  DTA_PONTO DATE NOT NULL DEFAULT (GETDATE()) " & vbNewLine &
                        " 		END " & vbNewLine &
                        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'HRA_ENTRADA_1' AND " & vbNewLine &
                        " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PONTO')) " & vbNewLine &
                        " 		BEGIN " & vbNewLine &
                        " 			 ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 				ADD  HRA_ENTRADA_1 TIME " & vbNewLine &
                        " 		END " & vbNewLine &
                        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'HRA_SAIDA_1' AND " & vbNewLine &
                        " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PONTO')) " & vbNewLine &
                        " 		BEGIN " & vbNewLine &
                        " 			 ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 				ADD HRA_SAIDA_1 TIME " & vbNewLine &
                        " 		END " & vbNewLine &
                        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'HRA_ENTRADA_2' AND " & vbNewLine &
                        " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PONTO')) " & vbNewLine &
                        " 		BEGIN " & vbNewLine &
                        " 			 ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 				ADD  HRA_ENTRADA_2 TIME " & vbNewLine &
                        " 		END " & vbNewLine &
                        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'HRA_SAIDA_2' AND " & vbNewLine &
                        " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PONTO')) " & vbNewLine &
                        " 		BEGIN " & vbNewLine &
                        " 			 ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 				ADD HRA_SAIDA_2 TIME " & vbNewLine &
                        " 		END " & vbNewLine &
                        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'HRA_ENTRADA_3' AND " & vbNewLine &
                        " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PONTO')) " & vbNewLine &
                        " 		BEGIN " & vbNewLine &
                        " 			 ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 				ADD  HRA_ENTRADA_3 TIME " & vbNewLine &
                        " 		END " & vbNewLine &
                        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'HRA_SAIDA_3' AND " & vbNewLine &
                        " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PONTO')) " & vbNewLine &
                        " 		BEGIN " & vbNewLine &
                        " 			 ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 				ADD HRA_SAIDA_3 TIME " & vbNewLine &
                        " 		END " & vbNewLine &
                        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'HRA_ENTRADA_4' AND " & vbNewLine &
                        " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PONTO')) " & vbNewLine &
                        " 		BEGIN " & vbNewLine &
                        " 			 ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 				ADD  HRA_ENTRADA_4 TIME " & vbNewLine &
                        " 		END " & vbNewLine &
                        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'HRA_SAIDA_4' AND " & vbNewLine &
                        " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PONTO')) " & vbNewLine &
                        " 		BEGIN " & vbNewLine &
                        " 			 ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 				ADD HRA_SAIDA_4 TIME " & vbNewLine &
                        " 		END " & vbNewLine &
                        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_MOTIVO' AND " & vbNewLine &
                        " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PONTO')) " & vbNewLine &
                        " 		BEGIN " & vbNewLine &
                        " 			 ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 				ADD DSC_MOTIVO TEXT " & vbNewLine &
                        " 		END " & vbNewLine &
                        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                        " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PONTO')) " & vbNewLine &
                        " 		BEGIN " & vbNewLine &
                        " 			 ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 				ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                        " 		END " & vbNewLine &
                        " 		 " & vbNewLine &
                        " END " & vbNewLine
        ' The key is added after the create-or-alter block, so its three columns already exist and
        ' are NOT NULL by this point. The check uses SYS.OBJECTS because a primary key constraint
        ' is listed there under its own name. If a key with this name already exists, the block is
        ' skipped, whatever its columns are. If existing rows share the same shop, user and date,
        ' the ALTER fails. For example, two old rows for one shop that both receive '' for
        ' COD_USUARIO_SISTEMA and today's date for DTA_PONTO would clash.
        _sSQL = _sSQL & " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PONTO_PK') " & vbNewLine &
                        " BEGIN " & vbNewLine &
                        " 	  ALTER TABLE TB_PONTO  " & vbNewLine &
                        " 		    ADD CONSTRAINT TB_PONTO_PK PRIMARY KEY (COD_LOJA, COD_USUARIO_SISTEMA, DTA_PONTO) " & vbNewLine &
                        " END " & vbNewLine

        ' The returned text is one batch of three consecutive statements: table, columns, key.
        Return _sSQL
    End Function


    ''' <summary>
    ''' Returns the script for TB_PRECO, which is keyed by shop, product and DTA_VALIDADE.
    ''' DTA_VALIDADE is DATETIME, so two rows for the same product and shop on the same day count as
    ''' distinct keys if their times differ. Like Ponto, this function has no Try, so exceptions
    ''' propagate.
    ''' </summary>
    Private Shared Function Preco() As String

        ' DECIMAL(12,3) keeps three decimal places and nine integer digits, so the largest
        ' purchase or sale value is 999999999.999. PER_MARGEM, at DECIMAL(10,3), tops out at
        ' 9999999.999. In the ELSE branch, DTA_ULT_ALTERACAO is added as a nullable column with
        ' DEFAULT(GETDATE()) and without WITH VALUES. SQL Server therefore leaves existing rows
        ' NULL and only fills the current time on later inserts that omit the column. The NOT NULL
        ' key columns, in contrast, are filled with their defaults ('' or the current date) for
        ' rows already present. The ELSE checks repeat the SYS.COLUMNS lookup per column, with the
        ' same effect as in Ponto.
        Dim _sSQL As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PRECO') " & vbNewLine &
                                    " BEGIN " & vbNewLine &
                                    " 		CREATE TABLE TB_PRECO( " & vbNewLine &
                                    " 					COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
                                    " 					COD_PRODUTO VARCHAR(14) NOT NULL, " & vbNewLine &
                                    " 					DTA_VALIDADE DATETIME NOT NULL, " & vbNewLine &
                                    " 					DSC_PRODUTO VARCHAR(50), " & vbNewLine &
                                    " 					QTD_EMBALAGEM INT, " & vbNewLine &
                                    " 					VLR_COMPRA DECIMAL(12,3), " & vbNewLine &
                                    " 					PER_MARGEM DECIMAL(10,3), " & vbNewLine &
                                    " 					VLR_VENDA DECIMAL(12,3), " & vbNewLine &
                                    " 					FLG_PRECO VARCHAR(2), " & vbNewLine &
                                    " 					FLG_VALOR VARCHAR(2), " & vbNewLine &
                                    " 					DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE()), " & vbNewLine &
                                    " 					DTA_ATUALIZACAO DATETIME,  " & vbNewLine &
                                    " 					COD_USUARIO VARCHAR(10)) " & vbNewLine &
                                    " END " & vbNewLine &
                                    " ELSE " & vbNewLine &
                                    " BEGIN " & vbNewLine &
                                    " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbNewLine &
                                    " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO')) " & vbNewLine &
                                    " 		BEGIN " & vbNewLine &
                                    " 				ALTER TABLE TB_PRECO  " & vbNewLine &
                                    " 					ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine &
                                    " 		END " & vbNewLine &
                                    " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PRODUTO' AND  " & vbNewLine &
                                    " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO')) " & vbNewLine &
                                    " 		BEGIN " & vbNewLine &
                                    " 				ALTER TABLE TB_PRECO  " & vbNewLine &
                                    " 					ADD COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('') " & vbNewLine &
                                    " 		END " & vbNewLine &
                                    " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_VALIDADE' AND  " & vbNewLine &
                                    " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO')) " & vbNewLine &
                                    " 		BEGIN " & vbNewLine &
                                    " 				ALTER TABLE TB_PRECO  " & vbNewLine &
                                    " 					ADD DTA_VALIDADE DATETIME NOT NULL DEFAULT (GETDATE()) " & vbNewLine &
                                    " 		END " & vbNewLine &
                                    " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_PRODUTO' AND  " & vbNewLine &
                                    " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO')) " & vbNewLine &
                                    " 		BEGIN " & vbNewLine &
                                    " 				ALTER TABLE TB_PRECO  " & vbNewLine &
                                    " 					ADD DSC_PRODUTO VARCHAR(50) " & vbNewLine &
                                    " 		END " & vbNewLine &
                                    " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_EMBALAGEM' AND  " & vbNewLine &
                                    " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO')) " & vbNewLine &
                                    " 		BEGIN " & vbNewLine &
                                    " 				ALTER TABLE TB_PRECO  " & vbNewLine &
                                    " 					ADD QTD_EMBALAGEM INT " & vbNewLine &
                                    " 		END " & vbNewLine &
                                    " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_COMPRA' AND  " & vbNewLine &
                                    " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO')) " & vbNewLine &
                                    " 		BEGIN " & vbNewLine &
                                    " 				ALTER TABLE TB_PRECO  " & vbNewLine &
                                    " 					ADD VLR_COMPRA DECIMAL(12,3) " & vbNewLine &
                                    " 		END " & vbNewLine &
                                    " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_MARGEM' AND  " & vbNewLine &
                                    " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO')) " & vbNewLine &
                                    " 		BEGIN " & vbNewLine &
                                    " 				ALTER TABLE TB_PRECO  " & vbNewLine &
                                    " 					ADD PER_MARGEM DECIMAL(10,3) " & vbNewLine &
                                    " 		END " & vbNewLine &
                                    " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_VENDA' AND  " & vbNewLine &
                                    " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO')) " & vbNewLine &
                                    " 		BEGIN " & vbNewLine &
                                    " 				ALTER TABLE TB_PRECO  " & vbNewLine &
                                    " 					ADD VLR_VENDA DECIMAL(12,3) " & vbNewLine &
                                    " 		END " & vbNewLine &
                                    " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_PRECO' AND  " & vbNewLine &
                                    " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO')) " & vbNewLine &
                                    " 		BEGIN " & vbNewLine &
                                    " 				ALTER TABLE TB_PRECO  " & vbNewLine &
                                    " 					ADD FLG_PRECO VARCHAR(2) " & vbNewLine &
                                    " 		END " & vbNewLine &
                                    " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_VALOR' AND  " & vbNewLine &
                                    " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO')) " & vbNewLine &
                                    " 		BEGIN " & vbNewLine &
                                    " 				ALTER TABLE TB_PRECO  " & vbNewLine &
                                    " 					ADD FLG_VALOR VARCHAR(2) " & vbNewLine &
                                    " 		END " & vbNewLine &
                                    " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbNewLine &
                                    " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO')) " & vbNewLine &
                                    " 		BEGIN " & vbNewLine &
                                    " 				ALTER TABLE TB_PRECO  " & vbNewLine &
                                    " 					ADD DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE()) " & vbNewLine &
                                    " 		END " & vbNewLine &
                                    " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ATUALIZACAO' AND  " & vbNewLine &
                                    " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO')) " & vbNewLine &
                                    " 		BEGIN " & vbNewLine &
                                    " 				ALTER TABLE TB_PRECO  " & vbNewLine &
                                    " 					ADD DTA_ATUALIZACAO DATETIME  " & vbNewLine &
                                    " 		END " & vbNewLine &
                                    " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO' AND  " & vbNewLine &
                                    " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO')) " & vbNewLine &
                                    " 		BEGIN " & vbNewLine &
                                    " 				ALTER TABLE TB_PRECO  " & vbNewLine &
                                    " 					ADD COD_USUARIO VARCHAR(10) " & vbNewLine &
                                    " 		END " & vbNewLine &
                                    " END " & vbNewLine

        ' This runs after the table exists with all key columns in place, and it is skipped when a
        ' TB_PRECO_PK object is already present. Rows that already repeat shop, product and
        ' validity, such as several old rows given '' and the same GETDATE() value at upgrade,
        ' would make the ALTER fail.
        _sSQL = _sSQL & " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRECO_PK') " & vbNewLine &
                        " BEGIN " & vbNewLine &
                        " 		ALTER TABLE TB_PRECO " & vbNewLine &
                        " 			ADD CONSTRAINT TB_PRECO_PK PRIMARY KEY(COD_LOJA, COD_PRODUTO, DTA_VALIDADE) " & vbNewLine &
                        " END " & vbNewLine

        ' The result is a single batch with the create-or-alter block followed by the key block.
        Return _sSQL
    End Function

    ''' <summary>
    ''' Returns the script for TB_PRECO_FORNECEDOR, which links a manufacturer code to a shop with a
    ''' two-column key. The key allows one row per manufacturer and shop pair, along with the user
    ''' and time of the last change.
    ''' </summary>
    Private Shared Function Preco_Fornecedor() As String

        ' The Catch below turns any exception raised while building the text into String.Empty, so
        ' callers get an empty script instead of an error. Ponto and Preco do not do this.
        Try

            ' The structure is the same as the other scripts. COD_FABRICANTE and COD_LOJA are NOT
            ' NULL in the CREATE and are added with DEFAULT ('') in the ELSE branch, so a table
            ' with rows can still take them. COD_USUARIO and DTA_ULT_ALTERACAO are nullable and
            ' have no default, so rows already present get NULL when those columns are added.
            Dim _sSQL As String = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PRECO_FORNECEDOR') " & vbNewLine &
                                  " BEGIN " & vbNewLine &
                                  "		CREATE TABLE TB_PRECO_FORNECEDOR( " & vbNewLine &
                                  "					 COD_FABRICANTE VARCHAR(7) NOT NULL, " & vbNewLine &
                                  "					 COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
                                  "					 COD_USUARIO VARCHAR(5), " & vbNewLine &
                                  "					 DTA_ULT_ALTERACAO DATETIME) " & vbNewLine &
                                  " END " & vbNewLine &
                                  " ELSE " & vbNewLine &
                                  " BEGIN " & vbNewLine &
                                  "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_FABRICANTE' AND  " & vbNewLine &
                                  "							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO_FORNECEDOR')) " & vbNewLine &
                                  "		BEGIN " & vbNewLine &
                                  "			ALTER TABLE TB_PRECO_FORNECEDOR " & vbNewLine &
                                  "				ADD COD_FABRICANTE VARCHAR(7) NOT NULL DEFAULT ('') " & vbNewLine &
                                  "		END " & vbNewLine &
                                  "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbNewLine &
                                  "							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO_FORNECEDOR')) " & vbNewLine &
                                  "		BEGIN " & vbNewLine &
                                  "			ALTER TABLE TB_PRECO_FORNECEDOR " & vbNewLine &
                                  "				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine &
                                  "		END " & vbNewLine &
                                  "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO' AND  " & vbNewLine &
                                  "							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO_FORNECEDOR')) " & vbNewLine &
                                  "		BEGIN " & vbNewLine &
                                  "			ALTER TABLE TB_PRECO_FORNECEDOR " & vbNewLine &
                                  "				ADD COD_USUARIO VARCHAR(5) " & vbNewLine &
                                  "		END " & vbNewLine &
                                  "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbNewLine &
                                  "							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRECO_FORNECEDOR')) " & vbNewLine &
                                  "		BEGIN " & vbNewLine &
                                  "			ALTER TABLE TB_PRECO_FORNECEDOR " & vbNewLine &
                                  "				ADD  DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                                  "		END " & vbNewLine &
                                  " END " & vbNewLine

            ' The key on (COD_FABRICANTE, COD_LOJA) is added only when no object named
            ' TB_PRECO_FORNECEDOR_PK exists. It needs both columns to be NOT NULL and free of
            ' duplicate pairs. If both columns had just been added to an existing table with two
            ' or more rows, every row would hold ('', '') and the ALTER would fail.
            _sSQL = _sSQL & " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRECO_FORNECEDOR_PK') " & vbNewLine &
                            " BEGIN " & vbNewLine &
                            "		ALTER TABLE TB_PRECO_FORNECEDOR " & vbNewLine &
                            "			ADD CONSTRAINT TB_PRECO_FORNECEDOR_PK PRIMARY KEY (COD_FABRICANTE, COD_LOJA) " & vbNewLine &
                            " END " & vbNewLine

            ' This is reached only if building the text succeeded, and it returns the whole
            ' script.
            Return _sSQL

        Catch ex As Exception

            ' On failure the caller receives an empty string. It cannot tell this apart from a
            ' script that has nothing to do, unless it checks for empty text.
            Return String.Empty

        End Try

    End Function

    ''' <summary>
    ''' Returns the script for TB_PREMIO, where a prize is identified by the pair COD_PREMIO and
    ''' COD_TIPO_PREMIO. The same prize code may therefore appear once under each prize type.
    ''' </summary>
    Private Shared Function Premio() As String

        ' Just as in Preco_Fornecedor, any exception while building the text is turned into
        ' String.Empty by the Catch.
        Try

            ' Unlike the earlier functions, these literals have no leading or trailing spaces. The
            ' vbNewLine after each piece is the only separator between tokens. Without it, "END"
            ' followed by "ELSE" would become the single word ENDELSE and the batch would not
            ' parse.
            Dim _sSQL As String = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PREMIO')" & vbNewLine &
                                  "BEGIN" & vbNewLine &
                                  "		CREATE TABLE TB_PREMIO(" & vbNewLine &
                                  "					COD_PREMIO VARCHAR(3) NOT NULL ," & vbNewLine &
                                  "					DSC_PREMIO VARCHAR(30)," & vbNewLine &
                                  "					NRO_PREMIO VARCHAR(5)," & vbNewLine &
                                  "					COD_TIPO_PREMIO VARCHAR(3) NOT NULL ," & vbNewLine &
                                  "					FLAG_GERAL VARCHAR(3)," & vbNewLine &
                                  "					DTA_ULT_ALTERACAO DATETIME)" & vbNewLine &
                                  "END" & vbNewLine

            ' The ELSE branch adds missing columns to an existing TB_PREMIO. The two key columns
            ' are added NOT NULL with DEFAULT (''), and the descriptive ones are added nullable,
            ' so older rows get NULL in DSC_PREMIO, NRO_PREMIO and FLAG_GERAL. This string is
            ' joined with + rather than &. Both operands are String, so + concatenates here as &
            ' would.
            _sSQL = _sSQL + "ELSE" & vbNewLine &
                  "BEGIN" & vbNewLine &
                  "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                  "								 WHERE NAME = 'COD_PREMIO' AND " & vbNewLine &
                  "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PREMIO'))" & vbNewLine &
                  "		BEGIN" & vbNewLine &
                  "			   ALTER TABLE TB_PREMIO" & vbNewLine &
                  "				  ADD COD_PREMIO VARCHAR(3) NOT NULL DEFAULT ('') " & vbNewLine &
                  "		END" & vbNewLine &
                  "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                  "								 WHERE NAME = 'DSC_PREMIO' AND " & vbNewLine &
                  "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PREMIO'))" & vbNewLine &
                  "		BEGIN" & vbNewLine &
                  "			   ALTER TABLE TB_PREMIO" & vbNewLine &
                  "				  ADD DSC_PREMIO VARCHAR(30)" & vbNewLine &
                  "		END" & vbNewLine &
                  "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                  "								 WHERE NAME = 'NRO_PREMIO' AND " & vbNewLine &
                  "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PREMIO'))" & vbNewLine &
                  "		BEGIN" & vbNewLine &
                  "			   ALTER TABLE TB_PREMIO" & vbNewLine &
                  "				  ADD NRO_PREMIO VARCHAR(5)" & vbNewLine &
                  "		END" & vbNewLine &
                  "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                  "								 WHERE NAME = 'COD_TIPO_PREMIO' AND " & vbNewLine &
                  "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PREMIO'))" & vbNewLine &
                  "		BEGIN" & vbNewLine &
                  "			   ALTER TABLE TB_PREMIO" & vbNewLine &
                  "				  ADD COD_TIPO_PREMIO VARCHAR(3) NOT NULL DEFAULT ('')" & vbNewLine &
                  "		END" & vbNewLine &
                  "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                  "								 WHERE NAME = 'FLAG_GERAL' AND " & vbNewLine &
                  "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PREMIO'))" & vbNewLine &
                  "		BEGIN" & vbNewLine &
                  "			   ALTER TABLE TB_PREMIO" & vbNewLine &
                  "				  ADD FLAG_GERAL VARCHAR(3)" & vbNewLine &
                  "		END" & vbNewLine &
                  "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                  "								 WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                  "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PREMIO'))" & vbNewLine &
                  "		BEGIN" & vbNewLine &
                  "			   ALTER TABLE TB_PREMIO" & vbNewLine &
                  "				  ADD DTA_ULT_ALTERACAO DATETIME" & vbNewLine &
                  "		END" & vbNewLine &
                  "END" & vbNewLine

            ' The key (COD_PREMIO, COD_TIPO_PREMIO) is added only when no TB_PREMIO_PK object
            ' exists, and after the columns are guaranteed to be present. If existing rows share
            ' both values, for example several rows that both receive '' when the columns are
            ' added, the constraint cannot be created.
            _sSQL = _sSQL + "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PREMIO_PK')" & vbNewLine &
                            "BEGIN" & vbNewLine &
                            "		ALTER TABLE TB_PREMIO" & vbNewLine &
                            "			ADD CONSTRAINT TB_PREMIO_PK PRIMARY KEY(COD_PREMIO,COD_TIPO_PREMIO)" & vbNewLine &
                            "END" & vbNewLine

            ' This returns the full three-part script when no exception occurred.
            Return _sSQL

        Catch ex As Exception

            ' This is the empty result the caller gets if building the script failed.
            Return String.Empty

        End Try

    End Function

    ''' <summary>
    ''' Returns the script for TB_PREMIO_LOJA, which records which prize of which type applies to
    ''' which shop. Its three-column key allows one row per prize, shop and prize type.
    ''' </summary>
    Private Shared Function Premio_Loja() As String

        ' Any exception while building the text ends in the Catch, which returns String.Empty.
        Try

            ' All three key columns are NOT NULL from creation, as the primary key added later
            ' requires. DTA_ULT_ALTERACAO is the only nullable column and has no default, so
            ' inserts that omit it store NULL.
            Dim _sSQL As String = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PREMIO_LOJA')" & vbNewLine &
                                  "BEGIN" & vbNewLine &
                                  "		CREATE TABLE TB_PREMIO_LOJA(" & vbNewLine &
                                  "					COD_PREMIO VARCHAR(3) NOT NULL," & vbNewLine &
                                  "					COD_LOJA VARCHAR(10) NOT NULL," & vbNewLine &
                                  "					COD_TIPO_PREMIO VARCHAR(3) NOT NULL," & vbNewLine &
                                  "					DTA_ULT_ALTERACAO DATETIME)" & vbNewLine &
                                  "END" & vbNewLine

            ' Each missing column is added separately after a SYS.COLUMNS check scoped to
            ' TB_PREMIO_LOJA's OBJECT_ID. The check is scoped because COD_PREMIO and COD_LOJA also
            ' exist in other tables built by this class. Key columns get DEFAULT (''), so the
            ' ALTER succeeds on a table that already has rows.
            _sSQL = _sSQL + "ELSE" & vbNewLine &
                  "BEGIN" & vbNewLine &
                  "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                  "								 WHERE NAME = 'COD_PREMIO' AND " & vbNewLine &
                  "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PREMIO_LOJA'))" & vbNewLine &
                  "		BEGIN" & vbNewLine &
                  "			   ALTER TABLE TB_PREMIO_LOJA" & vbNewLine &
                  "				  ADD COD_PREMIO VARCHAR(3) NOT NULL DEFAULT ('')" & vbNewLine &
                  "		END" & vbNewLine &
                  "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                  "								 WHERE NAME = 'COD_LOJA' AND " & vbNewLine &
                  "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PREMIO_LOJA'))" & vbNewLine &
                  "		BEGIN" & vbNewLine &
                  "			   ALTER TABLE TB_PREMIO_LOJA" & vbNewLine &
                  "				  ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('')" & vbNewLine &
                  "		END" & vbNewLine &
                  "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                  "								 WHERE NAME = 'COD_TIPO_PREMIO' AND " & vbNewLine &
                  "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PREMIO_LOJA'))" & vbNewLine &
                  "		BEGIN" & vbNewLine &
                  "			   ALTER TABLE TB_PREMIO_LOJA" & vbNewLine &
                  "				  ADD COD_TIPO_PREMIO VARCHAR(3) NOT NULL DEFAULT ('')" & vbNewLine &
                  "		END" & vbNewLine &
                  "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                  "								 WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                  "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PREMIO_LOJA'))" & vbNewLine &
                  "		BEGIN" & vbNewLine &
                  "			   ALTER TABLE TB_PREMIO_LOJA" & vbNewLine &
                  "				  ADD DTA_ULT_ALTERACAO DATETIME" & vbNewLine &
                  "		END" & vbNewLine &
                  "END" & vbNewLine

            ' The key is added last and only if no object named TB_PREMIO_LOJA_PK exists. Existing
            ' rows with the same prize, shop and type, such as rows that all received '' in newly
            ' added key columns, would make it fail.
            _sSQL = _sSQL + "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PREMIO_LOJA_PK')" & vbNewLine &
                            "BEGIN" & vbNewLine &
                            "		ALTER TABLE TB_PREMIO_LOJA" & vbNewLine &
                            "			 ADD CONSTRAINT TB_PREMIO_LOJA_PK PRIMARY KEY (COD_PREMIO, COD_LOJA, COD_TIPO_PREMIO)" & vbNewLine &
                            "END" & vbNewLine

            ' This returns the complete script: table, columns and key, in that order.
            Return _sSQL

        Catch ex As Exception

            ' Callers see String.Empty here rather than the exception, the same as in Premio and
            ' Preco_Fornecedor.
            Return String.Empty

        End Try

    End Function

End Class
