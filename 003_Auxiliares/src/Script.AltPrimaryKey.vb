' Builds, but does not run, a T-SQL script that removes primary key constraints from many tables,
' trying each constraint under the names it may carry, and returns the script as one string.
' AltPrimaryKey appends one guarded block per constraint. Each block tests the name with IF EXISTS
' and then runs ALTER TABLE ... DROP CONSTRAINT, so running the script again on an altered
' database finds nothing and changes nothing. A few blocks do more: they drop foreign keys before
' the key those keys name, remove a column from TB_ACESSOS, and rebuild the TB_TITULO_FINANCEIRO
' key with an extra column. Block order matters because SQL Server will not drop a key that a
' foreign key still references, or a column that a constraint still uses. The caller must execute
' the returned text itself, and gets an empty string if assembly throws.
Partial Public Class Script

#Region "Primary Key"
    ''' <summary>
    ''' Private and Shared, so only code in the Script class can call it. It takes no input and
    ''' reads no state, and every fragment is a literal, so every call returns the same text.
    ''' </summary>
    Private Shared Function AltPrimaryKey() As String
        ' Only string concatenation happens inside the Try, so the Catch path hands back an empty
        ' script rather than propagating an exception; a caller that executes the result should
        ' treat an empty string as nothing to run.
        Try
            ' The script starts empty and each block ends with vbNewLine, so two blocks never
            ' share a line; there is no GO separator anywhere, so if executed as one command the
            ' whole text runs as a single batch.
            Dim SQLTables As String = String.Empty
            ' The existence test looks the name up in SYS.OBJECTS without filtering by table or
            ' object type, so it is true if any object in the database has that name; the drop
            ' then always targets the table written in the block.
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_CARTOES') " & vbNewLine & _
                         " BEGIN " & vbNewLine & _
                         "       ALTER TABLE TB_CARTOES " & vbNewLine & _
                         "             DROP CONSTRAINT PK_TB_CARTOES " & vbNewLine & _
                         " END  " & vbNewLine
            ' TB_ACESSOS_PK is dropped here whenever it exists; the TB_ACESSOS column block near
            ' the end tests for it again before dropping COD_LOJAS, and after this block that
            ' second test normally finds nothing.
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ACESSOS_PK') " & vbNewLine & _
                         " BEGIN " & vbNewLine & _
                         "       ALTER TABLE TB_ACESSOS " & vbNewLine & _
                         "             DROP CONSTRAINT TB_ACESSOS_PK " & vbNewLine & _
                         " END  " & vbNewLine
            ' TB_MODULOS and TB_MODULOS_SHP are separate tables with separately named keys, so
            ' each gets its own guarded block and either can be absent without affecting the
            ' other.
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_MODULOS') " & vbNewLine & _
                         " BEGIN " & vbNewLine & _
                         "       ALTER TABLE TB_MODULOS " & vbNewLine & _
                         "             DROP CONSTRAINT PK_TB_MODULOS " & vbNewLine & _
                         " END  " & vbNewLine
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_MODULOS_SHP') " & vbNewLine & _
                         " BEGIN " & vbNewLine & _
                         "       ALTER TABLE TB_MODULOS_SHP " & vbNewLine & _
                         "             DROP CONSTRAINT PK_TB_MODULOS_SHP " & vbNewLine & _
                         " END  " & vbNewLine
            ' TB_USUARIO_SISTEMA is tested under two names, PK_TB_USUARIO_SISTEMA and
            ' PK_TB_USUARIO_SISTEMA_1, in this block and the next. Because each drop is guarded,
            ' whichever name is present is dropped and the other test simply fails.
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_USUARIO_SISTEMA')  " & vbNewLine & _
                         " BEGIN  " & vbNewLine & _
                         "        ALTER TABLE TB_USUARIO_SISTEMA  " & vbNewLine & _
                         "           DROP CONSTRAINT PK_TB_USUARIO_SISTEMA  " & vbNewLine & _
                         " END " & vbNewLine
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_USUARIO_SISTEMA_1')  " & vbNewLine & _
                         " BEGIN  " & vbNewLine & _
                         "        ALTER TABLE TB_USUARIO_SISTEMA  " & vbNewLine & _
                         "           DROP CONSTRAINT PK_TB_USUARIO_SISTEMA_1  " & vbNewLine & _
                         " END " & vbNewLine
            ' TB_CONSUMIDOR_SEC follows the same two-name pattern, checked as
            ' PK_TB_CONSUMIDOR_SEC_1 here and PK_TB_CONSUMIDOR_SEC_PK in the next block.
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_CONSUMIDOR_SEC_1')" & vbNewLine & _
                         " BEGIN " & vbNewLine & _
                         "      ALTER TABLE TB_CONSUMIDOR_SEC " & vbNewLine & _
                         "            DROP CONSTRAINT PK_TB_CONSUMIDOR_SEC_1" & vbNewLine & _
                         " END " & vbNewLine
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_CONSUMIDOR_SEC_PK') " & vbNewLine & _
                         " BEGIN " & vbNewLine & _
                         "       ALTER TABLE TB_CONSUMIDOR_SEC  " & vbNewLine & _
                         "	           DROP CONSTRAINT PK_TB_CONSUMIDOR_SEC_PK " & vbNewLine & _
                         " END " & vbNewLine
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_DETALHE_FABRICANTE')" & vbNewLine & _
                         " BEGIN " & vbNewLine & _
                         "     ALTER TABLE TB_DETALHE_FABRICANTE " & vbNewLine & _
                         "        DROP CONSTRAINT PK_TB_DETALHE_FABRICANTE" & vbNewLine & _
                         " END " & vbNewLine

            ' The spacing, tabs and line breaks inside these literals only shape the generated
            ' text; T-SQL ignores that whitespace, so uneven indentation between blocks has no
            ' effect.
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_FABRICANTE')" & vbNewLine & _
                         " BEGIN " & vbNewLine & _
                         "     ALTER TABLE TB_FABRICANTE " & vbNewLine & _
                         "        DROP CONSTRAINT PK_TB_FABRICANTE" & vbNewLine & _
                         " END " & vbNewLine
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_GRUPO_COMISSAO') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "       ALTER TABLE TB_GRUPO_COMISSAO" & vbNewLine & _
                          "          DROP CONSTRAINT PK_TB_GRUPO_COMISSAO " & vbNewLine & _
                          " END" & vbNewLine
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_GRUPO_EMPRESA')" & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "      ALTER TABLE TB_GRUPO_EMPRESA " & vbNewLine & _
                          "         DROP CONSTRAINT PK_TB_GRUPO_EMPRESA" & vbNewLine & _
                          " END " & vbNewLine

            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_ITENS') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "	      ALTER TABLE TB_ITENS " & vbNewLine & _
                          "	             DROP CONSTRAINT PK_TB_ITENS " & vbNewLine & _
                          " END " & vbNewLine
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_VDA_MOVCAIXA') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "	      ALTER TABLE TB_VDA_MOVCAIXA " & vbNewLine & _
                          "	          DROP CONSTRAINT PK_TB_VDA_MOVCAIXA" & vbNewLine & _
                          " END " & vbNewLine
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_OCORRENCIA')" & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "      ALTER TABLE TB_OCORRENCIA " & vbNewLine & _
                          "           DROP CONSTRAINT PK_TB_OCORRENCIA" & vbNewLine & _
                          " END " & vbNewLine
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_PRODUTO_BASICO') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "     ALTER TABLE TB_PRODUTO_BASICO " & vbNewLine & _
                          "	      DROP CONSTRAINT PK_TB_PRODUTO_BASICO " & vbNewLine & _
                          " END " & vbNewLine
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_PRODUTO_FABRICANTE') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "    ALTER TABLE TB_PRODUTO_FORNECEDOR  " & vbNewLine & _
                          "			DROP CONSTRAINT PK_TB_PRODUTO_FABRICANTE " & vbNewLine & _
                          " END " & vbNewLine
            ' The key on TB_PROMO_LINHA is dropped here, before the TB_LINHA_PRODUTO block removes
            ' a foreign key declared on this same table. Dropping a table's own key does not
            ' require removing that table's outgoing foreign keys, so this order works.
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_PROMO_LINHA_PK')" & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "      ALTER TABLE TB_PROMO_LINHA " & vbNewLine & _
                          "           DROP CONSTRAINT PK_TB_PROMO_LINHA_PK" & vbNewLine & _
                          " END " & vbNewLine

            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_PROMO_PRODUTO_1') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "      ALTER TABLE TB_PROMO_PRODUTO  " & vbNewLine & _
                          "	      DROP CONSTRAINT PK_TB_PROMO_PRODUTO_1 " & vbNewLine & _
                          " END " & vbNewLine
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_TIPO_CONCILIACAO') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "	   ALTER TABLE TB_TIPO_CONCILIACAO " & vbNewLine & _
                          "     	 DROP CONSTRAINT PK_TB_TIPO_CONCILIACAO " & vbNewLine & _
                          " END " & vbNewLine
            ' TB_TIPO_MOVCAIXA is tested under three names in this block and the next two:
            ' PK_TB_TIPO_MOVCAIXA, TB_TP_MOVCAIXA_PK and PK_TB_TP_MOVCAIXA. Any one that exists is
            ' removed, and the other tests fail harmlessly.
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_TIPO_MOVCAIXA') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "	     ALTER TABLE TB_TIPO_MOVCAIXA " & vbNewLine & _
                          "	        DROP CONSTRAINT PK_TB_TIPO_MOVCAIXA" & vbNewLine & _
                          " END " & vbNewLine
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TP_MOVCAIXA_PK') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "	     ALTER TABLE TB_TIPO_MOVCAIXA " & vbNewLine & _
                          "	        DROP CONSTRAINT TB_TP_MOVCAIXA_PK" & vbNewLine & _
                          " END " & vbNewLine
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_TP_MOVCAIXA') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "	     ALTER TABLE TB_TIPO_MOVCAIXA " & vbNewLine & _
                          "	        DROP CONSTRAINT PK_TB_TP_MOVCAIXA" & vbNewLine & _
                          " END " & vbNewLine
            ' The name test is exact, so only a constraint called TB_PROMO_LOJA_PK1 is dropped; a
            ' key on TB_PROMO_LOJA under any other name stays in place.
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMO_LOJA_PK1')" & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "      ALTER TABLE TB_PROMO_LOJA " & vbNewLine & _
                          "           DROP CONSTRAINT TB_PROMO_LOJA_PK1" & vbNewLine & _
                          " END " & vbNewLine
            ' TB_LINHA_PADRAO_TB_LINHA_PRODUTO_FK and TB_PROMO_LINHA_TB_LINHA_PRODUTO_FK are
            ' dropped before PK_TB_LINHA_PRODUTO, inside the same BEGIN, because SQL Server
            ' refuses to drop a key that a foreign key still references. These foreign keys are
            ' touched only when PK_TB_LINHA_PRODUTO exists, and each has its own guard. Any other
            ' foreign key pointing at this key would still make the final drop fail.
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_LINHA_PRODUTO')" & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "       IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PADRAO_TB_LINHA_PRODUTO_FK')" & vbNewLine & _
                          "       BEGIN " & vbNewLine & _
                          "             ALTER TABLE TB_LINHA_PADRAO " & vbNewLine & _
                          "                DROP CONSTRAINT TB_LINHA_PADRAO_TB_LINHA_PRODUTO_FK" & vbNewLine & _
                          "       END " & vbNewLine & _
                          "       IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMO_LINHA_TB_LINHA_PRODUTO_FK')" & vbNewLine & _
                          "       BEGIN " & vbNewLine & _
                          "             ALTER TABLE TB_PROMO_LINHA " & vbNewLine & _
                          "                DROP CONSTRAINT TB_PROMO_LINHA_TB_LINHA_PRODUTO_FK" & vbNewLine & _
                          "       END " & vbNewLine & _
                          "       ALTER TABLE TB_LINHA_PRODUTO " & vbNewLine & _
                          "           DROP CONSTRAINT PK_TB_LINHA_PRODUTO" & vbNewLine & _
                          " END " & vbNewLine
            ' This block comes after the TB_LINHA_PRODUTO block, so by this point the foreign key
            ' declared on TB_LINHA_PADRAO is already gone whenever PK_TB_LINHA_PRODUTO existed.
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PADRAO_PK') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "         ALTER TABLE TB_LINHA_PADRAO " & vbNewLine & _
                          "            DROP CONSTRAINT TB_LINHA_PADRAO_PK " & vbNewLine & _
                          " END " & vbNewLine
            ' PK_TB_CODIGO_ALTERNATIVO is dropped here unconditionally; TB_CODIGO_ALTERNATIVO_PK
            ' on the same table is a different name and is handled further down under extra
            ' conditions.
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_CODIGO_ALTERNATIVO')" & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "      ALTER TABLE TB_CODIGO_ALTERNATIVO " & vbNewLine & _
                          "           DROP CONSTRAINT PK_TB_CODIGO_ALTERNATIVO" & vbNewLine & _
                          " END " & vbNewLine
            ' TB_COFINS and TB_PIS use the TABLE_PK naming pattern rather than PK_TABLE, and only
            ' that exact name is tested, so a key on either table under another name survives the
            ' script.
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_COFINS_PK') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "	     ALTER TABLE TB_COFINS " & vbNewLine & _
                          "	        DROP CONSTRAINT TB_COFINS_PK " & vbNewLine & _
                          " END " & vbNewLine
            SQLTables &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PIS_PK') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "	     ALTER TABLE TB_PIS " & vbNewLine & _
                          "	        DROP CONSTRAINT TB_PIS_PK " & vbNewLine & _
                          " END " & vbNewLine
            ' From here on blocks pair BEGIN with End in mixed case; T-SQL keywords are
            ' case-insensitive, so these parse the same as the uppercase blocks above.
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_CONSULTA_CHEQUE') " & vbNewLine & _
                         "BEGIN  " & vbNewLine & _
                         "      ALTER TABLE TB_CONSULTA_CHEQUE " & vbNewLine & _
                         "         DROP CONSTRAINT PK_TB_CONSULTA_CHEQUE " & vbNewLine & _
                         " End " & vbNewLine
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_TEF') " & vbNewLine & _
                         "BEGIN " & vbNewLine & _
                         "      ALTER TABLE TB_TEF " & vbNewLine & _
                         "          DROP CONSTRAINT PK_TB_TEF " & vbNewLine & _
                         "End " & vbNewLine
            ' Every simple block removes only the constraint. The table, its columns and its rows
            ' are untouched, and no replacement key is added here.
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_TIPO_SERVICO') " & vbNewLine & _
                         "BEGIN " & vbNewLine & _
                          "	     ALTER TABLE TB_TIPO_SERVICO " & vbNewLine & _
                         "		        DROP CONSTRAINT PK_TB_TIPO_SERVICO  " & vbNewLine & _
                         "End " & vbNewLine
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_MILHAGEM_PREMIO')  " & vbNewLine & _
                         "BEGIN " & vbNewLine & _
                          "	     ALTER TABLE TB_MILHAGEM_PREMIO " & vbNewLine & _
                         "		        DROP CONSTRAINT PK_TB_MILHAGEM_PREMIO  " & vbNewLine & _
                         "End " & vbNewLine
            ' Each remaining simple block has the same shape: test the name, drop it from the
            ' named table, close the block. To cover another table, append another such block
            ' before the Return.
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_ARQUIVO_MAGNETICO')  " & vbNewLine & _
                         "BEGIN " & vbNewLine & _
                          "	     ALTER TABLE TB_ARQUIVO_MAGNETICO " & vbNewLine & _
                         "		        DROP CONSTRAINT PK_TB_ARQUIVO_MAGNETICO  " & vbNewLine & _
                         "End " & vbNewLine
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_MOTIVO_ESTORNO')  " & vbNewLine & _
                         "        BEGIN " & vbNewLine & _
                          "	     ALTER TABLE TB_MOTIVO_ESTORNO " & vbNewLine & _
                         "		        DROP CONSTRAINT PK_TB_MOTIVO_ESTORNO " & vbNewLine & _
                         "        End " & vbNewLine
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_PLANO_CONTAS')  " & vbNewLine & _
                         "        BEGIN " & vbNewLine & _
                         "	     ALTER TABLE TB_PLANO_CONTAS " & vbNewLine & _
                         "		        DROP CONSTRAINT PK_TB_PLANO_CONTAS " & vbNewLine & _
                         "        End " & vbNewLine
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_TIPO_LIVRO')  " & vbNewLine & _
                         "BEGIN " & vbNewLine & _
                         "	     ALTER TABLE TB_TIPO_LIVRO   " & vbNewLine & _
                         "		        DROP CONSTRAINT PK_TB_TIPO_LIVRO " & vbNewLine & _
                         "End " & vbNewLine
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_VIA_APLICACAO') " & vbNewLine & _
                         "BEGIN " & vbNewLine & _
                         "	     ALTER TABLE TB_VIA_APLICACAO " & vbNewLine & _
                         "		        DROP CONSTRAINT PK_TB_VIA_APLICACAO " & vbNewLine & _
                         "End " & vbNewLine
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_TIPO_SANGRIA')  " & vbNewLine & _
                         "        BEGIN " & vbNewLine & _
                         "	     ALTER TABLE TB_TIPO_SANGRIA " & vbNewLine & _
                         "		        DROP CONSTRAINT PK_TB_TIPO_SANGRIA " & vbNewLine & _
                         "        End " & vbNewLine
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_TIPO_PREMIO') " & vbNewLine & _
                         "BEGIN " & vbNewLine & _
                         "	     ALTER TABLE TB_TIPO_PREMIO   " & vbNewLine & _
                         "		        DROP CONSTRAINT PK_TB_TIPO_PREMIO " & vbNewLine & _
                         "End " & vbNewLine
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_PREMIO') " & vbNewLine & _
                         "BEGIN " & vbNewLine & _
                         "	     ALTER TABLE TB_PREMIO " & vbNewLine & _
                         "		        DROP CONSTRAINT PK_TB_PREMIO " & vbNewLine & _
                         "End " & vbNewLine
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OPERACAO_FISCAL_PK') " & vbNewLine & _
                         "BEGIN " & vbNewLine & _
                         "	     ALTER TABLE TB_OPERACAO_FISCAL " & vbNewLine & _
                         "		        DROP CONSTRAINT TB_OPERACAO_FISCAL_PK " & vbNewLine & _
                         "End " & vbNewLine
            ' Drops COD_LOJAS from TB_ACESSOS when both the table and that column exist. The
            ' column lookup ties SYS.COLUMNS to the table's OBJECT_ID, so a COD_LOJAS column in
            ' another table does not trigger it. The key is dropped first because SQL Server
            ' rejects dropping a column that a constraint uses. After one run the column is gone,
            ' so the outer tests fail on later runs.
            SQLTables &= "IF EXISTS ( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ACESSOS')" & vbNewLine & _
                         "BEGIN " & vbNewLine & _
                         "      IF EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJAS' AND" & _
                         "                                           OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACESSOS')) " & vbNewLine & _
                         "      BEGIN " & vbNewLine & _
                         "         IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ACESSOS_PK') " & vbNewLine & _
                         "         BEGIN " & vbNewLine & _
                         "	            ALTER TABLE TB_ACESSOS " & vbNewLine & _
                         "		               DROP CONSTRAINT TB_ACESSOS_PK " & vbNewLine & _
                         "         END " & vbNewLine & _
                         "         ALTER TABLE TB_ACESSOS " & vbNewLine & _
                         "            DROP COLUMN COD_LOJAS " & vbNewLine & _
                         "      END" & vbNewLine & _
                         "END " & vbNewLine
            ' Drops TB_CODIGO_ALTERNATIVO_PK only when three things hold: the name exists,
            ' COD_ALTERNATIVO is used by some constraint on TB_CODIGO_ALTERNATIVO (any constraint,
            ' not only this key), and the key covers at most three columns.
            ' CONSTRAINT_COLUMN_USAGE has one row per column per constraint, so a three-column key
            ' counts 3 and is dropped, while a four-column key counts 4 and is kept.
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CODIGO_ALTERNATIVO_PK') AND " & vbNewLine & _
                         "    EXISTS(SELECT * FROM INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE  " & vbNewLine & _
                         " 				   WHERE  " & vbNewLine & _
                         " 				   TABLE_NAME = 'TB_CODIGO_ALTERNATIVO' AND " & vbNewLine & _
                         " 				   COLUMN_NAME = 'COD_ALTERNATIVO') AND " & vbNewLine & _
                         "    (SELECT COUNT(*) FROM INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE " & vbNewLine & _
                         " 				   WHERE TABLE_NAME = 'TB_CODIGO_ALTERNATIVO' AND " & vbNewLine & _
                         " 				   CONSTRAINT_NAME = 'TB_CODIGO_ALTERNATIVO_PK') <= 3 " & vbNewLine & _
                          " BEGIN	 " & vbNewLine & _
                          " 		ALTER TABLE TB_CODIGO_ALTERNATIVO " & vbNewLine & _
                          " 			DROP CONSTRAINT TB_CODIGO_ALTERNATIVO_PK " & vbNewLine & _
                          " END " & vbNewLine
            ' Same guarded drop for TB_LOTE, and for TB_PBM in the next block, written with
            ' lowercase sys.objects and name.
            SQLTables &= " IF EXISTS(SELECT NAME FROM sys.objects WHERE name = 'TB_LOTE_PK')" & vbNewLine & _
                         " BEGIN " & vbNewLine & _
                         "      ALTER TABLE TB_LOTE " & vbNewLine & _
                         "         DROP CONSTRAINT TB_LOTE_PK " & vbNewLine & _
                         " End " & vbNewLine
            SQLTables &= " IF EXISTS(SELECT NAME FROM sys.objects WHERE name = 'TB_PBM_PK')" & vbNewLine & _
                         " BEGIN " & vbNewLine & _
                         "      ALTER TABLE TB_PBM " & vbNewLine & _
                         "         DROP CONSTRAINT TB_PBM_PK " & vbNewLine & _
                         " End " & vbNewLine
            ' Repeats the TB_CODIGO_ALTERNATIVO_PK drop without the COD_ALTERNATIVO condition, so
            ' a key of three or fewer columns is dropped here even if that column is in no
            ' constraint. If the block above already dropped it, the EXISTS test now fails. That
            ' test is needed because COUNT(*) is 0 for a missing constraint, and 0 <= 3 is true.
            SQLTables &= " IF (SELECT COUNT(*) FROM INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE " & vbNewLine & _
                          "	                  WHERE " & vbNewLine & _
                          "	                  TABLE_NAME = 'TB_CODIGO_ALTERNATIVO' AND " & vbNewLine & _
                          "	                  CONSTRAINT_NAME = 'TB_CODIGO_ALTERNATIVO_PK') <= 3 AND " & vbNewLine & _
                          "   EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CODIGO_ALTERNATIVO_PK') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "	 ALTER TABLE TB_CODIGO_ALTERNATIVO " & vbNewLine & _
                          "           DROP CONSTRAINT TB_CODIGO_ALTERNATIVO_PK " & vbNewLine & _
                          " END " & vbNewLine
            ' Same rule for TB_ENCOMENDA_PK: a key of up to three columns is dropped, one of four
            ' or more is kept, and a missing one (count 0) is skipped by the EXISTS test.
            SQLTables &= " IF (SELECT COUNT(*) FROM INFORMATION_SCHEMA.CONSTRAINT_COLUMN_USAGE " & vbNewLine & _
                          "	                  WHERE " & vbNewLine & _
                          "	                  TABLE_NAME = 'TB_ENCOMENDA' AND " & vbNewLine & _
                          "	                  CONSTRAINT_NAME = 'TB_ENCOMENDA_PK') <= 3 AND " & vbNewLine & _
                          "   EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ENCOMENDA_PK') " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          "	 ALTER TABLE TB_ENCOMENDA " & vbNewLine & _
                          "           DROP CONSTRAINT TB_ENCOMENDA_PK " & vbNewLine & _
                          " END " & vbNewLine
            ' Rebuilds TB_TITULO_FINANCEIRO_PK when it has exactly four key columns, adding
            ' NRO_PARCELA_ATUAL as the fifth. NULLs are first set to '1', converted implicitly,
            ' because ALTER COLUMN to NOT NULL fails while NULLs remain and key columns must be
            ' non-null. The old key is dropped so a key with the same name can be added. The count
            ' filters by constraint name only: a missing key counts 0 and is skipped, and after
            ' one run the count is 5, so later runs skip too.
            SQLTables &= " IF (SELECT COUNT(*) FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE WHERE CONSTRAINT_NAME = 'TB_TITULO_FINANCEIRO_PK') = 4  " & vbNewLine & _
                          " BEGIN " & vbNewLine & _
                          " 	 UPDATE TB_TITULO_FINANCEIRO SET " & vbNewLine & _
                          " 	 NRO_PARCELA_ATUAL = '1' " & vbNewLine & _
                          " 	 WHERE " & vbNewLine & _
                          " 	 NRO_PARCELA_ATUAL IS NULL " & vbNewLine & _
                          " 	  " & vbNewLine & _
                          " 	 ALTER TABLE TB_TITULO_FINANCEIRO " & vbNewLine & _
                          " 	 DROP CONSTRAINT TB_TITULO_FINANCEIRO_PK " & vbNewLine & _
                          " 	  " & vbNewLine & _
                          " 	 ALTER TABLE TB_TITULO_FINANCEIRO " & vbNewLine & _
                          " 		ALTER COLUMN NRO_PARCELA_ATUAL INT NOT NULL " & vbNewLine & _
                          " 		 " & vbNewLine & _
                          " 	 ALTER TABLE TB_TITULO_FINANCEIRO " & vbNewLine & _
                          " 		ADD CONSTRAINT TB_TITULO_FINANCEIRO_PK PRIMARY KEY(NRO_TITULO_FINANCEIRO, DTA_TITULO_FINANCEIRO, COD_LOJA, COD_RELACIONADO, NRO_PARCELA_ATUAL) " & vbNewLine & _
                          " END " & vbNewLine
            ' TB_CARTOES is tested here under TB_CARTOES_PK and TB_CARTOES1_PK, besides
            ' PK_TB_CARTOES at the top of the script, so whichever of the three names is present
            ' is removed.
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CARTOES_PK') " & vbNewLine & _
                         " BEGIN " & vbNewLine & _
                          "	ALTER TABLE TB_CARTOES " & vbNewLine & _
                         "		DROP CONSTRAINT TB_CARTOES_PK " & vbNewLine & _
                         " END " & vbNewLine
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CARTOES1_PK') " & vbNewLine & _
                         " BEGIN " & vbNewLine & _
                          "	ALTER TABLE TB_CARTOES " & vbNewLine & _
                         "		DROP CONSTRAINT TB_CARTOES1_PK " & vbNewLine & _
                         " END " & vbNewLine
            SQLTables &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_REDUCAO_PK') " & vbNewLine & _
                         " BEGIN " & vbNewLine & _
                          " 		ALTER TABLE TB_REDUCAO " & vbNewLine & _
                          " 			DROP CONSTRAINT TB_REDUCAO_PK " & vbNewLine & _
                          " END " & vbNewLine
            ' This is the last block, so the returned text ends with its trailing newline.
            SQLTables &= "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_NFE_CAD') " & vbNewLine & _
                         "BEGIN " & vbNewLine & _
                         "      ALTER TABLE TB_NFE_CAD " & vbNewLine & _
                         "          DROP CONSTRAINT PK_TB_NFE_CAD " & vbNewLine & _
                         "End " & vbNewLine
            ' Returns the text without executing it. Running it and handling SQL errors is left to
            ' the caller, and because all blocks share one batch, an error in one drop can stop
            ' the blocks after it.
            Return SQLTables
        Catch
            ' The Catch takes no exception variable and discards the error, so the caller sees an
            ' empty string and cannot tell an assembly failure from a script with nothing in it.
            Return String.Empty
        End Try
    End Function
#End Region

End Class
