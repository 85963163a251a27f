' Builds, as one T-SQL string, a script that removes a long list of named constraints from SQL
' Server tables if they are present, and returns that text without running it. Each entry is an IF
' EXISTS check against SYS.OBJECTS wrapped around an ALTER TABLE ... DROP CONSTRAINT, so only
' constraints that currently exist are dropped. The entries are appended in order to the
' function's own return variable. The text has no GO separators, so whoever runs it sends it as a
' single batch. If building the string throws, an empty string is returned in place of a partial
' script.
Partial Public Class Script

    ''' <summary>
    ''' Private and Shared, so it is reachable only from code inside the Script class, including its
    ''' other partial parts. The result is plain text: executing it, and choosing the connection and
    ''' database, is left to the caller.
    ''' </summary>
    Private Shared Function AltForeignKey() As String
        ' The whole build sits inside one Try, so any exception discards all text gathered so far,
        ' and the caller gets either the full script or an empty one.
        Try

            ' Only this first entry uses plain assignment, which starts the return value fresh;
            ' every later entry uses &= to append. Any entry placed above this one would be
            ' overwritten. Because of the EXISTS guard, running the finished script twice is
            ' harmless: on the second run the lookup finds no row for this name and the BEGIN/END
            ' body is skipped.
            AltForeignKey = " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_USUARIOS_TB_FABRICANTE')  " & vbCrLf & _
                            " BEGIN " & vbCrLf & _
                            "        ALTER TABLE TB_USUARIOS " & vbCrLf & _
                            "                DROP CONSTRAINT FK_TB_USUARIOS_TB_FABRICANTE " & vbCrLf & _
                            " END " & vbCrLf

            ' The lookup matches on object name alone, across every object type and schema in the
            ' current database. The drop therefore runs whenever any object with this name exists,
            ' and it succeeds only if that object is a constraint on TB_ACESSOS.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_ACESSOS_TB_MODULOS_SHP')  " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "        ALTER TABLE TB_ACESSOS " & vbCrLf & _
                             "                DROP CONSTRAINT FK_TB_ACESSOS_TB_MODULOS_SHP " & vbCrLf & _
                             " END " & vbCrLf

            ' DROP CONSTRAINT removes whatever constraint carries the name, so this entry and the
            ' other DF_ entries go through the same path as the foreign keys. No separate syntax
            ' is needed for them.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'DF_TB_ACESSOS_ACESSO_TOTAL')  " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "        ALTER TABLE TB_ACESSOS " & vbCrLf & _
                             "                DROP CONSTRAINT DF_TB_ACESSOS_ACESSO_TOTAL " & vbCrLf & _
                             " END " & vbCrLf

            ' A later entry repeats this exact check and drop. Once this one has removed the
            ' constraint, the repeat's EXISTS finds nothing and does no work, so either copy can
            ' be removed without changing the outcome.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_USUARIO_SISTEMA_TB_MODULOS_SHP')  " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "       ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf & _
                             "             DROP CONSTRAINT FK_TB_USUARIO_SISTEMA_TB_MODULOS_SHP " & vbCrLf & _
                             " END " & vbCrLf

            ' The tab and the trailing spaces inside these literals reach SQL Server as ordinary
            ' whitespace. They affect only how the generated text looks, not how it parses.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_ACESSOS_TB_USUARIO_SISTEMA')  " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "       ALTER TABLE TB_ACESSOS  " & vbCrLf & _
                             "	            DROP CONSTRAINT FK_TB_ACESSOS_TB_USUARIO_SISTEMA  " & vbCrLf & _
                             " END " & vbCrLf

            ' Here the constraint name and the table named in ALTER TABLE differ. The drop works
            ' only when the constraint really belongs to TB_PRODUTO_FORNECEDOR. The EXISTS check
            ' does not look at the owning table, so if the constraint sat on another table the
            ' guard would pass and the DROP would raise an error.
            AltForeignKey &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_FABRICANTE_TB_FABRICANTE_FK1')" & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "       ALTER TABLE TB_PRODUTO_FORNECEDOR " & vbCrLf & _
                             "            DROP CONSTRAINT TB_PRODUTO_FABRICANTE_TB_FABRICANTE_FK1" & vbCrLf & _
                             " END " & vbCrLf

            ' This name is checked again later with the same table. After the first drop the
            ' second check fails and is skipped, so the pair behaves like a single entry.
            AltForeignKey &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FABRICANTE_TB_PRODUTO_BASICO_FK1')" & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "       ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                             "            DROP CONSTRAINT TB_FABRICANTE_TB_PRODUTO_BASICO_FK1" & vbCrLf & _
                             " END " & vbCrLf

            ' Each entry is a separate statement, so an earlier entry that found nothing has no
            ' effect on this one. The entries can be added or reordered independently as long as
            ' the first one keeps its plain assignment.
            AltForeignKey &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FABRICANTE_TB_DETALHE_FABRICANTE_FK')" & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "       ALTER TABLE TB_DETALHE_FABRICANTE " & vbCrLf & _
                             "            DROP CONSTRAINT TB_FABRICANTE_TB_DETALHE_FABRICANTE_FK" & vbCrLf & _
                             " END " & vbCrLf

            ' This name also appears in a later entry for TB_CODIGO_ALTERNATIVO. The guard turns
            ' the second occurrence into a no-op.
            AltForeignKey &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FABRICANTE_TB_CODIGO_ALTERNATIVO_FK1')" & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "       ALTER TABLE TB_CODIGO_ALTERNATIVO " & vbCrLf & _
                             "          DROP CONSTRAINT TB_FABRICANTE_TB_CODIGO_ALTERNATIVO_FK1" & vbCrLf & _
                             " END " & vbCrLf

            ' Unlike most entries, the ALTER TABLE here targets TB_FABRICANTE, the table named
            ' last in the constraint name. The statement must name the table that owns the
            ' constraint, whatever order the name lists the tables in.
            AltForeignKey &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NOTA_GERAL_TB_FABRICANTE_FK')" & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "       ALTER TABLE TB_FABRICANTE " & vbCrLf & _
                             "           DROP CONSTRAINT TB_NOTA_GERAL_TB_FABRICANTE_FK" & vbCrLf & _
                             " END " & vbCrLf

            ' This covers a differently spelled name, with the FK suffix at the end, on the same
            ' TB_USUARIOS table as the first entry. Both spellings are checked so that either one,
            ' if present, is removed.
            AltForeignKey &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_USUARIOS_TB_FABRICANTE_FK')" & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "      ALTER TABLE TB_USUARIOS " & vbCrLf & _
                             "           DROP CONSTRAINT TB_USUARIOS_TB_FABRICANTE_FK" & vbCrLf & _
                             " END " & vbCrLf

            ' The closing END has no trailing space, but the vbCrLf after it still separates it
            ' from the next entry's IF. T-SQL needs only some whitespace between statements.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_GRUPO_COMISSAO_LINHA_TB_GRUPO_COMISSAO') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "       ALTER TABLE TB_GRUPO_COMISSAO_LINHA" & vbCrLf & _
                             "             DROP CONSTRAINT FK_TB_GRUPO_COMISSAO_LINHA_TB_GRUPO_COMISSAO " & vbCrLf & _
                             " END" & vbCrLf

            ' A later entry checks this same name on TB_USUARIO_SISTEMA. Whichever runs first
            ' drops the constraint, and the other finds nothing.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_USUARIO_SISTEMA_TB_GRUPO_COMISSAO') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "       ALTER TABLE TB_USUARIO_SISTEMA" & vbCrLf & _
                             "            DROP CONSTRAINT FK_TB_USUARIO_SISTEMA_TB_GRUPO_COMISSAO " & vbCrLf & _
                             " END" & vbCrLf


            ' Dropping the foreign key from TB_EMPRESAS leaves the referenced table and its data
            ' untouched. Only the constraint object is removed.
            AltForeignKey &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_EMPRESAS_TB_GRUPO_EMPRESA')" & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "       ALTER TABLE TB_EMPRESAS " & vbCrLf & _
                             "            DROP CONSTRAINT FK_TB_EMPRESAS_TB_GRUPO_EMPRESA" & vbCrLf & _
                             " END " & vbCrLf

            ' Names that end in _FK rather than starting with FK_ are matched character for
            ' character by the equality test. A change in naming pattern needs its own entry.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMO_PRODUTO_TB_PRODUTO_BASICO_FK') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "         ALTER TABLE TB_PROMO_PRODUTO " & vbCrLf & _
                             "	           DROP CONSTRAINT TB_PROMO_PRODUTO_TB_PRODUTO_BASICO_FK " & vbCrLf & _
                             " END " & vbCrLf

            ' The literals mix tabs and spaces before ALTER and DROP. The server ignores the
            ' difference, so re-indenting these strings does not change the result.
            AltForeignKey &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_CONCILIACAO_CARTOES_TB_TIPO_CONCILIACAO') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	      ALTER TABLE TB_CONCILIACAO_CARTOES " & vbCrLf & _
                             "   	      DROP CONSTRAINT FK_TB_CONCILIACAO_CARTOES_TB_TIPO_CONCILIACAO " & vbCrLf & _
                             " END " & vbCrLf

            ' This pair of TIPO_CONCILIACAO constraints is checked again further down with
            ' identical text. The guard makes the second pass free of effect.
            AltForeignKey &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_LAYOUT_CONCILIACAO_TB_TIPO_CONCILIACAO') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	      ALTER TABLE TB_LAYOUT_CONCILIACAO " & vbCrLf & _
                             "   	      DROP CONSTRAINT FK_TB_LAYOUT_CONCILIACAO_TB_TIPO_CONCILIACAO " & vbCrLf & _
                             " END "

            ' This repeats an earlier check for the same name. If the earlier drop succeeded, no
            ' row is found here and nothing runs.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_GRUPO_COMISSAO_LINHA_TB_GRUPO_COMISSAO') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_GRUPO_COMISSAO_LINHA " & vbCrLf & _
                             "	        DROP CONSTRAINT FK_TB_GRUPO_COMISSAO_LINHA_TB_GRUPO_COMISSAO " & vbCrLf & _
                             " END " & vbCrLf

            ' A shorter name on the same TB_GRUPO_COMISSAO_LINHA table. It is checked on its own
            ' so that both the long and the short spelling are removed if present.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_GRUPO_COMISSAO') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_GRUPO_COMISSAO_LINHA " & vbCrLf & _
                             "	        DROP CONSTRAINT FK_TB_GRUPO_COMISSAO " & vbCrLf & _
                             " END " & vbCrLf

            ' The link from TB_GRUPO_COMISSAO_LINHA to TB_LINHA_PRODUTO is removed alongside the
            ' link to TB_GRUPO_COMISSAO, so after the script neither reference is enforced on that
            ' table.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_GRUPO_COMISSAO_LINHA_TB_LINHA_PRODUTO') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_GRUPO_COMISSAO_LINHA " & vbCrLf & _
                             " 	        DROP CONSTRAINT FK_TB_GRUPO_COMISSAO_LINHA_TB_LINHA_PRODUTO " & vbCrLf & _
                             " END " & vbCrLf

            ' Several consecutive entries target TB_USUARIO_SISTEMA. Each drop is a separate ALTER
            ' TABLE, so one missing constraint does not stop the others from being removed.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_USUARIO_SISTEMA_TB_EMPRESAS') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf & _
                             "	        DROP CONSTRAINT FK_TB_USUARIO_SISTEMA_TB_EMPRESAS " & vbCrLf & _
                             " END " & vbCrLf

            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_USUARIO_SISTEMA_TB_GRUPO_COMISSAO') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf & _
                             "	        DROP CONSTRAINT FK_TB_USUARIO_SISTEMA_TB_GRUPO_COMISSAO " & vbCrLf & _
                             " END " & vbCrLf


            ' This is the second check for this name. It finds nothing after the first drop.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_USUARIO_SISTEMA_TB_MODULOS_SHP') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf & _
                             "	        DROP CONSTRAINT FK_TB_USUARIO_SISTEMA_TB_MODULOS_SHP " & vbCrLf & _
                             " END " & vbCrLf

            ' A default constraint on TB_USUARIO_SISTEMA is dropped here too. Once it is gone,
            ' inserts that omit the column no longer receive the value it used to supply.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'DF_TB_USUARIO_SISTEMA_COD_FABRICANTE') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_USUARIO_SISTEMA  " & vbCrLf & _
                             "	        DROP CONSTRAINT DF_TB_USUARIO_SISTEMA_COD_FABRICANTE " & vbCrLf & _
                             " END " & vbCrLf

            ' This removes a second default constraint from the same table. It is checked
            ' independently of the previous one.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'DF_TB_USUARIO_SISTEMA_MASTER') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_USUARIO_SISTEMA " & vbCrLf & _
                             "	        DROP CONSTRAINT DF_TB_USUARIO_SISTEMA_MASTER " & vbCrLf & _
                             " END " & vbCrLf

            ' This check and drop were already issued earlier in the script. Executing them again
            ' is a guarded no-op.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_LAYOUT_CONCILIACAO_TB_TIPO_CONCILIACAO') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_LAYOUT_CONCILIACAO " & vbCrLf & _
                             "	        DROP CONSTRAINT FK_TB_LAYOUT_CONCILIACAO_TB_TIPO_CONCILIACAO " & vbCrLf & _
                             " END " & vbCrLf

            ' The only entry for TB_EMPRESA_CARTAO. If the constraint is absent, the block is
            ' skipped and execution continues to the next IF.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_EMPRESA_CARTAO_TB_EMPRESAS') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_EMPRESA_CARTAO " & vbCrLf & _
                             "	        DROP CONSTRAINT FK_TB_EMPRESA_CARTAO_TB_EMPRESAS " & vbCrLf & _
                             " END " & vbCrLf

            ' This repeats the earlier TB_CONCILIACAO_CARTOES entry. It is skipped when that drop
            ' already took effect.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_CONCILIACAO_CARTOES_TB_TIPO_CONCILIACAO') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CONCILIACAO_CARTOES " & vbCrLf & _
                             "	        DROP CONSTRAINT FK_TB_CONCILIACAO_CARTOES_TB_TIPO_CONCILIACAO " & vbCrLf & _
                             " END " & vbCrLf


            ' This FK_ spelling and the later TB_LINHA_PRODUTO_TB_PRODUTO_BASICO_FK1 spelling are
            ' both checked on TB_PRODUTO_BASICO, so whichever of them exists is removed.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'FK_TB_PRODUTO_BASICO_TB_LINHA_PRODUTO') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                             "	        DROP CONSTRAINT FK_TB_PRODUTO_BASICO_TB_LINHA_PRODUTO " & vbCrLf & _
                             " END " & vbCrLf

            ' Dropping this constraint from TB_ACOMP_PRODUTO ends enforcement of its link to the
            ' product group. The column values stay as they are.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ACOMP_PRODUTO_TB_GRUPO_PRODUTO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_ACOMP_PRODUTO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_ACOMP_PRODUTO_TB_GRUPO_PRODUTO_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' The ALTER TABLE names TB_APRESENTACAO, the table listed second in the constraint
            ' name. The drop succeeds only if that table owns the constraint.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_PRODUTO_TB_APRESENTACAO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_APRESENTACAO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_GRUPO_PRODUTO_TB_APRESENTACAO_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' This starts a run of entries keyed to enterprise, manufacturer and type tables. Each
            ' one is guarded and independent of the others.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CODIGO_ALTERNATIVO_TB_EMPRESAS_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CODIGO_ALTERNATIVO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_CODIGO_ALTERNATIVO_TB_EMPRESAS_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FABRICANTE_TB_CODIGO_ALTERNATIVO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CODIGO_ALTERNATIVO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_FABRICANTE_TB_CODIGO_ALTERNATIVO_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' As with the other TB_FABRICANTE entry, the owning table named in ALTER TABLE is the
            ' second table in the name.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_FABRICANTE_TB_FABRICANTE_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_FABRICANTE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_TIPO_FABRICANTE_TB_FABRICANTE_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' Two occurrence constraints on TB_OCORRENCIA are handled back to back. Either can be
            ' missing without affecting the other.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OCORRENCIA_TB_EMPRESA_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_OCORRENCIA " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_OCORRENCIA_TB_EMPRESA_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OCORRENCIA_TB_TIPO_OCORRENCIA_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_OCORRENCIA " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_OCORRENCIA_TB_TIPO_OCORRENCIA_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' A run of entries removes every listed constraint from TB_PRODUTO_BASICO one at a
            ' time. Each needs its own ALTER TABLE because each is guarded separately.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ATRIBUTO_1_TB_PRODUTO_BASICO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_ATRIBUTO_1_TB_PRODUTO_BASICO_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ATRIBUTO_2_TB_PRODUTO_BASICO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_ATRIBUTO_2_TB_PRODUTO_BASICO_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' This name was already handled earlier for TB_PRODUTO_BASICO. The check fails here
            ' once that drop has run.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FABRICANTE_TB_PRODUTO_BASICO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_FABRICANTE_TB_PRODUTO_BASICO_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_PRODUTO_TB_PRODUTO_BASICO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_GRUPO_PRODUTO_TB_PRODUTO_BASICO_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PRODUTO_TB_PRODUTO_BASICO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_LINHA_PRODUTO_TB_PRODUTO_BASICO_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' The last of the TB_PRODUTO_BASICO entries in this run. After it, none of the
            ' constraints listed for that table remain if they were present.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_UNIDADE_TB_PRODUTO_BASICO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_BASICO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_UNIDADE_TB_PRODUTO_BASICO_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' This repeats the earlier TB_PRODUTO_FORNECEDOR entry word for word apart from
            ' whitespace. It is a guarded no-op after the first.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_FABRICANTE_TB_FABRICANTE_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_FORNECEDOR " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_PRODUTO_FABRICANTE_TB_FABRICANTE_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' The three entries for TB_PROMO_LOJA, TB_TRANSLOJA and TB_MVA each remove a link to
            ' TB_EMPRESAS from a different table.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMO_LOJA_TB_EMPRESAS_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PROMO_LOJA " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_PROMO_LOJA_TB_EMPRESAS_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TRANSLOJA_TB_EMPRESAS_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_TRANSLOJA " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_TRANSLOJA_TB_EMPRESAS_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MVA_TB_EMPRESAS_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_MVA " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_MVA_TB_EMPRESAS_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' The drop is issued against TB_FORMAS_PAGTO even though the name starts with
            ' TB_VENDA. As elsewhere, the ALTER TABLE target has to be the constraint's owner for
            ' the drop to succeed.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_VENDA_TB_FORMAS_PAGTO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_FORMAS_PAGTO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_VENDA_TB_FORMAS_PAGTO_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MEIOS_PAGTO_TB_FORMAS_PAGTO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_FORMAS_PAGTO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_MEIOS_PAGTO_TB_FORMAS_PAGTO_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' Both constraints on TB_CLI_OBS are removed, so after the script that table has
            ' neither of these two links enforced.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLIENTE_TB_CLI_OBS_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CLI_OBS " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_CLIENTE_TB_CLI_OBS_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_OBS_TB_CLI_OBS_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CLI_OBS " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_TIPO_OBS_TB_CLI_OBS_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' A near-identical name without the trailing 1 is handled further down on the same
            ' table. The equality test treats the two as distinct, so both are checked.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_VENDA_TB_TITULO_VENDA_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_TITULO_VENDA " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_VENDA_TB_TITULO_VENDA_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' The two TB_LINHA_PROD_BLOQ entries drop the links to TB_CLIENTE and TB_LINHA_PRODUTO
            ' separately.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLIENTE_TB_LINHA_PROD_BLOQ_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_LINHA_PROD_BLOQ " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_CLIENTE_TB_LINHA_PROD_BLOQ_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PRODUTO_TB_LINHA_PROD_BLOQ_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_LINHA_PROD_BLOQ " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_LINHA_PRODUTO_TB_LINHA_PROD_BLOQ_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' The address and contact entries follow the same pairing: one link to TB_CLIENTE and
            ' one to a type table per child table.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLIENTE_TB_ENDERECOS_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_ENDERECOS " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_CLIENTE_TB_ENDERECOS_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_ENDERECO_TB_ENDERECOS_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_ENDERECOS " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_TIPO_ENDERECO_TB_ENDERECOS_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLIENTE_TB_CONTATO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CONTATO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_CLIENTE_TB_CONTATO_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_CONTATO_TB_CONTATO_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CONTATO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_TIPO_CONTATO_TB_CONTATO_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' TB_CONSUMIDOR_SEC loses its link to TB_CONSUMIDOR_PRINC here, before the constraints
            ' on TB_CONSUMIDOR_PRINC itself are dropped. Dropping constraints does not depend on
            ' this order.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONSUMIDOR_PRINC_TB_CONSUMIDOR_SEC_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CONSUMIDOR_SEC " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_CONSUMIDOR_PRINC_TB_CONSUMIDOR_SEC_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLIENTE_TB_CONSUMIDOR_PRINC_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_CLIENTE_TB_CONSUMIDOR_PRINC_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_TB_CONSUMIDOR_PRINC_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_GRUPO_TB_CONSUMIDOR_PRINC_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_SETOR_TB_CONSUMIDOR_PRINC_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_SETOR_TB_CONSUMIDOR_PRINC_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_UF_TB_CONSUMIDOR_PRINC_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_UF_TB_CONSUMIDOR_PRINC_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' From here on, seven entries each drop one constraint from TB_CLIENTE. Each is
            ' guarded, so any subset can be present.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_TB_CLIENTE_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CLIENTE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_GRUPO_TB_CLIENTE_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PROMOCAO_TB_CLIENTE_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CLIENTE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_PROMOCAO_TB_CLIENTE_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_SETOR_TB_CLIENTE_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CLIENTE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_SETOR_TB_CLIENTE_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_CLIENTE_TB_CLIENTE_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CLIENTE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_TIPO_CLIENTE_TB_CLIENTE_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_DESCONTO_TB_CLIENTE_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CLIENTE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_TIPO_DESCONTO_TB_CLIENTE_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_DOCUMENTO_TB_CLIENTE_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CLIENTE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_TIPO_DOCUMENTO_TB_CLIENTE_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_UF_TB_CLIENTE_FK1') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CLIENTE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_UF_TB_CLIENTE_FK1 " & vbCrLf & _
                             " END " & vbCrLf


            ' These entries have no leading space, but the vbCrLf ending the previous entry still
            ' separates them. The mixed-case End is accepted because T-SQL keywords are
            ' case-insensitive.
            AltForeignKey &= "IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OPERACAO_FISCAL_TB_COFINS_FK') " & vbCrLf & _
                             "BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_OPERACAO_FISCAL  " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_OPERACAO_FISCAL_TB_COFINS_FK  " & vbCrLf & _
                             "End " & vbCrLf


            AltForeignKey &= "IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OPERACAO_FISCAL_TB_PIS_FK') " & vbCrLf & _
                             "BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_OPERACAO_FISCAL " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_OPERACAO_FISCAL_TB_PIS_FK " & vbCrLf & _
                             "END " & vbCrLf


            AltForeignKey &= "IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_ESTOQUE_TB_COFINS_FK') " & vbCrLf & _
                             "BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_PRODUTO_ESTOQUE_TB_COFINS_FK " & vbCrLf & _
                             "END " & vbCrLf


            ' This lookup also requires the object's PARENT_OBJECT_ID to equal
            ' TB_PRODUTO_ESTOQUE's OBJECT_ID. For example, if the constraint belongs to
            ' TB_PRODUTO_ESTOQUE, this entry matches and drops it, while the next entry's subquery
            ' yields TB_CLASSIFICACAO's id and matches nothing. If the table does not exist, the
            ' subquery yields NULL, the comparison is not true, and the block is skipped.
            AltForeignKey &= "IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_ESTOQUE_TB_PIS_FK' AND " & vbCrLf & _
                             "                           PARENT_OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE')) " & vbCrLf & _
                             "BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_PRODUTO_ESTOQUE " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_PRODUTO_ESTOQUE_TB_PIS_FK " & vbCrLf & _
                             "END " & vbCrLf


            ' The same constraint name is looked up here, but owned by TB_CLASSIFICACAO. The
            ' parent check ensures the ALTER TABLE names the table that actually holds it.
            AltForeignKey &= "IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_ESTOQUE_TB_PIS_FK' AND " & vbCrLf & _
                             "                           PARENT_OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO')) " & vbCrLf & _
                             "BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CLASSIFICACAO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_PRODUTO_ESTOQUE_TB_PIS_FK " & vbCrLf & _
                             "END " & vbCrLf


            ' The parent-table filter again ties the drop to TB_CLASSIFICACAO, so a same-named
            ' object elsewhere does not trigger it.
            AltForeignKey &= "IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLASSIFICACAO_TB_PIS_FK' AND " & vbCrLf & _
                             "                           PARENT_OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO')) " & vbCrLf & _
                             "BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_CLASSIFICACAO " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_CLASSIFICACAO_TB_PIS_FK " & vbCrLf & _
                             "END " & vbCrLf


            ' Both TB_ACESSOS entries with the _FK suffix use the parent check. They differ from
            ' the earlier FK_-prefixed names on the same table, which are matched by name only.
            AltForeignKey &= "IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ACESSOS_TB_MODULOS_SHP_FK' AND " & vbCrLf & _
                             "                           PARENT_OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACESSOS'))  " & vbCrLf & _
                             "BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_ACESSOS " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_ACESSOS_TB_MODULOS_SHP_FK " & vbCrLf & _
                             "End " & vbCrLf


            AltForeignKey &= "IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ACESSOS_TB_USUARIO_SISTEMA_FK' AND " & vbCrLf & _
                             "                           PARENT_OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ACESSOS')) " & vbCrLf & _
                             "BEGIN " & vbCrLf & _
                             "	     ALTER TABLE TB_ACESSOS " & vbCrLf & _
                             "	        DROP CONSTRAINT TB_ACESSOS_TB_USUARIO_SISTEMA_FK " & vbCrLf & _
                             "End " & vbCrLf


            ' This is the _FK spelling, distinct from the _FK1 spelling handled earlier. Both are
            ' checked on TB_TITULO_VENDA.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_VENDA_TB_TITULO_VENDA_FK') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             " 		ALTER TABLE TB_TITULO_VENDA " & vbCrLf & _
                             " 			DROP CONSTRAINT TB_VENDA_TB_TITULO_VENDA_FK " & vbCrLf & _
                             " END " & vbCrLf


            ' The second link on TB_TITULO_VENDA is dropped separately from the first, so either
            ' may be present without the other.
            AltForeignKey &= " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TITULO_TB_TITULO_VENDA_FK') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             " 		ALTER TABLE TB_TITULO_VENDA " & vbCrLf & _
                             " 			DROP CONSTRAINT TB_TITULO_TB_TITULO_VENDA_FK " & vbCrLf & _
                             " END " & vbCrLf


            ' The final entry also ends with vbCrLf, so the returned text always ends in a line
            ' break when the build succeeds.
            AltForeignKey &= " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CARTOES_TB_BANCO_FK') " & vbCrLf & _
                             " BEGIN " & vbCrLf & _
                             "	ALTER TABLE TB_CARTOES " & vbCrLf & _
                             "		DROP CONSTRAINT TB_CARTOES_TB_BANCO_FK " & vbCrLf & _
                             " END " & vbCrLf

        Catch ex As Exception
            ' Replaces everything appended so far, so a failure never yields a truncated script. A
            ' caller that runs an empty string executes nothing.
            AltForeignKey = String.Empty
        End Try
    End Function

End Class
