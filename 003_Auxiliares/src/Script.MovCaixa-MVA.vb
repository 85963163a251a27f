' Builds idempotent SQL Server scripts, one per table, and returns each as a single string; none
' of these functions runs the text it builds. Each script creates its table with the full column
' set when sys.tables has no table of that name. Otherwise it checks sys.columns once per column
' and adds only the columns that are missing. A final block then adds the named primary key when
' sys.objects has no object of that name, so running a script again makes no change. Each function
' returns an empty string when building the text throws.
Partial Public Class Script

    ''' <summary>
    ''' The function name serves as the implicit return variable: the first statement assigns the
    ''' create-or-alter block, and each later &amp;= appends to it, so the key block always comes
    ''' after the column blocks.
    ''' </summary>
    Private Shared Function MovCaixa() As String

        ' Any exception raised while the string is assembled is caught below, so a caller gets an
        ' empty script instead of an exception.
        Try

            ' CREATE branch. COD_LOJA, DTA_HRA_VENDA and ID_SEQFIS are declared NOT NULL because
            ' SQL Server requires primary key columns to be non-nullable, and the key block below
            ' uses exactly these three. Every fragment starts or ends with a space or vbCrLf so
            ' keywords from adjacent pieces never join. DECIMAL(12, 3) holds at most
            ' 999999999.999, and DECIMAL(6, 0) at most 999999.
            MovCaixa = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_VDA_MOVCAIXA') " & vbCrLf &
                        " BEGIN " & vbCrLf &
                        "	CREATE TABLE TB_VDA_MOVCAIXA( " & vbCrLf &
                        "				 COD_LOJA VARCHAR(4) NOT NULL, " & vbCrLf &
                        "				 DTA_HRA_VENDA DATETIME NOT NULL, " & vbCrLf &
                        "				 DTA_HRA_MOVCAIXA DATETIME NOT NULL, " & vbCrLf &
                        "				 NRO_MOVCAIXA VARCHAR(7) NULL, " & vbCrLf &
                        "				 ID_SEQFIS DECIMAL(6, 0) NOT NULL, " & vbCrLf &
                        "				 COD_CAIXA VARCHAR(5) NOT NULL, " & vbCrLf &
                        "				 COD_CLIENTE VARCHAR(7) NULL, " & vbCrLf &
                        "				 DSC_MOVCAIXA VARCHAR(20) NOT NULL, " & vbCrLf &
                        "				 TIPO_MOVCAIXA CHAR(1) NOT NULL, " & vbCrLf &
                        "				 COD_MEIO_PAGTO DECIMAL(2, 0) NULL, " & vbCrLf &
                        "				 VLR_MOVCAIXA DECIMAL(12, 3) NOT NULL) " & vbCrLf &
                        " END " & vbCrLf
            ' Runs only when the table already exists. Each column is checked in sys.columns using
            ' the table's object_id, found by name. Each NOT NULL column is added with a DEFAULT
            ' because SQL Server rejects adding a NOT NULL column without one to a table that has
            ' rows; the default fills those rows. Example: a table with 50 rows missing
            ' VLR_MOVCAIXA gets 0 in all 50. A missing DTA_HRA_VENDA gets the GETDATE() value at
            ' ALTER time. TIPO_MOVCAIXA's '' default is stored as one space, because CHAR(1) pads.
            MovCaixa &= " ELSE " & vbCrLf &
                        " BEGIN " & vbCrLf &
                        " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VDA_MOVCAIXA') AND  " & vbCrLf &
                        "						  NAME = 'COD_LOJA') " & vbCrLf &
                        "         BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_VDA_MOVCAIXA " & vbCrLf &
                        "				ADD  COD_LOJA VARCHAR(4) NOT NULL DEFAULT ('') " & vbCrLf &
                        "        END " & vbCrLf &
                        " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VDA_MOVCAIXA') AND  " & vbCrLf &
                        "						  NAME = 'DTA_HRA_VENDA') " & vbCrLf &
                        "         BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_VDA_MOVCAIXA " & vbCrLf &
                        "				ADD DTA_HRA_VENDA DATETIME NOT NULL DEFAULT (GETDATE())  " & vbCrLf &
                        "        END " & vbCrLf &
                        " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VDA_MOVCAIXA') AND  " & vbCrLf &
                        "						  NAME = 'DTA_HRA_MOVCAIXA') " & vbCrLf &
                        "         BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_VDA_MOVCAIXA " & vbCrLf &
                        "				ADD  DTA_HRA_MOVCAIXA DATETIME NOT NULL DEFAULT (GETDATE()) " & vbCrLf &
                        "        END " & vbCrLf &
                        " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VDA_MOVCAIXA') AND  " & vbCrLf &
                        "						  NAME = 'NRO_MOVCAIXA') " & vbCrLf &
                        "         BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_VDA_MOVCAIXA " & vbCrLf &
                        "				ADD NRO_MOVCAIXA VARCHAR(7) NULL  " & vbCrLf &
                        "        END " & vbCrLf &
                        " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VDA_MOVCAIXA') AND  " & vbCrLf &
                        "						  NAME = 'ID_SEQFIS') " & vbCrLf &
                        "         BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_VDA_MOVCAIXA " & vbCrLf &
                        "				ADD  ID_SEQFIS DECIMAL(6, 0) NOT NULL DEFAULT (0) " & vbCrLf &
                        "        END " & vbCrLf &
                        " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VDA_MOVCAIXA') AND  " & vbCrLf &
                        "						  NAME = 'COD_CAIXA') " & vbCrLf &
                        "         BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_VDA_MOVCAIXA " & vbCrLf &
                        "				ADD COD_CAIXA VARCHAR(5) NOT NULL DEFAULT ('')  " & vbCrLf &
                        "        END " & vbCrLf &
                        " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VDA_MOVCAIXA') AND  " & vbCrLf &
                        "						  NAME = 'COD_CLIENTE') " & vbCrLf &
                        "         BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_VDA_MOVCAIXA " & vbCrLf &
                        "				ADD COD_CLIENTE VARCHAR(7) NULL  " & vbCrLf &
                        "        END " & vbCrLf &
                        " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VDA_MOVCAIXA') AND  " & vbCrLf &
                        "						  NAME = 'DSC_MOVCAIXA') " & vbCrLf &
                        "         BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_VDA_MOVCAIXA " & vbCrLf &
                        "				ADD DSC_MOVCAIXA VARCHAR(20) NOT NULL DEFAULT ('')  " & vbCrLf &
                        "        END " & vbCrLf &
                        " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VDA_MOVCAIXA') AND  " & vbCrLf &
                        "						  NAME = 'TIPO_MOVCAIXA') " & vbCrLf &
                        "         BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_VDA_MOVCAIXA " & vbCrLf &
                        "				ADD TIPO_MOVCAIXA CHAR(1) NOT NULL DEFAULT ('')  " & vbCrLf &
                        "        END " & vbCrLf &
                        " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VDA_MOVCAIXA') AND  " & vbCrLf &
                        "						  NAME = 'COD_MEIO_PAGTO') " & vbCrLf &
                        "         BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_VDA_MOVCAIXA " & vbCrLf &
                        "				ADD COD_MEIO_PAGTO DECIMAL(2, 0) NULL  " & vbCrLf &
                        "        END " & vbCrLf &
                        " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VDA_MOVCAIXA') AND  " & vbCrLf &
                        "						  NAME = 'VLR_MOVCAIXA') " & vbCrLf &
                        "         BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_VDA_MOVCAIXA " & vbCrLf &
                        "				ADD VLR_MOVCAIXA DECIMAL(12, 3) NOT NULL DEFAULT (0)  " & vbCrLf &
                        "        END " & vbCrLf &
                        " END " & vbCrLf

            ' Runs after either branch, so all three key columns exist by then. sys.objects lists
            ' constraints by name, so a second run finds TB_VDA_MOVCAIXA_PK and skips the ALTER.
            ' If existing rows already repeat a (COD_LOJA, DTA_HRA_VENDA, ID_SEQFIS) triple, the
            ' server rejects the constraint when the script runs.
            MovCaixa &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_VDA_MOVCAIXA_PK') " & vbCrLf &
                        " BEGIN " & vbCrLf &
                        "	   ALTER TABLE TB_VDA_MOVCAIXA " & vbCrLf &
                        "		   ADD CONSTRAINT TB_VDA_MOVCAIXA_PK PRIMARY KEY (COD_LOJA, DTA_HRA_VENDA, ID_SEQFIS) " & vbCrLf &
                        " END " & vbCrLf

        Catch ex As Exception
            ' The empty string replaces whatever partial text had been assigned before the
            ' failure.
            MovCaixa = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Follows the same create, else add-missing-columns, then key pattern. Here each column check
    ''' is appended by its own &amp;= statement, so a column can be added or removed by inserting or
    ''' deleting one statement inside the ELSE block.
    ''' </summary>
    Private Shared Function Movimentacao() As String

        ' Failures while concatenating end in the Catch, which returns an empty script.
        Try

            ' Only NRO_MOVIMENTACAO and COD_LOJA are declared NOT NULL, the two columns the key
            ' block uses. The other columns give no nullability, so they take the session's
            ' default nullability when the table is created. Fragment indentation differs between
            ' lines but has no effect on the SQL.
            Movimentacao = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		CREATE TABLE TB_MOVIMENTACAO( " & vbCrLf &
                            " 					 NRO_MOVIMENTACAO VARCHAR(15) NOT NULL, " & vbCrLf &
                            " 					 DTA_MOVIMENTACAO DATETIME, " & vbCrLf &
                            " 					 COD_LOJA VARCHAR(10) NOT NULL, " & vbCrLf &
                            "               COD_OCORRENCIA_ESTOQUE VARCHAR(10) , " & vbCrLf &
                            " 					 DSC_MOVIMENTACAO VARCHAR(50),  " & vbCrLf &
                            " 					 COD_USUARIO VARCHAR(5),  " & vbCrLf &
                            " 					 NRO_NOTA VARCHAR(15), " & vbCrLf &
                            " 					 DTA_HRA_NOTA DATETIME, " & vbCrLf &
                            " 					 FLG_OPERACAO VARCHAR(2), " & vbCrLf &
                            " 					 VLR_OPERACAO DECIMAL(14,4), " & vbCrLf &
                            " 					 DTA_ULT_ALTERACAO DATETIME,  " & vbCrLf &
                            " 					 NRO_PEDIDO VARCHAR(15), " & vbCrLf &
                            "               COD_RELACIONADO VARCHAR(10), " & vbCrLf &
                            "               NRO_NFE VARCHAR(10), " & vbCrLf &
                            "               NRO_TRANSLOJA VARCHAR(15)) " & vbCrLf &
                            " END " & vbCrLf
            ' Opens the ELSE block that is closed by the " END " at the end of the NRO_TRANSLOJA
            ' fragment. Any new column check must be appended between these two points, or it
            ' would run outside the existence test.
            Movimentacao &= " ELSE " & vbCrLf &
                            " BEGIN " & vbCrLf
            ' A key column, so when missing it is added NOT NULL with an empty-string default,
            ' which lets the ALTER succeed on a table that already has rows.
            Movimentacao &= " 		IF Not EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_MOVIMENTACAO' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD NRO_MOVIMENTACAO VARCHAR(15) NOT NULL DEFAULT ('') " & vbCrLf &
                            " 		END " & vbCrLf
            ' Nullable columns such as this are added without a DEFAULT; existing rows simply
            ' receive NULL.
            Movimentacao &= " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_MOVIMENTACAO' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD DTA_MOVIMENTACAO DATETIME " & vbCrLf &
                            " 		END	 " & vbCrLf
            ' A key column given an empty-string default. VARCHAR(10) matches the CREATE branch
            ' here, whereas TB_VDA_MOVCAIXA declares its COD_LOJA as VARCHAR(4).
            Movimentacao &= " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbCrLf &
                            " 		END	 " & vbCrLf
            ' Declared NULL explicitly when added, while the CREATE branch leaves its nullability
            ' to the session default.
            Movimentacao &= " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_OCORRENCIA_ESTOQUE' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD COD_OCORRENCIA_ESTOQUE VARCHAR(10) NULL " & vbCrLf &
                            " 		END	 " & vbCrLf
            Movimentacao &= " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_MOVIMENTACAO' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD DSC_MOVIMENTACAO VARCHAR(50) " & vbCrLf &
                            " 		END	 " & vbCrLf
            Movimentacao &= " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD COD_USUARIO VARCHAR(5) " & vbCrLf &
                            " 		END	 " & vbCrLf
            ' The sys.columns lookup is repeated for each column, so each check stands alone and
            ' can be reordered without affecting the others.
            Movimentacao &= " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_NOTA' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD NRO_NOTA VARCHAR(15) " & vbCrLf &
                            " 		END	 " & vbCrLf
            Movimentacao &= " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_HRA_NOTA' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD DTA_HRA_NOTA DATETIME " & vbCrLf &
                            " 		END	 " & vbCrLf
            Movimentacao &= " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_OPERACAO' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD FLG_OPERACAO VARCHAR(2) " & vbCrLf &
                            " 		END	 " & vbCrLf
            ' DECIMAL(14,4) keeps four fractional digits and ten integer digits, for example up to
            ' 9999999999.9999.
            Movimentacao &= " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_OPERACAO' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD VLR_OPERACAO DECIMAL(14,4) " & vbCrLf &
                            " 		END	 " & vbCrLf
            ' The last check indented at this level; the checks that follow use a shallower
            ' indent, which is only whitespace inside the string.
            Movimentacao &= " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                            " 		END " & vbCrLf
            ' Still inside the ELSE block despite the changed indentation, so it runs only when
            ' TB_MOVIMENTACAO already existed.
            Movimentacao &= " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_PEDIDO' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD NRO_PEDIDO VARCHAR(15) " & vbCrLf &
                            " 		END			 " & vbCrLf
            Movimentacao &= " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_RELACIONADO' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD COD_RELACIONADO VARCHAR(10) " & vbCrLf &
                            " 		END			 " & vbCrLf
            Movimentacao &= " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_NFE' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD NRO_NFE VARCHAR(10) " & vbCrLf &
                            " 		END			 " & vbCrLf
            ' Besides the last column check, this fragment carries the " END " that closes the
            ' ELSE block opened earlier, so the key block appended next runs on both paths.
            Movimentacao &= " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_TRANSLOJA' AND  " & vbCrLf &
                            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 				ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 					ADD NRO_TRANSLOJA VARCHAR(15) " & vbCrLf &
                            " 		END			 " & vbCrLf &
                            " END " & vbCrLf
            ' Adds the composite key (NRO_MOVIMENTACAO, COD_LOJA) only when no object named
            ' TB_MOVIMENTACAO_PK exists. The same movement number can therefore appear once per
            ' store.
            Movimentacao &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MOVIMENTACAO_PK') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                            " 			ADD CONSTRAINT TB_MOVIMENTACAO_PK PRIMARY KEY (NRO_MOVIMENTACAO, COD_LOJA) " & vbCrLf &
                            " END  " & vbCrLf


        Catch ex As Exception
            ' On failure the whole script is discarded, not returned half-built.
            Movimentacao = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as the other functions, but the create-or-alter block is built as one
    ''' concatenated expression, with the key block appended afterward.
    ''' </summary>
    Private Shared Function Municipio() As String

        ' Any exception raised in assembly leads to an empty return value.
        Try

            ' COD_MUNICIPIO and UF are NOT NULL, and both get an empty-string default when added
            ' to an existing table; DSC_MUNICIPIO stays nullable. The ELSE block holds three
            ' independent column checks, each keyed on the table's object_id.
            Municipio = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_MUNICIPIO') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " CREATE TABLE TB_MUNICIPIO( " & vbCrLf &
                            " 			COD_MUNICIPIO VARCHAR(10) NOT NULL, " & vbCrLf &
                            " 			UF VARCHAR(2) NOT NULL, " & vbCrLf &
                            " 			DSC_MUNICIPIO VARCHAR(50)) " & vbCrLf &
                            " END " & vbCrLf &
                            " ELSE " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_MUNICIPIO' AND  " & vbCrLf &
                            " 					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MUNICIPIO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 			 ALTER TABLE TB_MUNICIPIO " & vbCrLf &
                            " 				ADD COD_MUNICIPIO VARCHAR(10) NOT NULL DEFAULT ('') " & vbCrLf &
                            " 		END " & vbCrLf &
                            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'UF' AND  " & vbCrLf &
                            " 					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MUNICIPIO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 			 ALTER TABLE TB_MUNICIPIO " & vbCrLf &
                            " 				ADD UF VARCHAR(2) NOT NULL DEFAULT ('') " & vbCrLf &
                            " 		END " & vbCrLf &
                            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_MUNICIPIO' AND  " & vbCrLf &
                            " 					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MUNICIPIO')) " & vbCrLf &
                            " 		BEGIN " & vbCrLf &
                            " 			 ALTER TABLE TB_MUNICIPIO " & vbCrLf &
                            " 				ADD DSC_MUNICIPIO VARCHAR(50) " & vbCrLf &
                            " 		END " & vbCrLf &
                            " END " & vbCrLf
            ' The key uses COD_MUNICIPIO alone, so UF does not take part in uniqueness. Two rows
            ' with the same code and different UF values would block creating this constraint and
            ' would collide once it exists.
            Municipio &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MUNICIPIO_PK') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 	ALTER TABLE TB_MUNICIPIO " & vbCrLf &
                            " 		ADD CONSTRAINT TB_MUNICIPIO_PK PRIMARY KEY(COD_MUNICIPIO) " & vbCrLf &
                            " END " & vbCrLf

        Catch ex As Exception
            ' Returns an empty script if concatenation failed.
            Municipio = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Builds the script for TB_MVA in two appends: the create-or-alter block, then the key block.
    ''' </summary>
    Private Shared Function MVA() As String

        ' Exceptions during string assembly are caught so the caller receives an empty string.
        Try

            ' The mixed-case "End" keywords and the lines holding only a space are accepted by SQL
            ' Server, since T-SQL keywords ignore case and blank lines are whitespace. COD_MVA and
            ' DSC_MVA are NOT NULL with '' defaults when added. The two DECIMAL(5,2) percentage
            ' columns hold values from -999.99 to 999.99. COD_LOJA here is nullable, unlike in the
            ' other tables.
            MVA = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_MVA')  " & vbCrLf &
                            "BEGIN " & vbCrLf &
                            "CREATE TABLE TB_MVA( " & vbCrLf &
                            "			 COD_MVA VARCHAR(7) NOT NULL, " & vbCrLf &
                            "			 DSC_MVA VARCHAR(50) NOT NULL, " & vbCrLf &
                            "			 PER_ESTADUAL DECIMAL(5,2), " & vbCrLf &
                            "			 PER_INTER_ESTADUAL DECIMAL(5,2),  " & vbCrLf &
                            "			 COD_LOJA VARCHAR(10), " & vbCrLf &
                            "			 DTA_ULT_ALTERACAO DATETIME) " & vbCrLf &
                            " " & vbCrLf &
                            "End " & vbCrLf &
                            "ELSE " & vbCrLf &
                            "BEGIN " & vbCrLf &
                            " " & vbCrLf &
                            "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                            "					WHERE OBJECT_ID =  " & vbCrLf &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MVA') AND " & vbCrLf &
                            "						  NAME = 'COD_MVA') " & vbCrLf &
                            "        BEGIN " & vbCrLf &
                            "			ALTER TABLE TB_MVA " & vbCrLf &
                            "				ADD  COD_MVA VARCHAR(7) NOT NULL DEFAULT ('') " & vbCrLf &
                            " " & vbCrLf &
                            "        End " & vbCrLf &
                            "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                            "					WHERE OBJECT_ID =  " & vbCrLf &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MVA') AND  " & vbCrLf &
                            "						  NAME = 'DSC_MVA') " & vbCrLf &
                            "        BEGIN " & vbCrLf &
                            "			ALTER TABLE TB_MVA " & vbCrLf &
                            "				ADD  DSC_MVA VARCHAR(50) NOT NULL DEFAULT ('') " & vbCrLf &
                            " " & vbCrLf &
                            "        End " & vbCrLf &
                            "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                            "					WHERE OBJECT_ID =  " & vbCrLf &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MVA') AND  " & vbCrLf &
                            "						  NAME = 'PER_ESTADUAL') " & vbCrLf &
                            "        BEGIN " & vbCrLf &
                            "			ALTER TABLE TB_MVA " & vbCrLf &
                            "				ADD  PER_ESTADUAL DECIMAL(5,2) " & vbCrLf &
                            " " & vbCrLf &
                            "         End " & vbCrLf &
                            "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                            "					WHERE OBJECT_ID =  " & vbCrLf &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MVA') AND " & vbCrLf &
                            "						  NAME = 'PER_INTER_ESTADUAL') " & vbCrLf &
                            "        BEGIN " & vbCrLf &
                            "			ALTER TABLE TB_MVA " & vbCrLf &
                            "				ADD  PER_INTER_ESTADUAL DECIMAL(5,2) " & vbCrLf &
                            " " & vbCrLf &
                            "        End " & vbCrLf &
                            "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                            "					WHERE OBJECT_ID =  " & vbCrLf &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MVA') AND " & vbCrLf &
                            "						  NAME = 'COD_LOJA') " & vbCrLf &
                            "        BEGIN " & vbCrLf &
                            "			ALTER TABLE TB_MVA " & vbCrLf &
                            "				ADD  COD_LOJA VARCHAR(10) " & vbCrLf &
                            " " & vbCrLf &
                            "        End " & vbCrLf &
                            "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                            "					WHERE OBJECT_ID =  " & vbCrLf &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MVA') AND " & vbCrLf &
                            "						  NAME = 'DTA_ULT_ALTERACAO') " & vbCrLf &
                            "        BEGIN " & vbCrLf &
                            "			ALTER TABLE TB_MVA " & vbCrLf &
                            "				ADD  DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                            " " & vbCrLf &
                            "        End " & vbCrLf &
                            " " & vbCrLf &
                            "End " & vbCrLf
            ' The single-column key on COD_MVA needs that column to be NOT NULL, which both the
            ' CREATE and the ALTER path guarantee. The name check in sys.objects keeps reruns from
            ' adding the constraint twice.
            MVA &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MVA_PK') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            "    ALTER TABLE TB_MVA " & vbCrLf &
                            "	      ADD CONSTRAINT TB_MVA_PK PRIMARY KEY (COD_MVA) " & vbCrLf &
                            " END " & vbCrLf


        Catch ex As Exception
            ' A failure anywhere above yields an empty string instead of partial SQL.
            MVA = String.Empty
        End Try

    End Function

End Class
