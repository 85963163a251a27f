' Builds one T-SQL batch, as a string, that brings the TB_DOWN table to its current shape on SQL
' Server and can be run again without changing anything. The batch takes one of two paths. If the
' table is absent, it creates the table with every column. If the table exists, it adds only the
' columns it lacks. In both cases it then adds the primary key on COD_LOJA when that constraint is
' missing. Every statement is guarded by a lookup in sys.tables, sys.columns or sys.objects, so a
' second run finds everything in place and skips it all. The function only produces text; running
' it is up to the caller.
Imports System
Imports System.Data.SqlClient
Partial Public Class Script

    ''' <summary>
    ''' Takes no input and returns its result by assigning to the function name, which is extended
    ''' with += chunk by chunk until the final END. The text is a single batch with no GO
    ''' separators, so it can be used as the command text of one SqlClient command. GO is a tool
    ''' separator, not T-SQL, and the server would reject it. Tokens are kept apart by the spaces at
    ''' the start and end of each fragment, not by vbNewLine. For example, the DTA_REDUCAO fragment
    ''' in the CREATE list has no vbNewLine and still parses, because its trailing space separates
    ''' it from DTA_IMPOSTO.
    ''' </summary>
    Private Shared Function Down() As String
        ' The whole build sits inside Try, so anything thrown while concatenating ends in the
        ' Catch below. That Catch returns String.Empty instead of raising an exception.
        Try

            ' Fresh-install path. The table is looked up by name only, so a TB_DOWN in any schema
            ' counts as present. Only COD_LOJA is NOT NULL. Every other column is nullable, so a
            ' row can be inserted with just the store code. FLG_NFE falls back to 'N' when an
            ' insert omits it. There are 31 columns here, and each has a matching guarded ALTER in
            ' the ELSE branch below. A new column must be added in both places, or fresh and
            ' upgraded databases will differ. The primary key is not declared here; it is added
            ' once, after the IF/ELSE, so both paths share that step.
            Down = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DOWN') " & vbNewLine _
            & " BEGIN " & vbNewLine _
            & " 			CREATE TABLE TB_DOWN( " & vbNewLine _
            & " 						 COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine _
            & " 						 DTA_EMPBAS DATETIME, " & vbNewLine _
            & " 						 DTA_TABADM DATETIME, " & vbNewLine _
            & " 						 DTA_TABABC DATETIME, " & vbNewLine _
            & " 						 DTA_TABCTBCO DATETIME, " & vbNewLine _
            & " 						 DTA_TABPARC DATETIME, " & vbNewLine _
            & " 						 DTA_TABDIV DATETIME, " & vbNewLine _
            & " 						 DTA_PRDBAS DATETIME, " & vbNewLine _
            & " 						 DTA_PRDEST DATETIME, " & vbNewLine _
            & " 						 DTA_ESTOQUE DATETIME, " & vbNewLine _
            & " 						 DTA_FORBAS DATETIME, " & vbNewLine _
            & " 						 DTA_PRDCOD DATETIME, " & vbNewLine _
            & " 						 DTA_PRDKIT DATETIME, " & vbNewLine _
            & " 						 DTA_PRDDET DATETIME, " & vbNewLine _
            & " 						 DTA_PRDREL DATETIME, " & vbNewLine _
            & "  						 DTA_PRDVENC DATETIME, " & vbNewLine _
            & " 						 DTA_PROMOCAO DATETIME, " & vbNewLine _
            & " 						 DTA_VENCOM DATETIME, " & vbNewLine _
            & " 						 DTA_DBUSER DATETIME, " & vbNewLine _
            & " 						 DTA_VENESTR DATETIME, " & vbNewLine _
            & " 						 DTA_PRDPSI DATETIME, " & vbNewLine _
            & " 						 DTA_CEP DATETIME, " & vbNewLine _
            & " 						 DTA_DBCLILH DATETIME, " & vbNewLine _
            & " 						 DTA_NOTAS DATETIME, " & vbNewLine _
            & "                    DTA_REDUCAO DATETIME, " _
            & "                    DTA_IMPOSTO DATETIME, " & vbNewLine _
            & "                    DTA_CONFIGURACAO DATETIME, " & vbNewLine _
            & "                    DTA_CLIENTE DATETIME, " & vbNewLine _
            & "                    FLG_NFE VARCHAR(2) DEFAULT('N'), " & vbNewLine _
            & "                    INF_VERSAO VARCHAR(30), " & vbNewLine _
            & "                    DTA_FCP DATETIME) " & vbNewLine _
            & " END " & vbNewLine

            ' Upgrade path. It must follow the END of the CREATE block directly so that T-SQL
            ' pairs it with the first IF. Each column gets its own IF NOT EXISTS on sys.columns,
            ' matched by column name and by the object id of TB_DOWN, so only missing columns are
            ' added and existing ones and their data are untouched. COD_LOJA is added as NOT NULL
            ' with DEFAULT(''). SQL Server refuses to add a NOT NULL column without a default to a
            ' table that already has rows, and with the default every existing row receives ''.
            ' The DATETIME columns are added as nullable, so existing rows get NULL in them.
            ' Example: a table holding every column except DTA_EMPBAS and DTA_FCP runs exactly
            ' those two ALTERs, and the other 29 checks find their column and skip.
            Down += " ELSE " & vbNewLine _
            & " BEGIN " & vbNewLine _
            & " 		IF Not EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'COD_LOJA' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT('') " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_EMPBAS' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_EMPBAS DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_TABADM' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_TABADM DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_TABABC' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_TABABC DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_TABCTBCO' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_TABCTBCO DATETIME			  " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_TABPARC' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_TABPARC DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_TABDIV' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_TABDIV DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_PRDBAS' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_PRDBAS DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_PRDEST' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_PRDEST DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine

            ' Second chunk, appended to the same string; the break between chunks falls on a
            ' statement boundary, so the joined text reads as one continuous ELSE block. These
            ' nine checks follow the same column order as the CREATE list, so a table upgraded
            ' through them gets these columns in the same relative positions as a freshly created
            ' one. Each check is independent of the others. Removing or reordering one affects
            ' only whether and where that single column is added, as long as every IF keeps its
            ' own BEGIN and END.
            Down += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_ESTOQUE' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_ESTOQUE DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_FORBAS' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_FORBAS DATETIME " & vbNewLine _
            & " 						  " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_PRDCOD' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_PRDCOD DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_PRDKIT' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_PRDKIT DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_PRDDET' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_PRDDET DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_PRDREL' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_PRDREL DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_PRDVENC' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_PRDVENC DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_PROMOCAO' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_PROMOCAO DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine _
            & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
            & " 								  WHERE  " & vbNewLine _
            & " 								  NAME = 'DTA_VENCOM' AND  " & vbNewLine _
            & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
            & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & " 		BEGIN " & vbNewLine _
            & " 				ALTER TABLE TB_DOWN " & vbNewLine _
            & " 					ADD DTA_VENCOM DATETIME " & vbNewLine _
            & " 		END " & vbNewLine _
            & " 		 " & vbNewLine

            ' Last chunk of the upgrade path. Its final END closes the BEGIN opened after ELSE, so
            ' new column checks must go before that END, not after it. DTA_CLIENTE is checked
            ' before DTA_CONFIGURACAO here, the reverse of the CREATE list. A table upgraded while
            ' missing both therefore ends with them in the opposite ordinal order from a fresh
            ' table. This only matters to code that reads or inserts columns by position. FLG_NFE
            ' is added as a nullable column with a default, so rows already in the table keep NULL
            ' in it; only rows inserted afterwards without a value receive 'N'. On a freshly
            ' created table every row comes from such inserts, so both paths agree on new data but
            ' may differ on old rows.
            Down += "  		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
        & "  								  WHERE  " & vbNewLine _
        & " 								  NAME = 'DTA_DBUSER' AND  " & vbNewLine _
        & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
        & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
        & " 		BEGIN " & vbNewLine _
        & " 				ALTER TABLE TB_DOWN " & vbNewLine _
        & " 					ADD DTA_DBUSER DATETIME " & vbNewLine _
        & " 		END " & vbNewLine _
        & " 		 " & vbNewLine _
        & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
        & " 								  WHERE  " & vbNewLine _
        & " 								  NAME = 'DTA_VENESTR' AND  " & vbNewLine _
        & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
        & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
        & " 		BEGIN " & vbNewLine _
        & " 				ALTER TABLE TB_DOWN " & vbNewLine _
        & " 					ADD DTA_VENESTR DATETIME " & vbNewLine _
        & " 		END " & vbNewLine _
        & " 		 " & vbNewLine _
        & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
        & " 								  WHERE  " & vbNewLine _
        & " 								  NAME = 'DTA_PRDPSI' AND  " & vbNewLine _
        & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
        & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
        & " 		BEGIN " & vbNewLine _
        & " 				ALTER TABLE TB_DOWN " & vbNewLine _
        & " 					ADD DTA_PRDPSI DATETIME " & vbNewLine _
        & " 		END " & vbNewLine _
        & " 		 " & vbNewLine _
        & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
        & " 								  WHERE  " & vbNewLine _
        & " 								  NAME = 'DTA_CEP' AND  " & vbNewLine _
        & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
        & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
        & " 		BEGIN " & vbNewLine _
        & " 				ALTER TABLE TB_DOWN " & vbNewLine _
        & " 					ADD DTA_CEP DATETIME " & vbNewLine _
        & " 		END " & vbNewLine _
        & " 		 " & vbNewLine _
        & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
        & " 								  WHERE  " & vbNewLine _
        & " 								  NAME = 'DTA_DBCLILH' AND  " & vbNewLine _
        & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
        & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
        & " 		BEGIN " & vbNewLine _
        & " 				ALTER TABLE TB_DOWN " & vbNewLine _
        & " 					ADD DTA_DBCLILH DATETIME " & vbNewLine _
        & " 		END " & vbNewLine _
        & " 		 " & vbNewLine _
        & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
        & " 								  WHERE  " & vbNewLine _
        & " 								  NAME = 'DTA_NOTAS' AND  " & vbNewLine _
        & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
        & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
        & " 		BEGIN " & vbNewLine _
        & " 				ALTER TABLE TB_DOWN " & vbNewLine _
        & " 					ADD DTA_NOTAS DATETIME " & vbNewLine _
        & " 		END " & vbNewLine _
        & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
        & " 								  WHERE  " & vbNewLine _
        & " 								  NAME = 'DTA_REDUCAO' AND  " & vbNewLine _
        & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
        & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
        & " 		BEGIN " & vbNewLine _
        & " 				ALTER TABLE TB_DOWN " & vbNewLine _
        & " 					ADD DTA_REDUCAO DATETIME " & vbNewLine _
        & " 		END " & vbNewLine _
        & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
        & " 								  WHERE  " & vbNewLine _
        & " 								  NAME = 'DTA_IMPOSTO' AND  " & vbNewLine _
        & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
        & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
        & " 		BEGIN " & vbNewLine _
        & " 				ALTER TABLE TB_DOWN " & vbNewLine _
        & " 					ADD DTA_IMPOSTO DATETIME " & vbNewLine _
        & " 		END " & vbNewLine _
        & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
        & " 								  WHERE  " & vbNewLine _
        & " 								  NAME = 'DTA_CLIENTE' AND  " & vbNewLine _
        & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
        & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
        & " 		BEGIN " & vbNewLine _
        & " 				ALTER TABLE TB_DOWN " & vbNewLine _
        & " 					ADD DTA_CLIENTE DATETIME " & vbNewLine _
        & " 		END " & vbNewLine _
        & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine _
        & " 								  WHERE  " & vbNewLine _
        & " 								  NAME = 'DTA_CONFIGURACAO' AND  " & vbNewLine _
        & " 								  OBJECT_ID=(SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine _
        & " 											 WHERE NAME = 'TB_DOWN')) " & vbNewLine _
        & " 		BEGIN " & vbNewLine _
        & " 				ALTER TABLE TB_DOWN " & vbNewLine _
        & " 					ADD DTA_CONFIGURACAO DATETIME " & vbNewLine _
        & " 		END " & vbNewLine _
     & "       IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS " & vbNewLine _
            & "                            WHERE " & vbNewLine _
            & "                            NAME = 'FLG_NFE' AND " & vbNewLine _
            & " 					            OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables                                      WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & "       BEGIN " & vbNewLine _
            & "	         ALTER TABLE TB_DOWN " & vbNewLine _
            & "		         ADD FLG_NFE VARCHAR(2) DEFAULT('N') " & vbNewLine _
            & "       END " & vbNewLine _
            & "       IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS " & vbNewLine _
            & "                            WHERE " & vbNewLine _
            & "                            NAME = 'INF_VERSAO' AND " & vbNewLine _
            & " 					            OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables                                      WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & "       BEGIN " & vbNewLine _
            & "	         ALTER TABLE TB_DOWN " & vbNewLine _
            & "		         ADD INF_VERSAO VARCHAR(30)" & vbNewLine _
            & "       END " & vbNewLine _
            & "       IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS " & vbNewLine _
            & "                            WHERE " & vbNewLine _
            & "                            NAME = 'DTA_FCP' AND " & vbNewLine _
            & " 					            OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables                                      WHERE NAME = 'TB_DOWN')) " & vbNewLine _
            & "       BEGIN " & vbNewLine _
            & "	         ALTER TABLE TB_DOWN " & vbNewLine _
            & "		         ADD DTA_FCP DATETIME " & vbNewLine _
            & "       END " & vbNewLine _
            & " END " & vbNewLine

            ' Runs after the IF/ELSE, so it applies whether the table was just created or
            ' upgraded. The constraint is found by name in sys.objects, because SQL Server records
            ' primary key constraints as schema objects. Adding the key needs COD_LOJA to be NOT
            ' NULL, which both paths guarantee, and to hold distinct values. Example: an existing
            ' table with three rows that lacked COD_LOJA gets '' in all three during the upgrade.
            ' Those values collide, so the key cannot be added until they are made distinct. The
            ' vbTab characters are only indentation inside the SQL text.
            Down += " IF NOT EXISTS(SELECT NAME FROM sys.OBJECTS WHERE NAME = 'TB_DOWN_PK') " & vbNewLine _
            & " BEGIN " & vbNewLine _
            & "	" & vbTab & "ALTER TABLE TB_DOWN " & vbNewLine _
            & "		" & vbTab & "ADD CONSTRAINT TB_DOWN_PK PRIMARY KEY(COD_LOJA) " & vbNewLine _
            & " END " & vbNewLine


        Catch ex As Exception
            ' On any exception the caller receives an empty string and no detail about the error.
            ' A caller that runs the result should therefore treat empty text as a build that
            ' produced no SQL.
            Down = String.Empty
        End Try
    End Function
End Class
