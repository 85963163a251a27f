Partial Public Class Script

    ''' <summary>
    ''' Builds one script that alters TB_PRODUTO_ESTOQUE. Every step tests the current schema first,
    ''' so running the script on an already-upgraded database changes nothing.
    ''' </summary>
    Private Shared Function AltProdEstoque() As String

        ' AltProdEstoque is built by assigning the first fragment and then appending each later
        ' one with &=, so the T-SQL runs in exactly the order written: foreign key and primary key
        ' drops, then type changes, then column drops, then the FLAG_KIT move. The text contains
        ' no GO, so if it is sent as one batch, SQL Server compiles all of it before running any
        ' of it. The final UPDATE sits inside EXEC, so its reference to TB_PRODUTO_BASICO.FLAG_KIT
        ' is compiled only when the guard is true. A rerun after that column is gone therefore
        ' still compiles.
        Try
            ' Every fragment ends in vbCrLf so that the keywords of adjacent statements never run
            ' together.
            AltProdEstoque = " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ENDERECO_PRODUTO_TB_PRODUTO_ESTOQUE_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_ENDERECO_PRODUTO_TB_PRODUTO_ESTOQUE_FK1 " & vbCrLf & _
                             " END " & vbCrLf

            ' Both the ..._FK1 and ..._FK names are checked, and whichever exists is dropped. Each
            ' IF EXISTS makes the step a no-op on a rerun.
            AltProdEstoque &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_ESTOQUE_TB_SITUACAO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_PRODUTO_ESTOQUE_TB_SITUACAO_FK1 " & vbCrLf & _
                             " END " & vbCrLf

            ' This block and the one before it can both fire on a database that has both names,
            ' and each DROP runs on its own. The name test searches SYS.OBJECTS across the whole
            ' database without filtering on the parent table, so it is true whenever any object
            ' has that name, while the DROP always targets TB_PRODUTO_ESTOQUE. If either key uses
            ' COD_SITUACAO, it has to be gone before that column is dropped near the end of the
            ' function, because SQL Server will not drop a column that a foreign key still uses.
            AltProdEstoque &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_ESTOQUE_TB_SITUACAO_FK') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_PRODUTO_ESTOQUE_TB_SITUACAO_FK " & vbCrLf & _
                             " END " & vbCrLf

            ' TB_TRIBUTACAO_TB_PRODUTO_ESTOQUE_FK is also dropped by AltTributacao. Both drops are
            ' guarded, so it makes no difference which script runs first.
            AltProdEstoque &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TRIBUTACAO_TB_PRODUTO_ESTOQUE_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_TRIBUTACAO_TB_PRODUTO_ESTOQUE_FK1 " & vbCrLf & _
                             " END " & vbCrLf

            ' Within this function the only condition for the drop is that the name exists.
            ' AltTributacao drops the same key only when TB_TRIBUTACAO.COD_TRIBUTACAO has type id
            ' 231 and TB_TRIBUTACAO_PK exists. The key has to be gone before TB_TRIBUTACAO_PK can
            ' be dropped, since SQL Server refuses to drop a primary key that a foreign key still
            ' references. If the key is on this table's COD_TRIBUTACAO, removing it here also lets
            ' that column be retyped and then dropped further down.
            AltProdEstoque &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TRIBUTACAO_TB_PRODUTO_ESTOQUE_FK') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_TRIBUTACAO_TB_PRODUTO_ESTOQUE_FK " & vbCrLf & _
                             " END " & vbCrLf

            ' The foreign key is dropped before COD_PIS inside the same block, because the column
            ' cannot be dropped while the constraint references it.
            AltProdEstoque &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_ESTOQUE_TB_PIS_FK') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_ESTOQUE  " & vbCrLf & _
                             "		        DROP CONSTRAINT TB_PRODUTO_ESTOQUE_TB_PIS_FK " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                             "		        DROP COLUMN COD_PIS " & vbCrLf & _
                             "END " & vbCrLf

            ' Here the column drop is tied to the constraint: COD_COFIS is dropped only while
            ' TB_PRODUTO_ESTOQUE_TB_COFIS_FK exists. If the constraint is already gone but the
            ' column is still there, this block does nothing and the column stays. When the block
            ' runs, its two ALTER statements run one after the other. Unless a transaction is
            ' opened around the script, a failed DROP COLUMN leaves the constraint dropped and the
            ' column in place, and a rerun then skips both. The COD_PIS block above behaves the
            ' same way.
            AltProdEstoque &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_ESTOQUE_TB_COFIS_FK') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_ESTOQUE  " & vbCrLf & _
                             "		        DROP CONSTRAINT TB_PRODUTO_ESTOQUE_TB_COFIS_FK " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                             "		        DROP COLUMN COD_COFIS " & vbCrLf & _
                             "END " & vbCrLf

            ' The primary key is dropped without checking which columns it covers, and nothing
            ' later in this function adds a key back, so TB_PRODUTO_ESTOQUE ends the script
            ' without PK_TB_PRODUTO_ESTOQUE. SQL Server rejects ALTER COLUMN and DROP COLUMN on a
            ' column that belongs to a primary key. So if any column changed or dropped below is
            ' part of this key, dropping the key first is what lets those statements succeed. If
            ' another table has a foreign key that references this key, the DROP CONSTRAINT itself
            ' fails.
            AltProdEstoque &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_PRODUTO_ESTOQUE') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "     ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                             "	      DROP CONSTRAINT PK_TB_PRODUTO_ESTOQUE " & vbCrLf & _
                             " END " & vbCrLf

            ' If this key is on COD_ORIGEM, it has to be gone before the column-drop block near
            ' the end removes COD_ORIGEM. That block drops its columns one statement at a time. If
            ' one DROP COLUMN is refused because a key still uses the column, the columns dropped
            ' before it in the same block stay dropped, unless a transaction is opened around the
            ' script. A database where this constraint never existed skips the block, and so does
            ' one where an earlier run already dropped it.
            AltProdEstoque &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_ESTOQUE_TB_ORIGEM_FK')" & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              "      ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                              "           DROP CONSTRAINT TB_PRODUTO_ESTOQUE_TB_ORIGEM_FK" & vbCrLf & _
                              " END " & vbCrLf

            ' This follows the same pattern as the TB_ORIGEM key above: if the key is on IDE_MVA,
            ' it has to be gone before that column is dropped further down. The COD_TRIBUTACAO
            ' block that follows first confirms the table exists, then reads system_type_id
            ' through two nested lookups. The inner SELECT turns the table name into an OBJECT_ID,
            ' and the outer one finds the column by that id and its name. The retype keeps NULL
            ' allowed, so existing NULLs pass, but any value longer than one character makes the
            ' ALTER fail.
            AltProdEstoque &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_ESTOQUE_TB_MVA_FK')" & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              "      ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                              "           DROP CONSTRAINT TB_PRODUTO_ESTOQUE_TB_MVA_FK" & vbCrLf & _
                              " END " & vbCrLf

            ' If COD_TRIBUTACAO is missing, the subquery yields NULL, the comparison is not true,
            ' and the ALTER is skipped.
            AltProdEstoque &= " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              "       IF (SELECT system_type_id FROM SYS.COLUMNS " & vbCrLf & _
                              "		         WHERE OBJECT_ID =  " & vbCrLf & _
                              "				         ( SELECT OBJECT_ID FROM SYS.TABLES " & vbCrLf & _
                              "					         WHERE NAME = 'TB_PRODUTO_ESTOQUE') " & vbCrLf & _
                              "					            AND NAME = 'COD_TRIBUTACAO') = 231 " & vbCrLf & _
                              "       BEGIN " & vbCrLf & _
                              "	            ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                              "		            ALTER COLUMN COD_TRIBUTACAO CHAR(1) NULL " & vbCrLf & _
                              "       END " & vbCrLf & _
                              " END " & vbCrLf

            ' Only a column whose scale is exactly 3 is changed, so a rerun leaves DECIMAL(13,4)
            ' alone. DECIMAL(13,4) keeps 9 integer digits: the largest value is 999999999.9999,
            ' and 12.345 becomes 12.3450.
            AltProdEstoque &= "IF (SELECT SCALE FROM SYS.COLUMNS " & vbCrLf & _
                              "                WHERE " & vbCrLf & _
                              "                NAME = 'VALOR_VENDA' AND " & vbCrLf & _
                              "                OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbCrLf & _
                              "			                        WHERE NAME = 'TB_PRODUTO_ESTOQUE')) = 3  " & vbCrLf & _
                              "BEGIN " & vbCrLf & _
                              "ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                              "ALTER COLUMN VALOR_VENDA DECIMAL(13,4) " & vbCrLf & _
                              "END " & vbCrLf

            ' This uses the same test as VALOR_VENDA above. SCALE comes from SYS.COLUMNS for the
            ' column whose OBJECT_ID matches TB_PRODUTO_ESTOQUE. If the table or the column is
            ' missing, the subquery yields NULL, NULL = 3 is not true, and the block is skipped.
            ' The ALTER names no NULL or NOT NULL, so the resulting nullability is decided by SQL
            ' Server's defaults for ALTER COLUMN, not by this text. A stored value with more than
            ' 9 integer digits, such as 1234567890.5, cannot be converted and makes the ALTER
            ' fail, while 150.125 becomes 150.1250.
            AltProdEstoque &= "IF (SELECT SCALE FROM SYS.COLUMNS " & vbCrLf & _
                              "                WHERE " & vbCrLf & _
                              "                NAME = 'VALOR_COMPRA' AND " & vbCrLf & _
                              "                OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbCrLf & _
                              "                               WHERE NAME = 'TB_PRODUTO_ESTOQUE')) = 3  " & vbCrLf & _
                              "BEGIN " & vbCrLf & _
                              " " & vbCrLf & _
                              "ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                              "ALTER COLUMN VALOR_COMPRA DECIMAL(13,4) " & vbCrLf & _
                              "END " & vbCrLf

            ' Each of the four scale checks is independent, so a column already at scale 4 does
            ' not stop the others. The OBJECT_ID lookup matches the table by name only, and the
            ' scalar subquery expects a single row. The test therefore assumes that just one
            ' schema holds a table called TB_PRODUTO_ESTOQUE; with two such tables, SQL Server
            ' raises a subquery error. A scale of 2 or 5 also fails the = 3 test and leaves the
            ' column untouched. For example, a DECIMAL(10,3) column holding 45.5 becomes
            ' DECIMAL(13,4) holding 45.5000.
            AltProdEstoque &= "IF (SELECT SCALE FROM SYS.COLUMNS " & vbCrLf & _
                              "                   WHERE " & vbCrLf & _
                              "                   NAME = 'VALOR_PRECO_ANTERIOR' AND " & vbCrLf & _
                              "                   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbCrLf & _
                              "			                           WHERE NAME = 'TB_PRODUTO_ESTOQUE')) = 3  " & vbCrLf & _
                              "BEGIN " & vbCrLf & _
                              " " & vbCrLf & _
                              "ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                              "ALTER COLUMN VALOR_PRECO_ANTERIOR DECIMAL(13,4) " & vbCrLf & _
                              "END " & vbCrLf

            ' This is the last of the four price columns. Going from scale 3 to scale 4 only
            ' appends a zero, so no stored value is rounded: 0.125 becomes 0.1250. A DECIMAL(12,3)
            ' column, which also allows 9 integer digits, keeps every value. The column-drop block
            ' that follows tests each column on its own, so a database that still has only some of
            ' those columns has the rest removed. That block, the PER_MARGEM change and the
            ' FLAG_KIT move each have their own guard, so these four scale changes do not depend
            ' on them.
            AltProdEstoque &= "IF (SELECT SCALE FROM SYS.COLUMNS " & vbCrLf & _
                              "                   WHERE " & vbCrLf & _
                              "                   NAME = 'VALOR_DESCONTO_1' AND " & vbCrLf & _
                              "                   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES " & vbCrLf & _
                              "			                           WHERE NAME = 'TB_PRODUTO_ESTOQUE')) = 3  " & vbCrLf & _
                              "BEGIN " & vbCrLf & _
                              " " & vbCrLf & _
                              "ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                              "ALTER COLUMN VALOR_DESCONTO_1 DECIMAL(13,4) " & vbCrLf & _
                              "END " & vbCrLf

            ' The columns are dropped only after the constraints on them were dropped earlier in
            ' this script. SQL Server refuses to drop a column that a constraint still references,
            ' so those steps must stay above this one.
            AltProdEstoque &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                              "						WHERE OBJECT_ID = " & vbCrLf & _
                              "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbCrLf & _
                              "							  NAME = 'COD_TRIBUTACAO')" & vbCrLf & _
                              "       BEGIN" & vbCrLf & _
                              "			   ALTER TABLE TB_PRODUTO_ESTOQUE" & vbCrLf & _
                              "				   DROP COLUMN COD_TRIBUTACAO" & vbCrLf & _
                              "      END" & vbCrLf & _
                              "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                              "						WHERE OBJECT_ID = " & vbCrLf & _
                              "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbCrLf & _
                              "							  NAME = 'TRIBUTACAO')" & vbCrLf & _
                              "       BEGIN" & vbCrLf & _
                              "			   ALTER TABLE TB_PRODUTO_ESTOQUE" & vbCrLf & _
                              "				   DROP COLUMN TRIBUTACAO" & vbCrLf & _
                              "      END" & vbCrLf & _
                              "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                              "						WHERE OBJECT_ID = " & vbCrLf & _
                              "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbCrLf & _
                              "							  NAME = 'COD_SITUACAO')" & vbCrLf & _
                              "       BEGIN" & vbCrLf & _
                              "			   ALTER TABLE TB_PRODUTO_ESTOQUE" & vbCrLf & _
                              "				   DROP COLUMN COD_SITUACAO" & vbCrLf & _
                              "      END" & vbCrLf & _
                              "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                              "						WHERE OBJECT_ID = " & vbCrLf & _
                              "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbCrLf & _
                              "							  NAME = 'PER_SITUACAO')" & vbCrLf & _
                              "       BEGIN" & vbCrLf & _
                              "			   ALTER TABLE TB_PRODUTO_ESTOQUE" & vbCrLf & _
                              "				   DROP COLUMN PER_SITUACAO" & vbCrLf & _
                              "      END" & vbCrLf & _
                              "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                              "						WHERE OBJECT_ID = " & vbCrLf & _
                              "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbCrLf & _
                              "							  NAME = 'COD_ORIGEM')" & vbCrLf & _
                              "       BEGIN" & vbCrLf & _
                              "			   ALTER TABLE TB_PRODUTO_ESTOQUE" & vbCrLf & _
                              "				   DROP COLUMN COD_ORIGEM" & vbCrLf & _
                              "      END" & vbCrLf & _
                              "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                              "						WHERE OBJECT_ID = " & vbCrLf & _
                              "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbCrLf & _
                              "							  NAME = 'IDE_MVA')" & vbCrLf & _
                              "       BEGIN" & vbCrLf & _
                              "			   ALTER TABLE TB_PRODUTO_ESTOQUE" & vbCrLf & _
                              "				   DROP COLUMN IDE_MVA" & vbCrLf & _
                              "      END" & vbCrLf & _
                              "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                              "						WHERE OBJECT_ID = " & vbCrLf & _
                              "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND " & vbCrLf & _
                              "							  NAME = 'VALOR_IPI')" & vbCrLf & _
                              "       BEGIN" & vbCrLf & _
                              "			   ALTER TABLE TB_PRODUTO_ESTOQUE" & vbCrLf & _
                              "				   DROP COLUMN VALOR_IPI" & vbCrLf & _
                              "      END" & vbCrLf & _
                              " END " & vbCrLf

            ' DECIMAL(8,4) holds up to 9999.9999. An existing value with more than 4 integer
            ' digits makes the ALTER fail.
            AltProdEstoque &= " IF (SELECT SCALE FROM sys.columns " & vbCrLf & _
                              "				WHERE " & vbCrLf & _
                              "				OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_PRODUTO_ESTOQUE') AND" & vbCrLf & _
                              "				NAME = 'PER_MARGEM') = 3" & vbCrLf & _
                              " BEGIN" & vbCrLf & _
                              "		ALTER TABLE TB_PRODUTO_ESTOQUE" & vbCrLf & _
                              "			ALTER COLUMN PER_MARGEM DECIMAL(8,4)" & vbCrLf & _
                              " END" & vbCrLf

            ' The flag is copied per COD_PRODUTO before the source column is dropped. Products
            ' with no TB_PRODUTO_BASICO row get NULL. Once the column is gone, the EXISTS test is
            ' false, so the move runs only once.
            AltProdEstoque &= " IF EXISTS (SELECT NAME FROM SYS.COLUMNS  " & vbCrLf & _
 " 					   WHERE  " & vbCrLf & _
 " 					   NAME = 'FLAG_KIT' AND  " & vbCrLf & _
 " 					   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbCrLf & _
 " 													 WHERE  " & vbCrLf & _
 " 													 NAME = 'TB_PRODUTO_BASICO')) " & vbCrLf & _
 " BEGIN " & vbCrLf & _
 " 	      EXEC('UPDATE TB_PRODUTO_ESTOQUE SET " & vbCrLf & _
 " 	      FLAG_KIT = (SELECT FLAG_KIT FROM TB_PRODUTO_BASICO WHERE COD_PRODUTO = TB_PRODUTO_ESTOQUE.COD_PRODUTO)') " & vbCrLf & _
 "  " & vbCrLf & _
 " 	  ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
 " 		DROP COLUMN FLAG_KIT " & vbCrLf & _
 " END " & vbCrLf

        Catch ex As Exception
            ' On any exception the caller receives an empty string rather than a partial script.
            AltProdEstoque = String.Empty
        End Try

    End Function
    ''' <summary>
    ''' Builds the TB_PROMOCAO and TB_PROMO_PRODUTO changes.
    ''' </summary>
    Private Shared Function AltPromocao() As String

        ' MAX_LENGTH counts bytes, which equals characters only for single-byte types such as
        ' VARCHAR. The primary key is dropped first because a key column cannot be altered while
        ' the key exists. The column is made NOT NULL so the key can be re-added. The ALTER fails
        ' if a code is longer than 7 characters, and ADD CONSTRAINT fails on duplicate codes.
        AltPromocao = " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND " & vbCrLf & _
                      "    EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMOCAO_PK') AND " & vbCrLf & _
                      "           ((SELECT MAX_LENGTH FROM SYS.COLUMNS  " & vbCrLf & _
                      "				                    WHERE OBJECT_ID =  " & vbCrLf & _
                      "					 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PROMOCAO') AND  " & vbCrLf & _
                      "					  NAME = 'COD_PROMOCAO') <> 7) " & vbCrLf & _
                      " BEGIN " & vbCrLf & _
                      " " & vbCrLf & _
                      "	IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMOCAO_PK') " & vbCrLf & _
                      "  BEGIN " & vbCrLf & _
                      "    ALTER TABLE TB_PROMOCAO " & vbCrLf & _
                      "	      DROP CONSTRAINT TB_PROMOCAO_PK " & vbCrLf & _
                      "  END " & vbCrLf & _
                      " " & vbCrLf & _
                      "    ALTER TABLE TB_PROMOCAO " & vbCrLf & _
                      "		   ALTER COLUMN COD_PROMOCAO VARCHAR(7) NOT NULL " & vbCrLf & _
                      " " & vbCrLf & _
                      "    ALTER TABLE TB_PROMOCAO " & vbCrLf & _
                      "	      ADD CONSTRAINT TB_PROMOCAO_PK PRIMARY KEY (COD_PROMOCAO) " & vbCrLf & _
                      " " & vbCrLf & _
                      " END " & vbCrLf

        ' Runs while fewer than 4 columns are recorded for TB_PROMO_PRODUTO_FK, including when
        ' that constraint does not exist at all (count 0). This block only drops keys and adds
        ' none back.
        AltPromocao &= " IF (SELECT COUNT(*) FROM INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE WHERE CONSTRAINT_NAME = 'TB_PROMO_PRODUTO_FK') < 4" & vbCrLf & _
                       " BEGIN" & vbCrLf & _
                       "	IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMO_PRODUTO_TB_PROMOCAO_FK')" & vbCrLf & _
                       "	BEGIN" & vbCrLf & _
                       "			ALTER TABLE TB_PROMO_PRODUTO" & vbCrLf & _
                       "				DROP CONSTRAINT TB_PROMO_PRODUTO_TB_PROMOCAO_FK" & vbCrLf & _
                       "	END" & vbCrLf & vbCrLf & _
                       "	IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMO_PRODUTO_PK')" & vbCrLf & _
                       "	BEGIN" & vbCrLf & _
                       "			ALTER TABLE TB_PROMO_PRODUTO" & vbCrLf & _
                       "				DROP CONSTRAINT TB_PROMO_PRODUTO_PK" & vbCrLf & _
                       "	END" & vbCrLf & vbCrLf & _
                       "	UPDATE TB_PROMO_PRODUTO SET QTD_COMPRE = 0 WHERE QTD_COMPRE IS NULL" & vbCrLf & _
                       "	UPDATE TB_PROMO_PRODUTO SET QTD_PAGUE = 0 WHERE QTD_PAGUE IS NULL" & vbCrLf & vbCrLf & _
                       "	ALTER TABLE TB_PROMO_PRODUTO " & vbCrLf & _
                       "		ALTER COLUMN QTD_COMPRE INT NOT NULL" & vbCrLf & vbCrLf & _
                       "	ALTER TABLE TB_PROMO_PRODUTO " & vbCrLf & _
                       "		ALTER COLUMN QTD_PAGUE INT NOT NULL" & vbCrLf & _
                       " END " & vbCrLf

    End Function
    ''' <summary>
    ''' Builds the TB_TITULO_FINANCEIRO changes. Each step is skipped if the table or column is
    ''' already in the target state.
    ''' </summary>
    Private Shared Function AltTituloFinanceiro() As String

        ' The four blocks of this function are concatenated in this order, and each carries its
        ' own guard, so skipping one has no effect on the others. This one drops
        ' COD_SUBGRUPO_FINANCEIRO only while SYS.COLUMNS still lists it for TB_TITULO_FINANCEIRO.
        ' If the table is missing, the inner OBJECT_ID lookup is NULL, no column matches, and
        ' EXISTS is false. No constraint or index is dropped first, so the DROP COLUMN succeeds
        ' only when nothing else depends on the column. In the widening blocks below, a
        ' VARCHAR(15) column reports MAX_LENGTH 15, so 15 < 20 widens it, and afterwards 20 < 20
        ' is false.
        AltTituloFinanceiro = " IF  EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_SUBGRUPO_FINANCEIRO' AND OBJECT_ID = " & vbCrLf & _
                              "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbCrLf & _
                              "		BEGIN" & vbCrLf & _
                              "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbCrLf & _
                              "				DROP COLUMN COD_SUBGRUPO_FINANCEIRO " & vbCrLf & _
                              " END" & vbCrLf

        ' Only widens the column. If NRO_DOCUMENTO_PAGO is missing, MAX_LENGTH is NULL and the
        ' block is skipped.
        AltTituloFinanceiro &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO') AND  " & vbCrLf & _
                               "    (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'NRO_DOCUMENTO_PAGO' AND   " & vbCrLf & _
                               " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO') ) < 20   " & vbCrLf & _
                               " BEGIN  " & vbCrLf & _
                               " 		ALTER TABLE TB_TITULO_FINANCEIRO " & vbCrLf & _
                               " 			ALTER COLUMN NRO_DOCUMENTO_PAGO VARCHAR(20) " & vbCrLf & _
                               " END " & vbCrLf

        ' Strips the leading '1' from 4-character bank codes, so '1234' becomes '234'. Codes that
        ' are already 3 characters do not match, so a rerun changes nothing. LEN ignores trailing
        ' spaces, so '1234 ' also qualifies.
        AltTituloFinanceiro &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO' )" & vbCrLf & _
                               " BEGIN " & vbCrLf & _
                               "    UPDATE TB_TITULO_FINANCEIRO SET " & vbCrLf & _
                               "            COD_BANCO = SUBSTRING(COD_BANCO,2,3) " & vbCrLf & _
                               "            WHERE " & vbCrLf & _
                               "            LEN(COD_BANCO) = 4 AND " & vbCrLf & _
                               "            SUBSTRING(COD_BANCO,1,1) = '1' " & vbCrLf & _
                               " END " & vbCrLf

        ' Only widens the column; a length of 30 or more is left as it is.
        AltTituloFinanceiro &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO') AND  " & vbCrLf & _
                               "    (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'DSC_CARTAO' AND   " & vbCrLf & _
                               " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO') ) < 30   " & vbCrLf & _
                               " BEGIN  " & vbCrLf & _
                               " 		ALTER TABLE TB_TITULO_FINANCEIRO " & vbCrLf & _
                               " 			ALTER COLUMN DSC_CARTAO VARCHAR(30) " & vbCrLf & _
                               " END " & vbCrLf

    End Function
    ''' <summary>
    ''' Builds the TB_TITULO_VENDA change.
    ''' </summary>
    Private Shared Function AltTituloVenda() As String

        ' The DECIMAL type id is read from sys.types rather than written as a literal. Once
        ' NRO_TITULO is VARCHAR, the test is false and the block is skipped.
        AltTituloVenda = " IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_TITULO_VENDA') AND " & vbCrLf & _
                         "	     (SELECT SYSTEM_TYPE_ID FROM sys.columns  " & vbCrLf & _
                         "				  WHERE  " & vbCrLf & _
                         "				  name = 'NRO_TITULO' AND    " & vbCrLf & _
                         "				  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables    " & vbCrLf & _
                         "												WHERE    " & vbCrLf & _
                         "												name = 'TB_TITULO_VENDA')) = ( SELECT SYSTEM_TYPE_ID FROM sys.types WHERE name = 'DECIMAL')   " & vbCrLf & _
                         " BEGIN   " & vbCrLf & _
                         " " & vbCrLf & _
                         "    IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TITULO_VENDA_PK') " & vbCrLf & _
                         "    BEGIN " & vbCrLf & _
                         "		ALTER TABLE TB_TITULO_VENDA " & vbCrLf & _
                         "			DROP CONSTRAINT TB_TITULO_VENDA_PK " & vbCrLf & _
                         "    END " & vbCrLf & _
                         " " & vbCrLf & _
                         "    IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TITULO_TB_TITULO_VENDA_FK1')  " & vbCrLf & _
                         "    BEGIN  " & vbCrLf & _
                         "	      ALTER TABLE TB_TITULO_VENDA " & vbCrLf & _
                         "		      DROP CONSTRAINT TB_TITULO_TB_TITULO_VENDA_FK1  " & vbCrLf & _
                         "    END  " & vbCrLf & _
                         " " & vbCrLf & _
                         "	ALTER TABLE TB_TITULO_VENDA  " & vbCrLf & _
                         "		ALTER COLUMN NRO_TITULO VARCHAR(15) NOT NULL   " & vbCrLf & _
                         "   " & vbCrLf & _
                         " END " & vbCrLf

    End Function
    ''' <summary>
    ''' Builds the TB_TRANSLOJA change. The column is retyped only when its system_type_id is 108; a
    ''' missing column yields NULL and skips the block.
    ''' </summary>
    Private Shared Function AltTransLoja() As String

        ' The outer IF EXISTS checks only the table. The inner test reads IDE_NOTA's
        ' SYSTEM_TYPE_ID, finding the column through the table's OBJECT_ID and its name. When the
        ' type matches, existing values are converted to text, and the ALTER fails if any
        ' converted value needs more than 15 characters. No NULL or NOT NULL is given, so the
        ' resulting nullability comes from SQL Server's ALTER COLUMN defaults. If IDE_NOTA is part
        ' of a key, index or foreign key, the ALTER is refused while that object exists, and this
        ' function drops none of them first.
        AltTransLoja = " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') " & vbCrLf & _
                       " BEGIN " & vbCrLf & _
                       "       IF (SELECT SYSTEM_TYPE_ID FROM SYS.COLUMNS  WHERE OBJECT_ID =  " & vbCrLf & _
                       "                        (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND " & vbCrLf & _
                       "                  NAME = 'IDE_NOTA') = 108 " & vbCrLf & _
                       "       BEGIN " & vbCrLf & _
                       "             ALTER TABLE TB_TRANSLOJA " & vbCrLf & _
                       "                 ALTER COLUMN IDE_NOTA VARCHAR(15) " & vbCrLf & _
                       "       END " & vbCrLf & _
                       " END " & vbCrLf

    End Function
    ''' <summary>
    ''' Builds the TB_TRIBUTACAO change. Runs only while COD_TRIBUTACAO still has system_type_id
    ''' 231.
    ''' </summary>
    Private Shared Function AltTributacao() As String

        ' Inside the type test the order matters. The two foreign keys held by TB_NOTA_PRODUTO and
        ' TB_PRODUTO_ESTOQUE are dropped before TB_TRIBUTACAO_PK, because a primary key that any
        ' foreign key still references cannot be dropped, so any other such key would make that
        ' DROP fail. The primary key is dropped before the column is retyped, because a primary
        ' key column cannot be altered. The foreign key drops run only while TB_TRIBUTACAO_PK
        ' exists, and none of the three constraints is added back here. The ALTER to CHAR(1) NOT
        ' NULL fails if any row holds NULL or a value longer than one character.
        AltTributacao = " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TRIBUTACAO') " & vbCrLf & _
                        " BEGIN " & vbCrLf & _
                        "       IF (SELECT system_type_id FROM SYS.COLUMNS " & vbCrLf & _
                        "		         WHERE OBJECT_ID =  " & vbCrLf & _
                        "				         ( SELECT OBJECT_ID FROM SYS.TABLES " & vbCrLf & _
                        "					         WHERE NAME = 'TB_TRIBUTACAO') " & vbCrLf & _
                        "					            AND NAME = 'COD_TRIBUTACAO') = 231 " & vbCrLf & _
                        "       BEGIN " & vbCrLf & _
                        "	            IF EXISTS ( SELECT NAME FROM SYS.objects WHERE NAME = 'TB_TRIBUTACAO_PK') " & vbCrLf & _
                        "             BEGIN " & vbCrLf & _
                        "             IF EXISTS ( SELECT NAME FROM SYS.objects WHERE NAME = 'TB_NOTA_PRODUTO_TB_TRIBUTACAO_FK') " & vbCrLf & _
                        "             BEGIN " & vbCrLf & _
                        "		               ALTER TABLE  TB_NOTA_PRODUTO " & vbCrLf & _
                        "			               DROP CONSTRAINT TB_NOTA_PRODUTO_TB_TRIBUTACAO_FK " & vbCrLf & _
                        "             END " & vbCrLf & _
                        "             IF EXISTS ( SELECT NAME FROM SYS.objects WHERE NAME = 'TB_TRIBUTACAO_TB_PRODUTO_ESTOQUE_FK') " & vbCrLf & _
                        "             BEGIN " & vbCrLf & _
                        "		               ALTER TABLE  TB_PRODUTO_ESTOQUE " & vbCrLf & _
                        "			               DROP CONSTRAINT TB_TRIBUTACAO_TB_PRODUTO_ESTOQUE_FK " & vbCrLf & _
                        "             END " & vbCrLf & _
                        "		               ALTER TABLE TB_TRIBUTACAO  " & vbCrLf & _
                        "			               DROP CONSTRAINT TB_TRIBUTACAO_PK " & vbCrLf & _
                        "             END " & vbCrLf & _
                        "	            ALTER TABLE TB_TRIBUTACAO " & vbCrLf & _
                        "		            ALTER COLUMN COD_TRIBUTACAO CHAR(1) NOT NULL " & vbCrLf & _
                        "       END " & vbCrLf & _
                        " END " & vbCrLf

    End Function
    ''' <summary>
    ''' TB_UNIDADE_MEDIDA is rebuilt only while COD_UNIDADE_MEDIDA is an identity column. If the
    ''' column or table is missing, IS_IDENTITY is NULL, the test is not true, and the ELSE branch
    ''' runs instead.
    ''' </summary>
    Private Shared Function AltUnidadeMedida() As String

        ' ALTER COLUMN cannot remove an identity property, so this branch rebuilds the column.
        ' Rows are copied to #AUX, the table is emptied, and the identity column is dropped (after
        ' its primary key, since a key column cannot be dropped) and re-added as plain INT NOT
        ' NULL. The rows are then copied back with their original codes, so units 1 and 2 return
        ' as 1 and 2. Adding a NOT NULL column without a default works only because the table is
        ' empty at that moment. TB_PRODUTO_BASICO.COD_UNIDADE_MEDIDA is retyped to INT so both
        ' sides match when the foreign key is re-added. That re-add fails if a product holds a
        ' code missing from TB_UNIDADE_MEDIDA.
        AltUnidadeMedida = " IF (SELECT IS_IDENTITY FROM SYS.COLUMNS WHERE NAME = 'COD_UNIDADE_MEDIDA' AND " & vbCrLf & _
                           " 			OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_UNIDADE_MEDIDA')) = 1 " & vbCrLf & _
                           " BEGIN " & vbCrLf & _
                           " 		IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_BASICO_TB_UNIDADE_MEDIDA_FK') " & vbCrLf & _
                           " 		BEGIN " & vbCrLf & _
                           " 				ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                           " 					DROP CONSTRAINT TB_PRODUTO_BASICO_TB_UNIDADE_MEDIDA_FK " & vbCrLf & _
                           "           ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                           "              ALTER COLUMN COD_UNIDADE_MEDIDA INT " & vbCrLf & _
                           " 		END " & vbCrLf & _
                           " 		IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_UNIDADE_MEDIDA_PK') " & vbCrLf & _
                           " 		BEGIN " & vbCrLf & _
                           " 				ALTER TABLE TB_UNIDADE_MEDIDA " & vbCrLf & _
                           " 					DROP CONSTRAINT TB_UNIDADE_MEDIDA_PK " & vbCrLf & _
                           " 		END " & vbCrLf & _
                           "  " & vbCrLf & _
                           " 		CREATE TABLE #AUX( " & vbCrLf & _
                           " 					COD_UNIDADE_MEDIDA INT, " & vbCrLf & _
                           " 					DSC_UNIDADE_MEDIDA VARCHAR(30), " & vbCrLf & _
                           " 					DTA_ULT_ALTERACAO DATETIME) " & vbCrLf & _
                           "  " & vbCrLf & _
                           " 		INSERT INTO #AUX( " & vbCrLf & _
                           " 			COD_UNIDADE_MEDIDA, " & vbCrLf & _
                           " 			DSC_UNIDADE_MEDIDA, " & vbCrLf & _
                           " 			DTA_ULT_ALTERACAO) " & vbCrLf & _
                           " 			(( " & vbCrLf & _
                           " 			SELECT " & vbCrLf & _
                           " 			COD_UNIDADE_MEDIDA, " & vbCrLf & _
                           " 			DSC_UNIDADE_MEDIDA, " & vbCrLf & _
                           " 			DTA_ULT_ALTERACAO " & vbCrLf & _
                           " 			FROM TB_UNIDADE_MEDIDA)) " & vbCrLf & _
                           "  " & vbCrLf & _
                           " 		DELETE TB_UNIDADE_MEDIDA " & vbCrLf & _
                           "  " & vbCrLf & _
                           " 		ALTER TABLE TB_UNIDADE_MEDIDA " & vbCrLf & _
                           " 			DROP COLUMN COD_UNIDADE_MEDIDA " & vbCrLf & _
                           "  " & vbCrLf & _
                           " 		ALTER TABLE TB_UNIDADE_MEDIDA " & vbCrLf & _
                           " 			ADD COD_UNIDADE_MEDIDA INT NOT NULL " & vbCrLf & _
                           "  " & vbCrLf & _
                           " 		INSERT INTO TB_UNIDADE_MEDIDA( " & vbCrLf & _
                           " 					COD_UNIDADE_MEDIDA, " & vbCrLf & _
                           " 					DSC_UNIDADE_MEDIDA, " & vbCrLf & _
                           " 					DTA_ULT_ALTERACAO) " & vbCrLf & _
                           " 					(( " & vbCrLf & _
                           " 					SELECT " & vbCrLf & _
                           " 					COD_UNIDADE_MEDIDA, " & vbCrLf & _
                           " 					DSC_UNIDADE_MEDIDA, " & vbCrLf & _
                           " 					DTA_ULT_ALTERACAO " & vbCrLf & _
                           " 					FROM #AUX)) " & vbCrLf & _
                           "  " & vbCrLf & _
                           " 		DROP TABLE #AUX " & vbCrLf & _
                           "  " & vbCrLf & _
                           " 		ALTER TABLE TB_UNIDADE_MEDIDA " & vbCrLf & _
                           " 			ADD CONSTRAINT TB_UNIDADE_MEDIDA_PK PRIMARY KEY(COD_UNIDADE_MEDIDA) " & vbCrLf & _
                           "  " & vbCrLf & _
                           " 		ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                           " 			ADD CONSTRAINT TB_PRODUTO_BASICO_TB_UNIDADE_MEDIDA_FK FOREIGN KEY (COD_UNIDADE_MEDIDA) " & vbCrLf & _
                           " 			REFERENCES TB_UNIDADE_MEDIDA (COD_UNIDADE_MEDIDA) " & vbCrLf & _
                           "  " & vbCrLf & _
                           " END " & vbCrLf

        ' This ELSE belongs to the IS_IDENTITY test above. Nothing may be concatenated between
        ' that END and this ELSE, and the END appended at the close of the method closes it.
        AltUnidadeMedida &= " ELSE " & vbCrLf & _
                           " BEGIN " & vbCrLf

        ' This branch drops the product foreign key and the primary key, then retypes the column
        ' and re-adds both keys. The ALTER to INT NOT NULL fails if any row holds
        ' NULL.
        AltUnidadeMedida &= " IF (SELECT SYSTEM_TYPE_ID FROM SYS.COLUMNS  " & vbCrLf & _
                            " 						  WHERE  " & vbCrLf & _
                            " 						  NAME = 'COD_UNIDADE_MEDIDA' AND " & vbCrLf & _
                            " 						  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_UNIDADE_MEDIDA')) = 108 " & vbCrLf & _
                            " BEGIN " & vbCrLf & _
                            " 		IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_BASICO_TB_UNIDADE_MEDIDA_FK') " & vbCrLf & _
                            " 		BEGIN " & vbCrLf & _
                            " 				ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                            " 					DROP CONSTRAINT TB_PRODUTO_BASICO_TB_UNIDADE_MEDIDA_FK " & vbCrLf & _
                            "           ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                            "              ALTER COLUMN COD_UNIDADE_MEDIDA INT " & vbCrLf & _
                            " 		END " & vbCrLf & _
                            "  " & vbCrLf & _
                            " 		IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_UNIDADE_MEDIDA_PK') " & vbCrLf & _
                            " 		BEGIN " & vbCrLf & _
                            " 				ALTER TABLE TB_UNIDADE_MEDIDA " & vbCrLf & _
                            " 					DROP CONSTRAINT TB_UNIDADE_MEDIDA_PK " & vbCrLf & _
                            " 		END " & vbCrLf & _
                            "  " & vbCrLf & _
                            " 		ALTER TABLE TB_UNIDADE_MEDIDA " & vbCrLf & _
                            " 			ALTER COLUMN COD_UNIDADE_MEDIDA INT NOT NULL " & vbCrLf & _
                            "  " & vbCrLf & _
                            " 		ALTER TABLE TB_UNIDADE_MEDIDA " & vbCrLf & _
                            " 			ADD CONSTRAINT TB_UNIDADE_MEDIDA_PK PRIMARY KEY(COD_UNIDADE_MEDIDA) " & vbCrLf & _
                            "  " & vbCrLf & _
                            " 		ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                            " 			ADD CONSTRAINT TB_PRODUTO_BASICO_TB_UNIDADE_MEDIDA_FK FOREIGN KEY (COD_UNIDADE_MEDIDA) " & vbCrLf & _
                            " 			REFERENCES TB_UNIDADE_MEDIDA (COD_UNIDADE_MEDIDA) " & vbCrLf & _
                            " END " & vbCrLf

        ' This END ends the ELSE BEGIN block, so the type 108 test nested in it runs only when the
        ' identity test was not true. Without it the text has an unmatched BEGIN, the whole batch
        ' fails to parse, and neither branch runs. Anything appended after this line sits outside
        ' both branches and runs whatever the identity test returns. In the ELSE branch, a missing
        ' table or column also makes the type lookup NULL, so on such a database neither branch
        ' changes anything.
        AltUnidadeMedida &= " END " & vbCrLf

    End Function
    ''' <summary>
    ''' Builds the TB_USUARIO_SISTEMA change. It only widens the column to 50, is skipped when the
    ''' table or column is missing, and fails if any row holds NULL.
    ''' </summary>
    Private Shared Function AltUsuario() As String

        ' MAX_LENGTH is a byte count, so for VARCHAR it equals the declared length. A VARCHAR(30)
        ' column reports 30, 30 < 50 is true, and the column becomes VARCHAR(50). On the next run
        ' it reports 50, 50 < 50 is false, and nothing changes. Widening never truncates an
        ' existing value. NOT NULL is written out, so the column ends up NOT NULL even if it was
        ' nullable before, and that is the point where a NULL row makes the ALTER fail. The
        ' OBJECT_ID lookup matches the table by name alone, so it expects only one table of that
        ' name.
        AltUsuario = " IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'DSC_USUARIO_SISTEMA' AND" & vbCrLf & _
                     "		  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_USUARIO_SISTEMA')) < 50" & vbCrLf & _
                     " BEGIN " & vbCrLf & _
                     "		ALTER TABLE TB_USUARIO_SISTEMA" & vbCrLf & _
                     "			ALTER COLUMN DSC_USUARIO_SISTEMA VARCHAR(50) NOT NULL" & vbCrLf & _
                     " END" & vbCrLf

    End Function

End Class
