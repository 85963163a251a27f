' Builds SQL Server schema scripts, one private shared function per table, each returning T-SQL
' text that creates its table when absent or otherwise adds each missing column, then adds the
' primary key if its constraint name is not yet in sys.objects. The functions share no state. Each
' builds its string by repeated concatenation into the VB implicit return variable, so the pieces
' must stay in order: the IF NOT EXISTS CREATE block, then ELSE BEGIN, the per-column checks, the
' END that closes the ELSE, and last the key block. Because every statement sits behind an
' existence check, the same text can run again against a database that already has all or part of
' this shape. Any exception while building turns the result into an empty string.
Partial Public Class Script

    ''' <summary>
    ''' Returns the script for TB_BRINDE, whose IDE_BRINDE is generated by IDENTITY(1,1): the first
    ''' row gets 1 and each insert adds 1. QTD_PONTO is DECIMAL(14,3), which holds up to 11 integer
    ''' digits and 3 decimals, for example 12345678901.125.
    ''' </summary>
    Private Shared Function Brinde() As String
        Try
            ' The CREATE branch declares no key inline. The key is added by the separate block at
            ' the end, so the fresh path and the upgrade path both go through the same constraint
            ' step.
            Brinde = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_BRINDE') " & vbCrLf &
                     " BEGIN " & vbCrLf &
                     " 		CREATE TABLE TB_BRINDE( " & vbCrLf &
                     " 					 IDE_BRINDE INT IDENTITY(1,1) NOT NULL, " & vbCrLf &
                     " 					 COD_CLIENTE VARCHAR(7) NOT NULL, " & vbCrLf &
                     " 					 COD_CONSUMIDOR VARCHAR(15), " & vbCrLf &
                     " 					 QTD_PONTO DECIMAL(14,3)) " & vbCrLf &
                     " END " & vbCrLf

            ' ELSE opens the upgrade branch. Its BEGIN is closed by the END appended with the
            ' QTD_PONTO check, so a new column check appended after that piece would fall outside
            ' the branch and run unconditionally.
            Brinde += " ELSE " & vbCrLf &
                      " BEGIN " & vbCrLf

            ' An IDENTITY column can be added as NOT NULL to a populated table without a DEFAULT,
            ' because SQL Server numbers the existing rows itself.
            Brinde += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_BRINDE' AND  " & vbCrLf &
                      " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BRINDE')) " & vbCrLf &
                      " 		BEGIN " & vbCrLf &
                      " 				ALTER TABLE TB_BRINDE " & vbCrLf &
                      " 					ADD IDE_BRINDE INT IDENTITY(1,1) NOT NULL " & vbCrLf &
                      " 		END " & vbCrLf

            ' A NOT NULL column added to a table that already has rows needs a DEFAULT to fill
            ' those rows. Without DEFAULT (''), this ALTER would fail as soon as the table held
            ' any row.
            Brinde += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CLIENTE' AND  " & vbCrLf &
                      " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BRINDE')) " & vbCrLf &
                      " 		BEGIN " & vbCrLf &
                      " 				ALTER TABLE TB_BRINDE " & vbCrLf &
                      " 					ADD COD_CLIENTE VARCHAR(7) NOT NULL DEFAULT ('') " & vbCrLf &
                      " 		END " & vbCrLf

            ' Nullable columns need no default, and existing rows receive NULL.
            Brinde += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CONSUMIDOR' AND  " & vbCrLf &
                      " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BRINDE')) " & vbCrLf &
                      " 		BEGIN " & vbCrLf &
                      " 				ALTER TABLE TB_BRINDE " & vbCrLf &
                      " 					ADD COD_CONSUMIDOR VARCHAR(15) " & vbCrLf &
                      " 		END " & vbCrLf

            ' Keeps the same DECIMAL(14,3) as the CREATE branch, so fresh and upgraded tables end
            ' with the same column type.
            Brinde += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_PONTO' AND  " & vbCrLf &
                      " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BRINDE')) " & vbCrLf &
                      " 		BEGIN " & vbCrLf &
                      " 				ALTER TABLE TB_BRINDE " & vbCrLf &
                      " 					ADD QTD_PONTO DECIMAL(14,3) " & vbCrLf &
                      " 		END " & vbCrLf &
                      " END " & vbCrLf

            ' Runs after either branch. Only the name TB_BRINDE_PK is checked. A table holds one
            ' primary key, so if a key exists under any other name, this ALTER raises an error.
            ' Adding the key also fails if IDE_BRINDE holds duplicates or NULLs; IDENTITY values
            ' avoid both.
            Brinde += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_BRINDE_PK') " & vbCrLf &
                      " BEGIN " & vbCrLf &
                      " 		ALTER TABLE TB_BRINDE " & vbCrLf &
                      " 			ADD CONSTRAINT TB_BRINDE_PK PRIMARY KEY (IDE_BRINDE) " & vbCrLf &
                      " END " & vbCrLf

        Catch ex As Exception
            ' On any exception the implicit return variable is replaced, which discards any partly
            ' built text. Callers therefore receive an empty string rather than a fragment of the
            ' script.
            Brinde = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_BRINDE_PREMIO, whose rows carry an IDE_BRINDE of the same INT type
    ''' as the identity in TB_BRINDE. No foreign key is declared here, so matching values are the
    ''' only link between the two tables.
    ''' </summary>
    Private Shared Function Brinde_Premio() As String
        Try
            ' DSC_OBSERVACAO is TEXT, with no length limit in the declaration. QTD_PONTO_USADO
            ' uses the same DECIMAL(14,3) as TB_BRINDE.QTD_PONTO, so any used amount fits wherever
            ' a balance does.
            Brinde_Premio = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_BRINDE_PREMIO') " & vbCrLf &
                            " BEGIN " & vbCrLf &
                            " 		CREATE TABLE TB_BRINDE_PREMIO( " & vbCrLf &
                            " 						IDE_BRINDE INT NOT NULL, " & vbCrLf &
                            " 						DTA_BRINDE_PREMIO DATETIME NOT NULL, " & vbCrLf &
                            " 						COD_BRINDE_PREMIO VARCHAR(3) NOT NULL, " & vbCrLf &
                            " 						DSC_OBSERVACAO TEXT,  " & vbCrLf &
                            " 						QTD_PONTO_USADO DECIMAL(14,3)) " & vbCrLf &
                            " END " & vbCrLf

            ' This is the upgrade branch for an existing table. Each check below adds a column
            ' only when sys.columns has no row of that name under this table's object_id, and the
            ' check looks the table up by name alone, without a schema.
            Brinde_Premio += " ELSE " & vbCrLf &
                             " BEGIN " & vbCrLf

            ' On a populated table, DEFAULT (0) writes 0 into every existing row. Because
            ' IDE_BRINDE is part of the key, those rows then share that value, and the key step
            ' below succeeds only if the other key columns tell them apart.
            Brinde_Premio += " 		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_BRINDE' AND " & vbCrLf &
                             " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BRINDE_PREMIO')) " & vbCrLf &
                             " 		BEGIN " & vbCrLf &
                             " 				ALTER TABLE TB_BRINDE_PREMIO " & vbCrLf &
                             " 					ADD IDE_BRINDE INT NOT NULL DEFAULT (0) " & vbCrLf &
                             " 		END " & vbCrLf

            ' With GETDATE() as the default, existing rows are stamped with the moment the ALTER
            ' runs, so every one of them receives the same value in this key column.
            Brinde_Premio += " 		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_BRINDE_PREMIO' AND " & vbCrLf &
                             " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BRINDE_PREMIO')) " & vbCrLf &
                             " 		BEGIN " & vbCrLf &
                             " 				ALTER TABLE TB_BRINDE_PREMIO " & vbCrLf &
                             " 					ADD DTA_BRINDE_PREMIO DATETIME NOT NULL DEFAULT (GETDATE()) " & vbCrLf &
                             " 		END " & vbCrLf

            ' Existing rows get '' here. An empty string is still a non-null value, so it is
            ' accepted in a primary key column.
            Brinde_Premio += " 		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_BRINDE_PREMIO' AND " & vbCrLf &
                             " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BRINDE_PREMIO')) " & vbCrLf &
                             " 		BEGIN " & vbCrLf &
                             " 				ALTER TABLE TB_BRINDE_PREMIO " & vbCrLf &
                             " 					ADD COD_BRINDE_PREMIO VARCHAR(3) NOT NULL DEFAULT ('')" & vbCrLf &
                             " 		END " & vbCrLf

            ' TEXT is added as nullable, so no default is needed for rows already present.
            Brinde_Premio += " 		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_OBSERVACAO' AND " & vbCrLf &
                             " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BRINDE_PREMIO')) " & vbCrLf &
                             " 		BEGIN " & vbCrLf &
                             " 				ALTER TABLE TB_BRINDE_PREMIO " & vbCrLf &
                             " 					ADD DSC_OBSERVACAO TEXT " & vbCrLf &
                             " 		END " & vbCrLf

            Brinde_Premio += " 		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_PONTO_USADO' AND " & vbCrLf &
                             " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BRINDE_PREMIO')) " & vbCrLf &
                             " 		BEGIN " & vbCrLf &
                             " 				ALTER TABLE TB_BRINDE_PREMIO " & vbCrLf &
                             " 					ADD QTD_PONTO_USADO DECIMAL(14,3) " & vbCrLf &
                             " 		END " & vbCrLf &
                             " END " & vbCrLf

            ' The composite key allows one row per IDE_BRINDE, DTA_BRINDE_PREMIO and
            ' COD_BRINDE_PREMIO. DATETIME rounds times to .000, .003 or .007 seconds. For example,
            ' two rows for IDE_BRINDE 5 with code 'A01' written at 10:00:00.000 and 10:00:00.001
            ' both store 10:00:00.000, and the second row would be rejected.
            Brinde_Premio += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_BRINDE_PREMIO_PK') " & vbCrLf &
                             " BEGIN " & vbCrLf &
                             " 		ALTER TABLE TB_BRINDE_PREMIO " & vbCrLf &
                             " 			ADD CONSTRAINT TB_BRINDE_PREMIO_PK PRIMARY KEY (IDE_BRINDE,DTA_BRINDE_PREMIO, COD_BRINDE_PREMIO) " & vbCrLf &
                             " END " & vbCrLf

        Catch ex As Exception
            Brinde_Premio = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_CAIXA, a 14-column table keyed by COD_LOJA, DTA_HRA_VENDA,
    ''' TIPO_MOVCAIXA and COD_MEIO_PAGAMENTO. VLR_MOVCAIXA is DECIMAL(12,3), which holds up to 9
    ''' integer digits, for example 123456789.999. COD_MEIO_PAGAMENTO is DECIMAL(2,0), which holds
    ''' whole values from -99 to 99.
    ''' </summary>
    Private Shared Function Caixa() As String
        Try
            ' The VLR_MOVCAIXA line ends without vbCrLf, so the COD_MEIO_PAGAMENTO definition
            ' follows on the same script line; the comma still separates the two columns.
            ' DTA_ULT_ALTERACAO takes GETDATE() only when an insert omits it or when the column is
            ' added to existing rows.
            Caixa = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') " & vbCrLf &
            " BEGIN " & vbCrLf &
            "	CREATE TABLE TB_CAIXA( " & vbCrLf &
            "				 COD_LOJA VARCHAR(4) NOT NULL, " & vbCrLf &
            "				 DTA_HRA_VENDA DATETIME NOT NULL, " & vbCrLf &
            "				 DTA_HRA_MOVCAIXA DATETIME NOT NULL, " & vbCrLf &
            "				 NRO_MOVCAIXA VARCHAR(7) NULL, " & vbCrLf &
            "				 COD_CAIXA VARCHAR(5) NOT NULL, " & vbCrLf &
            "				 COD_CLIENTE VARCHAR(7) NULL, " & vbCrLf &
            "				 DSC_MOVCAIXA VARCHAR(20) NOT NULL, " & vbCrLf &
            "				 TIPO_MOVCAIXA CHAR(1) NOT NULL, " & vbCrLf &
            "				 VLR_MOVCAIXA DECIMAL(12, 3) NOT NULL," &
            "            COD_MEIO_PAGAMENTO DECIMAL(2, 0) NOT NULL, " & vbCrLf &
            "           DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE()), " & vbCrLf &
            "           COD_RELACIONADO VARCHAR(7), " & vbCrLf &
            "           FLG_RELACIONADO VARCHAR(2), " & vbCrLf &
            "           FLG_SANGRIA VARCHAR(1)) " & vbCrLf &
            " END " & vbCrLf
            ' The whole upgrade branch, including its closing END, is one concatenation. Each
            ' check selects from sys.columns by this table's object_id and the column name. NOT
            ' NULL columns carry a DEFAULT so they can be added to a populated table. Because
            ' TIPO_MOVCAIXA is CHAR(1), its default '' is padded and stored as a single space.
            Caixa += " ELSE " & vbCrLf &
            " BEGIN " & vbCrLf &
            " 		IF Not EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'COD_LOJA') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD  COD_LOJA VARCHAR(4) NOT NULL DEFAULT ('') " & vbCrLf &
            "        END " & vbCrLf &
            " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'DTA_HRA_VENDA') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD DTA_HRA_VENDA DATETIME NOT NULL DEFAULT (GETDATE())  " & vbCrLf &
            "        END " & vbCrLf &
            " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'DTA_HRA_MOVCAIXA') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD  DTA_HRA_MOVCAIXA DATETIME NOT NULL DEFAULT (GETDATE()) " & vbCrLf &
            "        END " & vbCrLf &
            " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'NRO_MOVCAIXA') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD NRO_MOVCAIXA VARCHAR(7) NULL  " & vbCrLf &
            "        END " & vbCrLf &
            " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'COD_CAIXA') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD COD_CAIXA VARCHAR(5) NOT NULL DEFAULT ('')  " & vbCrLf &
            "        END " & vbCrLf &
            " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'COD_CLIENTE') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD COD_CLIENTE VARCHAR(7) NULL  " & vbCrLf &
            "        END " & vbCrLf &
            " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'DSC_MOVCAIXA') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD DSC_MOVCAIXA VARCHAR(20) NOT NULL DEFAULT ('')  " & vbCrLf &
            "        END " & vbCrLf &
            " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'TIPO_MOVCAIXA') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD TIPO_MOVCAIXA CHAR(1) NOT NULL DEFAULT ('')  " & vbCrLf &
            "        END " & vbCrLf &
            " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'VLR_MOVCAIXA') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD VLR_MOVCAIXA DECIMAL(12, 3) NOT NULL DEFAULT (0)  " & vbCrLf &
            "        END " & vbCrLf &
            " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'COD_MEIO_PAGAMENTO') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD  COD_MEIO_PAGAMENTO DECIMAL(2, 0) NOT NULL DEFAULT (0) " & vbCrLf &
            "        END " & vbCrLf &
            " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'DTA_ULT_ALTERACAO') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE()) " & vbCrLf &
            "        END " & vbCrLf &
            " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'COD_RELACIONADO') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD COD_RELACIONADO VARCHAR(7)  " & vbCrLf &
            "        END " & vbCrLf &
            " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'FLG_RELACIONADO') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD FLG_RELACIONADO VARCHAR(2)  " & vbCrLf &
            "        END " & vbCrLf &
            " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
            "					WHERE OBJECT_ID =  " & vbCrLf &
            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') AND  " & vbCrLf &
            "						  NAME = 'FLG_SANGRIA') " & vbCrLf &
            "         BEGIN " & vbCrLf &
            "			ALTER TABLE TB_CAIXA " & vbCrLf &
            "				ADD FLG_SANGRIA VARCHAR(1)  " & vbCrLf &
            "        END " & vbCrLf &
            " END " & vbCrLf

            ' All four key columns are NOT NULL in both branches, which a primary key requires.
            ' One row is allowed per combination. For example, COD_LOJA '0001' at one
            ' DTA_HRA_VENDA with TIPO_MOVCAIXA 'E' can have a row for COD_MEIO_PAGAMENTO 1 and
            ' another for 2, but not two rows for 1. Columns added on upgrade give existing rows
            ' the same default, so the ALTER fails if two rows then match on all four columns.
            Caixa += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CAIXA_PK') " & vbCrLf &
            " BEGIN " & vbCrLf &
            "	   ALTER TABLE TB_CAIXA " & vbCrLf &
            "		   ADD CONSTRAINT TB_CAIXA_PK PRIMARY KEY (COD_LOJA, DTA_HRA_VENDA,TIPO_MOVCAIXA, COD_MEIO_PAGAMENTO ) " & vbCrLf &
            " END " & vbCrLf

        Catch ex As Exception
            Caixa = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_CAMPANHA, keyed by the three-character COD_CAMPANHA. DTA_INICIO,
    ''' DTA_FINAL, DTA_ULT_ALTERACAO and COD_USUARIO_SISTEMA are nullable, and nothing in the script
    ''' relates the two dates to each other.
    ''' </summary>
    Private Shared Function Campanha() As String
        Try
            ' In the ELSE branch, COD_CAMPANHA is added as NOT NULL DEFAULT ('') so that it can
            ' become the key. If the table already holds more than one row, they all receive '',
            ' and the key step below then fails on the duplicates.
            Campanha = "IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CAMPANHA') " & vbCrLf &
                       "BEGIN " & vbCrLf &
                       "		CREATE TABLE TB_CAMPANHA( " & vbCrLf &
                       "				COD_CAMPANHA VARCHAR(3) NOT NULL, " & vbCrLf &
                       "				DSC_CAMPANHA VARCHAR(50) NOT NULL, " & vbCrLf &
                       "				DTA_INICIO DATETIME, " & vbCrLf &
                       "				DTA_FINAL DATETIME,  " & vbCrLf &
                       "				DTA_ULT_ALTERACAO DATETIME,  " & vbCrLf &
                       "				COD_USUARIO_SISTEMA VARCHAR(5))  " & vbCrLf &
                       "END " & vbCrLf &
                       "ELSE " & vbCrLf &
                       "BEGIN " & vbCrLf &
                       "		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                       "								   WHERE  " & vbCrLf &
                       "								   NAME = 'COD_CAMPANHA' AND " & vbCrLf &
                       "								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAMPANHA')) " & vbCrLf &
                       "		BEGIN " & vbCrLf &
                       "				ALTER TABLE TB_CAMPANHA " & vbCrLf &
                       "					ADD COD_CAMPANHA VARCHAR(3) NOT NULL DEFAULT ('') " & vbCrLf &
                       "		END " & vbCrLf &
                       "		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                       "								   WHERE  " & vbCrLf &
                       "								   NAME = 'DSC_CAMPANHA' AND " & vbCrLf &
                       "								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAMPANHA')) " & vbCrLf &
                       "		BEGIN " & vbCrLf &
                       "				ALTER TABLE TB_CAMPANHA " & vbCrLf &
                       "					ADD DSC_CAMPANHA VARCHAR(50) NOT NULL DEFAULT ('') " & vbCrLf &
                       "		END " & vbCrLf &
                       "		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                       "								   WHERE  " & vbCrLf &
                       "								   NAME = 'DTA_INICIO' AND " & vbCrLf &
                       "								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAMPANHA')) " & vbCrLf &
                       "		BEGIN " & vbCrLf &
                       "				ALTER TABLE TB_CAMPANHA " & vbCrLf &
                       "					ADD DTA_INICIO DATETIME " & vbCrLf &
                       "		END " & vbCrLf &
                       "		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                       "								   WHERE  " & vbCrLf &
                       "								   NAME = 'DTA_FINAL' AND " & vbCrLf &
                       "								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAMPANHA')) " & vbCrLf &
                       "		BEGIN " & vbCrLf &
                       "				ALTER TABLE TB_CAMPANHA " & vbCrLf &
                       "					ADD DTA_FINAL DATETIME " & vbCrLf &
                       "		END " & vbCrLf &
                       "		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                       "								   WHERE  " & vbCrLf &
                       "								   NAME = 'DTA_ULT_ALTERACAO' AND " & vbCrLf &
                       "								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAMPANHA')) " & vbCrLf &
                       "		BEGIN " & vbCrLf &
                       "				ALTER TABLE TB_CAMPANHA " & vbCrLf &
                       "					ADD DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                       "		END " & vbCrLf &
                       "		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                       "								   WHERE  " & vbCrLf &
                       "								   NAME = 'COD_USUARIO_SISTEMA' AND " & vbCrLf &
                       "								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAMPANHA')) " & vbCrLf &
                       "		BEGIN " & vbCrLf &
                       "				ALTER TABLE TB_CAMPANHA " & vbCrLf &
                       "					ADD COD_USUARIO_SISTEMA VARCHAR(5) " & vbCrLf &
                       "		END " & vbCrLf &
                       "END " & vbCrLf

            ' Adds the single-column key, which allows at most one row per COD_CAMPANHA. For
            ' example, a second row with 'C01' is rejected.
            Campanha += "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CAMPANHA_PK') " & vbCrLf &
                        "BEGIN " & vbCrLf &
                        "		ALTER TABLE TB_CAMPANHA " & vbCrLf &
                        "			ADD CONSTRAINT TB_CAMPANHA_PK PRIMARY KEY(COD_CAMPANHA) " & vbCrLf &
                        "END " & vbCrLf
        Catch ex As Exception
            Campanha = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_CAMPANHA_ATRIBUTO, which pairs a COD_CAMPANHA of the same
    ''' VARCHAR(3) width as in TB_CAMPANHA with a VARCHAR(5) COD_ATRIBUTO. No foreign key is
    ''' declared, so matching codes are the only link between the tables.
    ''' </summary>
    Private Shared Function Campanha_Atributo() As String
        Try
            ' The line holding only a space adds whitespace inside the BEGIN block and has no
            ' effect on the SQL. Both key columns are NOT NULL in the CREATE branch and in the
            ' upgrade branch, as the primary key below requires.
            Campanha_Atributo = "IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CAMPANHA_ATRIBUTO') " & vbCrLf &
                                "BEGIN " & vbCrLf &
                                " " & vbCrLf &
                                "		CREATE TABLE TB_CAMPANHA_ATRIBUTO( " & vbCrLf &
                                "					COD_CAMPANHA VARCHAR(3) NOT NULL, " & vbCrLf &
                                "					COD_ATRIBUTO VARCHAR(5) NOT NULL, " & vbCrLf &
                                "					DTA_ULT_ALTERACAO DATETIME) " & vbCrLf &
                                "END " & vbCrLf &
                                "ELSE " & vbCrLf &
                                "BEGIN " & vbCrLf &
                                "		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                                "								   WHERE  " & vbCrLf &
                                "								   NAME = 'COD_CAMPANHA' AND " & vbCrLf &
                                "								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAMPANHA_ATRIBUTO')) " & vbCrLf &
                                "		BEGIN " & vbCrLf &
                                "				ALTER TABLE TB_CAMPANHA_ATRIBUTO " & vbCrLf &
                                "					ADD COD_CAMPANHA VARCHAR(3) NOT NULL DEFAULT ('') " & vbCrLf &
                                "		END " & vbCrLf &
                                "		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                                "								   WHERE  " & vbCrLf &
                                "								   NAME = 'COD_ATRIBUTO' AND " & vbCrLf &
                                "								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAMPANHA_ATRIBUTO')) " & vbCrLf &
                                "		BEGIN " & vbCrLf &
                                "				ALTER TABLE TB_CAMPANHA_ATRIBUTO " & vbCrLf &
                                "					ADD COD_ATRIBUTO VARCHAR(5) NOT NULL DEFAULT ('') " & vbCrLf &
                                "		END " & vbCrLf &
                                "		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                                "								   WHERE  " & vbCrLf &
                                "								   NAME = 'DTA_ULT_ALTERACAO' AND " & vbCrLf &
                                "								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAMPANHA_ATRIBUTO')) " & vbCrLf &
                                "		BEGIN " & vbCrLf &
                                "				ALTER TABLE TB_CAMPANHA_ATRIBUTO " & vbCrLf &
                                "					ADD DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                                "		END " & vbCrLf &
                                "END " & vbCrLf

            ' The composite key allows one row per pair of campaign and attribute. For example,
            ' 'C01' may list both 'A1' and 'A2', but may list 'A1' only once.
            Campanha_Atributo += "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CAMPANHA_ATRIBUTO_PK') " & vbCrLf &
                                 "BEGIN " & vbCrLf &
                                 "	ALTER TABLE TB_CAMPANHA_ATRIBUTO " & vbCrLf &
                                 "		ADD CONSTRAINT TB_CAMPANHA_ATRIBUTO_PK PRIMARY KEY (COD_CAMPANHA,COD_ATRIBUTO)  " & vbCrLf &
                                 "END " & vbCrLf

        Catch ex As Exception
            Campanha_Atributo = String.Empty
        End Try
    End Function

End Class
