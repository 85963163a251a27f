' Builds SQL Server scripts as text that create or upgrade two tables, TB_CFEC and TB_CFOP, and
' then give each a primary key. Each script follows the same pattern. If the table is missing it
' is created with every column. Otherwise each column is checked in the catalog views and added
' only when absent, so running a script again leaves the schema unchanged. The key is added last,
' guarded by its constraint name. The functions only return the text, and a caller must run it
' against the database.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Public Class Script
    ''' <summary>
    ''' Returns the TB_CFEC script. Since it is Public Shared, code outside the class can fetch it
    ''' without an instance. Running the returned text twice is harmless, because every CREATE and
    ''' ADD is wrapped in a NOT EXISTS test.
    ''' </summary>
    Public Shared Function CFEC() As String
        ' Each column test ties SYS.COLUMNS to TB_CFEC through the OBJECT_ID subquery, so a column
        ' with the same name in another table does not count as present. In the upgrade branch,
        ' the three NOT NULL columns carry a DEFAULT ('' or GETDATE()). That default gives
        ' existing rows a value, which SQL Server requires before it will add a NOT NULL column to
        ' a table that already holds rows. For example, an old row with no NRO_VENDA gets ''. The
        ' other columns are nullable, so they are added bare and old rows hold NULL.
        Dim sScript As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CFEC') " & vbCrLf &
                                " BEGIN " & vbCrLf &
                                " 	 CREATE TABLE TB_CFEC( " & vbCrLf &
                                " 					COD_LOJA VARCHAR(4) NOT NULL, " & vbCrLf &
                                " 					DTA_HRA_VENDA DATETIME NOT NULL, " & vbCrLf &
                                " 					NRO_VENDA VARCHAR(7) NOT NULL, " & vbCrLf &
                                " 					NRO_SERIE VARCHAR(3), " & vbCrLf &
                                " 					NRO_MODELO VARCHAR(2), " & vbCrLf &
                                " 					NRO_CONTROLE VARCHAR(10), " & vbCrLf &
                                " 					KEY_ACESSO VARCHAR(50), " & vbCrLf &
                                " 					NRO_PROTOCOLO VARCHAR(20), " & vbCrLf &
                                " 					NRO_CNPJ VARCHAR(15), " & vbCrLf &
                                " 					VLR_DESC DECIMAL(12,2), " & vbCrLf &
                                " 					STS_CFEC VARCHAR(2), " & vbCrLf &
                                "                NRO_CANCELAMENTO VARCHAR(10), " &
                                "                KEY_CANCELAMENTO VARCHAR(50), " &
                                "                DTA_CANCELAMENTO DATETIME, " & vbCrLf &
                                "                NRO_FABRICACAO VARCHAR(50)) " & vbCrLf &
                                " END " & vbCrLf &
                                " ELSE " & vbCrLf &
                                " BEGIN " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD COD_LOJA VARCHAR(4) NOT NULL DEFAULT ('') " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_HRA_VENDA' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD DTA_HRA_VENDA DATETIME NOT NULL DEFAULT (GETDATE()) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_VENDA' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                "  		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD NRO_VENDA VARCHAR(7) NOT NULL DEFAULT ('') " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_SERIE' AND  " & vbCrLf &
                                "  						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD NRO_SERIE VARCHAR(3) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_MODELO' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD NRO_MODELO VARCHAR(2) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CONTROLE' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD NRO_CONTROLE VARCHAR(10) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'KEY_ACESSO' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD KEY_ACESSO VARCHAR(50) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_PROTOCOLO' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD NRO_PROTOCOLO VARCHAR(20) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CNPJ' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD NRO_CNPJ VARCHAR(15) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_DESC' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD VLR_DESC DECIMAL(12,2) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_CFEC' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD STS_CFEC VARCHAR(2) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CANCELAMENTO' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD NRO_CANCELAMENTO VARCHAR(10) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'KEY_CANCELAMENTO' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD KEY_CANCELAMENTO VARCHAR(50) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_CANCELAMENTO' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD DTA_CANCELAMENTO DATETIME " & vbCrLf &
                                " 		END " & vbCrLf &
                                " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_FABRICACAO' AND  " & vbCrLf &
                                " 						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFEC')) " & vbCrLf &
                                " 		BEGIN " & vbCrLf &
                                " 			ALTER TABLE TB_CFEC  " & vbCrLf &
                                " 				ADD NRO_FABRICACAO VARCHAR(50) " & vbCrLf &
                                " 		END " & vbCrLf &
                                " END " & vbCrLf

        ' Appended after the create/upgrade block so that all three key columns exist before the
        ' constraint names them. All three are NOT NULL in both branches, as a PRIMARY KEY
        ' demands. The key makes the combination of store, sale number and sale date-time unique.
        ' Two rows with the same COD_LOJA and NRO_VENDA but different DTA_HRA_VENDA are allowed.
        ' Adding the key needs existing rows to already be unique on those three columns. The test
        ' looks up the name in SYS.OBJECTS without tying it to a table, so any object already
        ' named TB_CFEC_PK makes this step skip.
        sScript += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CFEC_PK') " & vbCrLf &
                  " BEGIN " & vbCrLf &
                  " 		ALTER TABLE TB_CFEC " & vbCrLf &
                  " 			ADD CONSTRAINT TB_CFEC_PK PRIMARY KEY(COD_LOJA, NRO_VENDA, DTA_HRA_VENDA) " & vbCrLf &
                  " END " & vbCrLf

        ' Only the combined text is returned. Table changes and key creation happen only when the
        ' caller executes it, in the order they were appended.
        Return sScript
    End Function
    ''' <summary>
    ''' Private Shared, so only code inside the Script class can reach it. The string building is
    ''' wrapped in a Try. If anything raises, the caller receives String.Empty rather than an
    ''' exception, and must treat an empty result as nothing to run.
    ''' </summary>
    Private Shared Function Cfop() As String
        Dim sSql As String

        Try
            ' Same create-or-add pattern as TB_CFEC, but every column besides IDE_CFOP is nullable
            ' and has no default. Each can therefore be added to a table that already holds rows,
            ' and those rows get NULL. IDE_CFOP is IDENTITY(1,1), so numbering starts at 1 and
            ' rises by 1. When it is added to an existing table, SQL Server numbers the rows
            ' already there. The column tests again go through the OBJECT_ID of TB_CFOP so that
            ' matches from other tables are ignored.
            sSql = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CFOP') " & vbCrLf &
"BEGIN" & vbCrLf & vbCrLf &
"CREATE TABLE TB_CFOP(" & vbCrLf &
"			 IDE_CFOP INT IDENTITY(1,1)," & vbCrLf &
"			 COD_CFOP VARCHAR(5)," & vbCrLf &
"			 DSC_CFOP VARCHAR(50)," & vbCrLf &
"			 TIP_CFOP CHAR(1)," & vbCrLf &
"			 FLAG_CFOP CHAR(1), " & vbCrLf &
"			 DTA_ULT_ALTERACAO DATETIME)" & vbCrLf & vbCrLf &
"" & vbCrLf &
"END" & vbCrLf &
"ELSE" & vbCrLf &
"BEGIN" & vbCrLf & vbCrLf &
"	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
"					WHERE OBJECT_ID = " & vbCrLf &
"						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFOP') AND " & vbCrLf &
"						  NAME = 'IDE_CFOP')" & vbCrLf &
"        BEGIN" & vbCrLf &
"			ALTER TABLE TB_CFOP" & vbCrLf &
"				ADD  IDE_CFOP INT IDENTITY(1,1)" & vbCrLf & vbCrLf &
"        End" & vbCrLf &
"	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
"					WHERE OBJECT_ID = " & vbCrLf &
"						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFOP') AND " & vbCrLf &
"						  NAME = 'COD_CFOP')" & vbCrLf &
"        BEGIN" & vbCrLf &
"			ALTER TABLE TB_CFOP" & vbCrLf &
"				ADD  COD_CFOP VARCHAR(5)" & vbCrLf & vbCrLf &
"        End" & vbCrLf &
"	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
"					WHERE OBJECT_ID = " & vbCrLf &
"						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFOP') AND" & vbCrLf &
"						  NAME = 'DSC_CFOP')" & vbCrLf &
"        BEGIN" & vbCrLf &
"			ALTER TABLE TB_CFOP" & vbCrLf &
"				ADD  DSC_CFOP VARCHAR(50)" & vbCrLf & vbCrLf &
"        End" & vbCrLf &
"	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
"					WHERE OBJECT_ID = " & vbCrLf &
"						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFOP') AND " & vbCrLf &
"						  NAME = 'TIP_CFOP')" & vbCrLf &
"        BEGIN" & vbCrLf &
"			ALTER TABLE TB_CFOP" & vbCrLf &
"				ADD  TIP_CFOP CHAR(1)" & vbCrLf & vbCrLf &
"        End" & vbCrLf &
"	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
"					WHERE OBJECT_ID = " & vbCrLf &
"						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFOP') AND " & vbCrLf &
"						  NAME = 'FLAG_CFOP')" & vbCrLf &
"        BEGIN" & vbCrLf &
"			ALTER TABLE TB_CFOP" & vbCrLf &
"				ADD  FLAG_CFOP CHAR(1)" & vbCrLf & vbCrLf &
"        End" & vbCrLf &
"	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
"					WHERE OBJECT_ID = " & vbCrLf &
"						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CFOP') AND" & vbCrLf &
"						  NAME = 'DTA_ULT_ALTERACAO')" & vbCrLf &
"        BEGIN" & vbCrLf &
"			ALTER TABLE TB_CFOP" & vbCrLf &
"				ADD  DTA_ULT_ALTERACAO DATETIME" & vbCrLf & vbCrLf &
"        End" & vbCrLf & vbCrLf &
"END" & vbCrLf

            ' IDE_CFOP can serve as the key because identity columns are NOT NULL and get a
            ' distinct generated number per row. This block is appended after the column block,
            ' which guarantees the column exists. As with TB_CFEC_PK, the check is by constraint
            ' name only.
            sSql &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CFOP_PK') " & vbCrLf &
                     " BEGIN " & vbCrLf &
                          "      ALTER TABLE TB_CFOP" & vbCrLf &
                          "	         ADD CONSTRAINT TB_CFOP_PK PRIMARY KEY (IDE_CFOP)" & vbCrLf &
                     " END " & vbCrLf

        Catch ex As Exception
            ' An empty string signals failure here, so callers cannot tell an empty script from a
            ' failed one without checking for String.Empty.
            sSql = String.Empty
        End Try

        ' Returns the full script, or String.Empty when the Catch ran.
        Return sSql

    End Function
End Class
