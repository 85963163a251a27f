Partial Public Class Script
   ''' <summary>
   ''' Builds one T-SQL text that adds each listed primary key, foreign key and default constraint
   ''' only when no object of that name exists yet. The same text can therefore run again on a
   ''' database that already has some or all of them. The result is a String held in an Object, so
   ''' callers must convert it. The text has no GO lines; all blocks follow one another, separated
   ''' only by line breaks.
   ''' </summary>
   Private Shared Function Chave_Estrangeira() As Object
      ' Any exception while concatenating lands in the Catch below, so no text built up to that
      ' point reaches the caller.
      Try
         ' Only this first block assigns. Every later block appends with &=, so a later block
         ' written with = would throw away all text built before it. A block moved above this one
         ' must take over the plain assignment.
         Chave_Estrangeira = "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ACOMP_PRODUTO_TB_GRUPO_PRODUTO_FK') " & vbCrLf &
                             "BEGIN " & vbCrLf &
                             " " & vbCrLf &
                             "ALTER TABLE TB_ACOMP_PRODUTO " & vbCrLf &
                             "			ADD  CONSTRAINT TB_ACOMP_PRODUTO_TB_GRUPO_PRODUTO_FK FOREIGN KEY(COD_GRUPO_PRODUTO) " & vbCrLf &
                             "			REFERENCES TB_GRUPO_PRODUTO (COD_GRUPO_PRODUTO) " & vbCrLf &
                             " " & vbCrLf &
                             "END " & vbCrLf
         ' ON UPDATE NO ACTION ON DELETE NO ACTION is the SQL Server default. Blocks that omit
         ' these clauses create the same kind of key: deleting or rekeying a TB_GRUPO_PRODUTO row
         ' that still has TB_APRESENTACAO children is refused.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_PRODUTO_TB_APRESENTACAO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_APRESENTACAO " & vbCrLf &
                              "			ADD  CONSTRAINT TB_GRUPO_PRODUTO_TB_APRESENTACAO_FK FOREIGN KEY(COD_GRUPO_PRODUTO) " & vbCrLf &
                              "			REFERENCES TB_GRUPO_PRODUTO (COD_GRUPO_PRODUTO) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' Adding a foreign key without WITH NOCHECK validates existing rows. If any
         ' TB_CODIGO_ALTERNATIVO row holds a COD_LOJA missing from TB_EMPRESAS, this ALTER fails
         ' and the key is not created. The same holds for every foreign key in this script, so
         ' orphan rows must be cleaned before the script can add the key.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CODIGO_ALTERNATIVO_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_CODIGO_ALTERNATIVO " & vbCrLf &
                              "			ADD  CONSTRAINT TB_CODIGO_ALTERNATIVO_TB_EMPRESAS_FK FOREIGN KEY(COD_LOJA) " & vbCrLf &
                              "			REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END" & vbCrLf
         ' The referenced column must be a primary or unique key of TB_FABRICANTE, and
         ' COD_FABRICANTE must have the same type on both sides; otherwise the ALTER fails.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CODIGO_ALTERNATIVO_TB_FABRICANTE_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_CODIGO_ALTERNATIVO " & vbCrLf &
                              "			ADD  CONSTRAINT TB_CODIGO_ALTERNATIVO_TB_FABRICANTE_FK FOREIGN KEY(COD_FABRICANTE) " & vbCrLf &
                              "			REFERENCES TB_FABRICANTE (COD_FABRICANTE) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' Each TB_DETALHE_FABRICANTE row must name a COD_FABRICANTE present in TB_FABRICANTE, or
         ' hold NULL, which a single-column key leaves unchecked. With NO ACTION, a TB_FABRICANTE
         ' row that still has detail rows cannot be deleted, and its COD_FABRICANTE cannot be
         ' changed while details point at it. The double spaces after the table name and the ON
         ' clauses are plain whitespace to T-SQL.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FABRICANTE_TB_DETALHE_FABRICANTE_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_DETALHE_FABRICANTE  " & vbCrLf &
                              "			 ADD  CONSTRAINT TB_FABRICANTE_TB_DETALHE_FABRICANTE_FK FOREIGN KEY(COD_FABRICANTE) " & vbCrLf &
                              "			 REFERENCES TB_FABRICANTE (COD_FABRICANTE) " & vbCrLf &
                              "			 ON UPDATE NO ACTION  " & vbCrLf &
                              "			 ON DELETE NO ACTION  " & vbCrLf &
                              "END " & vbCrLf
         ' TB_FABRICANTE is a child here and a parent in several other blocks, such as
         ' TB_CODIGO_ALTERNATIVO, TB_DETALHE_FABRICANTE and TB_PRODUTO_BASICO. Adding this key
         ' leaves those relationships alone. It only requires every non-NULL COD_TIPO_FABRICANTE
         ' already stored in TB_FABRICANTE to exist in TB_TIPO_FABRICANTE, so one unknown type
         ' code in any manufacturer row makes this ALTER fail and leaves the key absent.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_FABRICANTE_TB_FABRICANTE_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_FABRICANTE " & vbCrLf &
                              "			ADD  CONSTRAINT TB_TIPO_FABRICANTE_TB_FABRICANTE_FK FOREIGN KEY(COD_TIPO_FABRICANTE) " & vbCrLf &
                              "			REFERENCES TB_TIPO_FABRICANTE (COD_TIPO_FABRICANTE) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' This block has no ON clauses, which gives NO ACTION on update and delete, the same as
         ' the blocks that spell it out.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INTER_ESTADUAL_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_INTER_ESTADUAL " & vbCrLf &
                              "		ADD CONSTRAINT TB_INTER_ESTADUAL_TB_EMPRESAS_FK FOREIGN KEY(COD_LOJA) " & vbCrLf &
                              "			REFERENCES TB_EMPRESAS (COD_LOJA)  " & vbCrLf &
                              "END " & vbCrLf
         ' The guard looks up the name in sys.objects without filtering by type or schema. Any
         ' object already called TB_LOTE_TB_EMPRESAS_FK, even one that is not a constraint or
         ' belongs to another table, makes this block skip its ALTER. A rerun after a successful
         ' first run finds the key and adds nothing.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LOTE_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_LOTE " & vbCrLf &
                              "		ADD CONSTRAINT TB_LOTE_TB_EMPRESAS_FK FOREIGN KEY(COD_LOJA) " & vbCrLf &
                              "			REFERENCES TB_EMPRESAS (COD_LOJA)  " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' TB_NOTA rows are tied to a store through COD_LOJA. The key column must match
         ' TB_EMPRESAS.COD_LOJA in type, and TB_EMPRESAS.COD_LOJA must be that table's primary key
         ' or carry a unique constraint or index. If either condition is missing, the ALTER inside
         ' this block fails even though the guard let it through.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NOTA_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_NOTA " & vbCrLf &
                              "	ADD CONSTRAINT TB_NOTA_TB_EMPRESAS_FK FOREIGN KEY(COD_LOJA) " & vbCrLf &
                              "		REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "		ON UPDATE NO ACTION " & vbCrLf &
                              "		ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' The constraint name uses TB_EMPRESA in the singular while the referenced table is
         ' TB_EMPRESAS. Only the quoted string in the guard and the name in ADD CONSTRAINT have to
         ' agree, and they do here, so reruns find the key under TB_OCORRENCIA_TB_EMPRESA_FK and
         ' skip the block.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OCORRENCIA_TB_EMPRESA_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_OCORRENCIA " & vbCrLf &
                              "			ADD  CONSTRAINT TB_OCORRENCIA_TB_EMPRESA_FK FOREIGN KEY(COD_LOJA) " & vbCrLf &
                              "			REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' TB_OCORRENCIA gets two independent keys, one to TB_EMPRESAS above and one to
         ' TB_TIPO_OCORRENCIA here. Each has its own guard, so a database where only the store key
         ' exists still receives this type key. A row must then satisfy both keys, with NULL in
         ' either column skipping only that column's check.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OCORRENCIA_TB_TIPO_OCORRENCIA_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_OCORRENCIA " & vbCrLf &
                              "			ADD  CONSTRAINT TB_OCORRENCIA_TB_TIPO_OCORRENCIA_FK FOREIGN KEY(COD_TIPO_OCORRENCIA) " & vbCrLf &
                              "			REFERENCES TB_TIPO_OCORRENCIA (COD_TIPO_OCORRENCIA) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' This block and the next omit the ON clauses and indent with a tab followed by spaces;
         ' neither changes the result. TB_PEDIDO's COD_LOJA values must already refer to existing
         ' stores for the key to be created. Afterwards a store that still has TB_PEDIDO rows
         ' cannot be removed from TB_EMPRESAS.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PEDIDO_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PEDIDO  " & vbCrLf &
                              "	         ADD CONSTRAINT TB_PEDIDO_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA) " & vbCrLf &
                              "	         REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "END " & vbCrLf

         ' TB_PEDIDO_PRODUTO is tied to TB_EMPRESAS directly on COD_LOJA rather than through
         ' TB_PEDIDO. The shown blocks add no key between TB_PEDIDO_PRODUTO and TB_PEDIDO, so a
         ' TB_PEDIDO_PRODUTO row only has to name an existing store, not an existing TB_PEDIDO
         ' row.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PEDIDO_PRODUTO_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PEDIDO_PRODUTO " & vbCrLf &
                              "	         ADD CONSTRAINT TB_PEDIDO_PRODUTO_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA) " & vbCrLf &
                              "	         REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "END " & vbCrLf

         ' Starts the run of TB_PRODUTO_BASICO keys to TB_ATRIBUTO_1, TB_ATRIBUTO_2,
         ' TB_FABRICANTE, TB_GRUPO_PRODUTO, TB_LINHA_PRODUTO, TB_TIPO_PRODUTO, TB_UNIDADE_MEDIDA
         ' and TB_UNIDADE. Eight separate guards mean each key is added or skipped on its own. A
         ' product row must satisfy every one of them that exists, and NULL columns are left
         ' unchecked.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ATRIBUTO_1_TB_PRODUTO_BASICO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf &
                              "			ADD  CONSTRAINT TB_ATRIBUTO_1_TB_PRODUTO_BASICO_FK FOREIGN KEY(COD_ATRIBUTO_1) " & vbCrLf &
                              "			REFERENCES TB_ATRIBUTO_1 (COD_ATRIBUTO_1) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' COD_ATRIBUTO_2 is checked against TB_ATRIBUTO_2 only, so a value that exists in
         ' TB_ATRIBUTO_1 but not in TB_ATRIBUTO_2 is rejected here. The two attribute keys are
         ' independent, which lets a product set one attribute column and leave the other NULL.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ATRIBUTO_2_TB_PRODUTO_BASICO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf &
                              "			ADD  CONSTRAINT TB_ATRIBUTO_2_TB_PRODUTO_BASICO_FK FOREIGN KEY(COD_ATRIBUTO_2) " & vbCrLf &
                              "			REFERENCES TB_ATRIBUTO_2 (COD_ATRIBUTO_2) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' TB_FABRICANTE is referenced from TB_PRODUTO_BASICO here as well as from
         ' TB_CODIGO_ALTERNATIVO and TB_DETALHE_FABRICANTE above. With NO ACTION on each of these
         ' keys, deleting a manufacturer row is refused as long as any of the referencing tables
         ' still holds its code.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FABRICANTE_TB_PRODUTO_BASICO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf &
                              "			ADD  CONSTRAINT TB_FABRICANTE_TB_PRODUTO_BASICO_FK FOREIGN KEY(COD_FABRICANTE) " & vbCrLf &
                              "			REFERENCES TB_FABRICANTE (COD_FABRICANTE) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' TB_GRUPO_PRODUTO already backs the keys from TB_ACOMP_PRODUTO and TB_APRESENTACAO at
         ' the top of the script. Once this third key exists, a TB_GRUPO_PRODUTO row can only be
         ' removed after TB_PRODUTO_BASICO, TB_APRESENTACAO and TB_ACOMP_PRODUTO rows stop using
         ' its COD_GRUPO_PRODUTO.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_PRODUTO_TB_PRODUTO_BASICO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf &
                              "			ADD  CONSTRAINT TB_GRUPO_PRODUTO_TB_PRODUTO_BASICO_FK FOREIGN KEY(COD_GRUPO_PRODUTO) " & vbCrLf &
                              "			REFERENCES TB_GRUPO_PRODUTO (COD_GRUPO_PRODUTO) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' TB_LINHA_PRODUTO is the parent for this key and for several later ones: TB_PROMO_LINHA,
         ' TB_LINHA_PADRAO, TB_LINHA_PROD_BLOQ, TB_GRUPO_COMISSAO_LINHA, TB_LINHA_BLOQUEADA and
         ' TB_FORNECEDOR_DESCONTO. All of them reference COD_LINHA_PRODUTO, so that column's type
         ' and its key in TB_LINHA_PRODUTO must stay as they are for each of these ALTERs to
         ' succeed.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PRODUTO_TB_PRODUTO_BASICO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf &
                              "			ADD  CONSTRAINT TB_LINHA_PRODUTO_TB_PRODUTO_BASICO_FK FOREIGN KEY(COD_LINHA_PRODUTO) " & vbCrLf &
                              "			REFERENCES TB_LINHA_PRODUTO (COD_LINHA_PRODUTO) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' Unlike most names in this run, this one puts the child table first. The guard compares
         ' the whole string, so changing the name in the guard but not in ADD CONSTRAINT makes
         ' every later run attempt the ALTER again. That attempt then fails, because the name used
         ' in ADD CONSTRAINT already exists.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_BASICO_TB_TIPO_PRODUTO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf &
                              "			ADD  CONSTRAINT TB_PRODUTO_BASICO_TB_TIPO_PRODUTO_FK FOREIGN KEY(COD_TIPO_PRODUTO) " & vbCrLf &
                              "			REFERENCES TB_TIPO_PRODUTO (COD_TIPO_PRODUTO) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf

         ' This key has no ON clauses, unlike its neighbours, and still behaves as NO ACTION.
         ' Every non-NULL COD_UNIDADE_MEDIDA in TB_PRODUTO_BASICO must exist in TB_UNIDADE_MEDIDA
         ' when the block runs, or the ALTER fails and the key stays absent.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_BASICO_TB_UNIDADE_MEDIDA_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf &
                              "			ADD  CONSTRAINT TB_PRODUTO_BASICO_TB_UNIDADE_MEDIDA_FK FOREIGN KEY(COD_UNIDADE_MEDIDA) " & vbCrLf &
                              "			REFERENCES TB_UNIDADE_MEDIDA (COD_UNIDADE_MEDIDA) " & vbCrLf &
                              "END " & vbCrLf
         ' COD_UNIDADE points at TB_UNIDADE, a different table from the TB_UNIDADE_MEDIDA used
         ' just above. The two columns are checked separately, each against its own parent, so a
         ' product row must pass both checks once both keys exist.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_UNIDADE_TB_PRODUTO_BASICO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf &
                              "			ADD  CONSTRAINT TB_UNIDADE_TB_PRODUTO_BASICO_FK FOREIGN KEY(COD_UNIDADE) " & vbCrLf &
                              "			REFERENCES TB_UNIDADE (COD_UNIDADE) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' The name lists the parent first and the child second, the reverse of the
         ' TB_PRODUTO_ESTOQUE_TB_EMPRESA_FK block that follows. Names are free text to SQL Server;
         ' only equality between the guard literal and ADD CONSTRAINT matters. A NULL
         ' COD_ENDERECO_PRODUTO is accepted without a matching TB_ENDERECO_PRODUTO row.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ENDERECO_PRODUTO_TB_PRODUTO_ESTOQUE_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf &
                              "			ADD  CONSTRAINT TB_ENDERECO_PRODUTO_TB_PRODUTO_ESTOQUE_FK FOREIGN KEY(COD_ENDERECO_PRODUTO) " & vbCrLf &
                              "			REFERENCES TB_ENDERECO_PRODUTO (COD_ENDERECO_PRODUTO) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' TB_PRODUTO_ESTOQUE gets keys to TB_ENDERECO_PRODUTO above, to TB_EMPRESAS here and to
         ' TB_PRODUTO_BASICO further down. Each is added separately, so a stock row must satisfy
         ' all the keys present.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_ESTOQUE_TB_EMPRESA_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf &
                              "			ADD  CONSTRAINT TB_PRODUTO_ESTOQUE_TB_EMPRESA_FK FOREIGN KEY(COD_LOJA) " & vbCrLf &
                              "			REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "			ON UPDATE NO ACTION " & vbCrLf &
                              "			ON DELETE NO ACTION " & vbCrLf &
                              "END " & vbCrLf
         ' The name says PRODUTO_FABRICANTE while the table is TB_PRODUTO_FORNECEDOR. Only the
         ' literal name matters to the guard, so a database holding this key under any other name
         ' gets a second key on COD_FABRICANTE.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_FABRICANTE_TB_FABRICANTE_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PRODUTO_FORNECEDOR " & vbCrLf &
                              "			ADD  CONSTRAINT TB_PRODUTO_FABRICANTE_TB_FABRICANTE_FK FOREIGN KEY(COD_FABRICANTE) " & vbCrLf &
                              "			REFERENCES TB_FABRICANTE (COD_FABRICANTE) " & vbCrLf &
                              "END " & vbCrLf
         ' TB_PROMO_LOJA, TB_PROMO_PRODUTO and TB_PROMO_LINHA each get a single key in this block
         ' and the next two, to TB_EMPRESAS, TB_PRODUTO_BASICO and TB_LINHA_PRODUTO respectively.
         ' No block shown here adds a key linking these three tables to one another.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMO_LOJA_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PROMO_LOJA " & vbCrLf &
                              "	ADD CONSTRAINT TB_PROMO_LOJA_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA) " & vbCrLf &
                              "	REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "END " & vbCrLf
         ' COD_PRODUTO in TB_PROMO_PRODUTO pairs with TB_PRODUTO_BASICO.COD_PRODUTO. The same
         ' parent column also backs later keys from TB_INVENTARIO_PRODUTO, TB_INFO_ESTOQUE,
         ' TB_PRODUTO_ESTOQUE, TB_CONTROLADO, TB_KIT and TB_FCP_UF. A product code stored in a
         ' TB_PROMO_PRODUTO row must exist in TB_PRODUTO_BASICO at the time this ALTER runs.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMO_PRODUTO_TB_PRODUTO_BASICO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PROMO_PRODUTO " & vbCrLf &
                              "	ADD CONSTRAINT TB_PROMO_PRODUTO_TB_PRODUTO_BASICO_FK FOREIGN KEY (COD_PRODUTO) " & vbCrLf &
                              "	REFERENCES TB_PRODUTO_BASICO (COD_PRODUTO) " & vbCrLf &
                              "END " & vbCrLf
         ' TB_PROMO_LINHA references TB_LINHA_PRODUTO by COD_LINHA_PRODUTO. With no ON clauses the
         ' key is NO ACTION, so a TB_LINHA_PRODUTO row used by any TB_PROMO_LINHA row cannot be
         ' deleted or have its code changed.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMO_LINHA_TB_LINHA_PRODUTO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PROMO_LINHA " & vbCrLf &
                              "	ADD CONSTRAINT TB_PROMO_LINHA_TB_LINHA_PRODUTO_FK FOREIGN KEY (COD_LINHA_PRODUTO) " & vbCrLf &
                              "	REFERENCES TB_LINHA_PRODUTO (COD_LINHA_PRODUTO) " & vbCrLf &
                              "END " & vbCrLf
         ' TB_NOTA_GERAL gets only this store key from the shown blocks. The next block's name
         ' also starts with TB_NOTA_GERAL, but that block alters TB_FABRICANTE, so it places no
         ' rule on TB_NOTA_GERAL rows.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NOTA_GERAL_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_NOTA_GERAL " & vbCrLf &
                              "	ADD CONSTRAINT TB_NOTA_GERAL_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA) " & vbCrLf &
                              "	REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "END " & vbCrLf
         ' The guard and ADD CONSTRAINT both use TB_NOTA_GERAL_TB_FABRICANTE_FK, so once the key
         ' exists the block is skipped. The ALTER targets TB_FABRICANTE and references
         ' TB_FABRICANTE (COD_FABRICANTE), so each manufacturer row's COD_FABRICANTE is checked
         ' against the referenced key of the same table.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NOTA_GERAL_TB_FABRICANTE_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_FABRICANTE " & vbCrLf &
                              "	ADD CONSTRAINT TB_NOTA_GERAL_TB_FABRICANTE_FK FOREIGN KEY (COD_FABRICANTE) " & vbCrLf &
                              "	REFERENCES TB_FABRICANTE (COD_FABRICANTE) " & vbCrLf &
                              "END " & vbCrLf
         ' TB_PRODUTO_FORNECEDOR already gets a key on COD_FABRICANTE earlier; this block adds one
         ' on COD_LOJA, again with the parent named first. With both keys present, a row must name
         ' an existing manufacturer and an existing store. NULL in either column skips only that
         ' column's check.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_EMPRESAS_TB_PRODUTO_FORNECEDOR_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PRODUTO_FORNECEDOR  " & vbCrLf &
                              "	ADD CONSTRAINT TB_EMPRESAS_TB_PRODUTO_FORNECEDOR_FK FOREIGN KEY (COD_LOJA) " & vbCrLf &
                              "	REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "END " & vbCrLf
         ' TB_PADRAO_SELECAO rows are tied to a store by COD_LOJA. TB_EMPRESAS.COD_LOJA is
         ' referenced by more than thirty blocks in this script, so a change to that column's type
         ' or key affects whether each of those ALTERs can succeed.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PADRAO_SELECAO_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_PADRAO_SELECAO " & vbCrLf &
                              "	ADD CONSTRAINT TB_PADRAO_SELECAO_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA) " & vbCrLf &
                              "	REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "END " & vbCrLf
         ' TB_LINHA_PADRAO gets two keys, to TB_EMPRESAS here and to TB_LINHA_PRODUTO next. They
         ' are separate single-column keys, so a row only needs an existing store and an existing
         ' line. Neither key requires that store-and-line pair to appear together in any other
         ' table.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PADRAO_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_LINHA_PADRAO " & vbCrLf &
                              "	ADD CONSTRAINT TB_LINHA_PADRAO_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA) " & vbCrLf &
                              "	REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "END " & vbCrLf
         ' A NULL COD_LINHA_PRODUTO in TB_LINHA_PADRAO passes unchecked. Any other value must
         ' exist in TB_LINHA_PRODUTO when the key is added, and again on every later insert or
         ' update of this column.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PADRAO_TB_LINHA_PRODUTO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_LINHA_PADRAO " & vbCrLf &
                              "	ADD CONSTRAINT TB_LINHA_PADRAO_TB_LINHA_PRODUTO_FK FOREIGN KEY (COD_LINHA_PRODUTO) " & vbCrLf &
                              "	REFERENCES TB_LINHA_PRODUTO (COD_LINHA_PRODUTO) " & vbCrLf &
                              "END " & vbCrLf
         ' TB_MOVIMENTACAO is linked only to TB_EMPRESAS here. TB_ITENS_MOVIMENTACAO, further
         ' down, also gets only a store key, so no shown block ties a TB_ITENS_MOVIMENTACAO row to
         ' a TB_MOVIMENTACAO row.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MOVIMENTACAO_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_MOVIMENTACAO " & vbCrLf &
                              "	ADD CONSTRAINT TB_MOVIMENTACAO_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA) " & vbCrLf &
                              "	REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "END " & vbCrLf
         ' COD_LOJA_ORIGEM pairs with TB_EMPRESAS.COD_LOJA by position, so an origin store must
         ' exist in TB_EMPRESAS.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TRANSLOJA_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_TRANSLOJA " & vbCrLf &
                              "	ADD CONSTRAINT TB_TRANSLOJA_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA_ORIGEM) " & vbCrLf &
                              "	REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "END " & vbCrLf
         ' COD_LOJA_DESTINO pairs with TB_EMPRESAS.COD_LOJA by position, as COD_LOJA_ORIGEM does
         ' in the block above. Only the column types must match, not the names, and a NULL
         ' destination value is not checked against TB_EMPRESAS.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TRANSLOJA_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_TRANSLOJA " & vbCrLf &
                              "	ADD CONSTRAINT TB_TRANSLOJA_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA_DESTINO) " & vbCrLf &
                              "	REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "END " & vbCrLf
         ' TB_MVA is a child of TB_EMPRESAS here and a parent of TB_OPERACAO_FISCAL later, through
         ' COD_MVA. Once both keys exist, a store that still has TB_MVA rows cannot be deleted,
         ' and a TB_MVA row referenced by TB_OPERACAO_FISCAL cannot be deleted either.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MVA_TB_EMPRESAS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "ALTER TABLE TB_MVA " & vbCrLf &
                              "	ADD CONSTRAINT TB_MVA_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA) " & vbCrLf &
                              "	REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "END " & vbCrLf
         ' Lowercase keywords and the split "foreign key (" line are equivalent in T-SQL, which
         ' ignores keyword case and treats line breaks as whitespace. The leading space before IF
         ' is ignored as well.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLIENTE_TB_CLI_OBS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CLI_OBS " & vbCrLf &
                              "	add constraint TB_CLIENTE_TB_CLI_OBS_FK foreign key ( " & vbCrLf &
                              "		COD_CLIENTE) " & vbCrLf &
                              "	 references TB_CLIENTE ( " & vbCrLf &
                              "		COD_CLIENTE) on update no action on delete no action " & vbCrLf &
                              "END " & vbCrLf
         ' Second key on TB_CLI_OBS. Together with the TB_CLIENTE key above, every TB_CLI_OBS row
         ' must name an existing client and an existing TB_TIPO_OBS code. The inline ON UPDATE and
         ' ON DELETE clauses spell out the default NO ACTION behaviour.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_OBS_TB_CLI_OBS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CLI_OBS " & vbCrLf &
                              "	add constraint TB_TIPO_OBS_TB_CLI_OBS_FK foreign key ( " & vbCrLf &
                              "		COD_TIPO_OBS) " & vbCrLf &
                              "	 references TB_TIPO_OBS ( " & vbCrLf &
                              "		COD_TIPO_OBS) on update no action on delete no action " & vbCrLf &
                              "END " & vbCrLf
         ' This block ends with End in mixed case and adds an extra line holding a single space.
         ' Both are harmless, because T-SQL keywords ignore case and blank lines are whitespace.
         ' TB_LINHA_PROD_BLOQ gets a TB_CLIENTE key here and a TB_LINHA_PRODUTO key next.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLIENTE_TB_LINHA_PROD_BLOQ_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_LINHA_PROD_BLOQ " & vbCrLf &
                              "	add constraint TB_CLIENTE_TB_LINHA_PROD_BLOQ_FK foreign key ( " & vbCrLf &
                              "		COD_CLIENTE) " & vbCrLf &
                              "	 references TB_CLIENTE ( " & vbCrLf &
                              "		COD_CLIENTE) on update no action on delete no action " & vbCrLf &
                              "End " & vbCrLf &
                              " " & vbCrLf
         ' These fragments have no trailing space, so the vbCrLf after each one is the only
         ' separator between tokens. Removing it would join "BEGIN" and "alter" into "BEGINalter"
         ' and break the script.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PRODUTO_TB_LINHA_PROD_BLOQ_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "alter table TB_LINHA_PROD_BLOQ" & vbCrLf &
                              "	add constraint TB_LINHA_PRODUTO_TB_LINHA_PROD_BLOQ_FK foreign key (COD_LINHA_PRODUTO)" & vbCrLf &
                              "	    references TB_LINHA_PRODUTO (COD_LINHA_PRODUTO) " & vbCrLf &
                              "      on update no action on delete no action  " & vbCrLf &
                              " END " & vbCrLf
         ' TB_ENDERECOS gets a TB_CLIENTE key here and a TB_TIPO_ENDERECO key next. The space
         ' before END inside the string has no effect. With NO ACTION, removing a client that
         ' still has TB_ENDERECOS rows is refused.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLIENTE_TB_ENDERECOS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_ENDERECOS " & vbCrLf &
                              "	add constraint TB_CLIENTE_TB_ENDERECOS_FK foreign key ( " & vbCrLf &
                              "		COD_CLIENTE) " & vbCrLf &
                              "	 references TB_CLIENTE ( " & vbCrLf &
                              "		COD_CLIENTE) on update no action on delete no action " & vbCrLf &
                              " END " & vbCrLf
         ' Every TB_ENDERECOS row must carry a COD_TIPO_ENDERECO present in TB_TIPO_ENDERECO, or
         ' NULL. Adding the key scans the existing rows, so a single row with an unknown type code
         ' keeps the key from being created on that database.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_ENDERECO_TB_ENDERECOS_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_ENDERECOS " & vbCrLf &
                              "	add constraint TB_TIPO_ENDERECO_TB_ENDERECOS_FK foreign key ( " & vbCrLf &
                              "		COD_TIPO_ENDERECO) " & vbCrLf &
                              "	 references TB_TIPO_ENDERECO ( " & vbCrLf &
                              "		COD_TIPO_ENDERECO) on update no action on delete no action " & vbCrLf &
                              " END " & vbCrLf
         ' Same pattern as the TB_ENDERECOS keys: TB_CONTATO is tied to TB_CLIENTE here and to
         ' TB_TIPO_CONTATO next. Once this key exists, a client's TB_CONTATO rows block deletion
         ' of that client.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLIENTE_TB_CONTATO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CONTATO " & vbCrLf &
                              "	add constraint TB_CLIENTE_TB_CONTATO_FK foreign key ( " & vbCrLf &
                              "		COD_CLIENTE) " & vbCrLf &
                              "	 references TB_CLIENTE ( " & vbCrLf &
                              "		COD_CLIENTE) on update no action on delete no action " & vbCrLf &
                              " END " & vbCrLf
         ' COD_TIPO_CONTATO in TB_CONTATO must exist in TB_TIPO_CONTATO. The referenced column
         ' must be that table's primary key or carry a unique constraint, otherwise SQL Server
         ' rejects this ALTER even though the guard let it run.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_CONTATO_TB_CONTATO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CONTATO " & vbCrLf &
                              "	add constraint TB_TIPO_CONTATO_TB_CONTATO_FK foreign key ( " & vbCrLf &
                              "		COD_TIPO_CONTATO) " & vbCrLf &
                              "	 references TB_TIPO_CONTATO ( " & vbCrLf &
                              "		COD_TIPO_CONTATO) on update no action on delete no action " & vbCrLf &
                              " END " & vbCrLf
         ' The pair (COD_CLIENTE, COD_CONSUMIDOR_RELAC) must match one TB_CONSUMIDOR_PRINC row on
         ' (COD_CLIENTE, COD_CONSUMIDOR). A secondary consumer can therefore only point at a
         ' principal consumer of the same client. TB_CONSUMIDOR_PRINC needs a primary or unique
         ' key over exactly these two columns. A row with NULL in either column is not checked.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONSUMIDOR_PRINC_TB_CONSUMIDOR_SEC_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CONSUMIDOR_SEC " & vbCrLf &
                              "	add constraint TB_CONSUMIDOR_PRINC_TB_CONSUMIDOR_SEC_FK foreign key ( " & vbCrLf &
                              "		COD_CLIENTE, " & vbCrLf &
                              "		COD_CONSUMIDOR_RELAC) " & vbCrLf &
                              "	 references TB_CONSUMIDOR_PRINC ( " & vbCrLf &
                              "		COD_CLIENTE, " & vbCrLf &
                              "		COD_CONSUMIDOR) on update no action on delete no action  " & vbCrLf &
                              " END " & vbCrLf
         ' Order among foreign keys does not matter. Each one needs only its parent's key, not
         ' other foreign keys, so TB_CONSUMIDOR_SEC's key above can be added before
         ' TB_CONSUMIDOR_PRINC's own keys.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLIENTE_TB_CONSUMIDOR_PRINC_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CONSUMIDOR_PRINC " & vbCrLf &
                              "	add constraint TB_CLIENTE_TB_CONSUMIDOR_PRINC_FK foreign key ( " & vbCrLf &
                              "		COD_CLIENTE) " & vbCrLf &
                              "	 references TB_CLIENTE ( " & vbCrLf &
                              "		COD_CLIENTE) on update no action on delete no action  " & vbCrLf &
                              " END " & vbCrLf
         ' TB_CONSUMIDOR_PRINC gets four keys in a row: TB_CLIENTE above, TB_GRUPO here, TB_SETOR
         ' and TB_UF below. TB_GRUPO and TB_SETOR are also parents of TB_CLIENTE further down, so
         ' each of those two tables ends up referenced from two child tables.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_TB_CONSUMIDOR_PRINC_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CONSUMIDOR_PRINC " & vbCrLf &
                              "	add constraint TB_GRUPO_TB_CONSUMIDOR_PRINC_FK foreign key ( " & vbCrLf &
                              "		COD_GRUPO) " & vbCrLf &
                              "	 references TB_GRUPO ( " & vbCrLf &
                              "		COD_GRUPO) on update no action on delete no action " & vbCrLf &
                              " END " & vbCrLf
         ' Each non-NULL COD_SETOR in TB_CONSUMIDOR_PRINC must exist in TB_SETOR. The check is on
         ' this column alone, so nothing requires a principal consumer's COD_SETOR to equal the
         ' COD_SETOR on its TB_CLIENTE row.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_SETOR_TB_CONSUMIDOR_PRINC_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CONSUMIDOR_PRINC " & vbCrLf &
                              "	add constraint TB_SETOR_TB_CONSUMIDOR_PRINC_FK foreign key ( " & vbCrLf &
                              "		COD_SETOR) " & vbCrLf &
                              "	 references TB_SETOR ( " & vbCrLf &
                              "		COD_SETOR) on update no action on delete no action  " & vbCrLf &
                              " END " & vbCrLf
         ' UF must have the same type and length as TB_UF.UF for the key to be created.
         ' TB_CLIENTE, TB_BANCO, TB_DADOS_BANCO, TB_MUNICIPIO, TB_ICMS_RELACIONADO and TB_FCP_UF
         ' carry the same rule.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_UF_TB_CONSUMIDOR_PRINC_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CONSUMIDOR_PRINC " & vbCrLf &
                              "	add constraint TB_UF_TB_CONSUMIDOR_PRINC_FK foreign key ( " & vbCrLf &
                              "		UF) " & vbCrLf &
                              "	 references TB_UF ( " & vbCrLf &
                              "		UF) on update no action on delete no action   " & vbCrLf &
                              " END " & vbCrLf

         ' Starts the seven TB_CLIENTE keys, to TB_GRUPO, TB_PROMOCAO, TB_SETOR, TB_TIPO_CLIENTE,
         ' TB_TIPO_DESCONTO, TB_TIPO_DOCUMENTO and TB_UF. TB_CLIENTE is itself the parent of keys
         ' added above (TB_CLI_OBS, TB_LINHA_PROD_BLOQ, TB_ENDERECOS, TB_CONTATO,
         ' TB_CONSUMIDOR_PRINC) and below (TB_BRINDE, TB_LINHA_BLOQUEADA). Those keys depend only
         ' on TB_CLIENTE.COD_CLIENTE, not on these seven.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_TB_CLIENTE_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CLIENTE " & vbCrLf &
                              "	add constraint TB_GRUPO_TB_CLIENTE_FK foreign key ( " & vbCrLf &
                              "		COD_GRUPO) " & vbCrLf &
                              "	 references TB_GRUPO ( " & vbCrLf &
                              "		COD_GRUPO) on update no action on delete no action  " & vbCrLf &
                              " End " & vbCrLf
         ' COD_PROMOCAO pairs with TB_PROMOCAO.COD_PROMOCAO. TB_PROMOCAO is also the parent of the
         ' conditional TB_EMPRESAS_TB_PROMOCAO_FK further down. Once both keys exist, a promotion
         ' code used by a client or stored in a store's COD_TABELA_PADRAO cannot be deleted.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMOCAO_TB_CLIENTE_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CLIENTE " & vbCrLf &
                              "	add constraint TB_PROMOCAO_TB_CLIENTE_FK foreign key ( " & vbCrLf &
                              "		COD_PROMOCAO) " & vbCrLf &
                              "	 references TB_PROMOCAO ( " & vbCrLf &
                              "		COD_PROMOCAO) on update no action on delete no action " & vbCrLf &
                              " END " & vbCrLf
         ' TB_SETOR.COD_SETOR now backs this key and the one on TB_CONSUMIDOR_PRINC above. Both
         ' use NO ACTION on update, so changing a code in TB_SETOR is refused while any client or
         ' principal consumer still holds it.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_SETOR_TB_CLIENTE_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CLIENTE " & vbCrLf &
                              "	add constraint TB_SETOR_TB_CLIENTE_FK foreign key ( " & vbCrLf &
                              "		COD_SETOR) " & vbCrLf &
                              "	 references TB_SETOR ( " & vbCrLf &
                              "		COD_SETOR) on update no action on delete no action  " & vbCrLf &
                              " END " & vbCrLf
         ' A client's COD_TIPO_CLIENTE must exist in TB_TIPO_CLIENTE. The add checks current rows,
         ' so if any client holds an unknown type code the ALTER fails on every run. The guard
         ' sees only that the name is still absent, so each run tries the ALTER again.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_CLIENTE_TB_CLIENTE_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CLIENTE " & vbCrLf &
                              "	add constraint TB_TIPO_CLIENTE_TB_CLIENTE_FK foreign key ( " & vbCrLf &
                              "		COD_TIPO_CLIENTE) " & vbCrLf &
                              "	 references TB_TIPO_CLIENTE ( " & vbCrLf &
                              "		COD_TIPO_CLIENTE) on update no action on delete no action  " & vbCrLf &
                              " END " & vbCrLf
         ' TB_TIPO_DESCONTO.COD_TIPO_DESCONTO is referenced here by TB_CLIENTE and later,
         ' conditionally, by TB_EMPRESAS.COD_DESCONTO_VENDEDOR. Both pair with the same parent
         ' column, so its type must match COD_TIPO_DESCONTO in TB_CLIENTE and
         ' COD_DESCONTO_VENDEDOR in TB_EMPRESAS alike.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_DESCONTO_TB_CLIENTE_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CLIENTE " & vbCrLf &
                              "	add constraint TB_TIPO_DESCONTO_TB_CLIENTE_FK foreign key ( " & vbCrLf &
                              "		COD_TIPO_DESCONTO) " & vbCrLf &
                              "	 references TB_TIPO_DESCONTO ( " & vbCrLf &
                              "		COD_TIPO_DESCONTO) on update no action on delete no action " & vbCrLf &
                              " END " & vbCrLf
         ' COD_TIPO_DOCUMENTO pairs with TB_TIPO_DOCUMENTO.COD_TIPO_DOCUMENTO. A client row whose
         ' value here is NULL passes; any other value must already be a row in TB_TIPO_DOCUMENTO
         ' when the key is created.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_DOCUMENTO_TB_CLIENTE_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CLIENTE " & vbCrLf &
                              "	add constraint TB_TIPO_DOCUMENTO_TB_CLIENTE_FK foreign key ( " & vbCrLf &
                              "		COD_TIPO_DOCUMENTO) " & vbCrLf &
                              "	 references TB_TIPO_DOCUMENTO ( " & vbCrLf &
                              "		COD_TIPO_DOCUMENTO) on update no action on delete no action  " & vbCrLf &
                              " END " & vbCrLf
         ' Client UF goes to TB_UF (UF). Once this and the other UF keys exist, a TB_UF row cannot
         ' be deleted or rekeyed while any TB_CLIENTE, TB_CONSUMIDOR_PRINC, TB_BANCO,
         ' TB_DADOS_BANCO, TB_MUNICIPIO, TB_ICMS_RELACIONADO or TB_FCP_UF row still uses that UF.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_UF_TB_CLIENTE_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "alter table TB_CLIENTE " & vbCrLf &
                              "	add constraint TB_UF_TB_CLIENTE_FK foreign key ( " & vbCrLf &
                              "		UF) " & vbCrLf &
                              "	 references TB_UF ( " & vbCrLf &
                              "		UF) on update no action on delete no action  " & vbCrLf &
                              " END " & vbCrLf

         ' A PRIMARY KEY constraint is listed in sys.objects just like a foreign key, so the same
         ' name guard works. The add fails if IDE_ARQUIVO_FTP allows NULL or existing rows repeat
         ' a value. It also fails if TB_ARQUIVO_FTP already has a primary key under another name,
         ' because a table holds only one. With no index type stated, the key becomes clustered
         ' when the table has no clustered index yet.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ARQUIVO_FTP_PK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "	  ALTER TABLE TB_ARQUIVO_FTP " & vbCrLf &
                              "		ADD CONSTRAINT TB_ARQUIVO_FTP_PK PRIMARY KEY (IDE_ARQUIVO_FTP) " & vbCrLf &
                              " END " & vbCrLf

         ' After this key is added, TB_ARQUIVO_EMAIL holds at most one row per COD_FABRICANTE, and
         ' inserting a second row with the same value is rejected. The add fails if existing rows
         ' already repeat a value.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ARQUIVO_EMAIL_PK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 	  ALTER TABLE TB_ARQUIVO_EMAIL " & vbCrLf &
                              "		ADD CONSTRAINT TB_ARQUIVO_EMAIL_PK PRIMARY KEY (COD_FABRICANTE) " & vbCrLf &
                              " END " & vbCrLf

         ' With a five-column key, rows may repeat any single column. Only the full combination of
         ' COD_ARQUIVO_FTP, QTA_REGISTRO, COD_CAMPO, NUM_INICIO and NUM_FINAL must be unique. All
         ' five columns must be NOT NULL for the add to succeed.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ARQUIVO_LAYOUT_PK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "	  ALTER TABLE TB_ARQUIVO_LAYOUT " & vbCrLf &
                              "			ADD CONSTRAINT TB_ARQUIVO_LAYOUT_PK PRIMARY KEY (COD_ARQUIVO_FTP,  " & vbCrLf &
                              "															QTA_REGISTRO,  " & vbCrLf &
                              "															COD_CAMPO,  " & vbCrLf &
                              "															NUM_INICIO,  " & vbCrLf &
                              "															NUM_FINAL) " & vbCrLf &
                              " END " & vbCrLf
         'Grupo Comissao
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA_TB_GRUPO_COMISSAO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "       ALTER TABLE TB_GRUPO_COMISSAO_LINHA  " & vbCrLf &
                              "	            WITH CHECK ADD  CONSTRAINT TB_GRUPO_COMISSAO_LINHA_TB_GRUPO_COMISSAO_FK FOREIGN KEY (COD_GRUPO_COMISSAO)" & vbCrLf &
                              "	            REFERENCES TB_GRUPO_COMISSAO (COD_GRUPO_COMISSAO)" & vbCrLf &
                              "       ALTER TABLE TB_GRUPO_COMISSAO_LINHA " & vbCrLf &
                              "	            CHECK CONSTRAINT TB_GRUPO_COMISSAO_LINHA_TB_GRUPO_COMISSAO_FK" & vbCrLf &
                              " END " & vbCrLf

         ' WITH CHECK validates existing rows as the key is added, and the CHECK CONSTRAINT
         ' statement after it keeps the key enabled for later inserts and updates. Both statements
         ' sit inside the same BEGIN...END, so they run only when the key was missing. Outside the
         ' block, CHECK CONSTRAINT would fail on any database where the key does not exist.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA_TB_LINHA_PRODUTO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "       ALTER TABLE TB_GRUPO_COMISSAO_LINHA  " & vbCrLf &
                              "	         WITH CHECK ADD  CONSTRAINT TB_GRUPO_COMISSAO_LINHA_TB_LINHA_PRODUTO_FK FOREIGN KEY(COD_LINHA_PRODUTO)" & vbCrLf &
                              "	         REFERENCES TB_LINHA_PRODUTO (COD_LINHA_PRODUTO)" & vbCrLf &
                              vbCrLf &
                              "       ALTER TABLE TB_GRUPO_COMISSAO_LINHA " & vbCrLf &
                              "	         CHECK CONSTRAINT TB_GRUPO_COMISSAO_LINHA_TB_LINHA_PRODUTO_FK " & vbCrLf &
                              "END" & vbCrLf

         ' COD_LOJA_LOGADO pairs with TB_EMPRESAS.COD_LOJA by position; only the types must match,
         ' not the names.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_USUARIO_SISTEMA_TB_EMPRESAS_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "       ALTER TABLE TB_USUARIO_SISTEMA  " & vbCrLf &
                              "       	WITH CHECK ADD  CONSTRAINT TB_USUARIO_SISTEMA_TB_EMPRESAS_FK FOREIGN KEY(COD_LOJA_LOGADO)" & vbCrLf &
                              "	         REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              vbCrLf &
                              "       ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf &
                              "	         CHECK CONSTRAINT TB_USUARIO_SISTEMA_TB_EMPRESAS_FK" & vbCrLf &
                              " END" & vbCrLf

         ' TB_USUARIO_SISTEMA references TB_GRUPO_COMISSAO here, the same parent that
         ' TB_GRUPO_COMISSAO_LINHA references above. The blank vbCrLf line between the two ALTER
         ' statements is only layout; T-SQL needs no separator between the ADD and the CHECK
         ' CONSTRAINT statements.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_USUARIO_SISTEMA_TB_GRUPO_COMISSAO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "       ALTER TABLE TB_USUARIO_SISTEMA  " & vbCrLf &
                              "	         WITH CHECK ADD  CONSTRAINT TB_USUARIO_SISTEMA_TB_GRUPO_COMISSAO_FK FOREIGN KEY(COD_GRUPO_COMISSAO)" & vbCrLf &
                              "	         REFERENCES TB_GRUPO_COMISSAO (COD_GRUPO_COMISSAO)" & vbCrLf &
                              vbCrLf &
                              "       ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf &
                              "	         CHECK CONSTRAINT TB_USUARIO_SISTEMA_TB_GRUPO_COMISSAO_FK " & vbCrLf &
                              " END" & vbCrLf

         ' ID_MODULO_LOGADO pairs with TB_MODULOS_SHP.ID_MODULO, which must be a primary or unique
         ' key there. TB_ACESSOS references the same column further down.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_USUARIO_SISTEMA_TB_MODULOS_SHP_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "       ALTER TABLE TB_USUARIO_SISTEMA  " & vbCrLf &
                              "	      WITH CHECK ADD  CONSTRAINT TB_USUARIO_SISTEMA_TB_MODULOS_SHP_FK FOREIGN KEY(ID_MODULO_LOGADO)" & vbCrLf &
                              "	      REFERENCES  TB_MODULOS_SHP (ID_MODULO)" & vbCrLf &
                              vbCrLf &
                              "       ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf &
                              "	      CHECK CONSTRAINT TB_USUARIO_SISTEMA_TB_MODULOS_SHP_FK" & vbCrLf &
                              " END" & vbCrLf

         ' A default applies only to later inserts that omit COD_FABRICANTE; existing rows keep
         ' their values. A column takes only one default constraint, so this add fails if
         ' COD_FABRICANTE already has a default under a different name. The name guard does not
         ' detect that case.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_USUARIO_SISTEMA_COD_FABRICANTE_DF') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "     ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf &
                              "	      ADD CONSTRAINT TB_USUARIO_SISTEMA_COD_FABRICANTE_DF  DEFAULT ('') FOR COD_FABRICANTE" & vbCrLf &
                              " END" & vbCrLf
         ' TB_TIPO_CONCILIACAO is the parent for both TB_LAYOUT_CONCILIACAO here and
         ' TB_CONCILIACAO_CARTOES below. Its COD_TIPO_CONCILIACAO must be a primary or unique key
         ' before either block runs.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LAYOUT_CONCILIACAO_TB_TIPO_CONCILIACAO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "     ALTER TABLE TB_LAYOUT_CONCILIACAO   " & vbCrLf &
                              "  	WITH CHECK ADD CONSTRAINT TB_LAYOUT_CONCILIACAO_TB_TIPO_CONCILIACAO_FK FOREIGN KEY(COD_TIPO_CONCILIACAO) " & vbCrLf &
                              "         REFERENCES TB_TIPO_CONCILIACAO(COD_TIPO_CONCILIACAO) " & vbCrLf &
                              " " & vbCrLf &
                              "     ALTER TABLE TB_LAYOUT_CONCILIACAO  " & vbCrLf &
                              "  	CHECK CONSTRAINT TB_LAYOUT_CONCILIACAO_TB_TIPO_CONCILIACAO_FK " & vbCrLf &
                              " END " & vbCrLf
         ' TB_EMPRESA_CARTAO rows must name an existing store. WITH CHECK makes the add scan the
         ' current rows, so a single row with a COD_LOJA missing from TB_EMPRESAS stops the ADD,
         ' and the CHECK CONSTRAINT statement after it then finds no such constraint.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_EMPRESA_CARTAO_TB_EMPRESAS_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "     ALTER TABLE TB_EMPRESA_CARTAO    " & vbCrLf &
                              "  	WITH CHECK ADD CONSTRAINT TB_EMPRESA_CARTAO_TB_EMPRESAS_FK FOREIGN KEY(COD_LOJA) " & vbCrLf &
                              "     REFERENCES TB_EMPRESAS(COD_LOJA) " & vbCrLf &
                              " " & vbCrLf &
                              "     ALTER TABLE TB_EMPRESA_CARTAO  " & vbCrLf &
                              "  	   CHECK CONSTRAINT TB_EMPRESA_CARTAO_TB_EMPRESAS_FK " & vbCrLf &
                              " END " & vbCrLf
         ' With NO ACTION implied, a TB_TIPO_CONCILIACAO row cannot be deleted while
         ' TB_LAYOUT_CONCILIACAO or TB_CONCILIACAO_CARTOES rows still use its code. The mix of
         ' spaces and tabs used for indentation inside these strings is ignored by T-SQL.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONCILIACAO_CARTOES_TB_TIPO_CONCILIACAO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "     ALTER TABLE TB_CONCILIACAO_CARTOES   " & vbCrLf &
                              "  	   WITH CHECK ADD CONSTRAINT TB_CONCILIACAO_CARTOES_TB_TIPO_CONCILIACAO_FK FOREIGN KEY(COD_TIPO_CONCILIACAO) " & vbCrLf &
                              "        REFERENCES TB_TIPO_CONCILIACAO(COD_TIPO_CONCILIACAO) " & vbCrLf &
                              " " & vbCrLf &
                              "     ALTER TABLE TB_CONCILIACAO_CARTOES  " & vbCrLf &
                              "        CHECK CONSTRAINT TB_CONCILIACAO_CARTOES_TB_TIPO_CONCILIACAO_FK " & vbCrLf &
                              " END " & vbCrLf

         ' The square brackets only delimit identifiers. The stored name is
         ' TB_ACESSOS_TB_MODULOS_SHP_FK without brackets, and that is what the guard compares
         ' against. Putting brackets inside the guard's quoted name would stop it from ever
         ' matching.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ACESSOS_TB_MODULOS_SHP_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "     ALTER TABLE TB_ACESSOS  " & vbCrLf &
                              "           WITH CHECK ADD  CONSTRAINT [TB_ACESSOS_TB_MODULOS_SHP_FK] FOREIGN KEY([ID_MODULO]) " & vbCrLf &
                              "           REFERENCES TB_MODULOS_SHP (ID_MODULO) " & vbCrLf &
                              " " & vbCrLf &
                              "     ALTER TABLE TB_ACESSOS CHECK CONSTRAINT TB_ACESSOS_TB_MODULOS_SHP_FK " & vbCrLf &
                              " END " & vbCrLf

         ' TB_ACESSOS gets three keys (module, user and store), each guarded on its own. A
         ' database missing only one of them gets only that one.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ACESSOS_TB_USUARIO_SISTEMA_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "        ALTER TABLE TB_ACESSOS " & vbCrLf &
                              "              WITH CHECK ADD  CONSTRAINT TB_ACESSOS_TB_USUARIO_SISTEMA_FK FOREIGN KEY	(COD_USUARIO_SISTEMA) " & vbCrLf &
                              "              REFERENCES TB_USUARIO_SISTEMA (COD_USUARIO_SISTEMA) " & vbCrLf &
                              "        ALTER TABLE TB_ACESSOS CHECK CONSTRAINT TB_ACESSOS_TB_USUARIO_SISTEMA_FK " & vbCrLf &
                              vbCrLf &
                              " END " & vbCrLf

         ' Third TB_ACESSOS key, on COD_LOJA. The bracketed name in ADD CONSTRAINT and the
         ' unbracketed name in the guard and in CHECK CONSTRAINT all refer to the same object, as
         ' long as the text inside the brackets stays identical to the other two.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ACESSOS_TB_EMPRESAS_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "        ALTER TABLE TB_ACESSOS " & vbCrLf &
                              "              WITH CHECK ADD  CONSTRAINT [TB_ACESSOS_TB_EMPRESAS_FK] FOREIGN KEY(COD_LOJA) " & vbCrLf &
                              "              REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              "        ALTER TABLE TB_ACESSOS CHECK CONSTRAINT TB_ACESSOS_TB_EMPRESAS_FK " & vbCrLf &
                              vbCrLf &
                              " END " & vbCrLf

         ' 'N' is filled in only when an insert omits ACESSO_TOTAL. Existing rows, including those
         ' holding NULL, are not changed. An existing default on ACESSO_TOTAL under another name
         ' makes this add fail.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ACESSOS_ACESSO_TOTAL_DF') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "        ALTER TABLE TB_ACESSOS " & vbCrLf &
                              "              ADD  CONSTRAINT TB_ACESSOS_ACESSO_TOTAL_DF  DEFAULT ('N') FOR ACESSO_TOTAL " & vbCrLf &
                              vbCrLf &
                              " END " & vbCrLf

         ' TB_PREMIO_LOJA gets three keys: TB_TIPO_PREMIO here, the composite TB_PREMIO key next
         ' and TB_EMPRESAS after that. This first one fails unless TB_TIPO_PREMIO.COD_TIPO_PREMIO
         ' is unique and every non-NULL COD_TIPO_PREMIO in TB_PREMIO_LOJA is present there.
         Chave_Estrangeira &= "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PREMIO_LOJA_TB_TIPO_PREMIO_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "		ALTER TABLE TB_PREMIO_LOJA" & vbCrLf &
                              "			 ADD CONSTRAINT TB_PREMIO_LOJA_TB_TIPO_PREMIO_FK FOREIGN KEY (COD_TIPO_PREMIO)" & vbCrLf &
                              "			 REFERENCES TB_TIPO_PREMIO (COD_TIPO_PREMIO)" & vbCrLf &
                              "END" & vbCrLf

         ' TB_PREMIO_LOJA is checked twice on COD_TIPO_PREMIO: alone against TB_TIPO_PREMIO above,
         ' and together with COD_PREMIO against TB_PREMIO here. A row must satisfy both keys.
         ' TB_PREMIO needs a primary or unique key over (COD_PREMIO, COD_TIPO_PREMIO).
         Chave_Estrangeira &= "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PREMIO_LOJA_TB_PREMIO_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "		ALTER TABLE TB_PREMIO_LOJA" & vbCrLf &
                              "			ADD CONSTRAINT TB_PREMIO_LOJA_TB_PREMIO_FK FOREIGN KEY(COD_PREMIO,COD_TIPO_PREMIO)" & vbCrLf &
                              "			REFERENCES TB_PREMIO (COD_PREMIO,COD_TIPO_PREMIO)" & vbCrLf &
                              "END" & vbCrLf

         ' Once all three TB_PREMIO_LOJA keys exist, a row must pass all of them. For example, a
         ' row with COD_PREMIO 3, COD_TIPO_PREMIO 1 and COD_LOJA 2 needs code 1 in TB_TIPO_PREMIO,
         ' the pair (3, 1) in TB_PREMIO and store 2 in TB_EMPRESAS.
         Chave_Estrangeira &= "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PREMIO_LOJA_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "		ALTER TABLE TB_PREMIO_LOJA" & vbCrLf &
                              "			 ADD CONSTRAINT TB_PREMIO_LOJA_TB_EMPRESAS_FK FOREIGN KEY(COD_LOJA)" & vbCrLf &
                              "			 REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         'Operacao Fiscal
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OPERACAO_FISCAL_TB_CFOP_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "ALTER TABLE TB_OPERACAO_FISCAL" & vbCrLf &
                              "	ADD CONSTRAINT TB_OPERACAO_FISCAL_TB_CFOP_FK FOREIGN KEY (IDE_CFOP)" & vbCrLf &
                              "	REFERENCES TB_CFOP (IDE_CFOP)" & vbCrLf &
                              "END" & vbCrLf

         ' TB_OPERACAO_FISCAL gets eight guarded blocks in a row: TB_CFOP, TB_SITUACAO, TB_ORIGEM,
         ' TB_MVA, TB_TRIBUTACAO, TB_PIS, TB_COFINS and a second block under the CFOP-named
         ' constraint. The tab after BEGIN in these strings is whitespace. COD_SITUACAO must exist
         ' in TB_SITUACAO for every current row with a non-NULL value.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OPERACAO_FISCAL_TB_SITUACAO_FK')" & vbCrLf &
                              "BEGIN	" & vbCrLf &
                              "ALTER TABLE TB_OPERACAO_FISCAL" & vbCrLf &
                              "	ADD CONSTRAINT TB_OPERACAO_FISCAL_TB_SITUACAO_FK FOREIGN KEY (COD_SITUACAO)" & vbCrLf &
                              "	REFERENCES TB_SITUACAO (COD_SITUACAO)" & vbCrLf &
                              "END" & vbCrLf

         ' COD_ORIGEM pairs with TB_ORIGEM.COD_ORIGEM. Like the other TB_OPERACAO_FISCAL keys it
         ' has no ON clauses, so a TB_ORIGEM row used by any TB_OPERACAO_FISCAL row cannot be
         ' deleted or have its code changed.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OPERACAO_FISCAL_TB_ORIGEM_FK')" & vbCrLf &
                              "BEGIN	" & vbCrLf &
                              "ALTER TABLE TB_OPERACAO_FISCAL" & vbCrLf &
                              "	ADD CONSTRAINT TB_OPERACAO_FISCAL_TB_ORIGEM_FK FOREIGN KEY (COD_ORIGEM)" & vbCrLf &
                              "	REFERENCES TB_ORIGEM (COD_ORIGEM)" & vbCrLf &
                              "END" & vbCrLf

         ' COD_MVA pairs with TB_MVA.COD_MVA. TB_MVA carries its own store key from earlier, so
         ' the two keys form a chain: a TB_OPERACAO_FISCAL row points at a TB_MVA row, which in
         ' turn points at a TB_EMPRESAS row.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OPERACAO_FISCAL_TB_MVA_FK')" & vbCrLf &
                              "BEGIN	" & vbCrLf &
                              "ALTER TABLE TB_OPERACAO_FISCAL" & vbCrLf &
                              "	ADD CONSTRAINT TB_OPERACAO_FISCAL_TB_MVA_FK FOREIGN KEY (COD_MVA)" & vbCrLf &
                              "	REFERENCES TB_MVA (COD_MVA)" & vbCrLf &
                              "END" & vbCrLf

         ' COD_TRIBUTACAO pairs with TB_TRIBUTACAO.COD_TRIBUTACAO. A TB_OPERACAO_FISCAL row with
         ' NULL here passes. Any other value must exist when the key is added and on every later
         ' insert or update of the column.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OPERACAO_FISCAL_TB_TRIBUTACAO_FK')" & vbCrLf &
                              "BEGIN	" & vbCrLf &
                              "ALTER TABLE TB_OPERACAO_FISCAL" & vbCrLf &
                              "	ADD CONSTRAINT TB_OPERACAO_FISCAL_TB_TRIBUTACAO_FK FOREIGN KEY (COD_TRIBUTACAO)" & vbCrLf &
                              "	REFERENCES TB_TRIBUTACAO (COD_TRIBUTACAO)" & vbCrLf &
                              "END" & vbCrLf

         ' Columns pair by position, not by name: COD_PIS goes to COD_PIS and FLG_PIS goes to
         ' FLAG_PIS. Swapping the order on one side only would pair COD_PIS with FLAG_PIS. The
         ' same positional rule applies to the COFINS key below.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OPERACAO_FISCAL_TB_PIS_FK')" & vbCrLf &
                              "BEGIN	" & vbCrLf &
                              "ALTER TABLE TB_OPERACAO_FISCAL" & vbCrLf &
                              "	ADD CONSTRAINT TB_OPERACAO_FISCAL_TB_PIS_FK FOREIGN KEY (COD_PIS,FLG_PIS)" & vbCrLf &
                              "	REFERENCES TB_PIS (COD_PIS,FLAG_PIS)" & vbCrLf &
                              "END" & vbCrLf

         ' This is a two-column key matched by position: COD_COFINS to COD_COFINS and FLG_COFINS
         ' to FLAG_COFINS. SQL Server skips the check for a row with NULL in either column. For
         ' example, (7, NULL) passes even if no TB_COFINS row has COD_COFINS 7.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OPERACAO_FISCAL_TB_COFINS_FK')" & vbCrLf &
                              "BEGIN	" & vbCrLf &
                              "ALTER TABLE TB_OPERACAO_FISCAL" & vbCrLf &
                              "	ADD CONSTRAINT TB_OPERACAO_FISCAL_TB_COFINS_FK FOREIGN KEY (COD_COFINS,FLG_COFINS)" & vbCrLf &
                              "	REFERENCES TB_COFINS (COD_COFINS,FLAG_COFINS)" & vbCrLf &
                              "END" & vbCrLf

         ' COD_CFOP pairs with TB_COFINS.COD_CFOP by position. For the reference to be accepted,
         ' TB_COFINS needs a primary or unique key on COD_CFOP alone, and the column types on both
         ' sides must match.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OPERACAO_FISCAL_TB_CFOP_FK')" & vbCrLf &
                              "BEGIN	" & vbCrLf &
                              "ALTER TABLE TB_OPERACAO_FISCAL" & vbCrLf &
                              "	ADD CONSTRAINT TB_OPERACAO_FISCAL_TB_CFOP_FK FOREIGN KEY (COD_CFOP)" & vbCrLf &
                              "	REFERENCES TB_COFINS (COD_CFOP)" & vbCrLf &
                              "END" & vbCrLf

         'Arquivo Magnetico Fk
         Chave_Estrangeira &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ARQUIVO_MAGNETICO_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	  ALTER TABLE TB_ARQUIVO_MAGNETICO " & vbCrLf &
                              "		ADD CONSTRAINT TB_ARQUIVO_MAGNETICO_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "		REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         ' TEF
         Chave_Estrangeira &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TEF_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	  ALTER TABLE  TB_TEF" & vbCrLf &
                              "		ADD CONSTRAINT TB_TEF_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "		REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         'Consulta Cheque
         Chave_Estrangeira &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONSULTA_CHEQUE_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	  ALTER TABLE TB_CONSULTA_CHEQUE" & vbCrLf &
                              "		ADD CONSTRAINT TB_CONSULTA_CHEQUE_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "		REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         'Impressoras Cheque
         Chave_Estrangeira &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_IMPRESSORAS_CHEQUE_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	  ALTER TABLE TB_IMPRESSORAS_CHEQUE" & vbCrLf &
                              "		ADD CONSTRAINT TB_IMPRESSORAS_CHEQUE_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "		REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         ' TB_IMPRESSORAS_FISCAL is tied to a store in the same way as TB_IMPRESSORAS_CHEQUE
         ' above. TB_IMPRESSORAS_CHEQUE is also referenced later from TB_TERMINAL through a
         ' two-column key that needs (COD_IMPRESSORAS_CHEQUE, COD_LOJA) to be unique there; no
         ' block here makes that kind of demand on TB_IMPRESSORAS_FISCAL.
         Chave_Estrangeira &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_IMPRESSORAS_FISCAL_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	  ALTER TABLE TB_IMPRESSORAS_FISCAL" & vbCrLf &
                              "		ADD CONSTRAINT TB_IMPRESSORAS_FISCAL_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "		REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         'INVENTARIO PRODUTO
         Chave_Estrangeira &= " IF NOT EXISTS( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INVENTARIO_PRODUTO_TB_INVENTARIO_FK')" & vbCrLf &
                              " BEGIN" & vbCrLf &
                              "	      ALTER TABLE TB_INVENTARIO_PRODUTO" & vbCrLf &
                              "		         ADD CONSTRAINT TB_INVENTARIO_PRODUTO_TB_INVENTARIO_FK FOREIGN KEY (NRO_INVENTARIO, COD_LOJA)" & vbCrLf &
                              "		         REFERENCES TB_INVENTARIO (NRO_INVENTARIO, COD_LOJA)" & vbCrLf &
                              "  END" & vbCrLf

         ' Each TB_INVENTARIO_PRODUTO row's COD_PRODUTO must exist in TB_PRODUTO_BASICO. This key
         ' is independent of the composite TB_INVENTARIO key above, so an item row must match both
         ' a TB_INVENTARIO row on (NRO_INVENTARIO, COD_LOJA) and a product.
         Chave_Estrangeira &= "IF NOT EXISTS( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INVENTARIO_PRODUTO_TB_PRODUTO_BASICO_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	ALTER TABLE TB_INVENTARIO_PRODUTO" & vbCrLf &
                              "		ADD CONSTRAINT TB_INVENTARIO_PRODUTO_TB_PRODUTO_BASICO_FK FOREIGN KEY (COD_PRODUTO)" & vbCrLf &
                              "		REFERENCES TB_PRODUTO_BASICO (COD_PRODUTO)" & vbCrLf &
                              "END" & vbCrLf

         ' TB_INVENTARIO's own store key. Together with the composite key from
         ' TB_INVENTARIO_PRODUTO, this chains the store check. For example, an item with
         ' NRO_INVENTARIO 10 and COD_LOJA 4 needs the TB_INVENTARIO row (10, 4), and that row
         ' needs store 4 in TB_EMPRESAS.
         Chave_Estrangeira &= "IF NOT EXISTS( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INVENTARIO_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	ALTER TABLE TB_INVENTARIO" & vbCrLf &
                              "		ADD CONSTRAINT TB_INVENTARIO_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "		REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         'Banco
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_BANCO_UF_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	  ALTER TABLE TB_BANCO" & vbCrLf &
                              "		ADD CONSTRAINT TB_BANCO_UF_FK FOREIGN KEY (UF)" & vbCrLf &
                              "		REFERENCES TB_UF (UF)" & vbCrLf &
                              "END" & vbCrLf

         ' TB_BANCO is keyed on (COD_BANCO, FLG_TIPO), so one COD_BANCO with two FLG_TIPO values
         ' counts as two distinct parents. A TB_DADOS_BANCO row must match both columns of one of
         ' them.
         Chave_Estrangeira &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DADOS_BANCO_TB_BANCO_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	 ALTER TABLE TB_DADOS_BANCO" & vbCrLf &
                              "		ADD CONSTRAINT TB_DADOS_BANCO_TB_BANCO_FK FOREIGN KEY (COD_BANCO, FLG_TIPO)" & vbCrLf &
                              "		REFERENCES TB_BANCO(COD_BANCO, FLG_TIPO)" & vbCrLf &
                              "END" & vbCrLf

         ' Store key for TB_DADOS_BANCO, separate from the composite TB_BANCO key above. A
         ' TB_DADOS_BANCO row therefore needs an existing store and an existing (COD_BANCO,
         ' FLG_TIPO) pair. Each of those checks applies only when all of its columns are non-NULL.
         Chave_Estrangeira &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DADOS_BANCO_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	 ALTER TABLE TB_DADOS_BANCO" & vbCrLf &
                              "		ADD CONSTRAINT TB_DADOS_BANCO_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "		REFERENCES TB_EMPRESAS(COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         ' UF key for TB_DADOS_BANCO. Like TB_BANCO_UF_FK, its name has no TB_ before UF. The
         ' guard compares the literal as written, so a key created elsewhere on this column under
         ' another name would not be seen, and this block would add a second key on UF.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DADOS_BANCO_UF_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	  ALTER TABLE TB_DADOS_BANCO" & vbCrLf &
                              "		ADD CONSTRAINT TB_DADOS_BANCO_UF_FK FOREIGN KEY (UF)" & vbCrLf &
                              "		REFERENCES TB_UF (UF)" & vbCrLf &
                              "END" & vbCrLf

         'INFO ESTOQUE
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INFO_ESTOQUE_TB_PRODUTO_BASICO_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	 ALTER TABLE TB_INFO_ESTOQUE " & vbCrLf &
                              "		ADD CONSTRAINT TB_INFO_ESTOQUE_TB_PRODUTO_BASICO_FK FOREIGN KEY(COD_PRODUTO)" & vbCrLf &
                              "		REFERENCES TB_PRODUTO_BASICO(COD_PRODUTO)" & vbCrLf &
                              "END" & vbCrLf

         ' TB_INFO_ESTOQUE gets a product key above and this store key. Both are single-column
         ' keys, so neither one requires a (COD_PRODUTO, COD_LOJA) pair in TB_INFO_ESTOQUE to
         ' appear in TB_PRODUTO_ESTOQUE.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INFO_ESTOQUE_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "		ALTER TABLE TB_INFO_ESTOQUE " & vbCrLf &
                              "			ADD CONSTRAINT TB_INFO_ESTOQUE_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "			REFERENCES TB_EMPRESAS(COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         'ITENS MOVIMENTACAO
         Chave_Estrangeira &= "IF NOT EXISTS( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ITENS_MOVIMENTACAO_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	ALTER TABLE TB_ITENS_MOVIMENTACAO" & vbCrLf &
                              "		ADD CONSTRAINT TB_ITENS_MOVIMENTACAO_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "		REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         'VENDAS
         Chave_Estrangeira &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_VENDAS_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "		ALTER TABLE TB_VENDAS" & vbCrLf &
                              "			ADD CONSTRAINT TB_VENDAS_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "			REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         'DADOS VENDAS
         Chave_Estrangeira &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DADOS_VENDAS_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "		ALTER TABLE TB_DADOS_VENDAS" & vbCrLf &
                              "			ADD CONSTRAINT TB_DADOS_VENDAS_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "			REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf
         ' The match uses the full (NRO_VENDA, DTA_HRA_VENDA, COD_LOJA) triple, so DTA_HRA_VENDA
         ' must equal the parent's value exactly, including any time part it holds. The referenced
         ' list must name the same three columns TB_VENDAS uses as its key.
         Chave_Estrangeira &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DADOS_VENDAS_TB_VENDAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "		ALTER TABLE TB_DADOS_VENDAS" & vbCrLf &
                              "			ADD CONSTRAINT TB_DADOS_VENDAS_TB_VENDAS_FK FOREIGN KEY (NRO_VENDA, DTA_HRA_VENDA, COD_LOJA)" & vbCrLf &
                              "			REFERENCES TB_VENDAS (NRO_VENDA, DTA_HRA_VENDA,COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         ' PAGAMENTOS
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PAGAMENTOS_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "		ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                              "			ADD CONSTRAINT TB_PAGAMENTOS_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "			REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         ' COD_MEIO_PAGAMENTO pairs with TB_MEIOS_PAGTO.COD_MEIO_PAGTO by position, despite the
         ' different names. A single TB_PAGAMENTOS row holding a COD_MEIO_PAGAMENTO absent from
         ' TB_MEIOS_PAGTO prevents this key from being created.
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PAGAMENTOS_TB_MEIOS_PAGTO_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "		ALTER TABLE TB_PAGAMENTOS" & vbCrLf &
                              "			ADD CONSTRAINT TB_PAGAMENTOS_TB_MEIOS_PAGTO_FK FOREIGN KEY (COD_MEIO_PAGAMENTO)" & vbCrLf &
                              "			REFERENCES TB_MEIOS_PAGTO(COD_MEIO_PAGTO)" & vbCrLf &
                              "END" & vbCrLf

         'PRODUTO ESTOQUE
         Chave_Estrangeira &= "IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_ESTOQUE_TB_PRODUTO_BASICO_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "        ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf &
                              "	         ADD CONSTRAINT TB_PRODUTO_ESTOQUE_TB_PRODUTO_BASICO_FK FOREIGN KEY (COD_PRODUTO) " & vbCrLf &
                              "           REFERENCES TB_PRODUTO_BASICO(COD_PRODUTO) " & vbCrLf &
                              " End " & vbCrLf

         'EMPRESAS
         Chave_Estrangeira &= " IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_DESCONTO_VENDEDOR' AND  " & vbCrLf &
                              " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS')) AND " & vbCrLf &
                              "   NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_EMPRESAS_TB_TIPO_DESCONTO_FK') " & vbCrLf &
                              " BEGIN	 " & vbCrLf &
                              " 		ALTER TABLE TB_EMPRESAS " & vbCrLf &
                              " 			ADD CONSTRAINT TB_EMPRESAS_TB_TIPO_DESCONTO_FK FOREIGN KEY(COD_DESCONTO_VENDEDOR) " & vbCrLf &
                              " 			REFERENCES TB_TIPO_DESCONTO (COD_TIPO_DESCONTO) " & vbCrLf &
                              " END  " & vbCrLf
         ' This block runs only when TB_EMPRESAS has a COD_TABELA_PADRAO column and the key is
         ' missing. If no table is named TB_EMPRESAS, the inner subquery yields NULL, the
         ' OBJECT_ID comparison is not true, and the block is skipped. The subquery must return at
         ' most one row; a second table named TB_EMPRESAS in another schema would raise an error
         ' instead. COD_TABELA_PADRAO pairs with TB_PROMOCAO.COD_PROMOCAO by position, so the
         ' names need not match.
         Chave_Estrangeira &= " IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TABELA_PADRAO' AND  " & vbCrLf &
                              " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_EMPRESAS')) AND " & vbCrLf &
                              "   NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_EMPRESAS_TB_PROMOCAO_FK') " & vbCrLf &
                              " BEGIN	 " & vbCrLf &
                              " 		ALTER TABLE TB_EMPRESAS " & vbCrLf &
                              " 			ADD CONSTRAINT TB_EMPRESAS_TB_PROMOCAO_FK FOREIGN KEY(COD_TABELA_PADRAO) " & vbCrLf &
                              " 			REFERENCES TB_PROMOCAO (COD_PROMOCAO) " & vbCrLf &
                              " END  " & vbCrLf

         'Plano Contas
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PLANO_CONTAS_TB_CENTRO_CUSTO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "         ALTER TABLE TB_PLANO_CONTAS " & vbCrLf &
                              "			   ADD  CONSTRAINT TB_PLANO_CONTAS_TB_CENTRO_CUSTO_FK FOREIGN KEY(COD_CENTRO_CUSTO) " & vbCrLf &
                              "			   REFERENCES TB_CENTRO_CUSTO (COD_CENTRO_CUSTO) " & vbCrLf &
                              " END " & vbCrLf

         'Crediario
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CREDIARIO_TB_EMPRESAS_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_CREDIARIO " & vbCrLf &
                              " 			ADD CONSTRAINT TB_CREDIARIO_TB_EMPRESAS_FK FOREIGN KEY(COD_LOJA) " & vbCrLf &
                              " 			REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              " END " & vbCrLf

         ' TB_BRINDE rows must reference an existing client. TB_BRINDE is in turn the parent of
         ' TB_BRINDE_PREMIO in the next block, so removing a client requires first removing its
         ' TB_BRINDE rows, and removing those requires first removing their TB_BRINDE_PREMIO rows.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_BRINDE_TB_CLIENTE_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_BRINDE " & vbCrLf &
                              " 			ADD CONSTRAINT TB_BRINDE_TB_CLIENTE_FK FOREIGN KEY (COD_CLIENTE) " & vbCrLf &
                              " 			REFERENCES TB_CLIENTE (COD_CLIENTE) " & vbCrLf &
                              " END " & vbCrLf

         ' IDE_BRINDE must be TB_BRINDE's primary or unique key. Every TB_BRINDE_PREMIO row with a
         ' non-NULL IDE_BRINDE must match an existing TB_BRINDE row when this key is added.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_BRINDE_PREMIO_TB_BRINDE_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_BRINDE_PREMIO " & vbCrLf &
                              " 			ADD CONSTRAINT TB_BRINDE_PREMIO_TB_BRINDE_FK FOREIGN KEY (IDE_BRINDE) " & vbCrLf &
                              " 			REFERENCES TB_BRINDE (IDE_BRINDE) " & vbCrLf &
                              " END " & vbCrLf

         ' Although the name ends in _PK, the statement adds a FOREIGN KEY from
         ' TB_COMISSAO.COD_LOJA to TB_EMPRESAS. The suffix is only text: the guard matches the
         ' name exactly, and the kind of constraint comes from the FOREIGN KEY clause alone.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_COMISSAO_TB_EMPRESAS_PK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_COMISSAO " & vbCrLf &
                              " 			ADD CONSTRAINT TB_COMISSAO_TB_EMPRESAS_PK FOREIGN KEY (COD_LOJA) " & vbCrLf &
                              " 			REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              " END " & vbCrLf

         ' TB_LINHA_BLOQUEADA gets three single-column keys: TB_CLIENTE here, then
         ' TB_LINHA_PRODUTO and TB_EMPRESAS. TB_LINHA_PROD_BLOQ above has a similar pair of
         ' TB_CLIENTE and TB_LINHA_PRODUTO keys. The two tables are keyed separately, and no key
         ' links one to the other.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_BLOQUEADA_TB_CLIENTE_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_LINHA_BLOQUEADA " & vbCrLf &
                              " 			ADD CONSTRAINT TB_LINHA_BLOQUEADA_TB_CLIENTE_FK FOREIGN KEY (COD_CLIENTE) " & vbCrLf &
                              " 			REFERENCES TB_CLIENTE (COD_CLIENTE) " & vbCrLf &
                              " END " & vbCrLf
         ' COD_LINHA_PRODUTO must exist in TB_LINHA_PRODUTO or be NULL. No blank line separates
         ' this block from the next; the vbCrLf after END is enough for T-SQL to keep the two IF
         ' statements apart.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_BLOQUEADA_TB_LINHA_PRODUTO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_LINHA_BLOQUEADA " & vbCrLf &
                              " 			ADD CONSTRAINT TB_LINHA_BLOQUEADA_TB_LINHA_PRODUTO_FK FOREIGN KEY (COD_LINHA_PRODUTO) " & vbCrLf &
                              " 			REFERENCES TB_LINHA_PRODUTO (COD_LINHA_PRODUTO) " & vbCrLf &
                              " END " & vbCrLf
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_BLOQUEADA_TB_EMPRESAS_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_LINHA_BLOQUEADA " & vbCrLf &
                              " 			ADD CONSTRAINT TB_LINHA_BLOQUEADA_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA) " & vbCrLf &
                              " 			REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              " END " & vbCrLf

         ' COD_INTER_ESTADUAL pairs with TB_UF.UF by position, so it must have the same type and
         ' length as UF. TB_INTER_ESTADUAL also has a store key from near the start of the script,
         ' and the two keys are checked independently.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INTER_ESTADUAL_TB_UF_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_INTER_ESTADUAL " & vbCrLf &
                              " 			ADD CONSTRAINT TB_INTER_ESTADUAL_TB_UF_FK FOREIGN KEY (COD_INTER_ESTADUAL) " & vbCrLf &
                              " 			REFERENCES TB_UF (UF) " & vbCrLf &
                              " END " & vbCrLf

         ' NRO_ETIQUETA pairs with TB_ETIQUETAS.NRO_ETIQUETA, which must be unique there. The
         ' space before the closing parenthesis in the REFERENCES list is ignored by T-SQL.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ETIQUETA_CAMPOS_TB_ETIQUETAS_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_ETIQUETA_CAMPOS " & vbCrLf &
                              " 			ADD CONSTRAINT TB_ETIQUETA_CAMPOS_TB_ETIQUETAS_FK FOREIGN KEY(NRO_ETIQUETA) " & vbCrLf &
                              " 			REFERENCES TB_ETIQUETAS (NRO_ETIQUETA )  " & vbCrLf &
                              " END " & vbCrLf

         ' COD_MOTIVO_ESTORNO must exist in TB_MOTIVO_ESTORNO or be NULL. A TB_TITULO_FINANCEIRO
         ' row with NULL in this column needs no TB_MOTIVO_ESTORNO row at all.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TITULO_FINANCEIRO_TB_MOTIVO_ESTORNO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_TITULO_FINANCEIRO " & vbCrLf &
                              " 			ADD CONSTRAINT TB_TITULO_FINANCEIRO_TB_MOTIVO_ESTORNO_FK FOREIGN KEY(COD_MOTIVO_ESTORNO) " & vbCrLf &
                              " 			REFERENCES TB_MOTIVO_ESTORNO (COD_MOTIVO_ESTORNO )  " & vbCrLf &
                              " END " & vbCrLf

         ' TB_MUNICIPIO.UF must match TB_UF.UF in type and length. SQL Server refuses to alter a
         ' column that a foreign key references, so changing TB_UF.UF would first require dropping
         ' every UF key this script adds.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MUNICIPIO_TB_UF_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 	ALTER TABLE TB_MUNICIPIO " & vbCrLf &
                              " 		ADD CONSTRAINT TB_MUNICIPIO_TB_UF_FK FOREIGN KEY (UF) " & vbCrLf &
                              " 		REFERENCES TB_UF (UF) " & vbCrLf &
                              " END " & vbCrLf

         ' TB_CAMPANHA_ATRIBUTO gets a TB_CAMPANHA key here and an attribute key next. This key
         ' requires COD_CAMPANHA to be TB_CAMPANHA's primary or unique key, and every non-NULL
         ' COD_CAMPANHA already in TB_CAMPANHA_ATRIBUTO to exist in TB_CAMPANHA.
         Chave_Estrangeira &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CAMPANHA_ATRIBUTO_TB_CAMPANHA_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "	ALTER TABLE TB_CAMPANHA_ATRIBUTO " & vbCrLf &
                              "		ADD CONSTRAINT TB_CAMPANHA_ATRIBUTO_TB_CAMPANHA_FK FOREIGN KEY (COD_CAMPANHA) " & vbCrLf &
                              "		REFERENCES TB_CAMPANHA (COD_CAMPANHA)  " & vbCrLf &
                              "END " & vbCrLf

         ' COD_ATRIBUTO pairs with TB_ATRIBUTO_1.COD_ATRIBUTO_1, so campaign attributes can only
         ' take values from TB_ATRIBUTO_1, not TB_ATRIBUTO_2.
         Chave_Estrangeira &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CAMPANHA_ATRIBUTO_TB_ATRIBUTO_1_FK') " & vbCrLf &
                              "BEGIN " & vbCrLf &
                              "	ALTER TABLE TB_CAMPANHA_ATRIBUTO " & vbCrLf &
                              "		ADD CONSTRAINT TB_CAMPANHA_ATRIBUTO_TB_ATRIBUTO_1_FK FOREIGN KEY (COD_ATRIBUTO) " & vbCrLf &
                              "		REFERENCES TB_ATRIBUTO_1(COD_ATRIBUTO_1)  " & vbCrLf &
                              "END " & vbCrLf

         ' COD_MEIO_PAGAMENTO pairs with TB_MEIOS_PAGTO.COD_MEIO_PAGTO. TB_PAGAMENTOS and
         ' TB_PAGTO_ORCAMENTO use the same pairing.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PLANO_PAGAMENTO_TB_MEIO_PAGTO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 	ALTER TABLE TB_PLANO_PAGAMENTO " & vbCrLf &
                              " 		ADD CONSTRAINT TB_PLANO_PAGAMENTO_TB_MEIO_PAGTO_FK FOREIGN KEY (COD_MEIO_PAGAMENTO) " & vbCrLf &
                              " 		REFERENCES TB_MEIOS_PAGTO (COD_MEIO_PAGTO) " & vbCrLf &
                              " END " & vbCrLf

         ' FORNECEDOR DESCONTO
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FORNECEDOR_DESCONTO_TB_EMPRESAS_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_FORNECEDOR_DESCONTO " & vbCrLf &
                              " 			ADD CONSTRAINT TB_FORNECEDOR_DESCONTO_TB_EMPRESAS_FK FOREIGN KEY(COD_LOJA) " & vbCrLf &
                              " 			REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              " END " & vbCrLf

         ' COD_FABRICANTE in TB_FORNECEDOR_DESCONTO must exist in TB_FABRICANTE.
         ' TB_FORNECEDOR_DESCONTO gets five keys in all: TB_EMPRESAS, this one, the COD_FORNECEDOR
         ' key, TB_LINHA_PRODUTO and TB_ATRIBUTO_1, each behind its own guard.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FORNECEDOR_DESCONTO_TB_FABRICANTE_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_FORNECEDOR_DESCONTO " & vbCrLf &
                              " 			ADD CONSTRAINT TB_FORNECEDOR_DESCONTO_TB_FABRICANTE_FK FOREIGN KEY(COD_FABRICANTE) " & vbCrLf &
                              " 			REFERENCES TB_FABRICANTE (COD_FABRICANTE) " & vbCrLf &
                              " END " & vbCrLf

         ' Both COD_FABRICANTE above and COD_FORNECEDOR here must hold values present in
         ' TB_FABRICANTE.COD_FABRICANTE. The trailing "  " line only adds a blank line to the
         ' script.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FORNECEDOR_DESCONTO_TB_FORNECEDOR_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_FORNECEDOR_DESCONTO " & vbCrLf &
                              " 			ADD CONSTRAINT TB_FORNECEDOR_DESCONTO_TB_FORNECEDOR_FK FOREIGN KEY(COD_FORNECEDOR) " & vbCrLf &
                              " 			REFERENCES TB_FABRICANTE (COD_FABRICANTE) " & vbCrLf &
                              " END " & vbCrLf &
                              "  " & vbCrLf

         ' A TB_FORNECEDOR_DESCONTO row with a non-NULL COD_LINHA_PRODUTO needs that value in
         ' TB_LINHA_PRODUTO. The blank line that ends the previous block is only whitespace
         ' between the two IF statements.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FORNECEDOR_DESCONTO_TB_LINHA_PRODUTO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_FORNECEDOR_DESCONTO " & vbCrLf &
                              " 			ADD CONSTRAINT TB_FORNECEDOR_DESCONTO_TB_LINHA_PRODUTO_FK FOREIGN KEY(COD_LINHA_PRODUTO) " & vbCrLf &
                              " 			REFERENCES TB_LINHA_PRODUTO (COD_LINHA_PRODUTO) " & vbCrLf &
                              " END " & vbCrLf

         ' COD_ATRIBUTO_1 pairs with TB_ATRIBUTO_1.COD_ATRIBUTO_1, the same parent used by
         ' TB_PRODUTO_BASICO and TB_CAMPANHA_ATRIBUTO. A TB_ATRIBUTO_1 row cannot be deleted while
         ' any of these three tables still uses its code.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FORNECEDOR_DESCONTO_TB_ATRIBUTO_1_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_FORNECEDOR_DESCONTO " & vbCrLf &
                              " 			ADD CONSTRAINT TB_FORNECEDOR_DESCONTO_TB_ATRIBUTO_1_FK FOREIGN KEY(COD_ATRIBUTO_1) " & vbCrLf &
                              " 			REFERENCES TB_ATRIBUTO_1 (COD_ATRIBUTO_1) " & vbCrLf &
                              " END " & vbCrLf

         'PLANO CONTAS
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME='TB_PLANO_CONTAS_FK')" & vbCrLf &
                              " BEGIN" & vbCrLf &
                              " 	 ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                              " 		ADD CONSTRAINT TB_PLANO_CONTAS_FK FOREIGN KEY(COD_TIPO_PLANO_CONTAS)" & vbCrLf &
                              " 		REFERENCES TB_TIPO_PLANO_CONTAS(COD_TIPO_PLANO_CONTAS)" & vbCrLf &
                              " END" & vbCrLf

         ' CONTROLADO
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONTROLADO_TB_PRODUTO_BASICO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_CONTROLADO  " & vbCrLf &
                              " 			ADD CONSTRAINT TB_CONTROLADO_TB_PRODUTO_BASICO_FK FOREIGN KEY (COD_PRODUTO) " & vbCrLf &
                              " 			REFERENCES TB_PRODUTO_BASICO (COD_PRODUTO) " & vbCrLf &
                              " END " & vbCrLf

         ' TB_CONTROLADO gets three keys: TB_PRODUTO_BASICO above, TB_RECEITUARIO here and
         ' TB_TIPO_LIVRO next. COD_RECEITUARIO must be TB_RECEITUARIO's primary or unique key for
         ' the reference to be accepted.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONTROLADO_TB_RECEITUARIO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_CONTROLADO  " & vbCrLf &
                              " 			ADD CONSTRAINT TB_CONTROLADO_TB_RECEITUARIO_FK FOREIGN KEY (COD_RECEITUARIO) " & vbCrLf &
                              " 			REFERENCES TB_RECEITUARIO (COD_RECEITUARIO) " & vbCrLf &
                              " END " & vbCrLf

         ' COD_TIPO_LIVRO pairs with TB_TIPO_LIVRO.COD_TIPO_LIVRO. With all three TB_CONTROLADO
         ' keys present, each non-NULL column is checked against its own parent, and no check
         ' depends on the others.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONTROLADO_TB_TIPO_LIVRO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_CONTROLADO  " & vbCrLf &
                              " 			ADD CONSTRAINT TB_CONTROLADO_TB_TIPO_LIVRO_FK FOREIGN KEY (COD_TIPO_LIVRO) " & vbCrLf &
                              " 			REFERENCES TB_TIPO_LIVRO (COD_TIPO_LIVRO) " & vbCrLf &
                              " END " & vbCrLf

         ' These six columns pair by position with the same six columns in TB_ITENS_MOVIMENTACAO,
         ' which needs a primary or unique key over exactly this set. A TB_ITENS_CONTROLADO row
         ' with NULL in any of the six is not checked.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ITENS_CONTROLADO_TB_ITENS_MOVIMENTACAO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 	ALTER TABLE TB_ITENS_CONTROLADO " & vbCrLf &
                              " 		ADD CONSTRAINT TB_ITENS_CONTROLADO_TB_ITENS_MOVIMENTACAO_FK FOREIGN KEY(COD_LOJA,  COD_PRODUTO,  NRO_MOVIMENTACAO,  FLG_MOVIMENTACAO,  DTA_MOVIMENTACAO,  IDE_SEQFIS) " & vbCrLf &
                              " 		REFERENCES TB_ITENS_MOVIMENTACAO (COD_LOJA,  COD_PRODUTO,  NRO_MOVIMENTACAO,  FLG_MOVIMENTACAO,  DTA_MOVIMENTACAO,  IDE_SEQFIS) " & vbCrLf &
                              " END " & vbCrLf

         'CONFIGURACAO
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONFIGURACAO_TB_TIPO_CONFIGURACAO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_CONFIGURACAO " & vbCrLf &
                              " 			ADD CONSTRAINT TB_CONFIGURACAO_TB_TIPO_CONFIGURACAO_FK FOREIGN KEY(FLG_TIPO) " & vbCrLf &
                              " 			REFERENCES TB_TIPO_CONFIGURACAO(COD_TIPO_CONFIGURACAO) " & vbCrLf &
                              " END " & vbCrLf

         ' COD_LOJA is part of this key, so a TB_TERMINAL row can only use a cheque printer
         ' registered for its own store. For example, a row with COD_LOJA 2 and
         ' COD_IMPRESSORA_CHEQUE 5 needs a TB_IMPRESSORAS_CHEQUE row with COD_IMPRESSORAS_CHEQUE 5
         ' and COD_LOJA 2. A NULL COD_IMPRESSORA_CHEQUE skips the check.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TERMINAL_TB_IMPRESSORAS_CHEQUE_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_TERMINAL " & vbCrLf &
                              " 			ADD CONSTRAINT TB_TERMINAL_TB_IMPRESSORAS_CHEQUE_FK FOREIGN KEY(COD_IMPRESSORA_CHEQUE, COD_LOJA) " & vbCrLf &
                              " 			REFERENCES TB_IMPRESSORAS_CHEQUE (COD_IMPRESSORAS_CHEQUE, COD_LOJA) " & vbCrLf &
                              " END " & vbCrLf

         ' As with the cheque printer, COD_LOJA ties the scale to the terminal's own store. A pair
         ' (COD_BALANCA, COD_LOJA) must exist in TB_BALANCA, and a NULL COD_BALANCA is not
         ' checked.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TERMINAL_TB_BALANCA_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_TERMINAL " & vbCrLf &
                              " 			ADD CONSTRAINT TB_TERMINAL_TB_BALANCA_FK FOREIGN KEY(COD_BALANCA, COD_LOJA) " & vbCrLf &
                              " 			REFERENCES TB_BALANCA (COD_BALANCA, COD_LOJA) " & vbCrLf &
                              " END " & vbCrLf

         ' COD_GAVETA in TB_TERMINAL pairs with TB_GAVETAS.COD_GAVETAS by position. Unlike the
         ' cheque printer and TB_BALANCA keys above, this key does not include COD_LOJA, so a
         ' terminal may point at a TB_GAVETAS row without the same store being required.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TERMINAL_TB_GAVETAS_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_TERMINAL " & vbCrLf &
                              " 			ADD CONSTRAINT TB_TERMINAL_TB_GAVETAS_FK FOREIGN KEY(COD_GAVETA) " & vbCrLf &
                              " 			REFERENCES TB_GAVETAS (COD_GAVETAS) " & vbCrLf &
                              " END " & vbCrLf

         ' NFE 
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NFE_TB_EMPRESAS_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_NFE " & vbCrLf &
                              " 			ADD CONSTRAINT TB_NFE_TB_EMPRESAS_FK FOREIGN KEY(COD_LOJA) " & vbCrLf &
                              " 			REFERENCES TB_EMPRESAS(COD_LOJA) " & vbCrLf &
                              " END " & vbCrLf
         ' KIT
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_KIT_TB_PRODUTO_BASICO_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              "		ALTER TABLE TB_KIT  " & vbCrLf &
                              "			ADD CONSTRAINT TB_KIT_TB_PRODUTO_BASICO_FK FOREIGN KEY(COD_PRODUTO) " & vbCrLf &
                              "			REFERENCES TB_PRODUTO_BASICO (COD_PRODUTO) " & vbCrLf &
                              " END " & vbCrLf
         ' COD_PLANO_CONTAS must be a primary or unique key of TB_PLANO_CONTAS for this reference
         ' to be accepted.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DADOS_SANGRIA_TB_PLANO_CONTAS_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		ALTER TABLE TB_DADOS_SANGRIA " & vbCrLf &
                              " 			ADD CONSTRAINT TB_DADOS_SANGRIA_TB_PLANO_CONTAS_FK FOREIGN KEY(COD_PLANO_CONTAS) " & vbCrLf &
                              " 			REFERENCES TB_PLANO_CONTAS(COD_PLANO_CONTAS) " & vbCrLf &
                              " END " & vbCrLf

         'ICMS_RELACIONADO
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_EMPRESAS_TB_ICMS_RELACIONADO_FK') " & vbCrLf &
                              " BEGIN  " & vbCrLf &
                              " 		ALTER TABLE TB_ICMS_RELACIONADO " & vbCrLf &
                              " 			ADD CONSTRAINT TB_EMPRESAS_TB_ICMS_RELACIONADO_FK FOREIGN KEY (COD_LOJA) " & vbCrLf &
                              " 			REFERENCES TB_EMPRESAS (COD_LOJA) " & vbCrLf &
                              " END " & vbCrLf &
                              "  " & vbCrLf &
                              " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_UF_TB_ICMS_RELACIONADO_FK') " & vbCrLf &
                              " BEGIN  " & vbCrLf &
                              " 		ALTER TABLE TB_ICMS_RELACIONADO " & vbCrLf &
                              " 			ADD CONSTRAINT TB_UF_TB_ICMS_RELACIONADO_FK FOREIGN KEY (UF) " & vbCrLf &
                              " 			REFERENCES TB_UF (UF) " & vbCrLf &
                              " END " & vbCrLf

         'ORCAMENTOS
         Chave_Estrangeira &= " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS') AND " & vbCrLf &
                              "    EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ORCAMENTOS_PK') AND " & vbCrLf &
                              "    NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ITENS_ORCAMENTO_TB_ORCAMENTOS_FK') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		IF (SELECT ORDINAL_POSITION FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE  " & vbCrLf &
                              " 									WHERE  " & vbCrLf &
                              " 									CONSTRAINT_NAME = 'TB_ORCAMENTOS_PK' AND " & vbCrLf &
                              " 									COLUMN_NAME = 'COD_LOJA') = 1  " & vbCrLf &
                              " 		BEGIN " & vbCrLf &
                              " 				  ALTER TABLE TB_ITENS_ORCAMENTO   " & vbCrLf &
                              "   						ADD CONSTRAINT TB_ITENS_ORCAMENTO_TB_ORCAMENTOS_FK FOREIGN KEY (COD_LOJA, NRO_ORCAMENTO, DTA_ORCAMENTO)   " & vbCrLf &
                              "  						REFERENCES TB_ORCAMENTOS (COD_LOJA, NRO_ORCAMENTO, DTA_ORCAMENTO)  " & vbCrLf &
                              " 		END " & vbCrLf &
                              " 		ELSE IF (SELECT ORDINAL_POSITION FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE  " & vbCrLf &
                              " 									WHERE  " & vbCrLf &
                              " 									CONSTRAINT_NAME = 'TB_ORCAMENTOS_PK' AND " & vbCrLf &
                              " 									COLUMN_NAME = 'NRO_ORCAMENTO') = 1  " & vbCrLf &
                              " 		BEGIN " & vbCrLf &
                              " 				 ALTER TABLE TB_ITENS_ORCAMENTO   " & vbCrLf &
                              "   						ADD CONSTRAINT TB_ITENS_ORCAMENTO_TB_ORCAMENTOS_FK FOREIGN KEY (COD_LOJA, NRO_ORCAMENTO, DTA_ORCAMENTO)   " & vbCrLf &
                              "  						REFERENCES TB_ORCAMENTOS (NRO_ORCAMENTO, COD_LOJA , DTA_ORCAMENTO)  " & vbCrLf &
                              " 		END " & vbCrLf &
                              " 		ELSE " & vbCrLf &
                              " 		BEGIN " & vbCrLf &
                              " 			   ALTER TABLE TB_ORCAMENTOS " & vbCrLf &
                              " 				DROP CONSTRAINT TB_ORCAMENTOS_PK 	 " & vbCrLf &
                              " 		END " & vbCrLf &
                              " END " & vbCrLf

         ' This block runs after the TB_ORCAMENTOS block above. That block adds
         ' TB_ITENS_ORCAMENTO_TB_ORCAMENTOS_FK only when COD_LOJA or NRO_ORCAMENTO is the first
         ' column of TB_ORCAMENTOS_PK, and drops TB_ORCAMENTOS_PK in every other case. This key,
         ' and TB_PAGTO_ORCAMENTO's further down, need a primary or unique key on TB_ORCAMENTOS
         ' over COD_LOJA, NRO_ORCAMENTO and DTA_ORCAMENTO to exist at the moment they run. Moving
         ' either block above the TB_ORCAMENTOS block changes what state they see.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ORCAMENTO_PBM_FK')" & vbCrLf &
                              " BEGIN" & vbCrLf &
                              "		ALTER TABLE TB_ORCAMENTO_PBM" & vbCrLf &
                              "			ADD CONSTRAINT TB_ORCAMENTO_PBM_FK FOREIGN KEY (COD_LOJA, " & vbCrLf &
                              "															NRO_ORCAMENTO, " & vbCrLf &
                              "															DTA_ORCAMENTO)" & vbCrLf &
                              "			REFERENCES TB_ORCAMENTOS (COD_LOJA, " & vbCrLf &
                              "									  NRO_ORCAMENTO, " & vbCrLf &
                              "									  DTA_ORCAMENTO)" & vbCrLf &
                              " END" & vbCrLf

         ' TB_NFE_CAD is tied to TB_EMPRESAS on COD_LOJA, in the same way as TB_NFE earlier. The
         ' guard's quoted name matches ADD CONSTRAINT exactly, so a rerun skips this block.
         Chave_Estrangeira &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NFE_CAD_TB_EMPRESAS_FK')" & vbCrLf &
                              "BEGIN" & vbCrLf &
                              "	  ALTER TABLE  TB_NFE_CAD" & vbCrLf &
                              "		ADD CONSTRAINT TB_NFE_CAD_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "		REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              "END" & vbCrLf

         ' The name mentions TB_PRODUTO, but the key points at TB_PRODUTO_BASICO. The guard and
         ' the add both use the name as written, so it must stay identical in both places.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FCP_UF_TB_PRODUTO_FK')" & vbCrLf &
                              " BEGIN" & vbCrLf &
                              "		ALTER TABLE TB_FCP_UF" & vbCrLf &
                              "			ADD CONSTRAINT TB_FCP_UF_TB_PRODUTO_FK FOREIGN KEY (COD_PRODUTO)" & vbCrLf &
                              "			REFERENCES TB_PRODUTO_BASICO (COD_PRODUTO)" & vbCrLf &
                              " END" & vbCrLf

         ' UF key for TB_FCP_UF. Together with the product key above, each TB_FCP_UF row needs an
         ' existing product in TB_PRODUTO_BASICO and an existing UF in TB_UF. The product-and-UF
         ' pair itself is not checked against any other table.
         Chave_Estrangeira &= " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FCP_UF_TB_UF_FK')" & vbCrLf &
                              " BEGIN" & vbCrLf &
                              "		ALTER TABLE TB_FCP_UF" & vbCrLf &
                              "			ADD CONSTRAINT TB_FCP_UF_TB_UF_FK FOREIGN KEY (UF)" & vbCrLf &
                              "			REFERENCES TB_UF (UF)" & vbCrLf &
                              " END" & vbCrLf

         'PAGTO_ORCAMENTO
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PAGTO_ORCAMENTO_TB_EMPRESAS_FK')" & vbCrLf &
                              " BEGIN" & vbCrLf &
                              "	ALTER TABLE TB_PAGTO_ORCAMENTO" & vbCrLf &
                              "	ADD CONSTRAINT TB_PAGTO_ORCAMENTO_TB_EMPRESAS_FK FOREIGN KEY (COD_LOJA)" & vbCrLf &
                              "	REFERENCES TB_EMPRESAS (COD_LOJA)" & vbCrLf &
                              " END" & vbCrLf

         ' COD_MEIO_PAGAMENTO pairs with TB_MEIOS_PAGTO.COD_MEIO_PAGTO by position.
         ' TB_PAGTO_ORCAMENTO's store key is added just above and its composite key to
         ' TB_ORCAMENTOS follows, each guarded on its own name.
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PAGTO_ORCAMENTO_TB_MEIOS_PAGTO_FK')" & vbCrLf &
                              " BEGIN" & vbCrLf &
                              "	ALTER TABLE TB_PAGTO_ORCAMENTO" & vbCrLf &
                              "	ADD CONSTRAINT TB_PAGTO_ORCAMENTO_TB_MEIOS_PAGTO_FK FOREIGN KEY (COD_MEIO_PAGAMENTO)" & vbCrLf &
                              "    REFERENCES TB_MEIOS_PAGTO(COD_MEIO_PAGTO)" & vbCrLf &
                              " END" & vbCrLf

         ' This block depends on the TB_ORCAMENTOS block above the same way TB_ORCAMENTO_PBM's key
         ' does. The three columns pair by position with TB_ORCAMENTOS (COD_LOJA, NRO_ORCAMENTO,
         ' DTA_ORCAMENTO).
         Chave_Estrangeira &= " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PAGTO_ORCAMENTO_TB_ORCAMENTOS_FK')" & vbCrLf &
                              " BEGIN" & vbCrLf &
                              "	ALTER TABLE TB_PAGTO_ORCAMENTO" & vbCrLf &
                              "	ADD CONSTRAINT TB_PAGTO_ORCAMENTO_TB_ORCAMENTOS_FK FOREIGN KEY (COD_LOJA,NRO_ORCAMENTO, DTA_ORCAMENTO)" & vbCrLf &
                              "    REFERENCES TB_ORCAMENTOS(COD_LOJA, NRO_ORCAMENTO, DTA_ORCAMENTO)" & vbCrLf &
                              " END " & vbCrLf

      Catch ex As Exception
         ' Replaces whatever was built so far, so the caller gets either the full script or an
         ' empty string, never a partial one. Every block above always appends text, so an empty
         ' result means building failed, not that nothing needs adding.
         Chave_Estrangeira = String.Empty
      End Try
   End Function

End Class
