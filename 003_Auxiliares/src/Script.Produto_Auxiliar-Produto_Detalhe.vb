' Builds T-SQL scripts for SQL Server that bring three tables, TB_PRODUTO_AUXILIAR,
' TB_PRODUTO_BASICO and TB_PRODUTO_DETALHE, to a fixed column set and a named primary key. Each
' function only returns text. The text has a block that creates the table when sys.tables lacks it
' and otherwise adds each column that sys.columns does not list for it. A second block then adds
' the primary key when sys.objects lacks its name. Every change is guarded, so running a returned
' script again against an up-to-date database changes nothing. The functions share no state and
' can be called in any order.
Partial Public Class Script

    ''' <summary>
    ''' Returns the script for TB_PRODUTO_AUXILIAR, built from two pieces whose order is the order
    ''' of execution: first the table and column block, then the primary-key block. Being Shared, it
    ''' needs no instance of Script. Unlike Produto_Basico and Produto_Detalhe, it has no Try block,
    ''' so an exception here reaches the caller instead of turning into an empty string.
    ''' </summary>
    Private Shared Function Produto_Auxiliar() As String

        ' strSQL collects the script. Every fragment ends in vbNewLine, so each SQL line stays
        ' separate in the text and adjacent keywords such as END and ELSE never run together.
        Dim strSQL As String

        ' When sys.tables has no TB_PRODUTO_AUXILIAR, the CREATE defines all eleven columns.
        ' Otherwise the ELSE branch looks up each of the same eleven names in sys.columns for that
        ' table's object_id and adds only the missing ones. For example, a table holding just
        ' COD_PRODUTO and COD_LOJA gains nine columns, and a complete table is left alone.
        ' Presence is matched by name only; existing types and sizes are not compared.
        ' DTA_ULT_ALTERACAO added this way stays NULL in rows already present, because its
        ' GETDATE() default only fills later inserts that omit it.
        strSQL = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_AUXILIAR')" & vbNewLine & _
                 " BEGIN" & vbNewLine & _
                 "		CREATE TABLE TB_PRODUTO_AUXILIAR(" & vbNewLine & _
                 "					 COD_PRODUTO VARCHAR(14) NOT NULL," & vbNewLine & _
                 "					 COD_LOJA VARCHAR(10) NOT NULL," & vbNewLine & _
                 "					 DSC_PRODUTO VARCHAR(50)," & vbNewLine & _
                 "					 QTA_ESTOQUE DECIMAL(14,4)," & vbNewLine & _
                 "					 QTA_VENDIDO DECIMAL(14,4)," & vbNewLine & _
                 "					 DSC_CLASSIFICACAO VARCHAR(20)," & vbNewLine & _
                 "					 DSC_CEST VARCHAR(20)," & vbNewLine & _
                 "              COD_TRIBUTACAO VARCHAR(10), " & vbNewLine & _
                 "					 COD_SITUACAO VARCHAR(10)," & vbNewLine & _
                 "					 PER_TRIBUTACAO DECIMAL(5,2), " & vbNewLine & _
                 "              DTA_ULT_ALTERACAO DATETIME DEFAULT (GETDATE()))" & vbNewLine & _
                 " END" & vbNewLine & _
                 " ELSE" & vbNewLine & _
                 " BEGIN" & vbNewLine & _
                 "	 IF Not EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PRODUTO' AND " & vbNewLine & _
                 "						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_AUXILIAR'))" & vbNewLine & _
                 "	 BEGIN" & vbNewLine & _
                 "			ALTER TABLE TB_PRODUTO_AUXILIAR " & vbNewLine & _
                 "				ADD COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT('')" & vbNewLine & _
                 "	 END" & vbNewLine & _
                 "	 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND " & vbNewLine & _
                 "						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_AUXILIAR'))" & vbNewLine & _
                 "	 BEGIN" & vbNewLine & _
                 "			ALTER TABLE TB_PRODUTO_AUXILIAR " & vbNewLine & _
                 "				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT('')" & vbNewLine & _
                 "	 END" & vbNewLine & _
                 "	 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_PRODUTO' AND " & vbNewLine & _
                 "						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_AUXILIAR'))" & vbNewLine & _
                 "	 BEGIN" & vbNewLine & _
                 "			ALTER TABLE TB_PRODUTO_AUXILIAR " & vbNewLine & _
                 "				ADD DSC_PRODUTO VARCHAR(50)" & vbNewLine & _
                 "	 END" & vbNewLine & _
                 "	 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTA_ESTOQUE' AND " & vbNewLine & _
                 "						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_AUXILIAR'))" & vbNewLine & _
                 "	 BEGIN" & vbNewLine & _
                 "			ALTER TABLE TB_PRODUTO_AUXILIAR " & vbNewLine & _
                 "				ADD QTA_ESTOQUE DECIMAL(14,4)" & vbNewLine & _
                 "	 END" & vbNewLine & _
                 "	 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTA_VENDIDO' AND " & vbNewLine & _
                 "						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_AUXILIAR'))" & vbNewLine & _
                 "	 BEGIN" & vbNewLine & _
                 "			ALTER TABLE TB_PRODUTO_AUXILIAR " & vbNewLine & _
                 "				ADD QTA_VENDIDO DECIMAL(14,4)" & vbNewLine & _
                 "	 END" & vbNewLine & _
                 "	 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_CLASSIFICACAO' AND " & vbNewLine & _
                 "						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_AUXILIAR'))" & vbNewLine & _
                 "	 BEGIN" & vbNewLine & _
                 "			ALTER TABLE TB_PRODUTO_AUXILIAR " & vbNewLine & _
                 "				ADD DSC_CLASSIFICACAO VARCHAR(20)" & vbNewLine & _
                 "	 END" & vbNewLine & _
                 "	 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_CEST' AND " & vbNewLine & _
                 "						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_AUXILIAR'))" & vbNewLine & _
                 "	 BEGIN" & vbNewLine & _
                 "			ALTER TABLE TB_PRODUTO_AUXILIAR " & vbNewLine & _
                 "				ADD DSC_CEST VARCHAR(20)" & vbNewLine & _
                 "	 END" & vbNewLine & _
                 "	 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TRIBUTACAO' AND " & vbNewLine & _
                 "						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_AUXILIAR'))" & vbNewLine & _
                 "	 BEGIN" & vbNewLine & _
                 "			ALTER TABLE TB_PRODUTO_AUXILIAR " & vbNewLine & _
                 "				ADD COD_TRIBUTACAO VARCHAR(10)" & vbNewLine & _
                 "	 END" & vbNewLine & _
                 "	 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_SITUACAO' AND " & vbNewLine & _
                 "						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_AUXILIAR'))" & vbNewLine & _
                 "	 BEGIN" & vbNewLine & _
                 "			ALTER TABLE TB_PRODUTO_AUXILIAR " & vbNewLine & _
                 "				ADD COD_SITUACAO VARCHAR(10)" & vbNewLine & _
                 "	 END" & vbNewLine & _
                 "	 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_TRIBUTACAO' AND " & vbNewLine & _
                 "						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_AUXILIAR'))" & vbNewLine & _
                 "	 BEGIN" & vbNewLine & _
                 "			ALTER TABLE TB_PRODUTO_AUXILIAR " & vbNewLine & _
                 "				ADD PER_TRIBUTACAO DECIMAL(5,2)" & vbNewLine & _
                 "	 END" & vbNewLine & _
                 "	 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine & _
                 "						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_AUXILIAR'))" & vbNewLine & _
                 "	 BEGIN" & vbNewLine & _
                 "			ALTER TABLE TB_PRODUTO_AUXILIAR " & vbNewLine & _
                 "				ADD DTA_ULT_ALTERACAO DATETIME DEFAULT (GETDATE())" & vbNewLine & _
                 "	 END" & vbNewLine & _
                 " END" & vbNewLine

        ' Appended after the table block, so the key is attempted only once both key columns
        ' exist. A primary key needs NOT NULL columns, which is why COD_PRODUTO and COD_LOJA are
        ' NOT NULL in CREATE and are added as NOT NULL DEFAULT('') in the ELSE branch. SQL Server
        ' needs that default to add a NOT NULL column to a table with rows, and each existing row
        ' then gets ''. Adding the key fails if rows share a (COD_PRODUTO, COD_LOJA) pair, for
        ' example two rows that both received '' for both columns.
        strSQL = strSQL & _
                 " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_AUXILIAR_PK')" & vbNewLine & _
                 " BEGIN" & vbNewLine & _
                 "		ALTER TABLE TB_PRODUTO_AUXILIAR" & vbNewLine & _
                 "			ADD CONSTRAINT TB_PRODUTO_AUXILIAR_PK PRIMARY KEY (COD_PRODUTO, COD_LOJA)" & vbNewLine & _
                 " END" & vbNewLine

        ' Returns only the text. Nothing in this function opens a connection or executes the
        ' script.
        Return strSQL

    End Function

    ''' <summary>
    ''' Returns the script for TB_PRODUTO_BASICO, built from six string pieces whose order is the
    ''' execution order: the CREATE, an ELSE branch spread over four appends, then the primary-key
    ''' block. Besides adding missing columns, the ELSE branch converts the type of
    ''' COD_UNIDADE_MEDIDA and drops FLAG_CONTROLE. These are the only steps in the file that modify
    ''' or remove existing columns.
    ''' </summary>
    Private Shared Function Produto_Basico() As String

        ' Any exception while the text is assembled is caught below and replaced by String.Empty.
        Try

            Dim strSQL As String

            ' The CREATE path lists twenty columns in one statement. Only COD_PRODUTO and
            ' DTA_INCLUSAO are NOT NULL. The first must be, because it becomes the primary key;
            ' the second is backed by DEFAULT(GETDATE()), so inserts may omit it. FLG_REDUCAO,
            ' DSC_OBSERVACAO and DSC_CEST carry no NULL keyword, so they take the session's
            ' default nullability. DSC_CEST is VARCHAR(10) here against VARCHAR(20) in
            ' TB_PRODUTO_AUXILIAR, so a 15-character value fits that table but not this one.
            strSQL = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO')  " & vbNewLine & _
                     "BEGIN " & vbNewLine & _
                     "CREATE TABLE TB_PRODUTO_BASICO( " & vbNewLine & _
                     "			 COD_PRODUTO VARCHAR(14) NOT NULL," & vbNewLine & _
                     "			 COD_LINHA_PRODUTO VARCHAR(2) NULL," & vbNewLine & _
                     "			 COD_ATRIBUTO_1 VARCHAR(5) NULL," & vbNewLine & _
                     "			 COD_ATRIBUTO_2 VARCHAR(5) NULL," & vbNewLine & _
                     "			 COD_FABRICANTE VARCHAR(7) NULL," & vbNewLine & _
                     "			 COD_UNIDADE NVARCHAR(2) NULL," & vbNewLine & _
                     "			 DSC_PRODUTO VARCHAR(30) NULL," & vbNewLine & _
                     "			 DSC_TECNICO VARCHAR(50) NULL," & vbNewLine & _
                     "			 COD_GRUPO_PRODUTO NVARCHAR(2) NULL," & vbNewLine & _
                     "			 COD_TIPO_PRODUTO NVARCHAR(2) NULL," & vbNewLine & _
                     "			 QTA_INFO DECIMAL(12, 3) NULL," & vbNewLine & _
                     "			 DTA_ULT_ALTERACAO DATETIME NULL," & vbNewLine & _
                     "			 COD_CLASSIFICACAO VARCHAR(2) NULL," & vbNewLine & _
                     "			 FLAG_ARREDONDAMENTO CHAR(1) NULL," & vbNewLine & _
                     "			 FLAG_PROPRIO CHAR(1) NULL," & vbNewLine & _
                     "			 COD_UNIDADE_MEDIDA INT NULL, " & vbNewLine & _
                     "         FLG_REDUCAO VARCHAR(2), " & vbNewLine & _
                     "         DTA_INCLUSAO DATETIME NOT NULL DEFAULT(GETDATE()), " & vbNewLine & _
                     "         DSC_OBSERVACAO TEXT, " & vbNewLine & _
                     "         DSC_CEST VARCHAR(10)) " & vbNewLine & _
                     " " & vbNewLine & _
                     "END " & vbNewLine
            ' The ELSE branch opened here stays open across the next three appends and is closed
            ' by the final END before the primary-key block, so those pieces must stay in this
            ' order. COD_PRODUTO is added NOT NULL DEFAULT(''), because a NOT NULL column needs a
            ' default to be added to a table with rows. With two or more rows present, all of them
            ' get '' and the primary key below cannot be added.
            strSQL = strSQL & _
                     "ELSE " & vbNewLine & _
                     "BEGIN " & vbNewLine & _
                     " " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'COD_PRODUTO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT('') " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'COD_LINHA_PRODUTO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  COD_LINHA_PRODUTO VARCHAR(2) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'COD_ATRIBUTO_1') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  COD_ATRIBUTO_1 VARCHAR(5) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'COD_ATRIBUTO_2') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  COD_ATRIBUTO_2 VARCHAR(5) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine
            ' Continues the ELSE branch with six name-only guards, from COD_FABRICANTE to
            ' COD_TIPO_PRODUTO. Each adds its column as nullable with the same type as in CREATE,
            ' so a table missing any of them converges to the CREATE layout. A column already
            ' present with another size, for example DSC_PRODUTO as VARCHAR(50), stays as it is.
            strSQL = strSQL & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'COD_FABRICANTE') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  COD_FABRICANTE VARCHAR(7) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'COD_UNIDADE') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  COD_UNIDADE NVARCHAR(2) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'DSC_PRODUTO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  DSC_PRODUTO VARCHAR(30) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'DSC_TECNICO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  DSC_TECNICO VARCHAR(50) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'COD_GRUPO_PRODUTO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  COD_GRUPO_PRODUTO NVARCHAR(2) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'COD_TIPO_PRODUTO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  COD_TIPO_PRODUTO NVARCHAR(2) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine
            ' Five more guards, from QTA_INFO through FLAG_PROPRIO. DTA_ULT_ALTERACAO is a plain
            ' nullable DATETIME here with no default, unlike the column of the same name in
            ' TB_PRODUTO_AUXILIAR. Rows get a value in it only when an insert or update supplies
            ' one.
            strSQL = strSQL & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'QTA_INFO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  QTA_INFO DECIMAL(12, 3) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'COD_CLASSIFICACAO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  COD_CLASSIFICACAO VARCHAR(2) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'FLAG_ARREDONDAMENTO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  FLAG_ARREDONDAMENTO CHAR(1) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'FLAG_PROPRIO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  FLAG_PROPRIO CHAR(1) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine
            ' COD_UNIDADE_MEDIDA has two guards in this order. If the column exists with a
            ' SYSTEM_TYPE_ID other than '56', ALTER COLUMN converts it in place to INT NULL, which
            ' fails if stored values cannot become INT. If the column is absent, it is added.
            ' Their conditions exclude each other, so at most one runs. FLAG_CONTROLE, absent from
            ' CREATE, is dropped when present, so both paths end without it. DTA_INCLUSAO added to
            ' a table with rows stamps each row with the time of the ALTER, because a NOT NULL
            ' column's default fills existing rows.
            strSQL = strSQL & _
                     "	IF EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'COD_UNIDADE_MEDIDA' AND  SYSTEM_TYPE_ID<>'56') " & vbNewLine & _
                     "  BEGIN" & vbNewLine & _
                     "        ALTER TABLE TB_PRODUTO_BASICO " & vbNewLine & _
                     "           ALTER COLUMN COD_UNIDADE_MEDIDA INT NULL " & vbNewLine & _
                     "  END" & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'COD_UNIDADE_MEDIDA') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  COD_UNIDADE_MEDIDA INT NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     " " & vbNewLine & _
                     "	IF EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'FLAG_CONTROLE') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				DROP COLUMN FLAG_CONTROLE " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'FLG_REDUCAO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  FLG_REDUCAO VARCHAR(2) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'DTA_INCLUSAO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD  DTA_INCLUSAO DATETIME NOT NULL DEFAULT(GETDATE()) " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'DSC_OBSERVACAO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD DSC_OBSERVACAO TEXT " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND " & vbNewLine & _
                     "						  NAME = 'DSC_CEST') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_BASICO" & vbNewLine & _
                     "				ADD DSC_CEST VARCHAR(10) " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "END " & vbNewLine

            ' Runs after the CREATE/ELSE block and outside it, so it applies on both paths. On a
            ' later run the named constraint is found in sys.objects and the block is skipped.
            ' Adding the key fails if COD_PRODUTO holds duplicate values, for example two rows
            ' with the same code.
            strSQL = strSQL & _
                     " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_BASICO_PK') " & vbNewLine & _
                     " BEGIN " & vbNewLine & _
                     "     ALTER TABLE TB_PRODUTO_BASICO " & vbNewLine & _
                     "	      ADD CONSTRAINT TB_PRODUTO_BASICO_PK PRIMARY KEY (COD_PRODUTO) " & vbNewLine & _
                     " END " & vbNewLine

            ' Reached only when no exception occurred; the caller gets the whole script as one
            ' string.
            Return strSQL

        Catch ex As Exception

            ' Any exception yields an empty string rather than a partial script, so a caller
            ' receives either the full text or nothing.
            Return String.Empty

        End Try

    End Function

    ''' <summary>
    ''' Returns the script for TB_PRODUTO_DETALHE, the smallest of the three: five columns handled
    ''' by the same create-or-add pattern in a single assignment, then the primary-key block on
    ''' COD_DETALHE. Like Produto_Basico, it returns String.Empty on any exception.
    ''' </summary>
    Private Shared Function Produto_Detalhe() As String

        Try

            Dim strSQL As String

            ' Creates the table with all five columns when it is absent; otherwise adds each
            ' missing one. COD_DETALHE and DSC_DETALHE are NOT NULL. When added to an existing
            ' table they get DEFAULT(''), which SQL Server requires to add a NOT NULL column to a
            ' table with rows, and each such row then holds ''. STATUS_DETALHE, DSC_OBS1 and
            ' DTA_ULT_ALTERACAO are nullable with no default, so they start as NULL in existing
            ' rows. Only names are compared, so a DSC_DETALHE already present with another length
            ' keeps that length.
            strSQL = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_DETALHE')  " & vbNewLine & _
                     "BEGIN " & vbNewLine & _
                     "CREATE TABLE TB_PRODUTO_DETALHE( " & vbNewLine & _
                     "			 COD_DETALHE VARCHAR(14) NOT NULL," & vbNewLine & _
                     "			 DSC_DETALHE VARCHAR(100) NOT NULL," & vbNewLine & _
                     "			 STATUS_DETALHE CHAR(1) NULL," & vbNewLine & _
                     "			 DSC_OBS1 TEXT NULL," & vbNewLine & _
                     "			 DTA_ULT_ALTERACAO DATETIME NULL) " & vbNewLine & _
                     " " & vbNewLine & _
                     "END " & vbNewLine & _
                     "ELSE " & vbNewLine & _
                     "BEGIN " & vbNewLine & _
                     " " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_DETALHE') AND " & vbNewLine & _
                     "						  NAME = 'COD_DETALHE') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_DETALHE " & vbNewLine & _
                     "				ADD  COD_DETALHE VARCHAR(14) NOT NULL DEFAULT('') " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_DETALHE') AND " & vbNewLine & _
                     "						  NAME = 'DSC_DETALHE') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_DETALHE " & vbNewLine & _
                     "				ADD  DSC_DETALHE VARCHAR(100) NOT NULL DEFAULT('') " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_DETALHE') AND " & vbNewLine & _
                     "						  NAME = 'STATUS_DETALHE') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_DETALHE " & vbNewLine & _
                     "				ADD  STATUS_DETALHE CHAR(1) NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_DETALHE') AND " & vbNewLine & _
                     "						  NAME = 'DSC_OBS1') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_DETALHE " & vbNewLine & _
                     "				ADD  DSC_OBS1 TEXT NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine & _
                     "					WHERE OBJECT_ID =   " & vbNewLine & _
                     "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_DETALHE') AND " & vbNewLine & _
                     "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine & _
                     "		BEGIN   " & vbNewLine & _
                     "			ALTER TABLE  TB_PRODUTO_DETALHE " & vbNewLine & _
                     "				ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbNewLine & _
                     " " & vbNewLine & _
                     "		END   " & vbNewLine & _
                     " " & vbNewLine & _
                     "END " & vbNewLine

            ' Added after the table block on both paths, and skipped on later runs once
            ' sys.objects lists TB_PRODUTO_DETALHE_PK. It relies on COD_DETALHE being NOT NULL,
            ' which both paths ensure. If COD_DETALHE was just added to a table with two or more
            ' rows, all of them hold '' and the key cannot be created.
            strSQL = strSQL & _
                     " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_DETALHE_PK') " & vbNewLine & _
                     " BEGIN " & vbNewLine & _
                     "     ALTER TABLE TB_PRODUTO_DETALHE  " & vbNewLine & _
                     "	      ADD CONSTRAINT TB_PRODUTO_DETALHE_PK PRIMARY KEY (COD_DETALHE) " & vbNewLine & _
                     " END " & vbNewLine

            ' Returns the full script; reached only when building it raised no exception.
            Return strSQL

        Catch ex As Exception

            ' Same fallback as in Produto_Basico: an exception yields an empty string, never part
            ' of the script.
            Return String.Empty

        End Try

    End Function

End Class
