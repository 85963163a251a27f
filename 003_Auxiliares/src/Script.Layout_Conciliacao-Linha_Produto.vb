' Builds SQL Server schema-upgrade scripts as plain strings, one private shared function per
' table, each returning text that can be run repeatedly against a database in any state. Every
' script first checks sys.tables. A missing table is created with its full column list, while an
' existing table gets each absent column added through its own sys.columns test, so older and
' partly upgraded databases end up with the same shape. Four of the five scripts then add a named
' primary key when no object with that name exists, which covers both freshly created and older
' tables. The functions only assemble text, read no shared state and open no connection, so they
' can be called in any order and the caller decides when to execute the result.
Partial Public Class Script

    ''' <summary>
    ''' Returns the script for TB_LAYOUT_CONCILIACAO. Unlike the other functions here, this script
    ''' adds no primary key or other constraint, so nothing in it prevents two identical rows.
    ''' </summary>
    Private Shared Function Layout_Conciliacao() As String
        Try

            ' The whole script is one IF/ELSE statement, so exactly one branch runs: CREATE TABLE
            ' on a database without the table, or the per-column checks on an existing one. SQL
            ' Server only lets a NOT NULL column be added to a table that already has rows when a
            ' default is given, and existing rows then take that default. For example, an old
            ' table without ORDEM gets ORDEM = 0 in every row, and one without EDI gets EDI = ''.
            ' PADRAO is added nullable with no default, so existing rows get NULL.
            Dim strSql As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_LAYOUT_CONCILIACAO') " & vbNewLine &
                                   " BEGIN " & vbNewLine &
                                   "	 CREATE TABLE TB_LAYOUT_CONCILIACAO( " & vbNewLine &
                                   "				  COD_TIPO_CONCILIACAO INT NOT NULL, " & vbNewLine &
                                   "				  EDI VARCHAR(100) NOT NULL, " & vbNewLine &
                                   "				  TIPO_REGISTRO INT NOT NULL, " & vbNewLine &
                                   "				  ORDEM INT NOT NULL, " & vbNewLine &
                                   "				  CAMPO VARCHAR(100) NOT NULL, " & vbNewLine &
                                   "				  TIPO VARCHAR(10) NOT NULL, " & vbNewLine &
                                   "				  POSICAO INT NOT NULL, " & vbNewLine &
                                   "				  TAMANHO INT NOT NULL, " & vbNewLine &
                                   "				  DECIMAIS INT NOT NULL, " & vbNewLine &
                                   "				  PADRAO VARCHAR(100) NULL) " & vbNewLine &
                                   " END " & vbNewLine &
                                   " ELSE " & vbNewLine &
                                   " BEGIN " & vbNewLine &
                                   "	   IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                   "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_LAYOUT_CONCILIACAO') " & vbNewLine &
                                   "								 AND NAME = 'COD_TIPO_CONCILIACAO') " & vbNewLine &
                                   "     BEGIN " & vbNewLine &
                                   "  			ALTER TABLE TB_LAYOUT_CONCILIACAO " & vbNewLine &
                                   "  				ADD COD_TIPO_CONCILIACAO INT NOT NULL DEFAULT (0) " & vbNewLine &
                                   "     END " & vbNewLine &
                                   "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                   "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_LAYOUT_CONCILIACAO') " & vbNewLine &
                                   "								 AND NAME = 'EDI') " & vbNewLine &
                                   "   BEGIN " & vbNewLine &
                                   "			ALTER TABLE TB_LAYOUT_CONCILIACAO " & vbNewLine &
                                   "				ADD EDI VARCHAR(100) NOT NULL DEFAULT ('') " & vbNewLine &
                                   "   END " & vbNewLine &
                                   "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                   "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_LAYOUT_CONCILIACAO') " & vbNewLine &
                                   "								 AND NAME = 'TIPO_REGISTRO') " & vbNewLine &
                                   "   BEGIN " & vbNewLine &
                                   "			ALTER TABLE TB_LAYOUT_CONCILIACAO " & vbNewLine &
                                   "				ADD TIPO_REGISTRO INT NOT NULL DEFAULT (0) " & vbNewLine &
                                   "   END " & vbNewLine &
                                   "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                   "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_LAYOUT_CONCILIACAO') " & vbNewLine &
                                   "								 AND NAME = 'ORDEM') " & vbNewLine &
                                   "   BEGIN " & vbNewLine &
                                   "			ALTER TABLE TB_LAYOUT_CONCILIACAO " & vbNewLine &
                                   "				ADD ORDEM INT NOT NULL DEFAULT (0) " & vbNewLine &
                                   "   END " & vbNewLine &
                                   "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                   "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_LAYOUT_CONCILIACAO') " & vbNewLine &
                                   "								 AND NAME = 'CAMPO') " & vbNewLine &
                                   "   BEGIN " & vbNewLine &
                                   "			ALTER TABLE TB_LAYOUT_CONCILIACAO " & vbNewLine &
                                   "				ADD CAMPO VARCHAR(100) NOT NULL DEFAULT ('') " & vbNewLine &
                                   "   END " & vbNewLine &
                                   "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                   "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_LAYOUT_CONCILIACAO') " & vbNewLine &
                                   "								 AND NAME = 'TIPO') " & vbNewLine &
                                   "   BEGIN " & vbNewLine &
                                   "			ALTER TABLE TB_LAYOUT_CONCILIACAO " & vbNewLine &
                                   "				ADD TIPO VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine &
                                   "   END " & vbNewLine &
                                   "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                   "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_LAYOUT_CONCILIACAO') " & vbNewLine &
                                   "								 AND NAME = 'POSICAO') " & vbNewLine &
                                   "   BEGIN " & vbNewLine &
                                   "			ALTER TABLE TB_LAYOUT_CONCILIACAO " & vbNewLine &
                                   "				ADD POSICAO INT NOT NULL DEFAULT (0) " & vbNewLine &
                                   "   END " & vbNewLine &
                                   "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                   "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_LAYOUT_CONCILIACAO') " & vbNewLine &
                                   "								 AND NAME = 'TAMANHO') " & vbNewLine &
                                   "   BEGIN " & vbNewLine &
                                   "			ALTER TABLE TB_LAYOUT_CONCILIACAO " & vbNewLine &
                                   "				ADD TAMANHO INT NOT NULL DEFAULT (0) " & vbNewLine &
                                   "   END " & vbNewLine &
                                   "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                   "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_LAYOUT_CONCILIACAO') " & vbNewLine &
                                   "								 AND NAME = 'DECIMAIS') " & vbNewLine &
                                   "   BEGIN " & vbNewLine &
                                   "			ALTER TABLE TB_LAYOUT_CONCILIACAO " & vbNewLine &
                                   "				ADD DECIMAIS INT NOT NULL DEFAULT (0) " & vbNewLine &
                                   "   END " & vbNewLine &
                                   "	 IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = " & vbNewLine &
                                   "								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_LAYOUT_CONCILIACAO') " & vbNewLine &
                                   "								 AND NAME = 'PADRAO') " & vbNewLine &
                                   "   BEGIN " & vbNewLine &
                                   "			ALTER TABLE TB_LAYOUT_CONCILIACAO " & vbNewLine &
                                   "				ADD PADRAO VARCHAR(100) NULL " & vbNewLine &
                                   "   END " & vbNewLine &
                                   " END " & vbNewLine

            Return strSql
        Catch ex As Exception
            ' Any exception while building the text is caught and turned into an empty string, so
            ' a caller sees String.Empty instead of an error and has to test for it to tell a
            ' failure from a real script.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_LINHA_BLOQUEADA, built in stages: the create-or-alter block first,
    ''' then the primary key block appended after its closing END, so the key step runs whichever
    ''' branch was taken.
    ''' </summary>
    Private Shared Function Linha_Bloqueada() As String
        Try

            ' STS_LINHA_BLOQUEADA, DTA_ULT_ALTERACAO and COD_USUARIO_SISTEMA have no NULL or NOT
            ' NULL clause, so their nullability follows the connection's default. COD_LOJA is NOT
            ' NULL but is not part of the key added later, and the key itself is not declared
            ' here.
            Dim strSql As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_LINHA_BLOQUEADA') " & vbNewLine &
                                   " BEGIN " & vbNewLine &
                                   " 		CREATE TABLE TB_LINHA_BLOQUEADA( " & vbNewLine &
                                   " 					 COD_CLIENTE VARCHAR(7) NOT NULL, " & vbNewLine &
                                   " 					 COD_LINHA_PRODUTO VARCHAR(2) NOT NULL, " & vbNewLine &
                                   " 					 COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
                                   " 					 STS_LINHA_BLOQUEADA VARCHAR(2), " & vbNewLine &
                                   " 					 DTA_ULT_ALTERACAO DATETIME, " & vbNewLine &
                                   " 					 COD_USUARIO_SISTEMA VARCHAR(5)) " & vbNewLine &
                                   " END " & vbNewLine

            ' The ELSE has to follow the END of the CREATE block directly, because T-SQL pairs it
            ' with the preceding IF. The BEGIN opened here is closed by the END appended with the
            ' last column check.
            strSql &= " ELSE " & vbNewLine &
                      " BEGIN " & vbNewLine

            ' The key columns are added NOT NULL with a '' default, because a primary key column
            ' cannot be nullable and existing rows need a value. On a populated table every row
            ' gets COD_CLIENTE = ''. For example, two old rows with COD_LINHA_PRODUTO '01' would
            ' both become ('', '01'), and adding the key later would fail on the duplicate.
            strSql &= " 		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CLIENTE' AND  " & vbNewLine &
                      " 								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_BLOQUEADA')) " & vbNewLine &
                      " 		BEGIN " & vbNewLine &
                      " 				ALTER TABLE TB_LINHA_BLOQUEADA " & vbNewLine &
                      " 					ADD COD_CLIENTE VARCHAR(7) NOT NULL DEFAULT ('') " & vbNewLine &
                      " 		END " & vbNewLine

            strSql &= " 		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LINHA_PRODUTO' AND  " & vbNewLine &
                      " 								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_BLOQUEADA')) " & vbNewLine &
                      " 		BEGIN " & vbNewLine &
                      " 				ALTER TABLE TB_LINHA_BLOQUEADA " & vbNewLine &
                      " 					ADD COD_LINHA_PRODUTO VARCHAR(2) NOT NULL DEFAULT ('') " & vbNewLine &
                      " 		END " & vbNewLine

            strSql &= " 		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbNewLine &
                      " 								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_BLOQUEADA')) " & vbNewLine &
                      " 		BEGIN " & vbNewLine &
                      " 				ALTER TABLE TB_LINHA_BLOQUEADA " & vbNewLine &
                      " 					ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine &
                      " 		END " & vbNewLine

            ' This column and the two after it are added with no NOT NULL and no default. The
            ' ALTER therefore succeeds even on a populated table, and existing rows get NULL,
            ' which nothing in this script fills in.
            strSql &= " 		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_LINHA_BLOQUEADA' AND  " & vbNewLine &
                      " 								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_BLOQUEADA')) " & vbNewLine &
                      " 		BEGIN " & vbNewLine &
                      " 				ALTER TABLE TB_LINHA_BLOQUEADA " & vbNewLine &
                      " 					ADD STS_LINHA_BLOQUEADA VARCHAR(2) " & vbNewLine &
                      " 		END " & vbNewLine

            strSql &= " 		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbNewLine &
                      " 								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_BLOQUEADA')) " & vbNewLine &
                      " 		BEGIN " & vbNewLine &
                      " 				ALTER TABLE TB_LINHA_BLOQUEADA " & vbNewLine &
                      " 					ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                      " 		END " & vbNewLine

            ' The trailing END closes the BEGIN after ELSE. The key block must come after it so
            ' that it also runs when the table was just created.
            strSql &= " 		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO_SISTEMA' AND  " & vbNewLine &
                      " 								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_BLOQUEADA')) " & vbNewLine &
                      " 		BEGIN " & vbNewLine &
                      " 				ALTER TABLE TB_LINHA_BLOQUEADA " & vbNewLine &
                      " 					ADD COD_USUARIO_SISTEMA VARCHAR(5) " & vbNewLine &
                      " 		END " & vbNewLine &
                      " END " & vbNewLine

            ' The key is looked up by name in sys.objects, where constraints are listed, so this
            ' step is skipped on any later run. CREATE TABLE above declares no key, so on a fresh
            ' table this block is what adds it. It must stay after the column additions because
            ' the key references COD_CLIENTE and COD_LINHA_PRODUTO.
            strSql &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_BLOQUEADA_PK') " & vbNewLine &
                      " BEGIN " & vbNewLine &
                      " 		ALTER TABLE TB_LINHA_BLOQUEADA " & vbNewLine &
                      " 			ADD CONSTRAINT TB_LINHA_BLOQUEADA_PK PRIMARY KEY (COD_CLIENTE, COD_LINHA_PRODUTO) " & vbNewLine &
                      " END " & vbNewLine

            Return strSql
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_LINHA_PADRAO. Its key combines the product line with the selection
    ''' code, curve letter, day count, the QTA_ESTOQUE_DE and QTA_ESTOQUE_ATE values and the store,
    ''' so one line code can have many rows that differ in any of those.
    ''' </summary>
    Private Shared Function Linha_Padrao() As String
        Try

            ' DECIMAL(18,3) holds up to 15 digits before the point and 3 after, so a NRO_DIAS of
            ' 7.5 is stored as 7.500. CURVA_ABCQ is CHAR(1) and always holds exactly one
            ' character. COD_FABRICANTE is the only column without NOT NULL.
            Dim strSql As String = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PADRAO') " & vbNewLine &
                                   "BEGIN" & vbNewLine & vbNewLine &
                                   "CREATE TABLE TB_LINHA_PADRAO(" & vbNewLine &
                                   "			 COD_SELECAO  VARCHAR(5) NOT NULL," & vbNewLine &
                                   "			 COD_LINHA_PRODUTO VARCHAR(2) NOT NULL," & vbNewLine &
                                   "			 NRO_DIAS DECIMAL(18,3) NOT NULL," & vbNewLine &
                                   "			 CURVA_ABCQ CHAR(1)NOT NULL," & vbNewLine &
                                   "			 QTA_ESTOQUE_DE DECIMAL(18,3) NOT NULL," & vbNewLine &
                                   "			 QTA_ESTOQUE_ATE DECIMAL(18,3) NOT NULL," & vbNewLine &
                                   "			 COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
                                   "         COD_FABRICANTE VARCHAR(7))" & vbNewLine & vbNewLine &
                                   "END" & vbNewLine

            ' Each NOT NULL column added to an existing table gets a default matching its type: ''
            ' for text and 0 for decimals. For example, an old table without NRO_DIAS gets 0.000
            ' in every row. The '' default on CURVA_ABCQ is stored as a single space, because CHAR
            ' pads values to their declared length.
            strSql &= "ELSE" & vbNewLine &
                      "BEGIN" & vbNewLine & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "					WHERE OBJECT_ID = " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PADRAO') AND " & vbNewLine &
                      "						  NAME = 'COD_SELECAO')" & vbNewLine &
                      "        BEGIN" & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PADRAO" & vbNewLine &
                      "				ADD  COD_SELECAO  VARCHAR(5) NOT NULL DEFAULT ('')" & vbNewLine & vbNewLine &
                      "        End" & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "					WHERE OBJECT_ID = " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PADRAO') AND " & vbNewLine &
                      "						  NAME = 'COD_LINHA_PRODUTO')" & vbNewLine &
                      "        BEGIN" & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PADRAO" & vbNewLine &
                      "				ADD  COD_LINHA_PRODUTO VARCHAR(2) NOT NULL DEFAULT ('')" & vbNewLine & vbNewLine &
                      "        End" & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "					WHERE OBJECT_ID = " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PADRAO') AND " & vbNewLine &
                      "						  NAME = 'NRO_DIAS')" & vbNewLine &
                      "        BEGIN" & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PADRAO" & vbNewLine &
                      "				ADD  NRO_DIAS DECIMAL(18,3) NOT NULL DEFAULT (0)" & vbNewLine & vbNewLine &
                      "        End" & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "					WHERE OBJECT_ID = " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PADRAO') AND " & vbNewLine &
                      "						  NAME = 'CURVA_ABCQ')" & vbNewLine &
                      "        BEGIN" & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PADRAO" & vbNewLine &
                      "				ADD  CURVA_ABCQ CHAR(1)NOT NULL DEFAULT ('')" & vbNewLine & vbNewLine &
                      "        End" & vbNewLine

            ' This append continues the ELSE block opened above, and its BEGIN/END pairs only
            ' balance once both pieces are joined, so neither piece is valid T-SQL alone.
            ' COD_FABRICANTE, at the end, is added without a default, so existing rows get NULL.
            strSql &= "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "					WHERE OBJECT_ID = " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PADRAO') AND " & vbNewLine &
                      "						  NAME = 'QTA_ESTOQUE_DE')" & vbNewLine &
                      "        BEGIN" & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PADRAO" & vbNewLine &
                      "				ADD  QTA_ESTOQUE_DE DECIMAL(18,3) NOT NULL DEFAULT (0)" & vbNewLine & vbNewLine &
                      "        End" & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "					WHERE OBJECT_ID = " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PADRAO') AND " & vbNewLine &
                      "						  NAME = 'QTA_ESTOQUE_ATE')" & vbNewLine &
                      "        BEGIN" & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PADRAO" & vbNewLine &
                      "				ADD  QTA_ESTOQUE_ATE DECIMAL(18,3) NOT NULL DEFAULT (0)" & vbNewLine & vbNewLine &
                      "        End" & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbNewLine &
                      "					WHERE OBJECT_ID = " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PADRAO') AND " & vbNewLine &
                      "						  NAME = 'COD_LOJA')" & vbNewLine &
                      "        BEGIN" & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PADRAO" & vbNewLine &
                      "				ADD  COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('')" & vbNewLine & vbNewLine &
                      "        End" & vbNewLine & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbNewLine &
                      "					WHERE OBJECT_ID = " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PADRAO') AND " & vbNewLine &
                      "						  NAME = 'COD_FABRICANTE')" & vbNewLine &
                      "        BEGIN" & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PADRAO" & vbNewLine &
                      "				ADD  COD_FABRICANTE VARCHAR(7) " & vbNewLine & vbNewLine &
                      "        End" & vbNewLine &
                      "END" & vbNewLine

            ' The key spans seven columns and leaves out COD_FABRICANTE, which SQL Server would
            ' reject in a primary key because it is nullable. Rows that differ only in
            ' COD_FABRICANTE therefore collide. For example, ('01','S1','A',30,0,100,'L1')
            ' inserted twice with different manufacturers violates the key.
            strSql &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PADRAO_PK') " & vbNewLine &
                      " BEGIN " & vbNewLine &
                      "       ALTER TABLE TB_LINHA_PADRAO" & vbNewLine &
                      "	         ADD CONSTRAINT TB_LINHA_PADRAO_PK PRIMARY KEY (COD_LINHA_PRODUTO,  COD_SELECAO,  CURVA_ABCQ,  NRO_DIAS,  QTA_ESTOQUE_DE,  QTA_ESTOQUE_ATE,  COD_LOJA)" & vbNewLine &
                      " END " & vbNewLine

            Return strSql
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_LINHA_PROD_BLOQ, a two-column table keyed on both columns. Each
    ''' client and product-line pair can appear at most once, and a row carries nothing beyond the
    ''' fact that the pair is present.
    ''' </summary>
    Private Shared Function Linha_Prod_Bloq() As String
        Try

            ' Both columns are NOT NULL, which the primary key added at the end requires. The
            ' lowercase type names make no difference to SQL Server.
            Dim strSql As String = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PROD_BLOQ')  " & vbNewLine &
                                   "BEGIN " & vbNewLine &
                                   "CREATE TABLE TB_LINHA_PROD_BLOQ (  " & vbNewLine &
                                   "			 COD_CLIENTE varchar(7) not null, " & vbNewLine &
                                   "			 COD_LINHA_PRODUTO varchar(2) not null)  " & vbNewLine &
                                   " " & vbNewLine &
                                   "End " & vbNewLine

            ' A missing column is added with a '' default in every existing row. If COD_CLIENTE is
            ' added to a table that has several rows, they all share client '', and the key added
            ' next then requires their COD_LINHA_PRODUTO values to differ.
            strSql &= "ELSE " & vbNewLine &
                      "BEGIN " & vbNewLine &
                      "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =  " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PROD_BLOQ') AND  " & vbNewLine &
                      "						  NAME = 'COD_CLIENTE') " & vbNewLine &
                      "        BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PROD_BLOQ " & vbNewLine &
                      "				ADD  COD_CLIENTE varchar(7) not null DEFAULT ('') " & vbNewLine &
                      " " & vbNewLine &
                      "        END " & vbNewLine &
                      "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "					WHERE OBJECT_ID =  " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PROD_BLOQ') AND " & vbNewLine &
                      "						  NAME = 'COD_LINHA_PRODUTO') " & vbNewLine &
                      "        BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PROD_BLOQ " & vbNewLine &
                      "				ADD  COD_LINHA_PRODUTO varchar(2) not null DEFAULT ('') " & vbNewLine &
                      " " & vbNewLine &
                      "        END " & vbNewLine &
                      "END " & vbNewLine

            ' The key column list spans two generated lines; SQL Server ignores the extra
            ' whitespace inside the parentheses. As in the other scripts, the name check in
            ' sys.objects makes this step run only once.
            strSql &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PROD_BLOQ_PK') " & vbNewLine &
                      " BEGIN " & vbNewLine &
                      "     ALTER TABLE TB_LINHA_PROD_BLOQ " & vbNewLine &
                      "	      ADD CONSTRAINT TB_LINHA_PROD_BLOQ_PK PRIMARY KEY (COD_CLIENTE,  " & vbNewLine &
                      "			                  										  COD_LINHA_PRODUTO)    " & vbNewLine &
                      " END " & vbNewLine

            Return strSql
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_LINHA_PRODUTO, keyed by the two-character COD_LINHA_PRODUTO alone,
    ''' so each line code has at most one row. The other scripts here use a column of the same name
    ''' and type, but none of them declares a foreign key to this table.
    ''' </summary>
    Private Shared Function Linha_Produto() As String
        Try

            ' PER_DESCONTO is DECIMAL(5,2): three digits before the point and two after, so values
            ' range from -999.99 to 999.99, and 12.5 is stored as 12.50. FLAG_DESCONTO holds at
            ' most one character and may be NULL.
            Dim strSql As String = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PRODUTO')  " & vbNewLine &
                                   "BEGIN" & vbNewLine &
                                   "CREATE TABLE TB_LINHA_PRODUTO(" & vbNewLine &
                                   "			 COD_LINHA_PRODUTO VARCHAR(2) NOT NULL," & vbNewLine &
                                   "			 DSC_LINHA_PRODUTO VARCHAR(40) NOT NULL," & vbNewLine &
                                   "			 DTA_ULT_ALTERACAO DATETIME NULL, " & vbNewLine &
                                   "			 FLAG_DESCONTO VARCHAR(1) NULL," & vbNewLine &
                                   "			 PER_DESCONTO DECIMAL(5,2) NULL)" & vbNewLine & vbNewLine &
                                   "END" & vbNewLine

            ' Only COD_LINHA_PRODUTO and DSC_LINHA_PRODUTO are added NOT NULL with '' defaults;
            ' the other three are added nullable with no default, so existing rows get NULL. On a
            ' populated table missing COD_LINHA_PRODUTO every row gets '', so the single-column
            ' key added next fails whenever there is more than one row.
            strSql &= "ELSE" & vbNewLine &
                      "BEGIN" & vbNewLine & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbNewLine &
                      "					WHERE OBJECT_ID = " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PRODUTO') AND" & vbNewLine &
                      "						  NAME = 'COD_LINHA_PRODUTO')" & vbNewLine &
                      "        BEGIN" & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PRODUTO" & vbNewLine &
                      "				ADD  COD_LINHA_PRODUTO VARCHAR(2) NOT NULL DEFAULT ('')" & vbNewLine & vbNewLine &
                      "        End" & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "					WHERE OBJECT_ID =  " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PRODUTO') AND " & vbNewLine &
                      "						  NAME = 'DSC_LINHA_PRODUTO') " & vbNewLine &
                      "        BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PRODUTO " & vbNewLine &
                      "				ADD  DSC_LINHA_PRODUTO VARCHAR(40) NOT NULL DEFAULT ('') " & vbNewLine &
                      " " & vbNewLine &
                      "        End " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "					WHERE OBJECT_ID =  " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PRODUTO') AND " & vbNewLine &
                      "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine &
                      "        BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PRODUTO " & vbNewLine &
                      "				ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbNewLine &
                      " " & vbNewLine &
                      "        End " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "					WHERE OBJECT_ID =  " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PRODUTO') AND " & vbNewLine &
                      "						  NAME = 'FLAG_DESCONTO') " & vbNewLine &
                      "        BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PRODUTO " & vbNewLine &
                      "				ADD  FLAG_DESCONTO VARCHAR(1) NULL " & vbNewLine &
                      " " & vbNewLine &
                      "        End " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =  " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PRODUTO') AND  " & vbNewLine &
                      "						  NAME = 'PER_DESCONTO') " & vbNewLine &
                      "        BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_LINHA_PRODUTO " & vbNewLine &
                      "				ADD  PER_DESCONTO DECIMAL(5,2) NULL " & vbNewLine &
                      " " & vbNewLine &
                      "        End " & vbNewLine &
                      " " & vbNewLine &
                      "END " & vbNewLine

            ' This block sits after the closing END of the IF/ELSE, so the key is added whether
            ' the table was just created or already existed. The name check keeps it from being
            ' added twice.
            strSql &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PRODUTO_PK') " & vbNewLine &
                      " BEGIN " & vbNewLine &
                      "     ALTER TABLE TB_LINHA_PRODUTO " & vbNewLine &
                      "			   ADD CONSTRAINT TB_LINHA_PRODUTO_PK PRIMARY KEY (COD_LINHA_PRODUTO)" & vbNewLine &
                      " END " & vbNewLine

            Return strSql
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

End Class
