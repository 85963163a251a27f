' Builds T-SQL schema scripts, one Private Shared function per lookup table, and returns each
' script as a single string without running it. Every script has three stages. If sys.tables has
' no table of that name, it creates the table with all its columns. Otherwise it adds only the
' columns missing from sys.columns. Finally it adds the named primary key on the code column if
' sys.objects has no object of that name. Since each stage checks before acting, running a script
' again against an up-to-date database changes nothing. The functions share no state, so any call
' order works, and all but Tipo_Plano_Contas return String.Empty when building the text throws.
Partial Public Class Script


    ''' <summary>
    ''' Produces the TB_TIPO_LIVRO script by assigning to the function name and appending to it, so
    ''' the final value of Tipo_Livro is the return value. Trace: on a database where the table
    ''' exists with only COD_TIPO_LIVRO, the ELSE branch skips the first column block. It adds
    ''' DSC_TIPO_LIVRO and DTA_ULT_ALTERACAO, then the key stage adds TB_TIPO_LIVRO_PK if that name
    ''' is absent.
    ''' </summary>
    Private Shared Function Tipo_Livro() As String

        ' Any exception while building the string is caught below, so the only failure signal this
        ' function gives is an empty result.
        Try

            ' First stage: a fresh table is created with every column at once. COD_TIPO_LIVRO is
            ' NOT NULL because the primary key added later cannot be placed on a nullable column.
            Tipo_Livro = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_LIVRO')" & vbNewLine &
                            "BEGIN" & vbNewLine &
                            vbTab & vbTab & "CREATE TABLE TB_TIPO_LIVRO(" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "COD_TIPO_LIVRO VARCHAR(2) NOT NULL DEFAULT ''," & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_TIPO_LIVRO VARCHAR(20)," & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO DATETIME)" & vbNewLine &
                            "END" & vbNewLine

            ' The ELSE pairs with the IF NOT EXISTS on sys.tables above, so the column checks run
            ' only when the table was already there. A newly created table never goes through
            ' them.
            Tipo_Livro = Tipo_Livro & "ELSE" & vbNewLine &
                            "BEGIN" & vbNewLine

            ' Each column check matches both the column name and the table's object_id, so a
            ' same-named column in another table does not count. An existing column is left as it
            ' is, even if its type or length differs from the one written here.
            Tipo_Livro = Tipo_Livro & vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'COD_TIPO_LIVRO' AND " & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_LIVRO'))" & vbNewLine &
                            vbTab & vbTab & "BEGIN" & vbNewLine &
                            vbTab & vbTab & vbTab & "   ALTER TABLE TB_TIPO_LIVRO" & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & "  ADD COD_TIPO_LIVRO VARCHAR(2) NOT NULL DEFAULT ''" & vbNewLine &
                            vbTab & vbTab & "END" & vbNewLine

            ' The description column is nullable, so it is added without a default and existing
            ' rows get NULL.
            Tipo_Livro = Tipo_Livro & vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'DSC_TIPO_LIVRO' AND " & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_LIVRO'))" & vbNewLine &
                            vbTab & vbTab & "BEGIN" & vbNewLine &
                            vbTab & vbTab & vbTab & "   ALTER TABLE TB_TIPO_LIVRO" & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & "  ADD DSC_TIPO_LIVRO VARCHAR(20)" & vbNewLine &
                            vbTab & vbTab & "END" & vbNewLine

            ' DTA_ULT_ALTERACAO is nullable with no default, so existing rows get NULL and nothing
            ' in this script fills it in later.
            Tipo_Livro = Tipo_Livro & vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_LIVRO'))" & vbNewLine &
                            vbTab & vbTab & "BEGIN" & vbNewLine &
                            vbTab & vbTab & vbTab & "   ALTER TABLE TB_TIPO_LIVRO" & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & "  ADD DTA_ULT_ALTERACAO DATETIME" & vbNewLine &
                            vbTab & vbTab & "END" & vbNewLine

            ' Closes the ELSE block. The key stage that follows sits outside the IF/ELSE, so it
            ' runs whether the table was just created or was already present.
            Tipo_Livro = Tipo_Livro & "END" & vbNewLine

            ' The check looks up the constraint name in sys.objects, so any object already named
            ' TB_TIPO_LIVRO_PK skips this stage. Adding the key only succeeds if every existing
            ' COD_TIPO_LIVRO value is distinct. For example, two rows that both received '' from
            ' the column default would block it.
            Tipo_Livro = Tipo_Livro & "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_LIVRO_PK')" & vbNewLine &
                                    "BEGIN" & vbNewLine &
                                        vbTab & vbTab & "ALTER TABLE TB_TIPO_LIVRO" & vbNewLine &
                                        vbTab & vbTab & vbTab & "ADD CONSTRAINT TB_TIPO_LIVRO_PK PRIMARY KEY (COD_TIPO_LIVRO)" & vbNewLine &
                                        "END" & vbNewLine

        Catch ex As Exception
            ' Failure returns String.Empty instead of rethrowing, and the exception itself is
            ' discarded.
            Tipo_Livro = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Produces the TB_TIPO_MOVCAIXA script. This table has only a code and a description, both NOT
    ''' NULL, and no last-changed date column. The code column here is VARCHAR(15), wider than the
    ''' two-character codes of most sibling tables.
    ''' </summary>
    Private Shared Function Tipo_Movcaixa() As String

        ' As in the other functions, an exception while assembling the text turns into an empty
        ' return value.
        Try

            ' In the CREATE branch neither column has a default, so every insert must supply both
            ' values. The ALTER branch below adds DEFAULT '' only because it has to fill existing
            ' rows.
            Tipo_Movcaixa = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_MOVCAIXA') " & vbNewLine &
                            " BEGIN " & vbNewLine &
                            " CREATE TABLE TB_TIPO_MOVCAIXA( " & vbNewLine &
                            "			 COD_TP_MOVCAIXA VARCHAR(15) NOT NULL, " & vbNewLine &
                            "			 DSC_TP_MOVCAIXA VARCHAR(20) NOT NULL) " & vbNewLine &
                            " END " & vbNewLine

            ' Opens the branch taken when TB_TIPO_MOVCAIXA already exists. This block is closed at
            ' the end of the next appended piece, not by its own END.
            Tipo_Movcaixa = Tipo_Movcaixa & " ELSE " & vbNewLine &
                            " BEGIN " & vbNewLine

            ' The filter here is written with object_id first and name second, which selects the
            ' same rows as the name-first form used in Tipo_Livro.
            Tipo_Movcaixa = Tipo_Movcaixa &
                            "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                            "					WHERE OBJECT_ID =  " & vbNewLine &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_MOVCAIXA') AND  " & vbNewLine &
                            "						  NAME = 'COD_TP_MOVCAIXA') " & vbNewLine &
                            "        BEGIN " & vbNewLine &
                            "			ALTER TABLE TB_TIPO_MOVCAIXA " & vbNewLine &
                            "				ADD COD_TP_MOVCAIXA VARCHAR(15) NOT NULL DEFAULT ''  " & vbNewLine &
                            "        END " & vbNewLine
            ' Both added columns are NOT NULL, so both carry DEFAULT ''. Without it, the ALTER
            ' fails on a table that already holds rows. The trailing END closes the ELSE opened
            ' above.
            Tipo_Movcaixa = Tipo_Movcaixa &
                            "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                            "					WHERE OBJECT_ID =  " & vbNewLine &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_MOVCAIXA') AND  " & vbNewLine &
                            "						  NAME = 'DSC_TP_MOVCAIXA') " & vbNewLine &
                            "        BEGIN " & vbNewLine &
                            "			ALTER TABLE TB_TIPO_MOVCAIXA " & vbNewLine &
                            "				ADD DSC_TP_MOVCAIXA VARCHAR(20) NOT NULL DEFAULT ''  " & vbNewLine &
                            "        END " & vbNewLine &
                            " END " & vbNewLine

            ' Runs after the IF/ELSE in both cases. COD_TP_MOVCAIXA must hold distinct, non-null
            ' values in existing rows, or adding TB_TIPO_MOVCAIXA_PK fails when the script
            ' executes.
            Tipo_Movcaixa = Tipo_Movcaixa & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_MOVCAIXA_PK') " & vbNewLine &
                            " BEGIN " & vbNewLine &
                            "	ALTER TABLE TB_TIPO_MOVCAIXA " & vbNewLine &
                            "		ADD CONSTRAINT TB_TIPO_MOVCAIXA_PK PRIMARY KEY (COD_TP_MOVCAIXA) " & vbNewLine &
                            " END " & vbNewLine

        Catch ex As Exception
            ' An empty string here means assembly failed.
            Tipo_Movcaixa = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Produces the TB_TIPO_MOVIMENTACAO script. The code column is VARCHAR(2), the description is
    ''' VARCHAR(50) NOT NULL, and the last-changed date is nullable.
    ''' </summary>
    Private Shared Function Tipo_Movimentacao() As String

        ' Assembly errors are swallowed and reported as an empty string.
        Try

            ' The create branch declares both text columns NOT NULL without defaults. Rows
            ' inserted later must therefore supply both, while rows that existed before an ALTER
            ' get '' through the defaults below.
            Tipo_Movimentacao = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_MOVIMENTACAO')" & vbNewLine &
                                " BEGIN" & vbNewLine &
                                "         CREATE TABLE TB_TIPO_MOVIMENTACAO(" & vbNewLine &
                                "			         COD_MOVIMENTACAO VARCHAR(2) NOT NULL," & vbNewLine &
                                "			         DSC_MOVIMENTACAO VARCHAR(50) NOT NULL," & vbNewLine &
                                " 			         DTA_ULT_ALTERACAO DATETIME)" & vbNewLine &
                                " END" & vbNewLine

            ' Starts the branch for an existing table. Its END is part of the next appended
            ' literal.
            Tipo_Movimentacao = Tipo_Movimentacao & " ELSE" & vbNewLine &
                                " BEGIN" & vbNewLine

            ' Three independent checks run in a fixed order: code, description, date. Each adds
            ' only its own column, so a table missing any subset of them ends with all three.
            ' Existing columns keep their current definitions.
            Tipo_Movimentacao = Tipo_Movimentacao &
                                "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_MOVIMENTACAO' AND " & vbNewLine &
                                "						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_MOVIMENTACAO'))" & vbNewLine &
                                "		BEGIN" & vbNewLine &
                                "				ALTER TABLE TB_TIPO_MOVIMENTACAO" & vbNewLine &
                                "					ADD COD_MOVIMENTACAO VARCHAR(2) NOT NULL DEFAULT ''" & vbNewLine &
                                "		END " & vbNewLine &
                                "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_MOVIMENTACAO' AND " & vbNewLine &
                                "						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_MOVIMENTACAO'))" & vbNewLine &
                                "		BEGIN" & vbNewLine &
                                "				ALTER TABLE TB_TIPO_MOVIMENTACAO" & vbNewLine &
                                "					ADD DSC_MOVIMENTACAO VARCHAR(50) NOT NULL DEFAULT ''" & vbNewLine &
                                "			" & vbNewLine &
                                "		END " & vbNewLine &
                                "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                                "						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_MOVIMENTACAO'))" & vbNewLine &
                                "		BEGIN" & vbNewLine &
                                "				ALTER TABLE TB_TIPO_MOVIMENTACAO" & vbNewLine &
                                "					ADD DTA_ULT_ALTERACAO DATETIME" & vbNewLine &
                                "		END " & vbNewLine &
                                " END" & vbNewLine

            ' Sits after the IF/ELSE, so it also runs on a freshly created table. On an empty new
            ' table the key is always added.
            Tipo_Movimentacao = Tipo_Movimentacao & " IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_MOVIMENTACAO_PK')" & vbNewLine &
                                " BEGIN" & vbNewLine &
                                "		ALTER TABLE TB_TIPO_MOVIMENTACAO" & vbNewLine &
                                "			ADD CONSTRAINT TB_TIPO_MOVIMENTACAO_PK PRIMARY KEY (COD_MOVIMENTACAO)" & vbNewLine &
                                " END" & vbNewLine

        Catch ex As Exception
            ' On an exception the caller receives String.Empty.
            Tipo_Movimentacao = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Produces the TB_TIPO_OCORRENCIA script. All create and ALTER text is one literal
    ''' concatenation, and the key stage is appended afterwards.
    ''' </summary>
    Private Shared Function Tipo_Ocorrencia() As String

        ' Any exception while building the literal ends in an empty return value.
        Try

            ' Only the code column is NOT NULL, and it gets DEFAULT '' only in the ALTER branch.
            ' The description and date columns are declared explicitly NULL in both branches, so
            ' adding them needs no default.
            Tipo_Ocorrencia = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_OCORRENCIA')  " & vbNewLine &
                                 " BEGIN " & vbNewLine &
                                 " CREATE TABLE TB_TIPO_OCORRENCIA( " & vbNewLine &
                                 "			 COD_TIPO_OCORRENCIA VARCHAR(2) NOT NULL," & vbNewLine &
                                 "			 DSC_TIPO_OCORRENCIA VARCHAR(30) NULL," & vbNewLine &
                                 "			 DTA_ULT_ALTERACAO DATETIME NULL) " & vbNewLine &
                                 " " & vbNewLine &
                                 " END " & vbNewLine &
                                 " ELSE " & vbNewLine &
                                 " BEGIN " & vbNewLine &
                                 " " & vbNewLine &
                                 "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                 "					WHERE OBJECT_ID =   " & vbNewLine &
                                 "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_OCORRENCIA') AND " & vbNewLine &
                                 "						  NAME = 'COD_TIPO_OCORRENCIA') " & vbNewLine &
                                 "		BEGIN   " & vbNewLine &
                                 "			ALTER TABLE  TB_TIPO_OCORRENCIA " & vbNewLine &
                                 "				ADD  COD_TIPO_OCORRENCIA VARCHAR(2) NOT NULL DEFAULT '' " & vbNewLine &
                                 " " & vbNewLine &
                                 "		END   " & vbNewLine &
                                 "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                 "					WHERE OBJECT_ID =   " & vbNewLine &
                                 "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_OCORRENCIA') AND " & vbNewLine &
                                 "						  NAME = 'DSC_TIPO_OCORRENCIA') " & vbNewLine &
                                 "		BEGIN   " & vbNewLine &
                                 "			ALTER TABLE  TB_TIPO_OCORRENCIA " & vbNewLine &
                                 "				ADD  DSC_TIPO_OCORRENCIA VARCHAR(30) NULL " & vbNewLine &
                                 " " & vbNewLine &
                                 "		END   " & vbNewLine &
                                 "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                 "					WHERE OBJECT_ID =   " & vbNewLine &
                                 "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_OCORRENCIA') AND " & vbNewLine &
                                 "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine &
                                 "		BEGIN   " & vbNewLine &
                                 "			ALTER TABLE  TB_TIPO_OCORRENCIA " & vbNewLine &
                                 "				ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbNewLine &
                                 " " & vbNewLine &
                                 "		END   " & vbNewLine &
                                 " " & vbNewLine &
                                 " END " & vbNewLine

            ' Placed after the ELSE block, so the key check runs in both branches. Adding it
            ' requires distinct COD_TIPO_OCORRENCIA values in any rows already stored.
            Tipo_Ocorrencia = Tipo_Ocorrencia & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_OCORRENCIA_PK') " & vbNewLine &
                                                " BEGIN " & vbNewLine &
                                                "    ALTER TABLE TB_TIPO_OCORRENCIA " & vbNewLine &
                                                "		      ADD CONSTRAINT TB_TIPO_OCORRENCIA_PK PRIMARY KEY (COD_TIPO_OCORRENCIA) " & vbNewLine &
                                                " END " & vbNewLine

        Catch ex As Exception
            ' Failure is reported only as String.Empty.
            Tipo_Ocorrencia = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Produces the TB_TIPO_OPERACAO script. Unlike its siblings, this one gives DTA_ULT_ALTERACAO
    ''' a DEFAULT(GETDATE()), so inserts that omit the date get the server's current time.
    ''' </summary>
    Private Shared Function Tipo_Operacao() As String

        ' Errors during string building are caught and turned into an empty result.
        Try

            ' When DTA_ULT_ALTERACAO is added by ALTER to a table with rows, the column stays
            ' nullable and no WITH VALUES is given. So existing rows get NULL, and only rows
            ' inserted afterwards pick up GETDATE().
            Tipo_Operacao = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_OPERACAO') " & vbNewLine &
                            " BEGIN " & vbNewLine &
                                "        CREATE TABLE TB_TIPO_OPERACAO( " & vbNewLine &
                                "                      COD_TIPO_OPERACAO VARCHAR(2) NOT NULL, " & vbNewLine &
                                "                      DSC_TIPO_OPERACAO VARCHAR(50) NOT NULL, " & vbNewLine &
                                "                      DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE())) " & vbNewLine &
                            " END " & vbNewLine &
                            " ELSE " & vbNewLine &
                            " BEGIN " & vbNewLine &
                            "	      IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                                "					WHERE OBJECT_ID =   " & vbNewLine &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_OPERACAO') AND " & vbNewLine &
                                "						  NAME = 'COD_TIPO_OPERACAO') " & vbNewLine &
                                "		   BEGIN   " & vbNewLine &
                                "			      ALTER TABLE  TB_TIPO_OPERACAO " & vbNewLine &
                                "				      ADD   COD_TIPO_OPERACAO VARCHAR(2) NOT NULL DEFAULT '' " & vbNewLine &
                                "		   END   " & vbNewLine &
                            "	      IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                            "					WHERE OBJECT_ID =   " & vbNewLine &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_OPERACAO') AND " & vbNewLine &
                            "						  NAME = 'DSC_TIPO_OPERACAO') " & vbNewLine &
                            "		   BEGIN   " & vbNewLine &
                            "			      ALTER TABLE  TB_TIPO_OPERACAO " & vbNewLine &
                            "				      ADD  DSC_TIPO_OPERACAO VARCHAR(50) NOT NULL DEFAULT '' " & vbNewLine &
                            "		   END   " & vbNewLine &
                            "	      IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                            "					WHERE OBJECT_ID =   " & vbNewLine &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_OPERACAO') AND " & vbNewLine &
                            "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine &
                            "		   BEGIN   " & vbNewLine &
                            "			      ALTER TABLE  TB_TIPO_OPERACAO " & vbNewLine &
                            "				      ADD DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE())  " & vbNewLine &
                            "		   END   " & vbNewLine &
                            " END " & vbNewLine

            ' Key stage, outside the IF/ELSE. It is skipped if sys.objects already has
            ' TB_TIPO_OPERACAO_PK, whatever type of object that is.
            Tipo_Operacao = Tipo_Operacao & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_OPERACAO_PK') " & vbNewLine &
                                                " BEGIN " & vbNewLine &
                                                "    ALTER TABLE TB_TIPO_OPERACAO " & vbNewLine &
                                                "		      ADD CONSTRAINT TB_TIPO_OPERACAO_PK PRIMARY KEY (COD_TIPO_OPERACAO) " & vbNewLine &
                                                " END " & vbNewLine

        Catch ex As Exception
            ' Returns String.Empty when building the script throws.
            Tipo_Operacao = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Produces the TB_TIPO_PLANO_CONTAS script. It has no Try/Catch, so an exception here
    ''' propagates to the caller instead of becoming an empty string.
    ''' </summary>
    Private Shared Function Tipo_Plano_Contas() As String
        ' The table has a five-character code, a NOT NULL description, a NOT NULL two-character
        ' FLG_TIPO, and a nullable date. In the create branch the three NOT NULL columns have no
        ' defaults, so inserts must supply all of them.
        Tipo_Plano_Contas = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS')" & vbNewLine &
                               " BEGIN" & vbNewLine &
                               " 		CREATE TABLE TB_TIPO_PLANO_CONTAS(" & vbNewLine &
                               " 					 COD_TIPO_PLANO_CONTAS VARCHAR(5) NOT NULL," & vbNewLine &
                               " 					 DSC_TIPO_PLANO_CONTAS VARCHAR(50) NOT NULL," & vbNewLine &
                               " 					 FLG_TIPO VARCHAR(2) NOT NULL," & vbNewLine &
                               " 					 DTA_ULT_ALTERACAO DATETIME)" & vbNewLine &
                               " END" & vbNewLine

        ' Opens the branch for an existing table. The END at the end of the next piece closes it.
        Tipo_Plano_Contas = Tipo_Plano_Contas & " ELSE" & vbNewLine &
                                " BEGIN" & vbNewLine

        ' Four column checks run in order. The three NOT NULL columns (code, description,
        ' FLG_TIPO) get DEFAULT '' so existing rows can receive a value. DTA_ULT_ALTERACAO is
        ' nullable, so it is added without a default and existing rows get NULL.
        Tipo_Plano_Contas = Tipo_Plano_Contas & " 		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                                " 								 WHERE NAME = 'COD_TIPO_PLANO_CONTAS' AND " & vbNewLine &
                                " 								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS'))" & vbNewLine &
                                " 		BEGIN" & vbNewLine &
                                " 			   ALTER TABLE TB_TIPO_PLANO_CONTAS" & vbNewLine &
                                " 				  ADD COD_TIPO_PLANO_CONTAS VARCHAR(5) NOT NULL DEFAULT ''" & vbNewLine &
                                " 		END" & vbNewLine &
                                " 		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                                " 								 WHERE NAME = 'DSC_TIPO_PLANO_CONTAS' AND " & vbNewLine &
                                " 								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS'))" & vbNewLine &
                                " 		BEGIN" & vbNewLine &
                                " 			   ALTER TABLE TB_TIPO_PLANO_CONTAS" & vbNewLine &
                                " 				  ADD DSC_TIPO_PLANO_CONTAS VARCHAR(50) NOT NULL DEFAULT ''" & vbNewLine &
                                " 		END" & vbNewLine &
                                " 		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                                " 								 WHERE NAME = 'FLG_TIPO' AND " & vbNewLine &
                                " 								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS'))" & vbNewLine &
                                " 		BEGIN" & vbNewLine &
                                " 			   ALTER TABLE TB_TIPO_PLANO_CONTAS" & vbNewLine &
                                " 				  ADD FLG_TIPO VARCHAR(2) NOT NULL DEFAULT ''" & vbNewLine &
                                " 		END" & vbNewLine &
                                " 		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                                " 								 WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                                " 								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PLANO_CONTAS'))" & vbNewLine &
                                " 		BEGIN" & vbNewLine &
                                " 			   ALTER TABLE TB_TIPO_PLANO_CONTAS" & vbNewLine &
                                " 				  ADD DTA_ULT_ALTERACAO DATETIME" & vbNewLine &
                                " 		END" & vbNewLine &
                                " END" & vbNewLine

        ' Runs in both branches. The primary key on COD_TIPO_PLANO_CONTAS is added only if no
        ' object of that name exists and the stored codes are distinct.
        Tipo_Plano_Contas = Tipo_Plano_Contas & " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_PLANO_CONTAS_PK')" & vbNewLine &
                               " BEGIN" & vbNewLine &
                               " 		ALTER TABLE TB_TIPO_PLANO_CONTAS" & vbNewLine &
                               " 			ADD CONSTRAINT TB_TIPO_PLANO_CONTAS_PK PRIMARY KEY(COD_TIPO_PLANO_CONTAS)" & vbNewLine &
                               " END" & vbNewLine


    End Function

    ''' <summary>
    ''' Produces the TB_TIPO_PREMIO script, with a three-character code, a nullable 30-character
    ''' description, and a nullable date.
    ''' </summary>
    Private Shared Function Tipo_Premio() As String

        ' Exceptions during assembly become an empty return value.
        Try

            ' In the create branch the code column is NOT NULL with no default, so inserts must
            ' give it. The ALTER branch adds DEFAULT '' so existing rows are filled.
            Tipo_Premio = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PREMIO')" & vbNewLine &
                            "BEGIN" & vbNewLine &
                            vbTab & vbTab & "CREATE TABLE TB_TIPO_PREMIO(" & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "COD_TIPO_PREMIO VARCHAR(3) NOT NULL ," & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_TIPO_PREMIO VARCHAR(30)," & vbNewLine &
                                        vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO DATETIME)" & vbNewLine &
                            "END" & vbNewLine

            ' The whole ELSE branch, all three column checks and its closing END, is one appended
            ' literal. Each check adds its column only if sys.columns has no row with that name
            ' for TB_TIPO_PREMIO's object_id.
            Tipo_Premio = Tipo_Premio & "ELSE" & vbNewLine &
                            "BEGIN" & vbNewLine &
                            vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'COD_TIPO_PREMIO' AND " & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PREMIO'))" & vbNewLine &
                            vbTab & vbTab & "BEGIN" & vbNewLine &
                            vbTab & vbTab & vbTab & "   ALTER TABLE TB_TIPO_PREMIO" & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & "  ADD COD_TIPO_PREMIO VARCHAR(3) NOT NULL DEFAULT '' " & vbNewLine &
                            vbTab & vbTab & "END" & vbNewLine &
                            vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'DSC_TIPO_PREMIO' AND " & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PREMIO'))" & vbNewLine &
                            vbTab & vbTab & "BEGIN" & vbNewLine &
                            vbTab & vbTab & vbTab & "   ALTER TABLE TB_TIPO_PREMIO" & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & "  ADD DSC_TIPO_PREMIO VARCHAR(30)" & vbNewLine &
                            vbTab & vbTab & "END" & vbNewLine &
                            vbTab & vbTab & "IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PREMIO'))" & vbNewLine &
                            vbTab & vbTab & "BEGIN" & vbNewLine &
                            vbTab & vbTab & vbTab & "   ALTER TABLE TB_TIPO_PREMIO" & vbNewLine &
                            vbTab & vbTab & vbTab & vbTab & "  ADD DTA_ULT_ALTERACAO DATETIME" & vbNewLine &
                            vbTab & vbTab & "END" & vbNewLine &
                            "END" & vbNewLine

            ' Key stage, reached in both branches. It needs distinct, non-null COD_TIPO_PREMIO
            ' values in existing rows for the constraint to be created.
            Tipo_Premio = Tipo_Premio & "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_PREMIO_PK')" & vbNewLine &
                            "BEGIN" & vbNewLine &
                            vbTab & vbTab & "ALTER TABLE TB_TIPO_PREMIO" & vbNewLine &
                            vbTab & vbTab & vbTab & "ADD CONSTRAINT TB_TIPO_PREMIO_PK PRIMARY KEY(COD_TIPO_PREMIO)" & vbNewLine &
                            "END" & vbNewLine

        Catch ex As Exception
            ' Failure yields String.Empty.
            Tipo_Premio = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Produces the TB_TIPO_PRODUTO script. Its text columns are NVARCHAR, unlike the VARCHAR used
    ''' for the other tables.
    ''' </summary>
    Private Shared Function Tipo_Produto() As String
        ' String-building errors are caught and returned as an empty string.
        Try

            ' The description and date columns are explicitly NULL in both branches, so only the
            ' NOT NULL code column needs DEFAULT '' when it is added to an existing table. The
            ' empty "" lines only add blank lines to the script.
            Tipo_Produto = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PRODUTO') " & vbNewLine &
                        "BEGIN" & vbNewLine &
                        "CREATE TABLE TB_TIPO_PRODUTO(" & vbNewLine &
                        "			 COD_TIPO_PRODUTO NVARCHAR(2) NOT NULL," & vbNewLine &
                        "			 DSC_TIPO_PRODUTO NVARCHAR(20) NULL," & vbNewLine &
                        "			 DTA_ULT_ALTERACAO DATETIME NULL) " & vbNewLine &
                        "" & vbNewLine &
                        "END" & vbNewLine &
                        "ELSE" & vbNewLine &
                        "BEGIN" & vbNewLine &
                        "" & vbNewLine &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                        "					WHERE OBJECT_ID =   " & vbNewLine &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PRODUTO') AND " & vbNewLine &
                        "						  NAME = 'COD_TIPO_PRODUTO')" & vbNewLine &
                        "		BEGIN   " & vbNewLine &
                        "			ALTER TABLE  TB_TIPO_PRODUTO" & vbNewLine &
                        "				ADD  COD_TIPO_PRODUTO NVARCHAR(2) NOT NULL DEFAULT ''" & vbNewLine &
                        "" & vbNewLine &
                        "		END   " & vbNewLine &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                        "					WHERE OBJECT_ID =   " & vbNewLine &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PRODUTO') AND " & vbNewLine &
                        "						  NAME = 'DSC_TIPO_PRODUTO')" & vbNewLine &
                        "		BEGIN   " & vbNewLine &
                        "			ALTER TABLE  TB_TIPO_PRODUTO" & vbNewLine &
                        "				ADD  DSC_TIPO_PRODUTO NVARCHAR(20) NULL" & vbNewLine &
                        "" & vbNewLine &
                        "		END   " & vbNewLine &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                        "					WHERE OBJECT_ID =   " & vbNewLine &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_PRODUTO') AND " & vbNewLine &
                        "						  NAME = 'DTA_ULT_ALTERACAO')" & vbNewLine &
                        "		BEGIN   " & vbNewLine &
                        "			ALTER TABLE  TB_TIPO_PRODUTO" & vbNewLine &
                        "				ADD  DTA_ULT_ALTERACAO DATETIME NULL" & vbNewLine &
                        "" & vbNewLine &
                        "		END   " & vbNewLine &
                        "" & vbNewLine &
                        "END " & vbNewLine

            ' Appended after the IF/ELSE, so it applies to new and existing tables alike. The key
            ' on COD_TIPO_PRODUTO requires its stored values to be distinct.
            Tipo_Produto = Tipo_Produto & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_PRODUTO_PK') " & vbNewLine &
                                                 " BEGIN " & vbNewLine &
                                                 "    ALTER TABLE TB_TIPO_PRODUTO " & vbNewLine &
                                                 "	         ADD CONSTRAINT TB_TIPO_PRODUTO_PK PRIMARY KEY (COD_TIPO_PRODUTO)" & vbNewLine &
                                                 " END " & vbNewLine

        Catch ex As Exception
            ' An empty string is the only sign that assembly failed.
            Tipo_Produto = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Produces the TB_TIPO_OBS script. This table has only a code and a description column, named
    ''' DESC_TIPO_OBS rather than the DSC_ prefix used elsewhere, and no DTA_ULT_ALTERACAO column.
    ''' </summary>
    Private Shared Function Tipo_Obs() As String

        ' Exceptions while concatenating are caught and turned into an empty result.
        Try

            ' Both columns are NOT NULL. The create branch gives them no defaults, while the ALTER
            ' branch adds DEFAULT '' so the columns can be added to a table that already has rows.
            ' Existing column definitions are never changed, only missing ones are added.
            Tipo_Obs = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_OBS')  " & vbNewLine &
                            "BEGIN " & vbNewLine &
                       "CREATE TABLE TB_TIPO_OBS (  " & vbNewLine &
                            "			 COD_TIPO_OBS varchar(2) not null, " & vbNewLine &
                       "			 DESC_TIPO_OBS varchar(25) not null)  " & vbNewLine &
                        " " & vbNewLine &
                        "END " & vbNewLine &
                        "ELSE " & vbNewLine &
                        "BEGIN " & vbNewLine &
                        vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_OBS') AND  " & vbNewLine &
                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_TIPO_OBS') " & vbNewLine &
                        "        BEGIN " & vbNewLine &
                        vbTab & vbTab & vbTab & "ALTER TABLE TB_TIPO_OBS " & vbNewLine &
                        vbTab & vbTab & vbTab & vbTab & "ADD  COD_TIPO_OBS varchar(2) not null DEFAULT ''  " & vbNewLine &
                        " " & vbNewLine &
                        "        END " & vbNewLine &
                        vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                        vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_OBS') AND " & vbNewLine &
                        vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DESC_TIPO_OBS') " & vbNewLine &
                        "        BEGIN " & vbNewLine &
                        vbTab & vbTab & vbTab & "ALTER TABLE TB_TIPO_OBS " & vbNewLine &
                        vbTab & vbTab & vbTab & vbTab & "ADD  DESC_TIPO_OBS varchar(25) not null DEFAULT '' " & vbNewLine &
                        " " & vbNewLine &
                        "        END " & vbNewLine &
                        "END " & vbNewLine


            ' Runs after the IF/ELSE. TB_TIPO_OBS_PK is added only if that name is absent from
            ' sys.objects, and only if existing COD_TIPO_OBS values do not repeat.
            Tipo_Obs = Tipo_Obs & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_OBS_PK') " & vbNewLine &
                                                " BEGIN " & vbNewLine &
                                                "     ALTER TABLE TB_TIPO_OBS " & vbNewLine &
                                                "	      ADD CONSTRAINT TB_TIPO_OBS_PK PRIMARY KEY (COD_TIPO_OBS) " & vbNewLine &
                                                " END " & vbNewLine


        Catch ex As Exception
            ' On failure the function returns String.Empty and drops the exception.
            Tipo_Obs = String.Empty
        End Try

    End Function

End Class
