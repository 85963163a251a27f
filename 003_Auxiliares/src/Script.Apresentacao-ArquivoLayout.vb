' Builds idempotent T-SQL scripts, returned as strings, that bring four SQL Server tables up to an
' expected shape without dropping data. Each function follows the same pattern: create the table
' with every column if it is missing, otherwise check each column in SYS.COLUMNS and add only the
' absent ones, then add the primary key if no object with the key's name exists. Because every
' statement is guarded by IF NOT EXISTS, the same script can run again on a database that is
' already up to date and change nothing. The functions share no state and can be called in any
' order, but within each script the key must come after the column steps.
Imports System.IO.Compression


Partial Public Class Script

    ''' <summary>
    ''' Returns the script for TB_APRESENTACAO, or an empty string if building it throws. The text
    ''' is assembled from two parts: the table/column part and then the primary key part. A caller
    ''' that executes the result should treat an empty string as "nothing to run" rather than
    ''' sending it to the server.
    ''' </summary>
    Private Shared Function Apresentacao() As String
        Dim comando As String
        Try
            ' When the table is missing, the CREATE branch defines all four columns at once and
            ' the ELSE branch is skipped. When it exists, each column is checked separately, so an
            ' old table missing, say, only DTA_ULT_ALTERACAO gets just that column. NOT NULL
            ' columns added this way carry DEFAULT (''), which SQL Server uses to fill existing
            ' rows; without a default, adding a NOT NULL column to a table that already holds rows
            ' would fail. A new column must be added to both the CREATE list and the ELSE branch
            ' to reach both new and old databases.
            comando = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_APRESENTACAO') " & vbNewLine & _
               "BEGIN " & vbNewLine & _
               " " & vbNewLine & _
               "CREATE TABLE TB_APRESENTACAO( " & vbNewLine & _
               "			 COD_APRESENTACAO VARCHAR(3) NOT NULL, " & vbNewLine & _
               "			 DSC_APRESENTACAO VARCHAR(30) NULL, " & vbNewLine & _
               "			 COD_GRUPO_PRODUTO NVARCHAR(2) NOT NULL,  " & vbNewLine & _
               "			 DTA_ULT_ALTERACAO DATETIME) " & vbNewLine & _
               " " & vbNewLine & _
               "END " & vbNewLine & _
               "ELSE " & vbNewLine & _
               "BEGIN " & vbNewLine & _
               "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
               "					WHERE OBJECT_ID =  " & vbNewLine & _
               "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_APRESENTACAO') AND  " & vbNewLine & _
               "						  NAME = 'COD_APRESENTACAO') " & vbNewLine & _
               "        BEGIN " & vbNewLine & _
               "			ALTER TABLE TB_APRESENTACAO " & vbNewLine & _
               "				ADD  COD_APRESENTACAO VARCHAR(3) NOT NULL DEFAULT ('') " & vbNewLine & _
               " " & vbNewLine & _
               "        END " & vbNewLine & _
               "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine & _
               "					WHERE OBJECT_ID =  " & vbNewLine & _
               "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_APRESENTACAO') AND " & vbNewLine & _
               "						  NAME = 'DSC_APRESENTACAO') " & vbNewLine & _
               "        BEGIN " & vbNewLine & _
               "			ALTER TABLE TB_APRESENTACAO " & vbNewLine & _
               "				ADD  DSC_APRESENTACAO VARCHAR(30) NULL " & vbNewLine & _
               " " & vbNewLine & _
               "        END " & vbNewLine & _
               "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
               "					WHERE OBJECT_ID =  " & vbNewLine & _
               "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_APRESENTACAO') AND  " & vbNewLine & _
               "						  NAME = 'COD_GRUPO_PRODUTO') " & vbNewLine & _
               "        BEGIN " & vbNewLine & _
               "			ALTER TABLE TB_APRESENTACAO " & vbNewLine & _
               "				ADD  COD_GRUPO_PRODUTO NVARCHAR(2) NOT NULL DEFAULT ('') " & vbNewLine & _
               " " & vbNewLine & _
               "        END " & vbNewLine & _
               "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
               "					WHERE OBJECT_ID =  " & vbNewLine & _
               "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_APRESENTACAO') AND  " & vbNewLine & _
               "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine & _
               "        BEGIN " & vbNewLine & _
               "			ALTER TABLE TB_APRESENTACAO " & vbNewLine & _
               "				ADD  DTA_ULT_ALTERACAO DATETIME " & vbNewLine & _
               " " & vbNewLine & _
               "        END " & vbNewLine & _
               " " & vbNewLine & _
               "END " & vbNewLine
            ' Appended after the column block because the key needs COD_APRESENTACAO and
            ' COD_GRUPO_PRODUTO to exist and be NOT NULL. The guard looks only for an object named
            ' TB_APRESENTACAO_PK. A database that already has it keeps its old definition even if
            ' the column list here changes. Under this key, the pair ('001','01') and ('001','02')
            ' are two distinct rows, while repeating ('001','01') is rejected.
            comando &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_APRESENTACAO_PK') " & vbNewLine & _
               " BEGIN " & vbNewLine & _
               "ALTER TABLE TB_APRESENTACAO " & vbNewLine & _
               "				ADD CONSTRAINT TB_APRESENTACAO_PK PRIMARY KEY (COD_APRESENTACAO,COD_GRUPO_PRODUTO) " & vbNewLine & _
               " END " & vbNewLine
        Catch ex As Exception
            ' Any exception while building the string replaces the whole script with an empty
            ' string, so callers never receive a half-built script.
            comando = String.Empty
        End Try

        ' The string holds both guarded parts, separated by line breaks, and runs as one batch.
        Return comando

    End Function

    ''' <summary>
    ''' With no As clause, both the function's return type and the local comando are Object. The
    ''' caller receives the script string boxed as Object and must convert it before using it as
    ''' text. Otherwise it behaves like the other builders: an empty string on failure, the full
    ''' guarded script on success.
    ''' </summary>
    Private Shared Function ArquivoEmail()
        Dim comando
        Try
            ' Creates TB_ARQUIVO_EMAIL with five columns or, if the table exists, adds whichever
            ' of them are missing. COD_FABRICANTE is the only NOT NULL column. When added later,
            ' it gets DEFAULT (''), so existing rows receive an empty code. The other four columns
            ' are nullable, so existing rows simply hold NULL in any column added by the ELSE
            ' branch. PWD_ARQUIVO_EMAIL is declared VARBINARY(50), so whatever writes it must
            ' supply bytes of at most 50 in length, not text.
            comando = " IF NOT EXISTS ( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ARQUIVO_EMAIL') " & vbNewLine & _
               " BEGIN " & vbNewLine & _
               " " & vbNewLine & _
               "	 CREATE TABLE TB_ARQUIVO_EMAIL( " & vbNewLine & _
               "		 COD_FABRICANTE VARCHAR(7) NOT NULL, " & vbNewLine & _
               "		 DSC_ARQUIVO_EMAIL VARCHAR(100), " & vbNewLine & _
               "		 DSC_DESTINATARIO_EMAIL VARCHAR(100), " & vbNewLine & _
               "		 SMTP_ARQUIVO_EMAIL VARCHAR(100), " & vbNewLine & _
               "		 PWD_ARQUIVO_EMAIL VARBINARY(50)) " & vbNewLine & _
               " " & vbNewLine & _
               " END " & vbNewLine & _
               " ELSE " & vbNewLine & _
               " BEGIN " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_EMAIL')  " & vbNewLine & _
               "						  AND NAME = 'COD_FABRICANTE') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_EMAIL " & vbNewLine & _
               "			ADD COD_FABRICANTE VARCHAR(7) NOT NULL DEFAULT ('') " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_EMAIL')  " & vbNewLine & _
               "						  AND NAME = 'DSC_ARQUIVO_EMAIL') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_EMAIL " & vbNewLine & _
               "			ADD DSC_ARQUIVO_EMAIL VARCHAR(100) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_EMAIL')  " & vbNewLine & _
               "						  AND NAME = 'DSC_DESTINATARIO_EMAIL') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_EMAIL " & vbNewLine & _
               "			ADD DSC_DESTINATARIO_EMAIL VARCHAR(100) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_EMAIL')  " & vbNewLine & _
               "						  AND NAME = 'SMTP_ARQUIVO_EMAIL') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_EMAIL " & vbNewLine & _
               "			ADD SMTP_ARQUIVO_EMAIL VARCHAR(100) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_EMAIL')  " & vbNewLine & _
               "						  AND NAME = 'PWD_ARQUIVO_EMAIL') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_EMAIL " & vbNewLine & _
               "			ADD PWD_ARQUIVO_EMAIL VARBINARY(50) " & vbNewLine & _
               "	END " & vbNewLine & _
               " END " & vbNewLine
            ' The key is the single column COD_FABRICANTE, so the table holds at most one row per
            ' code. If an older table already contains duplicate codes, or several rows that
            ' received the '' default, this ALTER fails. That failure happens at execution time on
            ' the server, not inside this function.
            comando &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ARQUIVO_EMAIL_PK') " & vbNewLine & _
               " BEGIN " & vbNewLine & _
               "	ALTER TABLE TB_ARQUIVO_EMAIL " & vbNewLine & _
               "		   ADD CONSTRAINT TB_ARQUIVO_EMAIL_PK PRIMARY KEY (COD_FABRICANTE) " & vbNewLine & _
               " END " & vbNewLine
        Catch ex As Exception
            ' Mirrors the other builders: a failure while building the string is swallowed and an
            ' empty string is returned.
            comando = String.Empty
        End Try

        ' Returned as Object; see the note on the function's missing return type.
        Return comando

    End Function

    ''' <summary>
    ''' Like ArquivoEmail, this declares no return type, so the script string comes back as Object.
    ''' It builds the largest of the four scripts, covering TB_ARQUIVO_FTP's twelve columns and its
    ''' identity-based key.
    ''' </summary>
    Private Shared Function ArquivoFtp()
        Dim comando
        Try
            ' In the CREATE branch, IDE_ARQUIVO_FTP is an identity starting at 1 and stepping by
            ' 1. The server numbers rows itself, so inserts should not supply it.
            ' DTA_ULT_ALTERACAO, TMP_COMUNICACAO and FLG_COMUNICACAO carry defaults of GETDATE(),
            ' 0 and 'F'. A new row that omits them gets the current server time, 0 and 'F'. In the
            ' ELSE branch, those same defaults are attached to nullable columns added with plain
            ' ADD and no WITH VALUES. Rows that already existed therefore hold NULL there, and
            ' only later inserts get the default. Code that reads these columns must allow for
            ' NULL on databases patched this way.
            comando = " IF NOT EXISTS ( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ARQUIVO_FTP') " & vbNewLine & _
               " BEGIN " & vbNewLine & _
               " " & vbNewLine & _
               "	 CREATE TABLE TB_ARQUIVO_FTP( " & vbNewLine & _
               "		 IDE_ARQUIVO_FTP INT IDENTITY(1,1) NOT NULL, " & vbNewLine & _
               "		 COD_FABRICANTE VARCHAR(7) NOT NULL, " & vbNewLine & _
               "		 DSC_ARQUIVO_FTP VARCHAR(100), " & vbNewLine & _
               "		 PWD_ARQUIVO_FTP VARBINARY(50), " & vbNewLine & _
               "		 DSC_ARQUIVO VARCHAR(50), " & vbNewLine & _
               "		 DSC_USUARIO VARCHAR(50), " & vbNewLine & _
               "		 FLAG_ARQUIVO_FTP CHAR(1), " & vbNewLine & _
               "	    DSC_CAMINHO TEXT, " & vbNewLine & _
               "     DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE()), " & vbNewLine & _
               "     TMP_COMUNICACAO INT DEFAULT(0), " & vbNewLine & _
               "     FLG_PASSIVE VARCHAR(1), " & vbNewLine & _
               "     FLG_COMUNICACAO VARCHAR(2) DEFAULT('F')) " & vbNewLine & _
               "		  " & vbNewLine & _
               " END " & vbNewLine & _
               " ELSE " & vbNewLine & _
               " BEGIN " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_FTP')  " & vbNewLine & _
               "						  AND NAME = 'IDE_ARQUIVO_FTP') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_FTP " & vbNewLine & _
               "			ADD IDE_ARQUIVO_FTP INT IDENTITY(1,1) NOT NULL " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_FTP')  " & vbNewLine & _
               "						  AND NAME = 'COD_FABRICANTE') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_FTP " & vbNewLine & _
               "			ADD COD_FABRICANTE VARCHAR(7) NOT NULL DEFAULT ('') " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_FTP')  " & vbNewLine & _
               "						  AND NAME = 'DSC_ARQUIVO_FTP') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_FTP " & vbNewLine & _
               "			ADD DSC_ARQUIVO_FTP VARCHAR(100) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_FTP')  " & vbNewLine & _
               "						  AND NAME = 'PWD_ARQUIVO_FTP') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_FTP " & vbNewLine & _
               "			ADD PWD_ARQUIVO_FTP VARBINARY(50) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_FTP')  " & vbNewLine & _
               "						  AND NAME = 'DSC_ARQUIVO') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_FTP " & vbNewLine & _
               "			ADD DSC_ARQUIVO VARCHAR(50) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_FTP')  " & vbNewLine & _
               "						  AND NAME = 'DSC_USUARIO') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_FTP " & vbNewLine & _
               "			ADD DSC_USUARIO VARCHAR(50) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_FTP')  " & vbNewLine & _
               "						  AND NAME = 'FLAG_ARQUIVO_FTP') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_FTP " & vbNewLine & _
               "			ADD FLAG_ARQUIVO_FTP CHAR(1) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_FTP')  " & vbNewLine & _
               "						  AND NAME = 'DSC_CAMINHO') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_FTP " & vbNewLine & _
               "			ADD  DSC_CAMINHO TEXT" & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_FTP')  " & vbNewLine & _
               "						  AND NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_FTP " & vbNewLine & _
               "			ADD  DTA_ULT_ALTERACAO DATETIME DEFAULT (GETDATE())" & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_FTP')  " & vbNewLine & _
               "						  AND NAME = 'TMP_COMUNICACAO') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_FTP " & vbNewLine & _
               "			ADD  TMP_COMUNICACAO INT DEFAULT(0) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_FTP')  " & vbNewLine & _
               "						  AND NAME = 'FLG_PASSIVE') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_FTP " & vbNewLine & _
               "			ADD  FLG_PASSIVE VARCHAR(1) " & vbNewLine & _
               "	END " & vbNewLine & _
               " IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_COMUNICACAO'  AND " & vbNewLine & _
               " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ARQUIVO_FTP')) " & vbNewLine & _
               " BEGIN " & vbNewLine & _
               "              ALTER TABLE TB_ARQUIVO_FTP " & vbNewLine & _
               "                  ADD FLG_COMUNICACAO VARCHAR(2) DEFAULT('F') " & vbNewLine & _
               " END " & vbNewLine & _
               "END " & vbNewLine
            ' The key is the identity column alone, so uniqueness comes from the server-generated
            ' number rather than from COD_FABRICANTE. Several rows may share the same
            ' COD_FABRICANTE. As elsewhere, the guard checks only the name TB_ARQUIVO_FTP_PK, not
            ' the key's columns.
            comando &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ARQUIVO_FTP_PK') " & vbNewLine & _
               " BEGIN " & vbNewLine & _
               "	ALTER TABLE TB_ARQUIVO_FTP " & vbNewLine & _
               "		ADD CONSTRAINT TB_ARQUIVO_FTP_PK PRIMARY KEY (IDE_ARQUIVO_FTP) " & vbNewLine & _
               " END " & vbNewLine
        Catch ex As Exception
            ' Swallows any exception from building the string and returns an empty script instead.
            comando = String.Empty
        End Try

        ' The returned text includes the FLG_COMUNICACAO check, which orders its WHERE conditions
        ' differently from the other column checks. The condition is the same, so it finds the
        ' column the same way.
        Return comando

    End Function

    ''' <summary>
    ''' Returns the script for TB_ARQUIVO_LAYOUT, typed as String like Apresentacao. It returns an
    ''' empty string when building fails. The table's columns hold positions and sizes as text
    ''' (NUM_INICIO, NUM_FINAL, NUM_TAMANHO are VARCHAR(20)). Any code that compares or sorts them
    ''' numerically has to convert them first; as strings, '10' sorts before '9'.
    ''' </summary>
    Private Shared Function ArquivoLayout() As String
        Dim comando As String
        Try
            ' The CREATE branch declares fifteen columns. The ELSE branch adds each missing one
            ' individually. The NOT NULL columns added later get defaults so existing rows can be
            ' filled: COD_ARQUIVO_FTP and QTA_REGISTRO get 0, and the three NUM_ text columns get
            ' ''. The remaining flag and count columns are added as nullable with no default, so
            ' existing rows hold NULL in them. COD_ARQUIVO_FTP is NUMERIC(11,0). It is not
            ' declared as a foreign key here, so nothing in this script ties its values to
            ' TB_ARQUIVO_FTP.
            comando = " IF NOT EXISTS ( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ARQUIVO_LAYOUT') " & vbNewLine & _
               " BEGIN " & vbNewLine & _
               "	 CREATE TABLE TB_ARQUIVO_LAYOUT( " & vbNewLine & _
               "		COD_ARQUIVO_FTP NUMERIC(11,0) NOT NULL, " & vbNewLine & _
               "		COD_CAMPO NUMERIC(5,0) NOT NULL, " & vbNewLine & _
               "		DSC_DESCRICAO VARCHAR(50), " & vbNewLine & _
               "		NUM_INICIO VARCHAR(20) NOT NULL, " & vbNewLine & _
               "		NUM_FINAL VARCHAR(20) NOT NULL, " & vbNewLine & _
               "		NUM_TAMANHO VARCHAR(20) NOT NULL, " & vbNewLine & _
               "		FLAG_COMPLETAR CHAR(1), " & vbNewLine & _
               "		FLAG_ALINHAR CHAR(1), " & vbNewLine & _
               "		QTA_CASAS NUMERIC(5,0), " & vbNewLine & _
               "		FLAG_DECIMAL CHAR(1), " & vbNewLine & _
               "		FLAG_ARQUIVO_LAYOUT CHAR(1), " & vbNewLine & _
               "		FLAG_REGISTRO CHAR(1), " & vbNewLine & _
               "		QTA_REGISTRO NUMERIC(5,0) NOT NULL, " & vbNewLine & _
               "    NUM_SEQ DECIMAL(5,0)) " & vbNewLine & _
               "		 " & vbNewLine & _
               " END " & vbNewLine & _
               " ELSE " & vbNewLine & _
               " BEGIN " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'COD_ARQUIVO_FTP') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD COD_ARQUIVO_FTP NUMERIC(11,0) NOT NULL DEFAULT (0) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'COD_CAMPO') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD COD_CAMPO NUMERIC(5,0) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'DSC_DESCRICAO') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD DSC_DESCRICAO VARCHAR(50) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'NUM_INICIO') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD NUM_INICIO VARCHAR(20) NOT NULL DEFAULT ('') " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'NUM_FINAL') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD NUM_FINAL VARCHAR(20) NOT NULL DEFAULT ('') " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'NUM_TAMANHO') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD NUM_TAMANHO VARCHAR(20) NOT NULL DEFAULT ('') " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'FLAG_COMPLETAR') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD FLAG_COMPLETAR CHAR(1) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'FLAG_ALINHAR') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD FLAG_ALINHAR CHAR(1) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'QTA_CASAS') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD QTA_CASAS NUMERIC(5,0) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'FLAG_DECIMAL') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD FLAG_DECIMAL CHAR(1) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'FLAG_ARQUIVO_LAYOUT') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD FLAG_ARQUIVO_LAYOUT CHAR(1) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'FLAG_REGISTRO') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD FLAG_REGISTRO CHAR(1) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'QTA_REGISTRO') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD QTA_REGISTRO NUMERIC(5,0) NOT NULL DEFAULT (0) " & vbNewLine & _
               "	END " & vbNewLine & _
               "	IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
               "						  WHERE OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbNewLine & _
               "													WHERE NAME = 'TB_ARQUIVO_LAYOUT')  " & vbNewLine & _
               "						  AND NAME = 'NUM_SEQ') " & vbNewLine & _
               "	BEGIN " & vbNewLine & _
               "		 ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD NUM_SEQ DECIMAL(5,0) " & vbNewLine & _
               "	END " & vbNewLine & _
               " END " & vbNewLine
            ' The composite key makes one row per combination of COD_ARQUIVO_FTP, QTA_REGISTRO,
            ' COD_CAMPO, NUM_INICIO and NUM_FINAL. For example, (1, 1, 3, '1', '5') and (1, 1, 3,
            ' '6', '10') can coexist, but inserting (1, 1, 3, '1', '5') twice is rejected. Rows
            ' patched in with the 0 and '' defaults all share those values, which can produce
            ' duplicate keys and make this ALTER fail when the script runs. The guard checks only
            ' the name TB_ARQUIVO_LAYOUT_PK, so editing the column list here does not alter an
            ' existing key.
            comando &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ARQUIVO_LAYOUT_PK') " & vbNewLine & _
               " BEGIN " & vbNewLine & _
               "		ALTER TABLE TB_ARQUIVO_LAYOUT " & vbNewLine & _
               "			ADD CONSTRAINT TB_ARQUIVO_LAYOUT_PK PRIMARY KEY (COD_ARQUIVO_FTP, " & vbNewLine & _
               "															            QTA_REGISTRO,  " & vbNewLine & _
               "															            COD_CAMPO,  " & vbNewLine & _
               "															            NUM_INICIO,  " & vbNewLine & _
               "															            NUM_FINAL) " & vbNewLine & _
               " END " & vbNewLine
        Catch ex As Exception
            ' On any exception the partially built text is discarded and an empty string is
            ' returned. A caller cannot tell a failure apart from a deliberately empty script,
            ' only that there is nothing to execute.
            comando = String.Empty
        End Try

        ' The returned text is a single batch: the guarded CREATE or column additions first,
        ' followed by the guarded primary key.
        Return comando

    End Function

End Class
