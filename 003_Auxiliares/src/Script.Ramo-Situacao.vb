' Builds idempotent SQL Server scripts, one per table, each returned as a single string by a
' private shared function that takes no arguments and shares no state with the others. Every
' builder has the same shape: an IF NOT EXISTS on sys.tables either creates the table with its
' full column list or, when a table of that name is already there, checks sys.columns for each
' expected column and adds only the missing ones. Every builder except Regime then appends a
' second block that adds a named primary key unless an object with that name is found in
' sys.objects. The key block comes after the table block, so when the text runs, the table and its
' NOT NULL key columns already exist. The text is only built here, never executed. Every builder
' except SHP wraps the work in a Try whose Catch returns an empty string.
Partial Public Class Script
    ''' <summary>
    ''' Returns the script for TB_RAMO, a table of two-character codes keyed on COD_RAMO, with a
    ''' description of up to 50 characters and a last-change timestamp.
    ''' </summary>
    Private Shared Function Ramo() As String
        ' The Try covers only concatenation of literals. If it ever threw, the Catch below would
        ' return an empty string, so an empty result means no script rather than an error.
        Try

            ' The CREATE branch runs only when sys.tables has no table named TB_RAMO; the match is
            ' by name alone, in any schema. The ELSE branch completes an older table: it looks up
            ' each column in sys.columns under the table's OBJECT_ID and adds it only if absent,
            ' so a second run changes nothing. NOT NULL columns added this way carry DEFAULT (''),
            ' because SQL Server needs a default to fill rows that are already present.
            Dim sSQL As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_RAMO') " & vbCrLf &
                                 " BEGIN " & vbCrLf &
                                 " 		CREATE TABLE TB_RAMO( " & vbCrLf &
                                 " 					 COD_RAMO VARCHAR(2) NOT NULL, " & vbCrLf &
                                 " 					 DSC_RAMO VARCHAR(50) NOT NULL, " & vbCrLf &
                                 " 					 DTA_ULT_ALTERACAO DATETIME) " & vbCrLf &
                                 " END " & vbCrLf &
                                 " ELSE " & vbCrLf &
                                 " BEGIN " & vbCrLf &
                                 " 		 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_RAMO' AND  " & vbCrLf &
                                 " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_RAMO')) " & vbCrLf &
                                 " 		 BEGIN " & vbCrLf &
                                 " 				ALTER TABLE TB_RAMO " & vbCrLf &
                                 " 					ADD COD_RAMO VARCHAR(2) NOT NULL DEFAULT ('') " & vbCrLf &
                                 " 		 END " & vbCrLf &
                                 " 		 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_RAMO' AND  " & vbCrLf &
                                 " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_RAMO')) " & vbCrLf &
                                 " 		 BEGIN " & vbCrLf &
                                 " 				ALTER TABLE TB_RAMO " & vbCrLf &
                                 " 					ADD DSC_RAMO VARCHAR(50) NOT NULL DEFAULT ('') " & vbCrLf &
                                 " 		 END " & vbCrLf &
                                 " 		 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbCrLf &
                                 " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_RAMO')) " & vbCrLf &
                                 " 		 BEGIN " & vbCrLf &
                                 " 				ALTER TABLE TB_RAMO " & vbCrLf &
                                 " 					ADD DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                                 " 		 END " & vbCrLf &
                                 " END " & vbCrLf

            ' This block is appended after the table block so that COD_RAMO already exists and is
            ' NOT NULL when it runs, as a primary key requires. The lookup matches the constraint
            ' name in sys.objects, so once TB_RAMO_PK exists this block is skipped. If existing
            ' rows share a COD_RAMO value, such as several rows back-filled with the empty-string
            ' default, adding the key fails with a duplicate-key error at execution.
            sSQL += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_RAMO_PK') " & vbCrLf &
                    " BEGIN " & vbCrLf &
                    " 		ALTER TABLE TB_RAMO " & vbCrLf &
                    " 			ADD CONSTRAINT TB_RAMO_PK PRIMARY KEY (COD_RAMO) " & vbCrLf &
                    " END " & vbCrLf

            ' Every piece of the text ends with vbCrLf, so the final END sits on its own line and
            ' the returned string can be placed next to another script's text without merging
            ' statements.
            Return sSQL
        Catch ex As Exception
            ' The empty string is the only failure signal here; no exception reaches the caller.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the script for TB_RECEITUARIO, keyed on the two-character COD_RECEITUARIO. Besides a
    ''' description and timestamp, it holds a four-character store code and a five-character
    ''' system-user code.
    ''' </summary>
    Private Shared Function Receituario() As String
        ' The failure contract matches Ramo: the Catch below turns any exception into an empty
        ' string.
        Try

            ' Only COD_RECEITUARIO is NOT NULL. The other four columns are nullable, so when the
            ' ELSE branch adds them to an existing table it gives them no default, and existing
            ' rows hold NULL in them. Only the key column needs DEFAULT ('') to be addable to a
            ' populated table.
            Dim sSQL As String = " IF NOT EXISTS(SELECT NAME FROM sys.tables WHERE NAME = 'TB_RECEITUARIO') " & vbCrLf &
                                 " BEGIN " & vbCrLf &
                                 " 		CREATE TABLE TB_RECEITUARIO( " & vbCrLf &
                                 " 				COD_RECEITUARIO VARCHAR(2) NOT NULL, " & vbCrLf &
                                 " 				DSC_RECEITUARIO VARCHAR(50), " & vbCrLf &
                                 " 				DTA_ULT_ALTERACAO DATETIME, " & vbCrLf &
                                 " 				COD_LOJA VARCHAR(4), " & vbCrLf &
                                 " 				COD_USUARIO_SISTEMA VARCHAR(5)) " & vbCrLf &
                                 " END " & vbCrLf &
                                 " ELSE " & vbCrLf &
                                 " BEGIN " & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM sys.columns WHERE name = 'COD_RECEITUARIO' AND  " & vbCrLf &
                                 " 								   OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables  " & vbCrLf &
                                 " 														WHERE NAME = 'TB_RECEITUARIO')) " & vbCrLf &
                                 " 		BEGIN " & vbCrLf &
                                 " 			  ALTER TABLE TB_RECEITUARIO " & vbCrLf &
                                 " 				ADD COD_RECEITUARIO VARCHAR(2) NOT NULL DEFAULT ('') " & vbCrLf &
                                 " 		END " & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM sys.columns WHERE name = 'DSC_RECEITUARIO' AND  " & vbCrLf &
                                 " 								   OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables  " & vbCrLf &
                                 " 														WHERE NAME = 'TB_RECEITUARIO')) " & vbCrLf &
                                 " 		BEGIN " & vbCrLf &
                                 " 			  ALTER TABLE TB_RECEITUARIO " & vbCrLf &
                                 " 				ADD DSC_RECEITUARIO VARCHAR(50) " & vbCrLf &
                                 " 		END " & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM sys.columns WHERE name = 'DTA_ULT_ALTERACAO' AND  " & vbCrLf &
                                 " 								   OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables  " & vbCrLf &
                                 " 														WHERE NAME = 'TB_RECEITUARIO')) " & vbCrLf &
                                 " 		BEGIN " & vbCrLf &
                                 " 			  ALTER TABLE TB_RECEITUARIO " & vbCrLf &
                                 " 				ADD DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                                 " 		END " & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM sys.columns WHERE name = 'COD_LOJA' AND  " & vbCrLf &
                                 " 								   OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables  " & vbCrLf &
                                 " 														WHERE NAME = 'TB_RECEITUARIO'))  " & vbCrLf &
                                 " 		BEGIN " & vbCrLf &
                                 " 			  ALTER TABLE TB_RECEITUARIO " & vbCrLf &
                                 " 				ADD COD_LOJA VARCHAR(4) " & vbCrLf &
                                 " 		END " & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM sys.columns WHERE name = 'COD_USUARIO_SISTEMA' AND  " & vbCrLf &
                                 " 								   OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables  " & vbCrLf &
                                 " 														WHERE NAME = 'TB_RECEITUARIO')) " & vbCrLf &
                                 " 		BEGIN " & vbCrLf &
                                 " 			  ALTER TABLE TB_RECEITUARIO " & vbCrLf &
                                 " 				ADD COD_USUARIO_SISTEMA VARCHAR(5) " & vbCrLf &
                                 " 		END " & vbCrLf &
                                 " END " & vbCrLf

            ' Adds TB_RECEITUARIO_PK on COD_RECEITUARIO when no object of that name exists. If
            ' COD_RECEITUARIO was back-filled with '' on more than one existing row, this key
            ' cannot be added until those rows get distinct values.
            sSQL += " IF NOT EXISTS(SELECT NAME FROM sys.objects WHERE NAME = 'TB_RECEITUARIO_PK') " & vbCrLf &
                    " BEGIN " & vbCrLf &
                    " 		ALTER TABLE TB_RECEITUARIO " & vbCrLf &
                    " 			ADD CONSTRAINT TB_RECEITUARIO_PK PRIMARY KEY(COD_RECEITUARIO) " & vbCrLf &
                    " END " & vbCrLf

            ' The returned text holds the table block followed by the key block, in that order.
            Return sSQL
        Catch ex As Exception
            ' The empty string signals that no script was built.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the script for TB_REDUCAO, one row per product and store pair. Each row holds
    ''' reduction and taxation percentages, a one-character reduction status, a situation code and a
    ''' one-character taxation code.
    ''' </summary>
    Private Shared Function Reducao() As String
        ' The Catch below returns an empty string, matching the other guarded builders.
        Try

            ' PER_REDUCAO and PER_TRIBUTACAO are DECIMAL(9,4): nine digits in all, four after the
            ' point, so the range is -99999.9999 to 99999.9999. For example, 12.5 is stored as
            ' 12.5000, and a value with more than four decimals is rounded to four. COD_SITUACAO
            ' is VARCHAR(10), the same width as the key of TB_SITUACAO built by Situacao, so any
            ' code held there fits here. Only the two key columns are NOT NULL; every other column
            ' is added without a default.
            Dim sSQL As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_REDUCAO') " & vbCrLf &
                                 " BEGIN " & vbCrLf &
                                 " 		CREATE TABLE TB_REDUCAO( " & vbCrLf &
                                 " 					 COD_PRODUTO VARCHAR(14) NOT NULL, " & vbCrLf &
                                 " 					 COD_LOJA VARCHAR(10) NOT NULL, " & vbCrLf &
                                 " 					 PER_REDUCAO DECIMAL(9,4), " & vbCrLf &
                                 " 					 STS_REDUCAO VARCHAR(1), " & vbCrLf &
                                 " 					 COD_SITUACAO VARCHAR(10), " & vbCrLf &
                                 " 					 PER_TRIBUTACAO DECIMAL(9,4), " & vbCrLf &
                                 " 					 COD_TRIBUTACAO CHAR(1), " & vbCrLf &
                                 "                 DTA_ULT_ALTERACAO DATETIME) " & vbCrLf &
                                 " END " & vbCrLf &
                                 " ELSE " & vbCrLf &
                                 " BEGIN " & vbCrLf &
                                 "  " & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                                 " 								  WHERE  " & vbCrLf &
                                 " 								  NAME = 'COD_PRODUTO' AND  " & vbCrLf &
                                 " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_REDUCAO')) " & vbCrLf &
                                 " 		BEGIN " & vbCrLf &
                                 " 		 " & vbCrLf &
                                 " 			ALTER TABLE TB_REDUCAO  " & vbCrLf &
                                 " 				ADD COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('') " & vbCrLf &
                                 "  " & vbCrLf &
                                 " 		END " & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                                 " 								  WHERE  " & vbCrLf &
                                 " 								  NAME = 'COD_LOJA' AND  " & vbCrLf &
                                 " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_REDUCAO')) " & vbCrLf &
                                 " 		BEGIN " & vbCrLf &
                                 " 		 " & vbCrLf &
                                 " 			ALTER TABLE TB_REDUCAO  " & vbCrLf &
                                 " 				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbCrLf &
                                 " 					  " & vbCrLf &
                                 " 		END " & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                                 " 								  WHERE  " & vbCrLf &
                                 " 								  NAME = 'PER_REDUCAO' AND  " & vbCrLf &
                                 " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_REDUCAO')) " & vbCrLf &
                                 " 		BEGIN " & vbCrLf &
                                 " 		 " & vbCrLf &
                                 " 			ALTER TABLE TB_REDUCAO  " & vbCrLf &
                                 " 				ADD PER_REDUCAO DECIMAL(9,4) " & vbCrLf &
                                 " 					  " & vbCrLf &
                                 " 		END " & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                                 " 								  WHERE  " & vbCrLf &
                                 " 								  NAME = 'STS_REDUCAO' AND  " & vbCrLf &
                                 " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_REDUCAO')) " & vbCrLf &
                                 " 		BEGIN " & vbCrLf &
                                 " 		 " & vbCrLf &
                                 " 			ALTER TABLE TB_REDUCAO  " & vbCrLf &
                                 " 				ADD STS_REDUCAO VARCHAR(1) " & vbCrLf &
                                 " 					  " & vbCrLf &
                                 " 		END " & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                                 " 								  WHERE  " & vbCrLf &
                                 " 								  NAME = 'COD_SITUACAO' AND  " & vbCrLf &
                                 " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_REDUCAO')) " & vbCrLf &
                                 " 		BEGIN " & vbCrLf &
                                 " 		 " & vbCrLf &
                                 " 			ALTER TABLE TB_REDUCAO  " & vbCrLf &
                                 " 				ADD COD_SITUACAO VARCHAR(10) " & vbCrLf &
                                 " 					  " & vbCrLf &
                                 " 		END " & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                                 " 								  WHERE  " & vbCrLf &
                                 " 								  NAME = 'PER_TRIBUTACAO' AND  " & vbCrLf &
                                 " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_REDUCAO')) " & vbCrLf &
                                 " 		BEGIN " & vbCrLf &
                                 " 		 " & vbCrLf &
                                 " 			ALTER TABLE TB_REDUCAO  " & vbCrLf &
                                 " 				ADD PER_TRIBUTACAO DECIMAL(9,4) " & vbCrLf &
                                 " 					  " & vbCrLf &
                                 " 		END " & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                                 " 								  WHERE  " & vbCrLf &
                                 " 								  NAME = 'COD_TRIBUTACAO' AND  " & vbCrLf &
                                 " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_REDUCAO')) " & vbCrLf &
                                 " 		BEGIN " & vbCrLf &
                                 " 		 " & vbCrLf &
                                 " 			ALTER TABLE TB_REDUCAO  " & vbCrLf &
                                 " 				ADD COD_TRIBUTACAO CHAR(1) " & vbCrLf &
                                 " 		END " & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbCrLf &
                                 " 								  WHERE  " & vbCrLf &
                                 " 								  NAME = 'DTA_ULT_ALTERACAO' AND  " & vbCrLf &
                                 " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_REDUCAO')) " & vbCrLf &
                                 " 		BEGIN " & vbCrLf &
                                 " 		 " & vbCrLf &
                                 " 			ALTER TABLE TB_REDUCAO  " & vbCrLf &
                                 " 				ADD DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                                 " 		END " & vbCrLf &
                                 " END " & vbCrLf

            ' The key is composite, (COD_PRODUTO, COD_LOJA), so a product may appear once per
            ' store. For example, product 'A' in stores '01' and '02' is accepted, but a second
            ' row for 'A' in '01' is rejected. On an older table where both columns were just
            ' back-filled with '', two or more existing rows form duplicate ('', '') pairs, and
            ' adding the key fails.
            sSQL += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_REDUCAO_PK') " & vbCrLf &
                    " BEGIN " & vbCrLf &
                    " 		ALTER TABLE TB_REDUCAO " & vbCrLf &
                    " 			ADD CONSTRAINT TB_REDUCAO_PK PRIMARY KEY (COD_PRODUTO, COD_LOJA)  " & vbCrLf &
                    " END " & vbCrLf

            ' The returned text holds the table block followed by the composite-key block.
            Return sSQL
        Catch ex As Exception
            ' The empty string signals that no script was built.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the script for TB_REGIME, with a two-character code and a description of up to 100
    ''' characters, both NOT NULL.
    ''' </summary>
    Private Shared Function Regime() As String
        ' The Catch below returns an empty string, as in the other guarded builders.
        Try

            ' Nothing is appended after this block, so the returned text creates or completes the
            ' table but adds no primary key, and this script does not force COD_REGIME values to
            ' be unique. Several lines here end with a keyword directly followed by vbCrLf and no
            ' trailing space; the line break alone keeps the tokens apart.
            Dim sSQL As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_REGIME')" & vbCrLf &
                                 " BEGIN" & vbCrLf &
                                 " 	 CREATE TABLE TB_REGIME(" & vbCrLf &
                                 " 				  COD_REGIME VARCHAR(2) NOT NULL," & vbCrLf &
                                 " 				  DSC_REGIME VARCHAR(100) NOT NULL," & vbCrLf &
                                 " 				  DTA_ULT_ALTERACAO DATETIME)" & vbCrLf &
                                 " 	" & vbCrLf &
                                 " END" & vbCrLf &
                                 " ELSE" & vbCrLf &
                                 " BEGIN" & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_REGIME' AND" & vbCrLf &
                                 " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_REGIME'))" & vbCrLf &
                                 " 		BEGIN" & vbCrLf &
                                 " 				ALTER TABLE TB_REGIME " & vbCrLf &
                                 " 					ADD COD_REGIME VARCHAR(2) NOT NULL DEFAULT ('')" & vbCrLf &
                                 " 		END" & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_REGIME' AND" & vbCrLf &
                                 " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_REGIME'))" & vbCrLf &
                                 " 		BEGIN" & vbCrLf &
                                 " 				ALTER TABLE TB_REGIME " & vbCrLf &
                                 " 					ADD DSC_REGIME VARCHAR(100) NOT NULL DEFAULT ('')" & vbCrLf &
                                 " 		END" & vbCrLf &
                                 " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND" & vbCrLf &
                                 " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_REGIME'))" & vbCrLf &
                                 " 		BEGIN" & vbCrLf &
                                 " 				ALTER TABLE TB_REGIME " & vbCrLf &
                                 " 					ADD DTA_ULT_ALTERACAO DATETIME" & vbCrLf &
                                 " 		END" & vbCrLf &
                                 " END" & vbCrLf

            ' Only the table block is returned.
            Return sSQL
        Catch ex As Exception
            ' The empty string signals that no script was built.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the script for TB_SETOR, a two-character sector code with a description of up to 40
    ''' characters, both NOT NULL.
    ''' </summary>
    Private Shared Function Setor() As String
        ' The Catch below returns an empty string, as in the other guarded builders.
        Try

            ' The column checks use SELECT * instead of SELECT NAME. IF NOT EXISTS only tests
            ' whether a row exists, so both forms behave the same. The OBJECT_ID subquery inside
            ' the ELSE branch always finds the table, because that branch runs only after the
            ' outer test found TB_SETOR.
            Dim sSQL As String = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_SETOR')  " & vbCrLf &
                                 "BEGIN " & vbCrLf &
                                 "CREATE TABLE TB_SETOR (  " & vbCrLf &
                                 "			 COD_SETOR varchar(2) not null, " & vbCrLf &
                                 "			 DSC_SETOR varchar(40) not null, " & vbCrLf &
                                 "          DTA_ULT_ALTERACAO DATETIME ) " & vbCrLf &
                                 " " & vbCrLf &
                                 "END " & vbCrLf &
                                 "ELSE " & vbCrLf &
                                 "BEGIN " & vbCrLf &
                                 "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                                 "					WHERE OBJECT_ID =  " & vbCrLf &
                                 "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_SETOR') AND  " & vbCrLf &
                                 "						  NAME = 'COD_SETOR') " & vbCrLf &
                                 "        BEGIN " & vbCrLf &
                                 "			ALTER TABLE TB_SETOR " & vbCrLf &
                                 "				ADD  COD_SETOR varchar(2) not null DEFAULT ('') " & vbCrLf &
                                 " " & vbCrLf &
                                 "        END " & vbCrLf &
                                 "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                                 "					WHERE OBJECT_ID =  " & vbCrLf &
                                 "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_SETOR') AND  " & vbCrLf &
                                 "						  NAME = 'DSC_SETOR') " & vbCrLf &
                                 "        BEGIN " & vbCrLf &
                                 "			ALTER TABLE TB_SETOR " & vbCrLf &
                                 "				ADD  DSC_SETOR varchar(40) not null DEFAULT ('') " & vbCrLf &
                                 " " & vbCrLf &
                                 "        END " & vbCrLf &
                                 "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                                 "					WHERE OBJECT_ID =  " & vbCrLf &
                                 "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_SETOR') AND  " & vbCrLf &
                                 "						  NAME = 'DTA_ULT_ALTERACAO') " & vbCrLf &
                                 "        BEGIN " & vbCrLf &
                                 "			ALTER TABLE TB_SETOR " & vbCrLf &
                                 "				ADD  DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                                 " " & vbCrLf &
                                 "        END " & vbCrLf &
                                 "END " & vbCrLf

            ' Adds TB_SETOR_PK on COD_SETOR. Like the other key blocks, it relies on the table
            ' block earlier in the same text having created or completed the table first.
            sSQL += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_SETOR_PK') " & vbCrLf &
                    " BEGIN " & vbCrLf &
                    "     ALTER TABLE TB_SETOR " & vbCrLf &
                    "	      ADD CONSTRAINT TB_SETOR_PK PRIMARY KEY (COD_SETOR) " & vbCrLf &
                    " END " & vbCrLf

            ' The returned text holds the table block followed by the key block.
            Return sSQL
        Catch ex As Exception
            ' The empty string signals that no script was built.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the script for TB_SHP, one row per store and flag value, with a request time and an
    ''' optional start time. This builder has no Try, so an exception raised while building the
    ''' string propagates to the caller instead of becoming an empty string.
    ''' </summary>
    Private Shared Function SHP() As String

        ' FLG_SHP defaults to 'UP' and DTA_SOLICITACAO defaults to GETDATE(). An insert that
        ' supplies only COD_LOJA, such as '0001', therefore stores ('0001', 'UP', time of insert,
        ' NULL). When the ELSE branch adds these two NOT NULL columns to a populated table, every
        ' existing row receives the default: 'UP' in FLG_SHP and the moment of the ALTER in
        ' DTA_SOLICITACAO.
        Dim sSQL As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_SHP') " & vbCrLf &
                                " BEGIN " & vbCrLf &
                                " 		CREATE TABLE TB_SHP( " & vbCrLf &
                                " 					 COD_LOJA VARCHAR(4) NOT NULL, " & vbCrLf &
                                " 					 FLG_SHP VARCHAR(2) DEFAULT ('UP') NOT NULL, " & vbCrLf &
                                " 					 DTA_SOLICITACAO DATETIME DEFAULT(GETDATE()) NOT NULL, " & vbCrLf &
                                " 					 DTA_INICIO DATETIME) " & vbCrLf &
                                " END " & vbCrLf &
                                " ELSE " & vbCrLf &
                                " BEGIN " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_SHP')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 				ALTER TABLE TB_SHP " & vbCrLf &
                                " 					ADD COD_LOJA VARCHAR(4) NOT NULL DEFAULT ('') " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_SHP' AND  " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_SHP')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 				ALTER TABLE TB_SHP " & vbCrLf &
                                " 					ADD FLG_SHP VARCHAR(2) DEFAULT ('UP') NOT NULL " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_SOLICITACAO' AND  " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_SHP')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 				ALTER TABLE TB_SHP " & vbCrLf &
                                " 					ADD DTA_SOLICITACAO DATETIME DEFAULT(GETDATE()) NOT NULL " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_INICIO' AND  " & vbCrLf &
                                " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_SHP')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 				ALTER TABLE TB_SHP " & vbCrLf &
                                " 					ADD DTA_INICIO DATETIME " & vbCrLf &
                                " 		END " & vbCrLf &
                                " END " & vbCrLf

        ' The key is (COD_LOJA, FLG_SHP), so each store holds at most one row per flag value. Two
        ' inserts for store '0001' that both rely on the 'UP' default collide on the second. On an
        ' older table where FLG_SHP was just back-filled with 'UP', any store with more than one
        ' row makes this ALTER fail.
        sSQL += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_SHP_PK') " & vbCrLf &
                " BEGIN " & vbCrLf &
                " 		ALTER TABLE TB_SHP " & vbCrLf &
                " 			ADD CONSTRAINT TB_SHP_PK PRIMARY KEY(COD_LOJA,FLG_SHP) " & vbCrLf &
                " END " & vbCrLf

        ' The text is returned with no surrounding Catch, so this builder never returns an empty
        ' string on failure.
        Return sSQL

    End Function

    ''' <summary>
    ''' Builds the script for TB_SITUACAO, a code of up to ten characters with an optional
    ''' description of up to 20 characters.
    ''' </summary>
    Private Shared Function Situacao() As String
        ' The Catch below returns an empty string, as in the other guarded builders.
        Try

            ' DSC_SITUACAO is declared NULL explicitly in both the CREATE and the ALTER path, so
            ' rows may omit the description. The final END is followed directly by vbCrLf, and the
            ' key block appended next starts on a new line, so the two statements stay separate.
            Dim sSQL As String = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_SITUACAO')  " & vbCrLf &
                                 "BEGIN " & vbCrLf &
                                 "CREATE TABLE TB_SITUACAO( " & vbCrLf &
                                "			 COD_SITUACAO VARCHAR(10) NOT NULL," & vbCrLf &
                                "			 DSC_SITUACAO VARCHAR(20) NULL," & vbCrLf &
                                "			 DTA_ULT_ALTERACAO DATETIME) " & vbCrLf &
                                " " & vbCrLf &
                                "END " & vbCrLf &
                                "ELSE " & vbCrLf &
                                "BEGIN " & vbCrLf &
                                " " & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                                "					WHERE OBJECT_ID =   " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_SITUACAO') AND " & vbCrLf &
                                "						  NAME = 'COD_SITUACAO') " & vbCrLf &
                                "		BEGIN   " & vbCrLf &
                                "			ALTER TABLE  TB_SITUACAO " & vbCrLf &
                                "				ADD  COD_SITUACAO VARCHAR(10) NOT NULL DEFAULT ('') " & vbCrLf &
                                " " & vbCrLf &
                                "		END   " & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                                "					WHERE OBJECT_ID =   " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_SITUACAO') AND " & vbCrLf &
                                "						  NAME = 'DSC_SITUACAO') " & vbCrLf &
                                "		BEGIN   " & vbCrLf &
                                "			ALTER TABLE  TB_SITUACAO " & vbCrLf &
                                "				ADD  DSC_SITUACAO VARCHAR(20) NULL " & vbCrLf &
                                " " & vbCrLf &
                                "		END   " & vbCrLf &
                                "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                                "					WHERE OBJECT_ID =   " & vbCrLf &
                                "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_SITUACAO') AND " & vbCrLf &
                                "						  NAME = 'DTA_ULT_ALTERACAO') " & vbCrLf &
                                "		BEGIN   " & vbCrLf &
                                "			ALTER TABLE  TB_SITUACAO " & vbCrLf &
                                "				ADD  DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                                " " & vbCrLf &
                                "		END   " & vbCrLf &
                                " " & vbCrLf &
                                "END" & vbCrLf

            ' Adds TB_SITUACAO_PK on COD_SITUACAO, making each situation code unique. It is
            ' skipped whenever sys.objects already has an object with that constraint name,
            ' whatever table that object belongs to.
            sSQL += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_SITUACAO_PK') " & vbCrLf &
                    " BEGIN " & vbCrLf &
                    "     ALTER TABLE TB_SITUACAO  " & vbCrLf &
                    "	      ADD CONSTRAINT TB_SITUACAO_PK PRIMARY KEY (COD_SITUACAO)  " & vbCrLf &
                    " END " & vbCrLf

            ' The returned text holds the table block followed by the key block.
            Return sSQL
        Catch ex As Exception
            ' The empty string signals that no script was built.
            Return String.Empty
        End Try
    End Function

End Class
