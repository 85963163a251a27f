Partial Public Class Script

    ''' <summary>
    ''' Returns one T-SQL script for TB_PROMOCAO that can be run again and again. It creates the
    ''' table if it is missing, otherwise adds only the columns it lacks, and then adds the primary
    ''' key if there is none. On any exception it returns String.Empty, so the caller gets nothing
    ''' to execute.
    ''' </summary>
    Private Shared Function Promocao() As String
        ' The Try body only joins string literals and vbNewLine with & and +=, so this method
        ' builds text and never touches a database. The T-SQL it produces has three parts in a
        ' fixed order: the CREATE TABLE branch, the ELSE branch with its per-column checks, and
        ' the primary key check. Example: suppose TB_PROMOCAO exists but lacks FLAG_SHARE and
        ' PER_INDICE. The first IF is false and all fourteen column tests in the ELSE run. Exactly
        ' two ALTER TABLE statements execute, and the key step runs only if no object is named
        ' TB_PROMOCAO_PK.
        Try
            ' Retorno is built by one assignment followed by three appends, and only the final
            ' text is returned. The pieces must stay in this order. The ELSE text is only valid
            ' directly after the END of the CREATE block, and the END that closes the ELSE sits in
            ' a later append. Moving or dropping a piece leaves BEGIN/END unbalanced, and the
            ' server then rejects the whole script. Adding a column takes two edits: one entry in
            ' the CREATE TABLE list and one IF NOT EXISTS block in the ELSE. Without both, new and
            ' upgraded databases end up with different column sets.
            Dim Retorno As String

            ' The table is matched by name only, with no schema filter. A TB_PROMOCAO in any
            ' schema counts as existing and sends the script into the ELSE branch.
            Retorno = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO')  " & vbNewLine &
                      "BEGIN " & vbNewLine &
                      "CREATE TABLE TB_PROMOCAO( " & vbNewLine &
                      "			 COD_PROMOCAO VARCHAR(7) NOT NULL," & vbNewLine &
                      "			 DSC_PROMOCAO VARCHAR(40) NOT NULL," & vbNewLine &
                      "			 DTA_FIMVAL DATETIME NULL," & vbNewLine &
                      "			 DTA_INIVAL DATETIME NULL," & vbNewLine &
                      "			 STATUS_PROMOCAO CHAR(1) NULL," & vbNewLine &
                      "			 FLAG_TABELA CHAR(1) NULL," & vbNewLine &
                      "			 FLAG_IDENTIFICA CHAR(1) NULL," & vbNewLine &
                      "			 FLAG_CRM CHAR(1) NULL," & vbNewLine &
                      "			 FLAG_CLI CHAR(1) NULL," & vbNewLine &
                      "			 DTA_ULT_ALTERACAO DATETIME NULL," & vbNewLine &
                      "			 FLAG_PROMOCAO CHAR(1) NULL," & vbNewLine &
                      "			 FLAG_SHARE CHAR(1), " & vbNewLine &
                      "			 PER_INDICE DECIMAL(5,2), " & vbNewLine &
                      "			 FLAG_ECOMMERCE VARCHAR(2)) " & vbNewLine &
                      " " & vbNewLine &
                      "END " & vbNewLine

            ' The ELSE branch runs only when the table already existed, so a table created just
            ' above is never altered in the same run. Each column is tested on its own, so any
            ' subset of missing columns is added and present ones are left untouched.
            Retorno += "ELSE " & vbNewLine &
                       "BEGIN " & vbNewLine &
                       " " & vbNewLine &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'COD_PROMOCAO') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD COD_PROMOCAO VARCHAR(7) NOT NULL DEFAULT '' " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'DSC_PROMOCAO') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD DSC_PROMOCAO VARCHAR(40) NOT NULL DEFAULT '' " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'DTA_FIMVAL') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD DTA_FIMVAL DATETIME NULL " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'DTA_INIVAL') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD DTA_INIVAL DATETIME NULL " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'STATUS_PROMOCAO') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD  STATUS_PROMOCAO CHAR(1) NULL " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'FLAG_TABELA') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD FLAG_TABELA CHAR(1) NULL " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine

            ' The script is still one string. This part continues the ELSE block opened above and
            ' closes it with the final "END".
            Retorno += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'FLAG_IDENTIFICA') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD  FLAG_IDENTIFICA CHAR(1) NULL " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'FLAG_CRM') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD  FLAG_CRM CHAR(1) NULL " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'FLAG_CLI') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD  FLAG_CLI CHAR(1) NULL " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'FLAG_PROMOCAO') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD  FLAG_PROMOCAO CHAR(1) NULL " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'FLAG_SHARE') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD  FLAG_SHARE CHAR(1) " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'PER_INDICE') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD  PER_INDICE DECIMAL(5,2) " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine &
                       " " & vbNewLine &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       "					WHERE OBJECT_ID =   " & vbNewLine &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbNewLine &
                       "						  NAME = 'FLAG_ECOMMERCE') " & vbNewLine &
                       "		BEGIN   " & vbNewLine &
                       "			ALTER TABLE  TB_PROMOCAO" & vbNewLine &
                       "				ADD  FLAG_ECOMMERCE VARCHAR(2) " & vbNewLine &
                       " " & vbNewLine &
                       "		END   " & vbNewLine &
                       "END " & vbNewLine

            ' This check sits after the IF/ELSE block, so it runs both for a new table and for an
            ' existing one. Every key column must already exist at this point. COD_PROMOCAO is
            ' declared NOT NULL, as SQL Server requires of primary key columns.
            Retorno += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMOCAO_PK') " & vbNewLine &
                       " BEGIN " & vbNewLine &
                       "     ALTER TABLE TB_PROMOCAO  " & vbNewLine &
                       "	      ADD CONSTRAINT TB_PROMOCAO_PK PRIMARY KEY (COD_PROMOCAO)  " & vbNewLine &
                       " END " & vbNewLine

            ' The returned text has no GO separator, so it runs as one batch. In the ELSE, the two
            ' text columns are added as NOT NULL DEFAULT ''. On a table that already has rows, SQL
            ' Server fills every existing row with the default, which is what allows a NOT NULL
            ' column to be added at all. The default constraints get system-generated names
            ' because none is given. If COD_PROMOCAO is added this way to a table with two or more
            ' rows, each row gets ''. The later ADD CONSTRAINT then stops with a duplicate key
            ' error, reported by the server when the script runs, not caught here.
            Return Retorno
        Catch ex As Exception
            ' A failure yields an empty script, not an exception, so callers must treat an empty
            ' string as "nothing to run".
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the same create-or-upgrade script for TB_PROMO_LINHA. The key is (COD_LINHA_PRODUTO,
    ''' COD_PROMOCAO), which allows one row per product line per promotion.
    ''' </summary>
    Private Shared Function Promo_Linha() As String
        ' The text is built by one assignment holding both branches, plus one append for the key.
        ' The five columns appear in the same order in the CREATE list and in the ELSE checks, so
        ' a new table and an upgraded one end with the same columns in the same positions. Key
        ' example: rows ('01', 'A000001') and ('02', 'A000001') can coexist, while a second ('01',
        ' 'A000001') is refused. COD_LINHA_PRODUTO is VARCHAR(2), so a product line code longer
        ' than two characters does not fit this column.
        Try
            ' The first assignment already ends with the END that closes the ELSE, so the later
            ' append starts at top level and runs after whichever branch was taken. If the table
            ' exists with rows but has neither key column, both are added NOT NULL DEFAULT ''.
            ' Every existing row then holds ('', ''), so with more than one row the key cannot be
            ' created. With a single row the key succeeds, and that row keeps the empty pair as
            ' its key value.
            Dim Retorno As String

            ' NRO_DESCONTO is DECIMAL(11, 3): eight digits before the point and three after, up to
            ' 99,999,999.999. COD_PROMOCAO is VARCHAR(7), the same width as in TB_PROMOCAO.
            Retorno = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PROMO_LINHA')  " & vbNewLine &
                      "BEGIN " & vbNewLine &
                      "CREATE TABLE TB_PROMO_LINHA( " & vbNewLine &
                      "			 COD_LINHA_PRODUTO VARCHAR(2) NOT NULL," & vbNewLine &
                      "			 COD_PROMOCAO VARCHAR(7) NOT NULL," & vbNewLine &
                      "			 NRO_DESCONTO DECIMAL(11, 3) NULL," & vbNewLine &
                      "			 STATUS_PRODUTO CHAR(1) NULL," & vbNewLine &
                      "			 DTA_ULT_ALTERACAO DATETIME NULL) " & vbNewLine &
                      " " & vbNewLine &
                      "END " & vbNewLine &
                      "ELSE " & vbNewLine &
                      "BEGIN " & vbNewLine &
                      " " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_LINHA') AND " & vbNewLine &
                      "						  NAME = 'COD_LINHA_PRODUTO') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_LINHA" & vbNewLine &
                      "				ADD  COD_LINHA_PRODUTO VARCHAR(2) NOT NULL DEFAULT '' " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_LINHA') AND " & vbNewLine &
                      "						  NAME = 'COD_PROMOCAO') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_LINHA" & vbNewLine &
                      "				ADD  COD_PROMOCAO VARCHAR(7) NOT NULL DEFAULT '' " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_LINHA') AND " & vbNewLine &
                      "						  NAME = 'NRO_DESCONTO') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_LINHA" & vbNewLine &
                      "				ADD  NRO_DESCONTO DECIMAL(11, 3) NULL " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_LINHA') AND " & vbNewLine &
                      "						  NAME = 'STATUS_PRODUTO') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_LINHA" & vbNewLine &
                      "				ADD  STATUS_PRODUTO CHAR(1) NULL " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_LINHA') AND " & vbNewLine &
                      "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_LINHA" & vbNewLine &
                      "				ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      " " & vbNewLine &
                      "END " & vbNewLine

            ' Both key columns are NOT NULL in CREATE TABLE and in the ALTER branch. That matters
            ' because a primary key cannot include nullable columns.
            Retorno += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMO_LINHA_PK') " & vbNewLine &
                       " BEGIN " & vbNewLine &
                       "     ALTER TABLE TB_PROMO_LINHA " & vbNewLine &
                       "	      ADD CONSTRAINT TB_PROMO_LINHA_PK PRIMARY KEY  (COD_LINHA_PRODUTO,COD_PROMOCAO) " & vbNewLine &
                       " END " & vbNewLine

            ' The returned text has the same shape as the one from Promocao: a table-existence
            ' IF/ELSE, then a key check by constraint name in SYS.OBJECTS. That name check matches
            ' any object called TB_PROMO_LINHA_PK in the database, whatever its table or type. A
            ' table can carry only one primary key. So if TB_PROMO_LINHA already has a key under
            ' another name, the name check finds nothing and the ADD CONSTRAINT raises an error
            ' when the script runs.
            Return Retorno
        Catch ex As Exception
            ' An empty string here means no script at all for this table.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the create-or-upgrade script for TB_PROMO_LOJA. The key is (COD_LOJA, COD_PROMOCAO),
    ''' so each store is linked to a given promotion at most once.
    ''' </summary>
    Private Shared Function Promo_Loja() As String
        ' The table has three columns. In both branches COD_LOJA and COD_PROMOCAO come first and
        ' in the same order, so the create path and the upgrade path give the same column layout.
        ' Key example: store '0001' can be tied to promotions 'A' and 'B', and promotion 'A' to
        ' stores '0001' and '0002'. A second ('0001', 'A') row is refused by the key. COD_LOJA
        ' takes up to ten characters in this table.
        Try
            ' Retorno is set once with both branches and extended once with the key block, and the
            ' first piece ends with the END that closes the ELSE. Each column test looks up the
            ' table's OBJECT_ID by name in SYS.TABLES, then searches SYS.COLUMNS for that object
            ' and the column name. The test is by name alone, so a column that is present with a
            ' different type or width is left as it is. Changing a width here only affects
            ' databases where the table or column is created anew.
            Dim Retorno As String

            ' DTA_ULT_ALTERACAO has no NULL or NOT NULL here or in the ALTER below. It therefore
            ' takes the nullability default of the session that runs the script.
            Retorno = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PROMO_LOJA')  " & vbNewLine &
                      "BEGIN " & vbNewLine &
                      "CREATE TABLE TB_PROMO_LOJA ( " & vbNewLine &
                      "			 COD_LOJA VARCHAR(10) NOT NULL," & vbNewLine &
                      "			 COD_PROMOCAO VARCHAR(7) NOT NULL," & vbNewLine &
                      "			 DTA_ULT_ALTERACAO DATETIME) " & vbNewLine &
                      " " & vbNewLine &
                      "END " & vbNewLine &
                      "ELSE " & vbNewLine &
                      "BEGIN " & vbNewLine &
                      " " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_LOJA') AND " & vbNewLine &
                      "						  NAME = 'COD_LOJA') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_LOJA " & vbNewLine &
                      "				ADD  COD_LOJA VARCHAR(10) NOT NULL DEFAULT '' " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_LOJA') AND " & vbNewLine &
                      "						  NAME = 'COD_PROMOCAO') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_LOJA " & vbNewLine &
                      "				ADD  COD_PROMOCAO VARCHAR(7) NOT NULL DEFAULT '' " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_LOJA') AND " & vbNewLine &
                      "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_LOJA " & vbNewLine &
                      "				ADD  DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      " " & vbNewLine &
                      "END " & vbNewLine

            ' The key columns are added NOT NULL in both branches above, so this constraint can be
            ' created after either branch.
            Retorno += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMO_LOJA_PK') " & vbNewLine &
                       " BEGIN " & vbNewLine &
                       "      ALTER TABLE TB_PROMO_LOJA " & vbNewLine &
                       "	      ADD CONSTRAINT TB_PROMO_LOJA_PK PRIMARY KEY (COD_LOJA,COD_PROMOCAO) " & vbNewLine &
                       " END " & vbNewLine

            ' When the table exists and COD_LOJA or COD_PROMOCAO is missing, NOT NULL DEFAULT ''
            ' fills every existing row with an empty string. A single row then has a key such as
            ' ('', 'A') and the constraint can be created. Two rows that end up with the same pair
            ' make the ADD CONSTRAINT fail. DTA_ULT_ALTERACAO is added with no default, so when
            ' the column is nullable the existing rows hold NULL in it.
            Return Retorno
        Catch ex As Exception
            ' An empty string here means no script at all for this table.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the create-or-upgrade script for TB_PROMO_PRODUTO. QTD_PAGUE and QTD_COMPRE are part
    ''' of the key, so the same product and promotion can appear more than once. For example, a row
    ''' with QTD_COMPRE 3 and QTD_PAGUE 2 can sit beside one with 6 and 4.
    ''' </summary>
    Private Shared Function Promo_Produto() As String
        ' The table has eight columns. The checks for QTD_PAGUE and QTD_COMPRE are written in a
        ' different layout, testing NAME before OBJECT_ID, but they look up the same catalog data
        ' as the other checks. The ELSE adds QTD_PAGUE before QTD_COMPRE, while CREATE TABLE lists
        ' QTD_COMPRE first. An upgraded table and a new one can therefore differ in column order,
        ' and code that reads columns by position or uses SELECT * sees that difference.
        Try
            ' Retorno gets the CREATE/ELSE text in one assignment and the key block in one append.
            ' Upgrade example: a populated table with no quantity columns gets QTD_PAGUE = 0 and
            ' QTD_COMPRE = 0 on every row, so product 'X' in promotion 'P' gets the key ('X', 'P',
            ' 0, 0). Two existing rows for the same product and promotion would share that key,
            ' and the constraint could not be created. Once the key exists, ('X', 'P', 2, 3) and
            ' ('X', 'P', 4, 6) are distinct rows; the key lists QTD_PAGUE before QTD_COMPRE.
            Dim Retorno As String

            ' NRO_DESCONTO and VLR_FINAL are DECIMAL(11, 3), holding values up to 99,999,999.999.
            ' QTD_COMPRE and QTD_PAGUE must stay NOT NULL because they are key columns.
            Retorno = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PROMO_PRODUTO')  " & vbNewLine &
                      "BEGIN " & vbNewLine &
                      "CREATE TABLE TB_PROMO_PRODUTO( " & vbNewLine &
                      "			 COD_PRODUTO VARCHAR(14) NOT NULL," & vbNewLine &
                      "			 COD_PROMOCAO VARCHAR(7) NOT NULL," & vbNewLine &
                      "			 NRO_DESCONTO DECIMAL(11, 3) NULL," & vbNewLine &
                      "			 VLR_FINAL DECIMAL(11, 3) NULL," & vbNewLine &
                      "			 STATUS_PRODUTO CHAR(1) NULL," & vbNewLine &
                      "			 DTA_ULT_ALTERACAO DATETIME NULL, " & vbNewLine &
                      "         QTD_COMPRE INT NOT NULL, " & vbNewLine &
                      "         QTD_PAGUE INT NOT NULL) " & vbNewLine &
                      " " & vbNewLine &
                      "END " & vbNewLine &
                      "ELSE " & vbNewLine &
                      "BEGIN " & vbNewLine &
                      " " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_PRODUTO') AND " & vbNewLine &
                      "						  NAME = 'COD_PRODUTO') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_PRODUTO" & vbNewLine &
                      "				ADD  COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT '' " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_PRODUTO') AND " & vbNewLine &
                      "						  NAME = 'COD_PROMOCAO') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_PRODUTO" & vbNewLine &
                      "				ADD  COD_PROMOCAO VARCHAR(7) NOT NULL DEFAULT '' " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_PRODUTO') AND " & vbNewLine &
                      "						  NAME = 'NRO_DESCONTO') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_PRODUTO" & vbNewLine &
                      "				ADD  NRO_DESCONTO DECIMAL(11, 3) NULL " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_PRODUTO') AND " & vbNewLine &
                      "						  NAME = 'VLR_FINAL') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_PRODUTO" & vbNewLine &
                      "				ADD VLR_FINAL DECIMAL(11, 3) NULL " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_PRODUTO') AND " & vbNewLine &
                      "						  NAME = 'STATUS_PRODUTO') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_PRODUTO" & vbNewLine &
                      "				ADD  STATUS_PRODUTO CHAR(1) NULL " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                      "					WHERE OBJECT_ID =   " & vbNewLine &
                      "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMO_PRODUTO') AND " & vbNewLine &
                      "						  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine &
                      "		BEGIN   " & vbNewLine &
                      "			ALTER TABLE  TB_PROMO_PRODUTO" & vbNewLine &
                      "				ADD  DTA_ULT_ALTERACAO DATETIME NULL " & vbNewLine &
                      " " & vbNewLine &
                      "		END   " & vbNewLine &
                      " " & vbNewLine &
                      " IF NOT EXISTS(SELECT NAME FROM sys.columns WHERE name = 'QTD_PAGUE' AND " & vbNewLine &
                      "			  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_PROMO_PRODUTO')) " & vbNewLine &
                      "     BEGIN " & vbNewLine &
                      "	      ALTER TABLE TB_PROMO_PRODUTO " & vbNewLine &
                      "		      ADD QTD_PAGUE INT NOT NULL DEFAULT 0" & vbNewLine &
                      "     END " & vbNewLine &
                      " " & vbNewLine &
                      " IF NOT EXISTS(SELECT NAME FROM sys.columns WHERE name = 'QTD_COMPRE' AND " & vbNewLine &
                      "			  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_PROMO_PRODUTO')) " & vbNewLine &
                      "      BEGIN " & vbNewLine &
                      "	      ALTER TABLE TB_PROMO_PRODUTO " & vbNewLine &
                      "		      ADD QTD_COMPRE INT NOT NULL DEFAULT 0 " & vbNewLine &
                      "     END " & vbNewLine &
                      " END " & vbNewLine

            ' The key has four columns and needs all of them to exist. That is why this check runs
            ' after the block that adds QTD_PAGUE and QTD_COMPRE.
            Retorno += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMO_PRODUTO_PK') " & vbNewLine &
                       " BEGIN " & vbNewLine &
                       "      ALTER TABLE TB_PROMO_PRODUTO  " & vbNewLine &
                       "	      ADD CONSTRAINT TB_PROMO_PRODUTO_PK PRIMARY KEY  (COD_PRODUTO,COD_PROMOCAO,QTD_PAGUE,QTD_COMPRE) " & vbNewLine &
                       " END " & vbNewLine

            ' The key columns are listed as product, promotion, QTD_PAGUE, QTD_COMPRE, and the
            ' index that backs the key is sorted in that order. By default that index is clustered
            ' unless the table already has a clustered index. A lookup that filters on product and
            ' promotion can seek on it; one that filters only on the quantities cannot.
            ' COD_PRODUTO is VARCHAR(14), so longer product codes do not fit.
            Return Retorno
        Catch ex As Exception
            ' An empty string here means no script at all for this table.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the create-or-upgrade script for TB_QUITACAO. Every column is NOT NULL.
    ''' </summary>
    Private Shared Function Quitacao() As String
        ' The five columns, all NOT NULL, are created in the order client, store, sale, date-time,
        ' title. The ELSE adds them in the order client, sale, store, date-time, title, so column
        ' positions can differ between new and upgraded tables. When DTA_HRA_VENDA is added to a
        ' populated table, existing rows get the date-time at which the ALTER runs. NRO_TITULO is
        ' DECIMAL(10,0), so it holds whole numbers only, up to 9,999,999,999.
        Try
            ' Retorno is assigned both branches at once and extended once with the key block; the
            ' last "End" of the first piece closes the ELSE. COD_LOJA is VARCHAR(4) in this table,
            ' so store codes of five or more characters do not fit. Upgrade example: existing rows
            ' that get COD_LOJA = '' all share the same store value. Two such rows with equal
            ' client, sale number and date-time then collide on the key, and the constraint cannot
            ' be created.
            Dim Retorno As String

            ' "End" in mixed case closes the BEGIN blocks, since T-SQL keywords are not
            ' case-sensitive. The leading space before IF has no effect.
            Retorno = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_QUITACAO') " & vbNewLine &
                      "BEGIN " & vbNewLine &
                      "	CREATE TABLE TB_QUITACAO( " & vbNewLine &
                      "		COD_CLIENTE VARCHAR(7) NOT NULL, " & vbNewLine &
                      "		COD_LOJA VARCHAR(4) NOT NULL, " & vbNewLine &
                      "		NRO_VENDA VARCHAR(7) NOT NULL, " & vbNewLine &
                      "		DTA_HRA_VENDA DATETIME NOT NULL,  " & vbNewLine &
                      "		NRO_TITULO DECIMAL(10,0) NOT NULL) " & vbNewLine &
                      " " & vbNewLine &
                      "End " & vbNewLine &
                      "ELSE " & vbNewLine &
                      "BEGIN " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "				   WHERE OBJECT_ID = " & vbNewLine &
                      "									(SELECT OBJECT_ID FROM SYS.TABLES " & vbNewLine &
                      "									 WHERE NAME = 'TB_QUITACAO') AND " & vbNewLine &
                      "									 NAME = 'COD_CLIENTE') " & vbNewLine &
                      "         BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_QUITACAO " & vbNewLine &
                      "				ADD  COD_CLIENTE VARCHAR(7) NOT NULL DEFAULT '' " & vbNewLine &
                      "         End " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "				   WHERE OBJECT_ID = " & vbNewLine &
                      "									(SELECT OBJECT_ID FROM SYS.TABLES " & vbNewLine &
                      "									 WHERE NAME = 'TB_QUITACAO') AND " & vbNewLine &
                      "									 NAME = 'NRO_VENDA') " & vbNewLine &
                      "         BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_QUITACAO " & vbNewLine &
                      "				ADD  NRO_VENDA VARCHAR(7) NOT NULL DEFAULT '' " & vbNewLine &
                      "         End " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "				   WHERE OBJECT_ID = " & vbNewLine &
                      "									(SELECT OBJECT_ID FROM SYS.TABLES " & vbNewLine &
                      "									 WHERE NAME = 'TB_QUITACAO') AND " & vbNewLine &
                      "									 NAME = 'COD_LOJA') " & vbNewLine &
                      "         BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_QUITACAO " & vbNewLine &
                      "				ADD  COD_LOJA VARCHAR(4) NOT NULL DEFAULT '' " & vbNewLine &
                      "         End " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "				   WHERE OBJECT_ID = " & vbNewLine &
                      "									(SELECT OBJECT_ID FROM SYS.TABLES " & vbNewLine &
                      "									 WHERE NAME = 'TB_QUITACAO') AND " & vbNewLine &
                      "									 NAME = 'DTA_HRA_VENDA') " & vbNewLine &
                      "         BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_QUITACAO " & vbNewLine &
                      "				ADD  DTA_HRA_VENDA DATETIME NOT NULL DEFAULT GETDATE() " & vbNewLine &
                      "         End " & vbNewLine &
                      "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                      "				   WHERE OBJECT_ID = " & vbNewLine &
                      "									(SELECT OBJECT_ID FROM SYS.TABLES " & vbNewLine &
                      "									 WHERE NAME = 'TB_QUITACAO') AND " & vbNewLine &
                      "									 NAME = 'NRO_TITULO') " & vbNewLine &
                      "         BEGIN " & vbNewLine &
                      "			ALTER TABLE TB_QUITACAO " & vbNewLine &
                      "				ADD  NRO_TITULO DECIMAL(10,0) NOT NULL DEFAULT 0 " & vbNewLine &
                      "         End " & vbNewLine &
                      "End " & vbNewLine

            ' NRO_TITULO is left out of the key. A row is identified by client, sale number, sale
            ' date-time and store, so only one NRO_TITULO can be stored per sale.
            Retorno += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_QUITACAO_PK') " & vbNewLine &
                       " BEGIN " & vbNewLine &
                       "		ALTER TABLE TB_QUITACAO " & vbNewLine &
                       "			ADD CONSTRAINT TB_QUITACAO_PK PRIMARY KEY (COD_CLIENTE, NRO_VENDA, DTA_HRA_VENDA, COD_LOJA) " & vbNewLine &
                       " END " & vbNewLine

            ' The key is checked and added after the IF/ELSE, as in the other builders in this
            ' class, so a fresh table and an upgraded one both end up with TB_QUITACAO_PK.
            ' DTA_HRA_VENDA is part of the key, so two rows with the same client, sale number and
            ' store are both accepted whenever their DATETIME values differ. The smallest such
            ' difference is the type's precision of about three milliseconds.
            Return Retorno
        Catch ex As Exception
            ' An empty string here means no script at all for this table.
            Return String.Empty
        End Try
    End Function

End Class
