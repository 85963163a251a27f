' Builds Transact-SQL scripts, returned as strings, that bring four lookup tables to a known shape
' on SQL Server without losing existing data. Each function checks sys.tables and creates the
' table if it is absent. Otherwise it checks sys.columns and adds each missing column one by one.
' Three of the scripts then add a primary key named after the table if sys.objects has no object
' with that name. The scripts only read catalog views before changing anything, so running one
' again on an up-to-date database changes nothing.
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.ServiceProcess

Partial Public Class Script

    ''' <summary>
    ''' Returns the script for TB_TIPO_SANGRIA, which has five columns and a primary key on
    ''' COD_TIPO_SANGRIA. Any exception while building it yields an empty string rather than a
    ''' partial script.
    ''' </summary>
    Private Shared Function Tipo_Sangria() As String
        Try
            ' The text is built in three appended pieces, and their order matters. This first
            ' piece ends with END and no separator, so the ELSE piece must follow it directly to
            ' form one IF...ELSE statement.
            Tipo_Sangria = "" &
"IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SANGRIA')" & vbCrLf &
"BEGIN" & vbCrLf &
"		CREATE TABLE TB_TIPO_SANGRIA(" & vbCrLf &
"					COD_TIPO_SANGRIA VARCHAR(3) NOT NULL DEFAULT ''," & vbCrLf &
"					DSC_TIPO_SANGRIA VARCHAR(30)," & vbCrLf &
"					COD_TIPO_PAGAMENTO VARCHAR(2)," & vbCrLf &
"					DSC_AUXILIAR VARCHAR(7)," & vbCrLf &
"					DTA_ULT_ALTERACAO DATETIME)" & vbCrLf &
"END" & vbCrLf

            ' This piece runs only when the table already exists. Each column gets its own
            ' existence check. For example, a table that has every column except DSC_AUXILIAR gets
            ' just that one ALTER TABLE. A NOT NULL column needs a DEFAULT when it is added to a
            ' table with rows, because SQL Server fills the existing rows with that default.
            Tipo_Sangria += "" &
"ELSE" & vbCrLf &
"BEGIN" & vbCrLf &
"		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
"								 WHERE NAME = 'COD_TIPO_SANGRIA' AND " & vbCrLf &
"								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SANGRIA'))" & vbCrLf &
"		BEGIN" & vbCrLf &
"			   ALTER TABLE TB_TIPO_SANGRIA" & vbCrLf &
"				  ADD COD_TIPO_SANGRIA VARCHAR(3) NOT NULL DEFAULT ''" & vbCrLf &
"		END" & vbCrLf &
"		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
"								 WHERE NAME = 'DSC_TIPO_SANGRIA' AND " & vbCrLf &
"								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SANGRIA'))" & vbCrLf &
"		BEGIN" & vbCrLf &
"			   ALTER TABLE TB_TIPO_SANGRIA" & vbCrLf &
"				  ADD DSC_TIPO_SANGRIA VARCHAR(30)" & vbCrLf &
"		END" & vbCrLf &
"		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
"								 WHERE NAME = 'COD_TIPO_PAGAMENTO' AND " & vbCrLf &
"								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SANGRIA'))" & vbCrLf &
"		BEGIN" & vbCrLf &
"			   ALTER TABLE TB_TIPO_SANGRIA" & vbCrLf &
"				  ADD COD_TIPO_PAGAMENTO VARCHAR(2)" & vbCrLf &
"		END" & vbCrLf &
"		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
"								 WHERE NAME = 'DSC_AUXILIAR' AND " & vbCrLf &
"								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SANGRIA'))" & vbCrLf &
"		BEGIN" & vbCrLf &
"			   ALTER TABLE TB_TIPO_SANGRIA" & vbCrLf &
"				  ADD DSC_AUXILIAR VARCHAR(7)" & vbCrLf &
"		END" & vbCrLf &
"		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
"								 WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbCrLf &
"								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SANGRIA'))" & vbCrLf &
"		BEGIN" & vbCrLf &
"			   ALTER TABLE TB_TIPO_SANGRIA" & vbCrLf &
"				  ADD DTA_ULT_ALTERACAO DATETIME" & vbCrLf &
"		END" & vbCrLf &
"END" & vbCrLf

            ' This piece sits outside the IF...ELSE, so it runs after either branch. It looks for
            ' the key by constraint name in sys.objects. The key can be added because
            ' COD_TIPO_SANGRIA is NOT NULL in both branches. If existing rows share a code, for
            ' example several rows given '' when the column was added, SQL Server rejects the
            ' constraint.
            Tipo_Sangria += "" &
"IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_SANGRIA_PK')" & vbCrLf &
"BEGIN" & vbCrLf &
"		ALTER TABLE TB_TIPO_SANGRIA" & vbCrLf &
"			ADD CONSTRAINT TB_TIPO_SANGRIA_PK PRIMARY KEY (COD_TIPO_SANGRIA)" & vbCrLf &
"END" & vbCrLf

        Catch ex As Exception
            ' Callers see an empty string here instead of the exception.
            Tipo_Sangria = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_TIPO_SEQUENCIAL. Unlike the other three, it has no Try block and
    ''' no primary-key step. DTA_ULT_ALTERACAO takes GETDATE() as its default in both branches, so
    ''' rows inserted without a date get the server time.
    ''' </summary>
    Private Shared Function Tipo_Sequencial() As String
        Tipo_Sequencial = " " &
"IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SEQUENCIAL') " & vbCrLf &
" BEGIN " & vbCrLf &
" 		CREATE TABLE TB_TIPO_SEQUENCIAL( " & vbCrLf &
" 					 COD_TIPO_SEQUENCIAL VARCHAR(2) NOT NULL, " & vbCrLf &
" 					 DSC_TIPO_SEQUENCIAL VARCHAR(100), " & vbCrLf &
" 					 DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE()))  " & vbCrLf &
" END " & vbCrLf &
" ELSE " & vbCrLf &
" BEGIN " & vbCrLf &
" 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_SEQUENCIAL' AND " & vbCrLf &
" 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SEQUENCIAL')) " & vbCrLf &
" 		BEGIN " & vbCrLf &
" 				ALTER TABLE TB_TIPO_SEQUENCIAL " & vbCrLf &
" 					ADD COD_TIPO_SEQUENCIAL VARCHAR(2) NOT NULL DEFAULT '' " & vbCrLf &
" 		END " & vbCrLf &
" 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_TIPO_SEQUENCIAL' AND " & vbCrLf &
" 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SEQUENCIAL')) " & vbCrLf &
" 		BEGIN " & vbCrLf &
" 				ALTER TABLE TB_TIPO_SEQUENCIAL " & vbCrLf &
" 					ADD DSC_TIPO_SEQUENCIAL VARCHAR(100) " & vbCrLf &
" 		END " & vbCrLf &
" 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbCrLf &
" 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SEQUENCIAL')) " & vbCrLf &
" 		BEGIN " & vbCrLf &
" 				ALTER TABLE TB_TIPO_SEQUENCIAL " & vbCrLf &
" 					ADD DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE()) " & vbCrLf &
" 		END " & vbCrLf &
" END " & vbCrLf

    End Function

    ''' <summary>
    ''' Returns the script for TB_TIPO_SERVICO, built the same way as Tipo_Sangria: create or add
    ''' columns, then a separate primary-key step on COD_TIPO_SERVICO.
    ''' </summary>
    Private Shared Function Tipo_Servico() As String
        Try
            Tipo_Servico = "" &
"IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SERVICO')" & vbCrLf &
"BEGIN" & vbCrLf &
"		CREATE TABLE TB_TIPO_SERVICO(" & vbCrLf &
"					 COD_TIPO_SERVICO VARCHAR(2) NOT NULL DEFAULT ''," & vbCrLf &
"					 DSC_TIPO_SERVICO VARCHAR(30)," & vbCrLf &
"					 DTA_ULT_ALTERACAO DATETIME)" & vbCrLf &
"END" & vbCrLf

            ' The ELSE must follow the CREATE piece directly. Each check adds only the column that
            ' is missing. COD_TIPO_SERVICO gets DEFAULT '' so it can be NOT NULL on a table that
            ' already has rows.
            Tipo_Servico += "" &
"ELSE" & vbCrLf &
"BEGIN" & vbCrLf &
"		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
"								 WHERE NAME = 'COD_TIPO_SERVICO' AND " & vbCrLf &
"								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SERVICO'))" & vbCrLf &
"		BEGIN" & vbCrLf &
"			   ALTER TABLE TB_TIPO_SERVICO" & vbCrLf &
"				  ADD COD_TIPO_SERVICO VARCHAR(2) NOT NULL DEFAULT ''" & vbCrLf &
"		END" & vbCrLf &
"		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
"								 WHERE NAME = 'DSC_TIPO_SERVICO' AND " & vbCrLf &
"								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SERVICO'))" & vbCrLf &
"		BEGIN" & vbCrLf &
"			   ALTER TABLE TB_TIPO_SERVICO" & vbCrLf &
"				  ADD DSC_TIPO_SERVICO VARCHAR(30)" & vbCrLf &
"		END" & vbCrLf &
"		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
"								 WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbCrLf &
"								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_SERVICO'))" & vbCrLf &
"		BEGIN" & vbCrLf &
"			   ALTER TABLE TB_TIPO_SERVICO" & vbCrLf &
"				  ADD DTA_ULT_ALTERACAO DATETIME" & vbCrLf &
"		END" & vbCrLf &
"END" & vbCrLf

            ' This step runs whether the table was just created or already existed. It is skipped
            ' once an object named TB_TIPO_SERVICO_PK exists.
            Tipo_Servico += "" &
"IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_SERVICO_PK')" & vbCrLf &
"BEGIN" & vbCrLf &
"		ALTER TABLE TB_TIPO_SERVICO" & vbCrLf &
"			ADD CONSTRAINT TB_TIPO_SERVICO_PK PRIMARY KEY (COD_TIPO_SERVICO)" & vbCrLf &
"END" & vbCrLf

        Catch ex As Exception
            ' If building the text fails, the result is an empty script.
            Tipo_Servico = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_TIPO_TERMINAL, whose two columns are both NOT NULL. The CREATE
    ''' gives neither column a default, but the ALTER path gives both DEFAULT '' so existing rows
    ''' can take a value.
    ''' </summary>
    Private Shared Function Tipo_Terminal() As String
        Tipo_Terminal = " " &
"IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_TERMINAL') " & vbCrLf &
" BEGIN " & vbCrLf &
" 		CREATE TABLE TB_TIPO_TERMINAL( " & vbCrLf &
" 					 COD_TIPO_TERMINAL VARCHAR(2) NOT NULL, " & vbCrLf &
" 					 DSC_TIPO_TERMINAL VARCHAR(50) NOT NULL) " & vbCrLf &
" END " & vbCrLf &
" ELSE " & vbCrLf &
" BEGIN " & vbCrLf &
" 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME='COD_TIPO_TERMINAL' AND " & vbCrLf &
" 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_TERMINAL')) " & vbCrLf &
" 		BEGIN " & vbCrLf &
" 			ALTER TABLE TB_TIPO_TERMINAL " & vbCrLf &
" 				ADD COD_TIPO_TERMINAL VARCHAR(2) NOT NULL DEFAULT '' " & vbCrLf &
" 		END " & vbCrLf &
" 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME='DSC_TIPO_TERMINAL' AND " & vbCrLf &
" 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_TERMINAL')) " & vbCrLf &
" 		BEGIN " & vbCrLf &
" 			ALTER TABLE TB_TIPO_TERMINAL " & vbCrLf &
" 				ADD DSC_TIPO_TERMINAL VARCHAR(50) NOT NULL DEFAULT '' " & vbCrLf &
" 		END " & vbCrLf &
" END " & vbCrLf

        ' This is appended after the closing END of the IF...ELSE, so it applies to both branches.
        ' It keys the table on COD_TIPO_TERMINAL, and that column must hold distinct values when
        ' the constraint is added.
        Tipo_Terminal += " " &
"IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_TERMINAL_PK') " & vbCrLf &
" BEGIN " & vbCrLf &
" 	 ALTER TABLE TB_TIPO_TERMINAL " & vbCrLf &
" 		ADD CONSTRAINT TB_TIPO_TERMINAL_PK PRIMARY KEY (COD_TIPO_TERMINAL) " & vbCrLf &
" END " & vbCrLf

    End Function

End Class
