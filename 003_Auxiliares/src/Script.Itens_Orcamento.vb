' Builds an idempotent T-SQL batch for SQL Server, as one string, that brings the
' TB_ITENS_ORCAMENTO table to one fixed shape whether or not the table already exists. If the
' table is missing, the batch creates it with its full column list. If it is present, the batch
' adds each missing column and drops a set of obsolete ones, each step guarded by a catalog lookup
' so a second run changes nothing. After either branch it adds the five-column primary key when no
' object of that name exists. Itens_Orcamento only assembles and returns the text; the code that
' calls it runs it.
Partial Public Class Script

    ''' <summary>
    ''' Returns the script text without touching a database, so calling it has no side effects.
    ''' Every statement in the text is guarded, so running the result again on the same database is
    ''' meant to leave the schema as the first run left it. Being Private and Shared, it can be
    ''' reached only from other members of the Script class.
    ''' </summary>
    Private Shared Function Itens_Orcamento() As String

        ' The text is built by appending fragments in sequence. The sequence matters because
        ' IF/BEGIN/ELSE/END pairs span many appends, and a moved line would change which block a
        ' statement belongs to.
        Dim Sql As String = ""

        ' Every fragment starts with a space and ends with vbNewLine, so adjacent keywords never
        ' fuse into one token when concatenated; keep both when adding lines. The table is matched
        ' by name only, in any schema.
        Sql &= " IF NOT EXISTS ( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO') " & vbNewLine
        Sql &= " BEGIN " & vbNewLine
        ' In the fresh-install branch the table is created with every current column in one
        ' statement. No key is declared here because the primary key step after the IF/ELSE adds
        ' it for both new and upgraded tables.
        Sql &= " 		CREATE TABLE TB_ITENS_ORCAMENTO( " & vbNewLine
        ' The first five columns are NOT NULL because they form the primary key added at the end,
        ' and a primary key cannot include nullable columns.
        Sql &= " 					COD_LOJA VARCHAR(10) NOT NULL,  " & vbNewLine
        ' VARCHAR lengths are hard limits: with SQL Server's default settings, a 15-character
        ' COD_PRODUTO value is rejected with a truncation error rather than silently shortened.
        Sql &= " 					COD_PRODUTO VARCHAR(14) NOT NULL,  " & vbNewLine
        ' NRO_ORCAMENTO is text, so ordering and comparisons on it are by string: '10' sorts
        ' before '9' unless values are padded to the same length.
        Sql &= " 					NRO_ORCAMENTO VARCHAR(15) NOT NULL,    " & vbNewLine
        Sql &= " 					DTA_ORCAMENTO DATETIME NOT NULL,  " & vbNewLine
        ' IDE_SEQFIS completes the key, so two rows may share the other four key values as long as
        ' this integer differs.
        Sql &= " 					IDE_SEQFIS INT NOT NULL,  " & vbNewLine
        Sql &= " 					DSC_PRODUTO VARCHAR(50),  " & vbNewLine
        ' DECIMAL(5,2) keeps two decimal places and at most three integer digits, so the largest
        ' storable value is 999.99. A value such as 1000.00 raises an arithmetic overflow on
        ' insert or update. PER_DESC_2, PER_DESC_3 and PER_FCP have the same range.
        Sql &= " 					PER_DESC_1 DECIMAL(5,2),  " & vbNewLine
        Sql &= " 					PER_DESC_2 DECIMAL(5,2),  " & vbNewLine
        Sql &= " 					PER_DESC_3 DECIMAL(5,2),  " & vbNewLine
        ' DECIMAL(12,4) allows eight integer digits and four decimals, so values up to
        ' 99999999.9999 fit. A value with more decimals, such as 12.34567, is rounded to 12.3457
        ' when stored. The quantity columns and every VLR_ column except VLR_LIMITE share this
        ' type.
        Sql &= " 					VLR_DESC_1 DECIMAL(12,4),  " & vbNewLine
        Sql &= " 					VLR_DESC_2 DECIMAL(12,4),  " & vbNewLine
        Sql &= " 					VLR_DESC_3 DECIMAL(12,4),  " & vbNewLine
        Sql &= " 					COD_VENDEDOR VARCHAR(5),   " & vbNewLine
        Sql &= " 					VLR_ITEM DECIMAL(12,4),  " & vbNewLine
        Sql &= " 					VLR_LIQUIDO DECIMAL(12,4),  " & vbNewLine
        Sql &= " 					VLR_REEMBOLSO DECIMAL(12,4),  " & vbNewLine
        ' The columns from here down are nullable with no default. Inserts that omit them store
        ' NULL, so readers of the table should expect NULL rather than zero or an empty string.
        Sql &= " 					STS_ITEM_ORCAMENTO VARCHAR(1),   " & vbNewLine
        Sql &= " 					DIA_DURACAO INT,  " & vbNewLine
        Sql &= " 					DTA_DURACAO DATETIME,   " & vbNewLine
        Sql &= " 					QTD_ATENDIDO DECIMAL(12,4),  " & vbNewLine
        Sql &= " 					QTD_PEDIDO DECIMAL(12,4),   " & vbNewLine
        Sql &= " 					NRO_LOTE VARCHAR(20),  " & vbNewLine
        Sql &= " 					DTA_ULT_ALTERACAO DATETIME,  " & vbNewLine
        ' COD_CPG sits after DTA_ULT_ALTERACAO here, but the upgrade branch appends it at the end
        ' of the table. Column order therefore differs between freshly created and upgraded
        ' tables, so code reading this table should address columns by name, not by ordinal
        ' position.
        Sql &= "              COD_CPG VARCHAR(3), " & vbNewLine
        Sql &= " 					COD_ADMINISTRADOR VARCHAR(10),   " & vbNewLine
        Sql &= " 					COD_PROMOCAO VARCHAR(7), " & vbNewLine
        Sql &= " 					NRO_TROCA VARCHAR(15), " & vbNewLine
        Sql &= "              DTA_VENCIMENTO DATETIME, " & vbNewLine
        Sql &= "              DTA_FABRICACAO DATETIME, " & vbNewLine
        Sql &= "              STS_PBM VARCHAR(2), " & vbNewLine
        Sql &= "              DTA_TRANSACAO DATETIME, " & vbNewLine
        Sql &= "              DSC_OPERADORA VARCHAR(30), " & vbNewLine
        Sql &= "              DSC_ADMINISTRACAO VARCHAR(30), " & vbNewLine
        Sql &= "              FLG_OPERACAO VARCHAR(2), " & vbNewLine
        Sql &= "              NRO_CARTAO VARCHAR(50), " & vbNewLine
        Sql &= "              NRO_NSU VARCHAR(50), " & vbNewLine
        Sql &= "              NRO_AUTORIZACAO VARCHAR(50), " & vbNewLine
        ' VLR_LIMITE uses DECIMAL(12,3), three decimals instead of four, which gives a maximum of
        ' 999999999.999. The upgrade branch adds it with the same type, and the two definitions
        ' must stay identical.
        Sql &= "              VLR_LIMITE DECIMAL(12,3), " & vbNewLine
        Sql &= "              COD_LOJA_TROCA VARCHAR(10), " & vbNewLine
        Sql &= "              DTA_TROCA DATETIME, " & vbNewLine
        Sql &= "              QTD_IMPRIME INT, " & vbNewLine
        ' The closing parenthesis of CREATE TABLE is on this last column. A new column must be
        ' inserted before it, with a comma added to the line that precedes it.
        Sql &= "              PER_FCP DECIMAL (5,2)) " & vbNewLine
        ' END closes the create branch, and the ELSE that follows pairs with the outer IF NOT
        ' EXISTS, since in T-SQL an ELSE after a BEGIN...END block belongs to the IF that owns
        ' that block.
        Sql &= " END " & vbNewLine

        ' The upgrade branch runs only when the table already exists. Each column gets its own
        ' existence check, so a table missing any subset of columns is completed and columns
        ' already present are left alone, even if their type differs from the one written here.
        ' Changing an existing column's type would need a separate ALTER COLUMN step.
        Sql &= " ELSE " & vbNewLine
        Sql &= " BEGIN " & vbNewLine
        ' The column lookup filters sys.columns by the table's object_id, obtained through a
        ' scalar subquery. Inside this branch the table is known to exist, so the subquery yields
        ' its id rather than NULL.
        Sql &= " 	  IF Not EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        ' Adding a NOT NULL column to a table that may already hold rows requires a default,
        ' because SQL Server must fill the new column for those rows; each existing row receives
        ' the empty string here. The default is kept as a constraint with a system-generated name.
        Sql &= " 				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        ' COD_PRODUTO follows the same rule as COD_LOJA: it is NOT NULL with an empty-string
        ' default, so a table upgraded from an older shape gets a value in every existing row.
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PRODUTO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('') " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_ORCAMENTO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD NRO_ORCAMENTO VARCHAR(15) NOT NULL DEFAULT ('')   " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ORCAMENTO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        ' Existing rows get the current server date and time as DTA_ORCAMENTO. The primary key
        ' step below fails if existing rows are not unique across the five key columns once these
        ' defaults are applied.
        Sql &= " 				ADD DTA_ORCAMENTO DATETIME NOT NULL DEFAULT (GETDATE()) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_SEQFIS' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        ' IDE_SEQFIS defaults to 0 for existing rows, for the same reason as the other key
        ' columns: a NOT NULL column added to a populated table needs a value.
        Sql &= " 				ADD IDE_SEQFIS INT NOT NULL DEFAULT (0) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_PRODUTO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= "  			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        ' From here on, added columns are nullable with no default, so existing rows hold NULL in
        ' them after the upgrade.
        Sql &= "  				ADD DSC_PRODUTO VARCHAR(50) " & vbNewLine
        Sql &= "  	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_DESC_1' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD PER_DESC_1 DECIMAL(5,2)  " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_DESC_2' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD PER_DESC_2 DECIMAL(5,2) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_DESC_3' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD PER_DESC_3 DECIMAL(5,2) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_DESC_1' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD VLR_DESC_1 DECIMAL(12,4) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_DESC_2' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD VLR_DESC_2 DECIMAL(12,4) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_DESC_3' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD VLR_DESC_3 DECIMAL(12,4) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_VENDEDOR' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD COD_VENDEDOR VARCHAR(5) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_ITEM' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD VLR_ITEM DECIMAL(12,4) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_LIQUIDO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD VLR_LIQUIDO DECIMAL(12,4)  " & vbNewLine
        Sql &= " 	  END " & vbNewLine

        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_REEMBOLSO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD VLR_REEMBOLSO DECIMAL(12,4)  " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        ' Unlike the surrounding checks, this IF EXISTS removes a column that is no longer part of
        ' the table's shape. DROP COLUMN raises an error if an index, constraint or default still
        ' depends on the column, and this statement then fails.
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CRM' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN NRO_CRM " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        ' Add and drop checks are interleaved, but each is independent of the others, so their
        ' relative order inside this branch does not change the result. Only the primary key step
        ' must come after every key column has been ensured.
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_ITEM_ORCAMENTO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD STS_ITEM_ORCAMENTO VARCHAR(1) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DIA_DURACAO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD DIA_DURACAO INT " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_DURACAO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD DTA_DURACAO DATETIME " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_ATENDIDO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD QTD_ATENDIDO DECIMAL(12,4) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_PEDIDO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD QTD_PEDIDO DECIMAL(12,4)   " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_LOTE' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD NRO_LOTE VARCHAR(20) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_ADMINISTRADOR' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD COD_ADMINISTRADOR VARCHAR(10)   " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PROMOCAO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD COD_PROMOCAO VARCHAR(7) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        ' None of the columns dropped in this branch is recreated anywhere in the script. Any data
        ' they hold is discarded the first time the script runs on a database that still has them.
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_RECEITA' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN NRO_RECEITA  " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_RECEITA' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN DTA_RECEITA " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_COMPRADOR' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN DSC_COMPRADOR " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_ENDERECO_COMPRADOR' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN DSC_ENDERECO_COMPRADOR  " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_COMPRADOR' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN NRO_COMPRADOR " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_SEXO_PACIENTE' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN  FLG_SEXO_PACIENTE " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_PACIENTE' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN DSC_PACIENTE " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_DOENCA' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN COD_DOENCA " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_PROLONGADO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN FLG_PROLONGADO  " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_IDADE' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN NRO_IDADE  " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'UF_COMPRADOR' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN UF_COMPRADOR  " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_ORGAO_COMPRADOR' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN DSC_ORGAO_COMPRADOR" & vbNewLine
        Sql &= " 	  END " & vbNewLine
        ' COD_CPG is added only if missing, with the VARCHAR(3) type used in the create branch. A
        ' new column for this table needs an entry both in the CREATE TABLE list and in this
        ' branch, otherwise fresh and upgraded databases end up with different shapes.
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CPG' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD COD_CPG VARCHAR(3) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        ' A column dropped here must also be absent from the CREATE TABLE list, and that holds for
        ' every name this branch drops, so both paths converge on the same columns.
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_DOCUMENTO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN COD_TIPO_DOCUMENTO " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        ' NRO_TROCA is VARCHAR(15), the same length as NRO_ORCAMENTO in both branches, so a value
        ' that fits one fits the other.
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_TROCA' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD NRO_TROCA VARCHAR(15) " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_RECEITA' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				DROP COLUMN QTD_RECEITA " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_VENCIMENTO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD DTA_VENCIMENTO DATETIME   " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        Sql &= " 	  IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_FABRICACAO' AND OBJECT_ID =  " & vbNewLine
        Sql &= " 						   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= " 	  BEGIN " & vbNewLine
        Sql &= " 			ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 				ADD DTA_FABRICACAO DATETIME   " & vbNewLine
        Sql &= " 	  END " & vbNewLine
        ' The checks from here to the end of the branch follow the same pattern with a different
        ' layout. The extra spaces and tabs inside the strings do not affect how SQL Server parses
        ' the statements.
        Sql &= "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_PBM' AND  " & vbNewLine
        Sql &= " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= "      BEGIN " & vbNewLine
        Sql &= " 		     ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 			      ADD STS_PBM VARCHAR(2) " & vbNewLine
        Sql &= "      END " & vbNewLine
        Sql &= "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_TRANSACAO' AND  " & vbNewLine
        Sql &= " 		  			 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= "      BEGIN " & vbNewLine
        Sql &= " 		     ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 			     ADD DTA_TRANSACAO DATETIME " & vbNewLine
        Sql &= "      END " & vbNewLine
        Sql &= "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_OPERADORA' AND  " & vbNewLine
        Sql &= " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= "      BEGIN " & vbNewLine
        Sql &= " 		     ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 			     ADD DSC_OPERADORA VARCHAR(30) " & vbNewLine
        Sql &= "      END " & vbNewLine
        Sql &= "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_ADMINISTRACAO' AND  " & vbNewLine
        Sql &= " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= "      BEGIN " & vbNewLine
        Sql &= " 		     ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 			     ADD DSC_ADMINISTRACAO VARCHAR(30) " & vbNewLine
        Sql &= "      END " & vbNewLine
        Sql &= "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_OPERACAO' AND  " & vbNewLine
        Sql &= " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= "      BEGIN " & vbNewLine
        Sql &= " 		     ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 			     ADD FLG_OPERACAO VARCHAR(2) " & vbNewLine
        Sql &= "      END " & vbNewLine
        Sql &= "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CARTAO' AND  " & vbNewLine
        Sql &= " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= "      BEGIN " & vbNewLine
        Sql &= " 		     ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 			     ADD NRO_CARTAO VARCHAR(50) " & vbNewLine
        Sql &= "      END " & vbNewLine
        Sql &= "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_NSU' AND  " & vbNewLine
        Sql &= " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= "      BEGIN " & vbNewLine
        Sql &= " 		     ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 			     ADD NRO_NSU VARCHAR(50) " & vbNewLine
        Sql &= "      END " & vbNewLine
        Sql &= "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_AUTORIZACAO' AND  " & vbNewLine
        Sql &= " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= "      BEGIN " & vbNewLine
        Sql &= " 		     ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 			     ADD NRO_AUTORIZACAO VARCHAR(50) " & vbNewLine
        Sql &= "      END " & vbNewLine
        ' For example, on a table that already has every column except VLR_LIMITE, only this one
        ' ALTER runs in the whole branch; every other IF evaluates false and does nothing.
        Sql &= "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_LIMITE' AND  " & vbNewLine
        Sql &= " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= "      BEGIN " & vbNewLine
        Sql &= " 	      	ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 			     ADD VLR_LIMITE DECIMAL(12,3) " & vbNewLine
        Sql &= "      END " & vbNewLine
        Sql &= "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA_TROCA' AND  " & vbNewLine
        Sql &= " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= "      BEGIN " & vbNewLine
        Sql &= " 	      	ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 			     ADD COD_LOJA_TROCA VARCHAR(10) " & vbNewLine
        Sql &= "      END " & vbNewLine
        Sql &= "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_TROCA' AND  " & vbNewLine
        Sql &= " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= "      BEGIN " & vbNewLine
        Sql &= " 	      	ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 			     ADD DTA_TROCA DATETIME " & vbNewLine
        Sql &= "      END " & vbNewLine
        Sql &= "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_IMPRIME' AND  " & vbNewLine
        Sql &= " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= "      BEGIN " & vbNewLine
        Sql &= " 	      	ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 			     ADD QTD_IMPRIME INT " & vbNewLine
        Sql &= "      END " & vbNewLine
        ' PER_FCP is the last column ensured. A column added after it must go before the END on
        ' the following lines so it stays inside the upgrade branch.
        Sql &= "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_FCP' AND  " & vbNewLine
        Sql &= " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_ORCAMENTO')) " & vbNewLine
        Sql &= "      BEGIN " & vbNewLine
        Sql &= " 	      	ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        Sql &= " 			     ADD PER_FCP DECIMAL(5,2) " & vbNewLine
        Sql &= "      END " & vbNewLine

        ' This END closes the ELSE block; whatever follows runs for both new and existing tables.
        Sql &= " END " & vbNewLine

        ' The key is looked up by name in sys.objects, where constraint names live, so the ALTER
        ' runs only when no object at all carries that name. If the table already has a primary
        ' key under another name, this ALTER fails, because a table can hold only one primary key.
        Sql &= " IF NOT EXISTS( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ITENS_ORCAMENTO_PK') " & vbNewLine
        Sql &= "  BEGIN " & vbNewLine
        Sql &= "  		ALTER TABLE TB_ITENS_ORCAMENTO " & vbNewLine
        ' The key covers five columns in this order. When the table has no clustered index yet,
        ' SQL Server creates the primary key as a clustered index by default, and this order also
        ' sets the order of that index. Adding the constraint fails if existing rows repeat the
        ' same five values.
        Sql &= "  			ADD CONSTRAINT TB_ITENS_ORCAMENTO_PK PRIMARY KEY (COD_LOJA,  " & vbNewLine
        Sql &= "  															     COD_PRODUTO,  " & vbNewLine
        Sql &= "  															     NRO_ORCAMENTO,  " & vbNewLine
        Sql &= "  															     DTA_ORCAMENTO, " & vbNewLine
        Sql &= "  															     IDE_SEQFIS) " & vbNewLine
        Sql &= " END " & vbNewLine

        ' The caller receives one batch with no GO separators, so it must be sent as a single
        ' command, and SQL Server compiles all its statements together.
        Return Sql
    End Function

End Class
