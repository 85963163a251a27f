' Builds SQL Server scripts, returned as strings, that bring three tables (unit of measure, users
' and system users) to an expected shape without assuming their current state. Each function
' follows the same pattern. When sys.tables has no table of that name, it creates the table with
' its full column list. Otherwise it checks sys.columns for each column by name and adds only the
' missing ones. Then it adds the named primary key when sys.objects holds no object with that
' name. The functions share no state and execute nothing; they only concatenate text, and because
' every step is guarded by an existence check, running a script again skips the work already done.
Partial Public Class Script

    ''' <summary>
    ''' Returns the script for TB_UNIDADE_MEDIDA: an integer code, a description of up to 30
    ''' characters and a nullable last-change timestamp, keyed by the code. Being Private Shared, it
    ''' can be called only from code inside the Script class, including its other partial parts, and
    ''' it needs no instance.
    ''' </summary>
    Private Shared Function Unidade_Medida() As String
        ' The Try covers only the string building. On any exception the catch returns an empty
        ' string instead of letting the exception propagate, so an empty result is the only sign
        ' that building failed.
        Try
            Dim strBanco As String = ""

            ' First part is an IF/ELSE on the table's existence. The CREATE branch and the ELSE
            ' branch list the same three columns with the same types. A new column has to be
            ' written in both places, because a fresh database runs only the CREATE and an
            ' existing one runs only the ELSE. Example: a table holding COD_UNIDADE_MEDIDA and
            ' DSC_UNIDADE_MEDIDA but no DTA_ULT_ALTERACAO skips the first two ADDs and runs only
            ' the third. Columns that already exist keep their current type, since nothing here
            ' alters them.
            strBanco = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_UNIDADE_MEDIDA')  " & vbCrLf _
                     & "BEGIN " & vbCrLf _
                     & "CREATE TABLE TB_UNIDADE_MEDIDA( " & vbCrLf _
                     & "			 COD_UNIDADE_MEDIDA INT  NOT NULL," & vbCrLf _
                     & "			 DSC_UNIDADE_MEDIDA VARCHAR(30) NOT NULL," & vbCrLf _
                     & "			 DTA_ULT_ALTERACAO DATETIME NULL) " & vbCrLf _
                     & " " & vbCrLf _
                     & "END " & vbCrLf _
                     & "ELSE " & vbCrLf _
                     & "BEGIN " & vbCrLf _
                     & " " & vbCrLf _
                     & "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf _
                     & "					WHERE OBJECT_ID =   " & vbCrLf _
                     & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_UNIDADE_MEDIDA') AND " & vbCrLf _
                     & "						  NAME = 'COD_UNIDADE_MEDIDA') " & vbCrLf _
                     & "		BEGIN   " & vbCrLf _
                     & "			ALTER TABLE  TB_UNIDADE_MEDIDA " & vbCrLf _
                     & "				ADD  COD_UNIDADE_MEDIDA INT NOT NULL " & vbCrLf _
                     & " " & vbCrLf _
                     & "		END   " & vbCrLf _
                     & "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf _
                     & "					WHERE OBJECT_ID =   " & vbCrLf _
                     & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_UNIDADE_MEDIDA') AND " & vbCrLf _
                     & "						  NAME = 'DSC_UNIDADE_MEDIDA') " & vbCrLf _
                     & "		BEGIN   " & vbCrLf _
                     & "			ALTER TABLE  TB_UNIDADE_MEDIDA " & vbCrLf _
                     & "				ADD  DSC_UNIDADE_MEDIDA VARCHAR(30) NOT NULL DEFAULT ('') " & vbCrLf _
                     & " " & vbCrLf _
                     & "		END   " & vbCrLf _
                     & "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf _
                     & "					WHERE OBJECT_ID =   " & vbCrLf _
                     & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_UNIDADE_MEDIDA') AND " & vbCrLf _
                     & "						  NAME = 'DTA_ULT_ALTERACAO') " & vbCrLf _
                     & "		BEGIN   " & vbCrLf _
                     & "			ALTER TABLE  TB_UNIDADE_MEDIDA " & vbCrLf _
                     & "				ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbCrLf _
                     & " " & vbCrLf _
                     & "		END   " & vbCrLf _
                     & " " & vbCrLf _
                     & "END " & vbCrLf _
                     & ""

            ' Appended after the IF/ELSE rather than inside it, so the key step runs whether the
            ' table was just created or already existed. The test matches by constraint name in
            ' sys.objects. A key already present under this name is left alone, but renaming the
            ' constraint in this text means the check looks for the new name and no longer sees
            ' the old one. COD_UNIDADE_MEDIDA is NOT NULL in the CREATE, as SQL Server requires of
            ' primary key columns.
            strBanco = strBanco & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_UNIDADE_MEDIDA_PK') " & vbCrLf _
                                & " BEGIN " & vbCrLf _
                                & "     ALTER TABLE TB_UNIDADE_MEDIDA  " & vbCrLf _
                                & "		      ADD CONSTRAINT TB_UNIDADE_MEDIDA_PK PRIMARY KEY (COD_UNIDADE_MEDIDA)  " & vbCrLf _
                                & " END " & vbCrLf _
                                & ""

            ' The pieces are joined only by line breaks, with no batch separators, so the returned
            ' text is a single batch. Executing it sends the table step and the key step together,
            ' in that order.
            Return strBanco
        Catch ex As Exception
            ' The caught exception is not read, so no message or detail reaches the caller, only
            ' the empty text.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_USERS in the same create-or-add-columns pattern. Unlike the other
    ''' two builders it has no Try block, so an exception while building the string reaches the
    ''' caller instead of becoming an empty result.
    ''' </summary>
    Private Shared Function Usuarios() As String

        Dim strBanco As String = ""

        ' COD_USUARIO and COD_LOJA are NOT NULL in both branches because together they form the
        ' primary key below. When added to an existing table they carry DEFAULT (''), so rows
        ' already present get an empty string and satisfy NOT NULL. DSC_USUARIO is nullable and
        ' has no default, so old rows simply get NULL. The sizes here (5 characters for the user
        ' code, 10 for the store code, 50 for the description) must match between CREATE and
        ' ALTER, since only one branch runs on a given database.
        strBanco = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_USUARIOS') " & vbCrLf _
                 & "BEGIN " & vbCrLf _
                 & "		CREATE TABLE TB_USUARIOS( " & vbCrLf _
                 & "					 COD_USUARIO VARCHAR(5) NOT NULL, " & vbCrLf _
                 & "					 COD_LOJA VARCHAR(10) NOT NULL,  " & vbCrLf _
                 & "					 DSC_USUARIO VARCHAR(50)) " & vbCrLf _
                 & "END " & vbCrLf _
                 & "ELSE " & vbCrLf _
                 & "BEGIN " & vbCrLf _
                 & "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO' AND  " & vbCrLf _
                 & "		                     OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIOS')) " & vbCrLf _
                 & "		BEGIN " & vbCrLf _
                 & "			ALTER TABLE TB_USUARIOS " & vbCrLf _
                 & "				ADD COD_USUARIO VARCHAR(5) NOT NULL DEFAULT ('') " & vbCrLf _
                 & "		END " & vbCrLf _
                 & "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbCrLf _
                 & "		                     OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIOS')) " & vbCrLf _
                 & "		BEGIN " & vbCrLf _
                 & "			ALTER TABLE TB_USUARIOS " & vbCrLf _
                 & "				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbCrLf _
                 & "		END " & vbCrLf _
                 & "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_USUARIO' AND  " & vbCrLf _
                 & "		                     OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIOS')) " & vbCrLf _
                 & "		BEGIN " & vbCrLf _
                 & "			ALTER TABLE TB_USUARIOS " & vbCrLf _
                 & "				ADD  DSC_USUARIO VARCHAR(50) " & vbCrLf _
                 & "		END " & vbCrLf _
                 & "END " & vbCrLf _
                 & ""

        ' The key is composite, so the same COD_USUARIO may appear once per COD_LOJA. For example,
        ' ('001','A') and ('001','B') are two distinct rows, while a second ('001','A') is
        ' rejected. Like the other key steps, this check sits after the IF/ELSE and so runs for
        ' both new and existing tables.
        strBanco = strBanco & "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_USUARIOS_PK') " & vbCrLf _
                            & "BEGIN " & vbCrLf _
                            & "		ALTER TABLE TB_USUARIOS " & vbCrLf _
                            & "			ADD CONSTRAINT TB_USUARIOS_PK PRIMARY KEY (COD_USUARIO,COD_LOJA) " & vbCrLf _
                            & "END " & vbCrLf _
                            & ""

        ' The key part is placed after the table part, since adding the constraint needs the table
        ' and both key columns to exist.
        Return strBanco

    End Function
    ''' <summary>
    ''' Returns the script for TB_USUARIO_SISTEMA, the widest table here with 26 columns, keyed by
    ''' COD_USUARIO_SISTEMA alone. Unlike the other two builders it is Public Shared, so code
    ''' outside the Script class can request it without an instance.
    ''' </summary>
    Public Shared Function Usuario_Sistema() As String
        Try
            Dim strBanco As String = ""
            ' First piece holds only the IF and its CREATE branch, ending at END. The ELSE
            ' appended next belongs to this same IF, so the two pieces must stay adjacent in the
            ' final text with nothing inserted between them. The NOT NULL columns are
            ' COD_USUARIO_SISTEMA, DSC_USUARIO_SISTEMA, COD_FABRICANTE and MASTER. The six columns
            ' from DTA_ULT_ALTERACAO onward are written without NULL or NOT NULL, so their
            ' nullability follows the server's session default.
            strBanco = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') " & vbCrLf _
                     & " BEGIN " & vbCrLf _
                     & "       CREATE TABLE TB_USUARIO_SISTEMA( " & vbCrLf _
                     & "	            COD_USUARIO_SISTEMA varchar(5) NOT NULL," & vbCrLf _
                     & "	            DSC_USUARIO_SISTEMA varchar(20) NOT NULL," & vbCrLf _
                     & "	            CD_SENHA varchar(5) NULL," & vbCrLf _
                     & "	            CD_MAT varchar(20) NULL," & vbCrLf _
                     & "	            HR_STAMP datetime NULL," & vbCrLf _
                     & "	            ID_LOGON char(1) NULL," & vbCrLf _
                     & "	            ID_TERMCX varchar(3) NULL," & vbCrLf _
                     & "	            DT_TERMCX datetime NULL," & vbCrLf _
                     & "	            PC_CMS decimal(5, 2) NULL," & vbCrLf _
                     & "	            ST_REG char(1) NULL," & vbCrLf _
                     & "	            COD_GRUPO_COMISSAO varchar(2) NULL," & vbCrLf _
                     & "	            EMAIL varchar(100) NULL," & vbCrLf _
                     & "	            COD_FABRICANTE varchar(7) NOT NULL," & vbCrLf _
                     & "	            COD_CLIENTE varchar(7) NULL," & vbCrLf _
                     & "	            MASTER char(1) NOT NULL," & vbCrLf _
                     & "	            ID_MODULO_LOGADO int NULL," & vbCrLf _
                     & "	            COD_LOJA_LOGADO varchar(10) NULL," & vbCrLf _
                     & "	            FLAG_DESCONTO_PRAZO char(1) NULL," & vbCrLf _
                     & "	            ID_ALTERA_VALORES char(1) NULL," & vbCrLf _
                     & "	            LIM_DESC_DIGITADO decimal(5, 2) NULL, " & vbCrLf _
                     & "             DTA_ULT_ALTERACAO DATETIME, " & vbCrLf _
                     & "             FLG_ENTREGADOR VARCHAR(2), " & vbCrLf _
                     & "             FLG_CONTROLADOS_SEM_RECEITA VARCHAR(2), " & vbCrLf _
                     & "             NRO_CGCPF VARCHAR(15), " & vbCrLf _
                     & "             PWD_SNGPC VARCHAR(20), " & vbCrLf _
                     & "             DSC_LOJAS VARCHAR(50))" & vbCrLf _
                     & " END " & vbCrLf _
                     & ""
            ' ELSE branch with one IF NOT EXISTS per column, in the same order as the CREATE list,
            ' each adding only a column that sys.columns does not show. NOT NULL columns get
            ' DEFAULT ('') when added, so existing rows are filled with an empty string; for
            ' MASTER, a char(1), that is stored padded to one space. Example: a table created
            ' before FLG_ENTREGADOR, FLG_CONTROLADOS_SEM_RECEITA, NRO_CGCPF, PWD_SNGPC and
            ' DSC_LOJAS existed gets exactly those five nullable ADDs, and every other check is
            ' skipped. Existing columns are never resized here.
            strBanco = strBanco & " ELSE " & vbCrLf _
                                & " BEGIN " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'COD_USUARIO_SISTEMA')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  COD_USUARIO_SISTEMA varchar(5) NOT NULL DEFAULT ('')" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'DSC_USUARIO_SISTEMA')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  DSC_USUARIO_SISTEMA varchar(20) NOT NULL DEFAULT ('')" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'CD_SENHA')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  CD_SENHA varchar(5) NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'CD_MAT')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  CD_MAT varchar(20) NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'HR_STAMP')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  HR_STAMP datetime NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'ID_LOGON')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  ID_LOGON char(1) NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'ID_TERMCX')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  ID_TERMCX varchar(3) NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'DT_TERMCX')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  DT_TERMCX datetime NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'PC_CMS')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  PC_CMS decimal(5, 2) NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'ST_REG')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  ST_REG char(1) NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'COD_GRUPO_COMISSAO')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  COD_GRUPO_COMISSAO varchar(2) NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'EMAIL')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  EMAIL varchar(100) NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'COD_FABRICANTE')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  COD_FABRICANTE varchar(7) NOT NULL DEFAULT ('')" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'COD_CLIENTE')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  COD_CLIENTE varchar(7) NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'MASTER')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  MASTER char(1) NOT NULL DEFAULT ('')" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'ID_MODULO_LOGADO')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  ID_MODULO_LOGADO int NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'COD_LOJA_LOGADO')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  COD_LOJA_LOGADO varchar(10) NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'FLAG_DESCONTO_PRAZO')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  FLAG_DESCONTO_PRAZO char(1) NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'ID_ALTERA_VALORES')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  ID_ALTERA_VALORES char(1) NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'LIM_DESC_DIGITADO')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  LIM_DESC_DIGITADO decimal(5, 2) NULL" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'DTA_ULT_ALTERACAO')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  DTA_ULT_ALTERACAO DATETIME" & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'FLG_ENTREGADOR')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  FLG_ENTREGADOR VARCHAR(2) " & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'FLG_CONTROLADOS_SEM_RECEITA')" & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  FLG_CONTROLADOS_SEM_RECEITA VARCHAR(2) " & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	  IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'NRO_CGCPF')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  NRO_CGCPF VARCHAR(15) " & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	  IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'PWD_SNGPC')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  PWD_SNGPC VARCHAR(20) " & vbCrLf _
                                & "    END " & vbCrLf _
                                & "	  IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbCrLf _
                                & "					WHERE OBJECT_ID =   " & vbCrLf _
                                & "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA') AND   " & vbCrLf _
                                & "						  NAME = 'DSC_LOJAS')  " & vbCrLf _
                                & "    BEGIN " & vbCrLf _
                                & "          ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "             ADD  DSC_LOJAS VARCHAR(50) " & vbCrLf _
                                & "    END " & vbCrLf _
                                & " END " & vbCrLf _
                                & ""
            ' The primary key is on COD_USUARIO_SISTEMA alone, so each system user code is unique
            ' across the whole table, unlike TB_USUARIOS where a code repeats once per store. It
            ' is placed after the closing END of the ELSE, so it runs for both branches, and its
            ' existence test uses the constraint name only.
            strBanco = strBanco & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_USUARIO_SISTEMA_PK') " & vbCrLf _
                                & " BEGIN " & vbCrLf _
                                & "	      ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf _
                                & "		      ADD CONSTRAINT TB_USUARIO_SISTEMA_PK PRIMARY KEY(COD_USUARIO_SISTEMA) " & vbCrLf _
                                & " END " & vbCrLf _
                                & ""
            ' The result is the three pieces in order: the IF with its CREATE, the ELSE with its
            ' column additions, and then the key constraint.
            Return strBanco
        Catch ex As Exception
            ' As in Unidade_Medida, a failure yields an empty string, and the exception is neither
            ' logged nor rethrown.
            Return String.Empty
        End Try
    End Function
End Class
