' Builds, for each of several lookup tables, a T-SQL script string that brings a SQL Server
' database to the expected shape and can be rerun without failing. Each function returns its
' script through its own name. The first assignment creates the table when sys.tables has no row
' with that name; otherwise it adds each column that a sys.columns lookup does not find. In all
' but Tipo_Cupom, a second part is then appended that adds a primary key when sys.objects holds no
' object with the constraint's name. The functions share no state and do not call each other, and
' being Private Shared they are reached only from code inside Script.
Partial Public Class Script

#Region "Tabelas At.2008"

    ''' <summary>
    ''' Unlike the other tables here, this one is created without a DTA_ULT_ALTERACAO column, and
    ''' the existing-table branch never looks for one. Only the integer code and the two
    ''' 100-character descriptions are checked.
    ''' </summary>
    Private Shared Function Tipo_Conciliacao() As String
        ' Any exception while the string is built is caught below and the result is replaced with
        ' an empty string. A caller therefore gets either the whole script or no text, never one
        ' half of it.
        Try

            ' In the ELSE branch each column has its own IF NOT EXISTS, so a table missing only
            ' DSC_SUBTIPO_CONCILIACAO gets just that one ALTER. Columns added as NOT NULL carry a
            ' DEFAULT (0 or an empty string). SQL Server cannot add a NOT NULL column without a
            ' default to a table that already holds rows, and the default fills those rows.
            Tipo_Conciliacao = "IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CONCILIACAO') " & vbNewLine &
                                "BEGIN " & vbNewLine &
                                "	   CREATE TABLE TB_TIPO_CONCILIACAO( " & vbNewLine &
                                "				 COD_TIPO_CONCILIACAO int NOT NULL, " & vbNewLine &
                                "				 DSC_TIPO_CONCILIACAO varchar(100) NOT NULL, " & vbNewLine &
                                "				 DSC_SUBTIPO_CONCILIACAO varchar(100) NOT NULL) " & vbNewLine &
                                "END " & vbNewLine &
                                "ELSE " & vbNewLine &
                                "BEGIN " & vbNewLine &
                                "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_TIPO_CONCILIACAO') " & vbNewLine &
                                "								 AND NAME = 'COD_TIPO_CONCILIACAO') " & vbNewLine &
                                "   BEGIN " & vbNewLine &
                                "			ALTER TABLE TB_TIPO_CONCILIACAO " & vbNewLine &
                                "				ADD COD_TIPO_CONCILIACAO int NOT NULL DEFAULT (0) " & vbNewLine &
                                "   END " & vbNewLine &
                                "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_TIPO_CONCILIACAO') " & vbNewLine &
                                " 								 AND NAME = 'DSC_TIPO_CONCILIACAO') " & vbNewLine &
                                "   BEGIN " & vbNewLine &
                                "			ALTER TABLE TB_TIPO_CONCILIACAO " & vbNewLine &
                                "				ADD  DSC_TIPO_CONCILIACAO varchar(100) NOT NULL DEFAULT ('') " & vbNewLine &
                                "    END " & vbNewLine &
                                "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_TIPO_CONCILIACAO') " & vbNewLine &
                                "								 AND NAME = 'DSC_SUBTIPO_CONCILIACAO') " & vbNewLine &
                                "   BEGIN " & vbNewLine &
                                "			ALTER TABLE TB_TIPO_CONCILIACAO " & vbNewLine &
                                "				ADD DSC_SUBTIPO_CONCILIACAO varchar(100) NOT NULL DEFAULT ('') " & vbNewLine &
                                "   END " & vbNewLine &
                                "END " & vbNewLine


            ' Appended after the table part so that COD_TIPO_CONCILIACAO exists before the key is
            ' placed on it. The check looks at sys.objects by name only, so any object already
            ' called TB_TIPO_CONCILIACAO_PK skips the step. Adding the key fails when the column
            ' holds duplicates: two old rows that have just received DEFAULT (0) both read 0.
            ' IGNORE_DUP_KEY = OFF makes later duplicate inserts raise an error instead of being
            ' silently dropped.
            Tipo_Conciliacao &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_CONCILIACAO_PK') " & vbNewLine &
                                "BEGIN " & vbNewLine &
                                "	   ALTER TABLE TB_TIPO_CONCILIACAO " & vbNewLine &
                                "     	 ADD CONSTRAINT TB_TIPO_CONCILIACAO_PK PRIMARY KEY (COD_TIPO_CONCILIACAO ASC) " & vbNewLine &
                                "	 WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF,  " & vbNewLine &
                                "		   IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) " & vbNewLine &
                                "END " & vbNewLine

        Catch ex As Exception
            ' The empty string is the only failure signal; the exception object itself is
            ' discarded.
            Tipo_Conciliacao = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Only creates the table. When TB_TIPO_CONFIGURACAO already exists, its columns are not
    ''' examined, so an older table lacking one of the three columns stays as it is. There is no Try
    ''' block, so an exception here reaches the caller instead of becoming an empty string.
    ''' </summary>
    Private Shared Function Tipo_Configuracao() As String

        ' COD_TIPO_CONFIGURACAO is VARCHAR(2), so codes hold at most two characters.
        ' DTA_ULT_ALTERACAO has no NOT NULL and so may be left empty.
        Tipo_Configuracao = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CONFIGURACAO') " & vbNewLine &
                            " BEGIN " & vbNewLine &
                            " 	CREATE TABLE TB_TIPO_CONFIGURACAO( " & vbNewLine &
                            " 				COD_TIPO_CONFIGURACAO VARCHAR(2) NOT NULL, " & vbNewLine &
                            " 				DSC_TIPO_CONFIGURACAO VARCHAR(100) NOT NULL, " & vbNewLine &
                            " 				DTA_ULT_ALTERACAO DATETIME) " & vbNewLine &
                            " END " & vbNewLine

        ' The key needs COD_TIPO_CONFIGURACAO to exist. For a new table the CREATE above provides
        ' it, but for an existing table nothing in this function adds it.
        Tipo_Configuracao &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_CONFIGURACAO_PK') " & vbNewLine &
                             " BEGIN " & vbNewLine &
                             " 	ALTER TABLE TB_TIPO_CONFIGURACAO " & vbNewLine &
                             " 		ADD CONSTRAINT TB_TIPO_CONFIGURACAO_PK PRIMARY KEY (COD_TIPO_CONFIGURACAO) " & vbNewLine &
                             " END " & vbNewLine

    End Function

    ''' <summary>
    ''' Same create-or-patch pattern with a DECIMAL(2,0) code, which holds whole numbers from -99 to
    ''' 99, and a 20-character description.
    ''' </summary>
    Private Shared Function Tipo_Contato() As String
        ' On any exception the Catch below returns an empty string in place of the script.
        Try

            ' Each column lookup compares OBJECT_ID with a scalar subquery on sys.tables by name.
            ' If tables with that name exist in more than one schema, the subquery returns several
            ' rows and SQL Server raises an error, so the name must be unique across schemas.
            ' DTA_ULT_ALTERACAO is added without a default, so existing rows get NULL there.
            Tipo_Contato = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CONTATO')   " & vbNewLine &
                           "BEGIN  " & vbNewLine &
                           "CREATE TABLE TB_TIPO_CONTATO (  " & vbNewLine &
                           "			 COD_TIPO_CONTATO decimal(2,0) not null,  " & vbNewLine &
                           "			 DSC_TIPO_CONTATO varchar(20) not null, " & vbNewLine &
                           "         DTA_ULT_ALTERACAO DATETIME )   " & vbNewLine &
                           "  " & vbNewLine &
                           "END  " & vbNewLine &
                           "ELSE  " & vbNewLine &
                           "BEGIN  " & vbNewLine &
                           "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbNewLine &
                           "					WHERE OBJECT_ID =   " & vbNewLine &
                           "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CONTATO') AND   " & vbNewLine &
                           " 						  NAME = 'COD_TIPO_CONTATO')  " & vbNewLine &
                           "        BEGIN  " & vbNewLine &
                           "			ALTER TABLE TB_TIPO_CONTATO  " & vbNewLine &
                           "				ADD COD_TIPO_CONTATO decimal(2,0) not null DEFAULT (0)  " & vbNewLine &
                           "  " & vbNewLine &
                           "        END  " & vbNewLine &
                           "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                           "					WHERE OBJECT_ID =   " & vbNewLine &
                           "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CONTATO') AND  " & vbNewLine &
                           "						  NAME = 'DSC_TIPO_CONTATO')  " & vbNewLine &
                           "        BEGIN  " & vbNewLine &
                           "			ALTER TABLE TB_TIPO_CONTATO  " & vbNewLine &
                           "				ADD  DSC_TIPO_CONTATO varchar(20) not null DEFAULT ('')  " & vbNewLine &
                           "  " & vbNewLine &
                           "        END  " & vbNewLine &
                           "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                           "					WHERE OBJECT_ID =   " & vbNewLine &
                           "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CONTATO') AND  " & vbNewLine &
                           "						  NAME = 'DTA_ULT_ALTERACAO')  " & vbNewLine &
                           "        BEGIN  " & vbNewLine &
                           "			ALTER TABLE TB_TIPO_CONTATO  " & vbNewLine &
                           "				ADD  DTA_ULT_ALTERACAO DATETIME  " & vbNewLine &
                           "  " & vbNewLine &
                           "        END  " & vbNewLine &
                           "END  " & vbNewLine


            ' An existing object named TB_TIPO_CONTATO_PK stops this step. If the code column was
            ' just added with DEFAULT (0) to a table holding two rows, both rows read 0 and the
            ' key cannot be created until those values are made distinct.
            Tipo_Contato &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_CONTATO_PK') " & vbNewLine &
                            " BEGIN " & vbNewLine &
                            "    ALTER TABLE TB_TIPO_CONTATO  " & vbNewLine &
                            "	         ADD CONSTRAINT TB_TIPO_CONTATO_PK PRIMARY KEY (COD_TIPO_CONTATO)  " & vbNewLine &
                            " END " & vbNewLine


        Catch ex As Exception
            ' Replaces the partly or fully built script with an empty string, matching the other
            ' wrapped builders.
            Tipo_Contato = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds only the table and column part; no primary key statement is appended, so
    ''' TB_TIPO_CUPOM gets no key from this script. No Try block wraps it, so exceptions propagate
    ''' to the caller.
    ''' </summary>
    Private Shared Function Tipo_Cupom() As String

        ' Here the sys.columns filter puts NAME before OBJECT_ID; the order of the AND terms does
        ' not change the result. COD_TIPO_CUPOM is VARCHAR(3), and when added to an existing table
        ' each old row gets an empty string as its code.
        Tipo_Cupom = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CUPOM') " & vbNewLine &
                     " BEGIN " & vbNewLine &
                     "		CREATE TABLE TB_TIPO_CUPOM( " & vbNewLine &
                     "					 COD_TIPO_CUPOM VARCHAR(3) NOT NULL, " & vbNewLine &
                     "					 DSC_TIPO_CUPOM VARCHAR(50) NOT NULL, " & vbNewLine &
                     "					 DTA_ULT_ALTERACAO DATETIME) " & vbNewLine &
                     " END " & vbNewLine &
                     " ELSE " & vbNewLine &
                     " BEGIN " & vbNewLine &
                     "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_CUPOM' AND " & vbNewLine &
                     "					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CUPOM')) " & vbNewLine &
                     "		BEGIN " & vbNewLine &
                     "				ALTER TABLE TB_TIPO_CUPOM " & vbNewLine &
                     "					ADD COD_TIPO_CUPOM VARCHAR(3) NOT NULL DEFAULT ('') " & vbNewLine &
                     "		END " & vbNewLine &
                     "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_TIPO_CUPOM' AND " & vbNewLine &
                     "					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CUPOM')) " & vbNewLine &
                     "		BEGIN " & vbNewLine &
                     "				ALTER TABLE TB_TIPO_CUPOM " & vbNewLine &
                     "					ADD DSC_TIPO_CUPOM VARCHAR (50) NOT NULL DEFAULT ('') " & vbNewLine &
                     "		END " & vbNewLine &
                     "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                     "					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_CUPOM')) " & vbNewLine &
                     "		BEGIN " & vbNewLine &
                     "				ALTER TABLE TB_TIPO_CUPOM " & vbNewLine &
                     "					ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                     "		END " & vbNewLine &
                     " END " & vbNewLine


    End Function

    ''' <summary>
    ''' The code is a single character, VARCHAR(1). Unlike most tables here, the description may be
    ''' NULL both at creation and when added later, so adding it needs no default.
    ''' </summary>
    Private Shared Function Tipo_Deletado() As String
        ' Exceptions while building the string end in the empty-string result of the Catch below.
        Try

            ' The blank lines inside the script only affect layout; T-SQL ignores them. When the
            ' code column is added to a table with rows, every row receives '' as its code. With
            ' two or more rows, several rows then share one key value and the primary key step
            ' below fails.
            Tipo_Deletado = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_DELETADO') " & vbNewLine &
                            " BEGIN " & vbNewLine &
                            "		CREATE TABLE TB_TIPO_DELETADO( " & vbNewLine &
                            "					 COD_TIPO_DELETADO VARCHAR(1) NOT NULL, " & vbNewLine &
                            "					 DSC_TIPO_DELETADO VARCHAR(50), " & vbNewLine &
                            "					 DTA_ULT_ALTERACAO DATETIME) " & vbNewLine &
                            " END " & vbNewLine &
                            " ELSE " & vbNewLine &
                            " BEGIN " & vbNewLine &
                            "		 " & vbNewLine &
                            "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE name = 'COD_TIPO_DELETADO' AND " & vbNewLine &
                            "							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.tables WHERE name = 'TB_TIPO_DELETADO')) " & vbNewLine &
                            "		BEGIN " & vbNewLine &
                            "				ALTER TABLE TB_TIPO_DELETADO " & vbNewLine &
                            "					ADD COD_TIPO_DELETADO VARCHAR(1) NOT NULL DEFAULT ('') " & vbNewLine &
                            "				 " & vbNewLine &
                            "		END " & vbNewLine &
                            "" & vbNewLine &
                            "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE name = 'DSC_TIPO_DELETADO' AND " & vbNewLine &
                            "							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.tables WHERE name = 'TB_TIPO_DELETADO')) " & vbNewLine &
                            "		BEGIN " & vbNewLine &
                            "				ALTER TABLE TB_TIPO_DELETADO " & vbNewLine &
                            "					ADD DSC_TIPO_DELETADO VARCHAR(50) " & vbNewLine &
                            "		END " & vbNewLine &
                            "" & vbNewLine &
                            "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE name = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                            "							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.tables WHERE name = 'TB_TIPO_DELETADO')) " & vbNewLine &
                            "		BEGIN " & vbNewLine &
                            "				ALTER TABLE TB_TIPO_DELETADO " & vbNewLine &
                            "					ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                            "		END " & vbNewLine &
                            "" & vbNewLine &
                            " END " & vbNewLine


            ' The key makes each one-character code unique across the table. The step is skipped
            ' whenever any object named TB_TIPO_DELETADO_PK exists, whatever its kind.
            Tipo_Deletado &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_DELETADO_PK') " & vbNewLine &
                             " BEGIN " & vbNewLine &
                             "		ALTER TABLE TB_TIPO_DELETADO " & vbNewLine &
                             "			ADD CONSTRAINT TB_TIPO_DELETADO_PK PRIMARY KEY (COD_TIPO_DELETADO) " & vbNewLine &
                             " END " & vbNewLine

        Catch ex As Exception
            ' Discards the exception and returns no script text.
            Tipo_Deletado = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' The DECIMAL(3,0) code covers whole numbers from -999 to 999; the description is limited to
    ''' 40 characters.
    ''' </summary>
    Private Shared Function Tipo_Desconto() As String
        ' Failures while building the string end in the empty-string result below.
        Try

            ' The DSC_TIPO_DESCONTO fragment has no vbNewLine after it, so it and the
            ' DTA_ULT_ALTERACAO definition land on one line of the generated script. SQL Server
            ' parses this the same way, since the comma and spaces still separate the two
            ' definitions.
            Tipo_Desconto = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_DESCONTO')   " & vbNewLine &
                            "BEGIN  " & vbNewLine &
                            "CREATE TABLE  TB_TIPO_DESCONTO (   " & vbNewLine &
                            "			  COD_TIPO_DESCONTO decimal(3,0) not null,  " & vbNewLine &
                            "			  DSC_TIPO_DESCONTO varchar(40) not null, " &
                            "         DTA_ULT_ALTERACAO DATETIME)    " & vbNewLine &
                            "  " & vbNewLine &
                            "END  " & vbNewLine &
                            "ELSE  " & vbNewLine &
                            "BEGIN  " & vbNewLine &
                            "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbNewLine &
                            "					WHERE OBJECT_ID =   " & vbNewLine &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_DESCONTO') AND   " & vbNewLine &
                            "						  NAME = 'COD_TIPO_DESCONTO')  " & vbNewLine &
                            "        BEGIN  " & vbNewLine &
                            "			ALTER TABLE TB_TIPO_DESCONTO  " & vbNewLine &
                            "				ADD  COD_TIPO_DESCONTO decimal(3,0) not null DEFAULT (0)  " & vbNewLine &
                            "  " & vbNewLine &
                            "        END  " & vbNewLine &
                            "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                            "					WHERE OBJECT_ID =   " & vbNewLine &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_DESCONTO') AND  " & vbNewLine &
                            "						  NAME = 'DSC_TIPO_DESCONTO')  " & vbNewLine &
                            "        BEGIN  " & vbNewLine &
                            "			ALTER TABLE TB_TIPO_DESCONTO  " & vbNewLine &
                            "				ADD  DSC_TIPO_DESCONTO varchar(40) not null DEFAULT ('')  " & vbNewLine &
                            "  " & vbNewLine &
                            "        END  " & vbNewLine &
                            "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                            "					WHERE OBJECT_ID =   " & vbNewLine &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_DESCONTO') AND  " & vbNewLine &
                            "						  NAME = 'DTA_ULT_ALTERACAO')  " & vbNewLine &
                            "        BEGIN  " & vbNewLine &
                            "			ALTER TABLE TB_TIPO_DESCONTO  " & vbNewLine &
                            "				ADD  DTA_ULT_ALTERACAO DATETIME  " & vbNewLine &
                            "  " & vbNewLine &
                            "        END  " & vbNewLine &
                            "END  " & vbNewLine


            ' Appended after the table part so the key column is present. An old table whose codes
            ' were all filled with DEFAULT (0) cannot receive the key while two or more rows
            ' remain.
            Tipo_Desconto &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_DESCONTO_PK') " & vbNewLine &
                             " BEGIN " & vbNewLine &
                             "      ALTER TABLE TB_TIPO_DESCONTO  " & vbNewLine &
                             "	      ADD CONSTRAINT TB_TIPO_DESCONTO_PK PRIMARY KEY (COD_TIPO_DESCONTO)  " & vbNewLine &
                             " END " & vbNewLine

        Catch ex As Exception
            ' Returns an empty string, so the caller gets no partial script.
            Tipo_Desconto = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Codes are text of up to five characters, so a newly added code column defaults to '' rather
    ''' than to 0 as in the numeric-code tables.
    ''' </summary>
    Private Shared Function Tipo_Documento() As String
        Try

            ' The lookups test only whether a column of that name exists. An existing
            ' COD_TIPO_DOCUMENTO of another type or length is therefore kept unchanged, and the
            ' script still reports no error for it.
            Tipo_Documento = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_DOCUMENTO')   " & vbNewLine &
                             "BEGIN  " & vbNewLine &
                             "CREATE TABLE TB_TIPO_DOCUMENTO (   " & vbNewLine &
                             "			 COD_TIPO_DOCUMENTO varchar(5) not null,  " & vbNewLine &
                             "			 DSC_TIPO_DOCUMENTO varchar(25) not null, " & vbNewLine &
                             "          DTA_ULT_ALTERACAO DATETIME )    " & vbNewLine &
                             "  " & vbNewLine &
                             "END  " & vbNewLine &
                             "ELSE  " & vbNewLine &
                             "BEGIN  " & vbNewLine &
                             "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbNewLine &
                             "					WHERE OBJECT_ID =   " & vbNewLine &
                             "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_DOCUMENTO') AND   " & vbNewLine &
                             "						  NAME = 'COD_TIPO_DOCUMENTO')  " & vbNewLine &
                             "        BEGIN  " & vbNewLine &
                             "			ALTER TABLE TB_TIPO_DOCUMENTO  " & vbNewLine &
                             "				ADD  COD_TIPO_DOCUMENTO varchar(5) not null DEFAULT ('')  " & vbNewLine &
                             "  " & vbNewLine &
                             "        END  " & vbNewLine &
                             "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                             "					WHERE OBJECT_ID =   " & vbNewLine &
                             "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_DOCUMENTO') AND  " & vbNewLine &
                             "						  NAME = 'DSC_TIPO_DOCUMENTO')  " & vbNewLine &
                             "        BEGIN  " & vbNewLine &
                             "			ALTER TABLE TB_TIPO_DOCUMENTO  " & vbNewLine &
                             "				ADD  DSC_TIPO_DOCUMENTO varchar(25) not null DEFAULT ('')  " & vbNewLine &
                             "  " & vbNewLine &
                             "        END  " & vbNewLine &
                             "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                             "					WHERE OBJECT_ID =   " & vbNewLine &
                             "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_DOCUMENTO') AND  " & vbNewLine &
                             "						  NAME = 'DTA_ULT_ALTERACAO')  " & vbNewLine &
                             "        BEGIN  " & vbNewLine &
                             "			ALTER TABLE TB_TIPO_DOCUMENTO  " & vbNewLine &
                             "				ADD  DTA_ULT_ALTERACAO DATETIME  " & vbNewLine &
                             "  " & vbNewLine &
                             "        END  " & vbNewLine &
                             "END  " & vbNewLine


            ' Skipped when TB_TIPO_DOCUMENTO_PK already exists. Otherwise it needs every
            ' COD_TIPO_DOCUMENTO value to be distinct, which fails if several old rows got the ''
            ' default.
            Tipo_Documento &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_DOCUMENTO_PK') " & vbNewLine &
                              " BEGIN " & vbNewLine &
                              "     ALTER TABLE TB_TIPO_DOCUMENTO  " & vbNewLine &
                              "	         ADD CONSTRAINT TB_TIPO_DOCUMENTO_PK PRIMARY KEY (COD_TIPO_DOCUMENTO)  " & vbNewLine &
                              " END " & vbNewLine

        Catch ex As Exception
            ' Discards the exception and yields an empty script.
            Tipo_Documento = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Same shape as Tipo_Contato except that the description allows 40 characters; the
    ''' DECIMAL(2,0) code again holds -99 to 99.
    ''' </summary>
    Private Shared Function Tipo_Endereco() As String
        ' Failures while building the string end in the empty-string result below.
        Try

            ' Several END keywords here are written as End. T-SQL keywords are not case-sensitive,
            ' so the generated script parses the same as in the other functions.
            Tipo_Endereco = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_ENDERECO')   " & vbNewLine &
                            "BEGIN  " & vbNewLine &
                            "CREATE TABLE TB_TIPO_ENDERECO (   " & vbNewLine &
                            "			 COD_TIPO_ENDERECO decimal(2,0) not null,  " & vbNewLine &
                            "			 DSC_TIPO_ENDERECO varchar(40) not null, " & vbNewLine &
                            "        DTA_ULT_ALTERACAO DATETIME )   " & vbNewLine &
                            "  " & vbNewLine &
                            "END  " & vbNewLine &
                            "ELSE  " & vbNewLine &
                            "BEGIN  " & vbNewLine &
                            "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbNewLine &
                            "					WHERE OBJECT_ID =   " & vbNewLine &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_ENDERECO') AND  " & vbNewLine &
                            "						  NAME = 'COD_TIPO_ENDERECO')  " & vbNewLine &
                            "        BEGIN  " & vbNewLine &
                            "			ALTER TABLE TB_TIPO_ENDERECO  " & vbNewLine &
                            "				ADD  COD_TIPO_ENDERECO decimal(2,0) not null DEFAULT (0)  " & vbNewLine &
                            "  " & vbNewLine &
                            "        End  " & vbNewLine &
                            "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbNewLine &
                            "					WHERE OBJECT_ID =   " & vbNewLine &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_ENDERECO') AND  " & vbNewLine &
                            "						  NAME = 'DSC_TIPO_ENDERECO')  " & vbNewLine &
                            "        BEGIN  " & vbNewLine &
                            "			ALTER TABLE TB_TIPO_ENDERECO  " & vbNewLine &
                            "				ADD  DSC_TIPO_ENDERECO varchar(40) not null DEFAULT ('')  " & vbNewLine &
                            "  " & vbNewLine &
                            "        End  " & vbNewLine &
                            "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   " & vbNewLine &
                            "					WHERE OBJECT_ID =   " & vbNewLine &
                            "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_ENDERECO') AND  " & vbNewLine &
                            "						  NAME = 'DTA_ULT_ALTERACAO')  " & vbNewLine &
                            "        BEGIN  " & vbNewLine &
                            "			ALTER TABLE TB_TIPO_ENDERECO  " & vbNewLine &
                            "				ADD  DTA_ULT_ALTERACAO DATETIME  " & vbNewLine &
                            "  " & vbNewLine &
                            "        End  " & vbNewLine &
                            "End  " & vbNewLine


            ' Runs after the table part. Any object already named TB_TIPO_ENDERECO_PK, even one
            ' that is not a key, makes SQL Server skip the step.
            Tipo_Endereco &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_ENDERECO_PK') " & vbNewLine &
                             " BEGIN " & vbNewLine &
                             "      ALTER TABLE TB_TIPO_ENDERECO  " & vbNewLine &
                             "	      ADD CONSTRAINT TB_TIPO_ENDERECO_PK PRIMARY KEY (COD_TIPO_ENDERECO)  " & vbNewLine &
                             " END " & vbNewLine

        Catch ex As Exception
            ' Returns an empty string instead of the script when building it throws.
            Tipo_Endereco = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' The code is CHAR(1), a fixed-length type. The DEFAULT ('') used when the column is added is
    ''' therefore stored padded to one space, and every old row gets ' ' as its code.
    ''' </summary>
    Private Shared Function Tipo_Fabricante() As String
        ' Exceptions while building the string end in the empty-string result below.
        Try

            ' DTA_ULT_ALTERACAO is declared NULL explicitly, both at creation and when added, so
            ' its nullability does not depend on the session's default-nullability settings.
            Tipo_Fabricante = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_FABRICANTE') " & vbNewLine &
                              "BEGIN " & vbNewLine &
                              "CREATE TABLE TB_TIPO_FABRICANTE( " & vbNewLine &
                              "			 COD_TIPO_FABRICANTE CHAR(1) NOT NULL," & vbNewLine &
                              "			 DSC_TIPO_FABRICANTE VARCHAR(40) NOT NULL," & vbNewLine &
                              "			 DTA_ULT_ALTERACAO DATETIME NULL) " & vbNewLine &
                              " " & vbNewLine &
                              "END " & vbNewLine &
                              "ELSE " & vbNewLine &
                              "BEGIN " & vbNewLine &
                              " " & vbNewLine &
                              "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                              "					WHERE OBJECT_ID =   " & vbNewLine &
                              "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_FABRICANTE') AND " & vbNewLine &
                              "						  NAME = 'COD_TIPO_FABRICANTE') " & vbNewLine &
                              "		BEGIN   " & vbNewLine &
                              "			ALTER TABLE  TB_TIPO_FABRICANTE " & vbNewLine &
                              "				ADD  COD_TIPO_FABRICANTE CHAR(1) NOT NULL DEFAULT ('') " & vbNewLine &
                              " " & vbNewLine &
                              "		END   " & vbNewLine &
                              "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                              "					WHERE OBJECT_ID =   " & vbNewLine &
                              "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_FABRICANTE') AND " & vbNewLine &
                              "						  NAME = 'DSC_TIPO_FABRICANTE') " & vbNewLine &
                              "		BEGIN   " & vbNewLine &
                              "			ALTER TABLE  TB_TIPO_FABRICANTE " & vbNewLine &
                              "				ADD  DSC_TIPO_FABRICANTE VARCHAR(40) NOT NULL DEFAULT ('') " & vbNewLine &
                              " " & vbNewLine &
                              "		END   " & vbNewLine &
                              "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                              "					WHERE OBJECT_ID =   " & vbNewLine &
                              "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_FABRICANTE') AND " & vbNewLine &
                              "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine &
                              "		BEGIN   " & vbNewLine &
                              "			ALTER TABLE  TB_TIPO_FABRICANTE " & vbNewLine &
                              "				ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbNewLine &
                              " " & vbNewLine &
                              "		END   " & vbNewLine &
                              " " & vbNewLine &
                              "END " & vbNewLine


            ' The key on the one-character code allows one row per distinct character. With two or
            ' more old rows that all received the padded default, adding it fails.
            Tipo_Fabricante &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_FABRICANTE_PK') " & vbNewLine &
                               " BEGIN " & vbNewLine &
                               "    ALTER TABLE TB_TIPO_FABRICANTE " & vbNewLine &
                               "		      ADD CONSTRAINT TB_TIPO_FABRICANTE_PK PRIMARY KEY (COD_TIPO_FABRICANTE)  " & vbNewLine &
                               " END " & vbNewLine

        Catch ex As Exception
            ' Discards the exception and returns no script text.
            Tipo_Fabricante = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Two-character text code and 100-character description. Like Tipo_Configuracao and Tipo_Cupom
    ''' it has no Try block, so exceptions are not turned into an empty string.
    ''' </summary>
    Private Shared Function Tipo_Fidelidade() As String
        ' After this block runs, COD_TIPO_FIDELIDADE exists whether the table was new or old,
        ' which the key step below depends on. The column is added with DEFAULT (''), so every old
        ' row starts with the same empty code.
        Tipo_Fidelidade = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TIPO_FIDELIDADE')" & vbNewLine &
                          " BEGIN" & vbNewLine &
                          "		CREATE TABLE TB_TIPO_FIDELIDADE(" & vbNewLine &
                          "					  COD_TIPO_FIDELIDADE VARCHAR(2) NOT NULL," & vbNewLine &
                          "					  DSC_TIPO_FIDELIDADE VARCHAR(100) NOT NULL," & vbNewLine &
                          "					  DTA_ULT_ALTERACAO DATETIME)" & vbNewLine &
                          "					  " & vbNewLine &
                          " END" & vbNewLine &
                          " ELSE" & vbNewLine &
                          " BEGIN" & vbNewLine &
                          "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_FIDELIDADE' AND " & vbNewLine &
                          "							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_FIDELIDADE'))" & vbNewLine &
                          "		BEGIN" & vbNewLine &
                          "				ALTER TABLE TB_TIPO_FIDELIDADE" & vbNewLine &
                          "					ADD COD_TIPO_FIDELIDADE VARCHAR(2) NOT NULL DEFAULT ('')" & vbNewLine &
                          "		END" & vbNewLine &
                          "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_TIPO_FIDELIDADE' AND " & vbNewLine &
                          "							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_FIDELIDADE'))" & vbNewLine &
                          "		BEGIN" & vbNewLine &
                          "				ALTER TABLE TB_TIPO_FIDELIDADE" & vbNewLine &
                          "					ADD DSC_TIPO_FIDELIDADE VARCHAR(100) NOT NULL DEFAULT ('')" & vbNewLine &
                          "		END" & vbNewLine &
                          "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                          "							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TIPO_FIDELIDADE'))" & vbNewLine &
                          "		BEGIN" & vbNewLine &
                          "				ALTER TABLE TB_TIPO_FIDELIDADE" & vbNewLine &
                          "					ADD DTA_ULT_ALTERACAO DATETIME" & vbNewLine &
                          "		END" & vbNewLine &
                          " END" & vbNewLine


        ' Appended after the table part. It succeeds only when no object named
        ' TB_TIPO_FIDELIDADE_PK exists and the code values are distinct. Two rows that both
        ' received '' would block it.
        Tipo_Fidelidade &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_FIDELIDADE_PK')" & vbNewLine &
                           " BEGIN" & vbNewLine &
                           "	     ALTER TABLE TB_TIPO_FIDELIDADE" & vbNewLine &
                           "		        ADD CONSTRAINT TB_TIPO_FIDELIDADE_PK PRIMARY KEY (COD_TIPO_FIDELIDADE)" & vbNewLine &
                           " END" & vbNewLine

    End Function

#End Region

End Class
