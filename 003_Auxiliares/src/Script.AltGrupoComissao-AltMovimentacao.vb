' Builds T-SQL upgrade batches as plain strings that bring an existing SQL Server schema to a
' newer shape. The batches drop old columns and tables, widen or retype columns, change
' nullability and rebuild primary keys. Each private shared function only returns text, and
' running it is left to other members of the partial class Script. Each change sits behind a
' catalog test on SYS.TABLES, SYS.COLUMNS, SYS.OBJECTS or INFORMATION_SCHEMA, and most tests stop
' matching once the change has been applied, so a later run skips it. Where a column may belong to
' a primary key, the batch drops the key constraint before ALTER COLUMN, because SQL Server
' refuses to alter a column a key constraint depends on.
Partial Public Class Script

#Region "STRINGS SCRIPT"

    ''' <summary>
    ''' Returns a batch that removes four columns from TB_GRUPO_COMISSAO_LINHA, each only if it is
    ''' still present. A missing table makes the outer IF false, and nothing inside runs.
    ''' </summary>
    Private Shared Function AltGrupoComissao() As String

        Dim SQL As String

        ' These pieces carry no vbCrLf, so the words stay apart only because of the spaces at the
        ' start and end of each piece; removing one would glue keywords such as END and IF
        ' together. Each column drop has its own EXISTS test, so a database where some of the
        ' columns were already removed still upgrades without an error.
        SQL = " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA') " & _
              " BEGIN " & _
              "  	  IF EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'ID_MODULO' AND  " & _
              "  							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA')) " & _
              "  	  BEGIN " & _
              "  		ALTER TABLE TB_GRUPO_COMISSAO_LINHA" & _
              " 				DROP COLUMN ID_MODULO " & _
              "  	  END " & _
              " 	  IF EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'ID_MODULO_PAI' AND  " & _
              "  							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA')) " & _
              "  	  BEGIN " & _
              "  		ALTER TABLE TB_GRUPO_COMISSAO_LINHA" & _
              " 				DROP COLUMN ID_MODULO_PAI" & _
              "  	  END " & _
              " 	  IF EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_MODULO' AND  " & _
              "  							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA')) " & _
              "  	  BEGIN " & _
              "  		ALTER TABLE TB_GRUPO_COMISSAO_LINHA" & _
              " 				DROP COLUMN DSC_MODULO " & _
              "  	  END " & _
              " 	  IF EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PROJETO' AND  " & _
              "  							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA')) " & _
              "  	  BEGIN " & _
              "  		ALTER TABLE TB_GRUPO_COMISSAO_LINHA" & _
              " 				DROP COLUMN COD_PROJETO " & _
              "  	  END " & _
              " END " & vbCrLf

        Return SQL


    End Function

    ''' <summary>
    ''' Returns a batch that acts only while the constraint TB_ICMS_RELACIONADO_PK spans exactly two
    ''' columns, as counted in INFORMATION_SCHEMA.KEY_COLUMN_USAGE. With no key columns, or with one
    ''' or three, the block is skipped.
    ''' </summary>
    Private Shared Function AltIcmsRelacionado() As String

        Dim SQL As String

        ' The key is dropped before PER_ORIGEM is altered, because ALTER COLUMN fails on a column
        ' a key constraint depends on. Once the key is dropped the count becomes 0, so the block
        ' never matches again. The key is not recreated in this batch.
        SQL = " IF (SELECT COUNT(*) FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE " & _
              "					 WHERE " & _
              "					 CONSTRAINT_NAME = 'TB_ICMS_RELACIONADO_PK') = 2" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              " 		ALTER TABLE TB_ICMS_RELACIONADO" & vbCrLf & _
              " 			DROP CONSTRAINT TB_ICMS_RELACIONADO_PK " & vbCrLf & _
              " " & vbCrLf & _
              " 		ALTER TABLE TB_ICMS_RELACIONADO" & vbCrLf & _
              " 			ALTER COLUMN PER_ORIGEM DECIMAL(6,3) NOT NULL" & vbCrLf & _
              " END" & vbCrLf

        Return SQL


    End Function

    Private Shared Function AltImposto() As String

        Dim SQL As String

        ' With a one-column TB_IMPOSTO_PK, the first test drops the key and the later name-only
        ' test then finds nothing. With a key of any other width, the first test fails and the
        ' later one drops the key before COD_CLASSIFICACAO goes. Deleting the rows first is what
        ' lets ADD DSC_CLASSIFICACAO VARCHAR(20) NOT NULL succeed without a default.
        ' TB_DOWN.DTA_IMPOSTO is cleared for the store only when rows were actually deleted. The
        ' IF NOT EXISTS for DSC_CLASSIFICACAO is nested inside the COD_CLASSIFICACAO branch, so
        ' the new column is added only in the run that drops the old one.
        SQL = " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO')" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "      IF (SELECT COUNT(*) FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE" & vbCrLf & _
              " 					WHERE " & vbCrLf & _
              " 					CONSTRAINT_NAME = 'TB_IMPOSTO_PK') = 1 " & vbCrLf & _
              "      BEGIN" & vbCrLf & _
              " 		      ALTER TABLE TB_IMPOSTO" & vbCrLf & _
              " 			      DROP CONSTRAINT TB_IMPOSTO_PK" & vbCrLf & _
              "      END" & vbCrLf & _
              " 	    IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CLASSIFICACAO' AND" & vbCrLf & _
              " 				OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO'))" & vbCrLf & _
              " 	    BEGIN" & vbCrLf & _
              " 		 IF (SELECT COUNT(*) FROM TB_IMPOSTO ) >= 1" & vbCrLf & _
              " 		 BEGIN" & vbCrLf & _
              " 	 		  DELETE TB_IMPOSTO" & vbCrLf & _
              " 	 		  UPDATE TB_DOWN SET DTA_IMPOSTO = NULL WHERE COD_LOJA = @CODLOJA" & vbCrLf & _
              " 		 END" & vbCrLf & _
              " 		 IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_IMPOSTO_PK')" & vbCrLf & _
              " 		 BEGIN" & vbCrLf & _
              " 			  ALTER TABLE TB_IMPOSTO" & vbCrLf & _
              " 				  DROP CONSTRAINT TB_IMPOSTO_PK" & vbCrLf & _
              " 		 END" & vbCrLf & _
              " 		 ALTER TABLE TB_IMPOSTO" & vbCrLf & _
              " 			DROP COLUMN COD_CLASSIFICACAO" & vbCrLf & _
              " 	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_CLASSIFICACAO' AND" & vbCrLf & _
              "                                 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPOSTO'))" & vbCrLf & _
              " 	    BEGIN" & vbCrLf & _
              " 		   ALTER TABLE TB_IMPOSTO" & vbCrLf & _
              " 			   ADD DSC_CLASSIFICACAO VARCHAR(20) NOT NULL" & vbCrLf & _
              " 	    END" & vbCrLf & _
              " 	 END " & vbCrLf & _
              " END" & vbCrLf

        Return SQL


    End Function

    ''' <summary>
    ''' Shortens COD_INTER_ESTADUAL to VARCHAR(2) only while its MAX_LENGTH, counted in bytes, is
    ''' above 2. For example, a VARCHAR(10) reports 10 and is changed, while VARCHAR(2) reports 2
    ''' and is skipped. If the table or column is absent, the subquery yields NULL, NULL &gt; 2 is
    ''' not true, and nothing runs. Rows holding longer values make the ALTER fail with a truncation
    ''' error.
    ''' </summary>
    Private Shared Function AltInterEstadual() As String

        Dim SQL As String

        SQL = " IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'COD_INTER_ESTADUAL' AND " & _
              "  				   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INTER_ESTADUAL')) > 2 " & _
              " BEGIN" & vbCrLf & _
              " 		ALTER TABLE TB_INTER_ESTADUAL" & vbCrLf & _
              " 			ALTER COLUMN COD_INTER_ESTADUAL VARCHAR(2)" & vbCrLf & _
              " END" & vbCrLf

        Return SQL

    End Function

    ''' <summary>
    ''' Removes TB_INVENTARIO and TB_INVENTARIO_PRODUTO while TB_INVENTARIO still has
    ''' IDE_INVENTARIO.
    ''' </summary>
    Private Shared Function AltInventario() As String

        Dim SQL As String

        ' The foreign key on TB_INVENTARIO_PRODUTO is dropped first, since SQL Server will not
        ' drop a table that a foreign key still references. The primary keys are dropped by name,
        ' each only if present. Both DROP TABLE statements have no test of their own inside the
        ' block, so TB_INVENTARIO_PRODUTO must exist when the block runs.
        SQL = " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO')" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "	IF EXISTS (SELECT NAME FROM SYS.COLUMNS " & vbCrLf & _
              "							  WHERE " & vbCrLf & _
              "							  NAME = 'IDE_INVENTARIO' AND" & vbCrLf & _
              "							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO'))" & vbCrLf & _
              "	BEGIN " & vbCrLf & _
              "		" & vbCrLf & _
              "          IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INVENTARIO_PRODUTO_TB_INVENTARIO_FK')" & vbCrLf & _
              "          BEGIN" & vbCrLf & _
              "	 		      ALTER TABLE TB_INVENTARIO_PRODUTO" & vbCrLf & _
              "	 			      DROP CONSTRAINT TB_INVENTARIO_PRODUTO_TB_INVENTARIO_FK" & vbCrLf & _
              "          END" & vbCrLf & _
              "		" & vbCrLf & _
              "          IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INVENTARIO_PRODUTO_PK')" & vbCrLf & _
              "          BEGIN" & vbCrLf & _
              "	 		      ALTER TABLE TB_INVENTARIO_PRODUTO" & vbCrLf & _
              "	 			      DROP CONSTRAINT TB_INVENTARIO_PRODUTO_PK" & vbCrLf & _
              "          END" & vbCrLf & _
              "		" & vbCrLf & _
              "          IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INVENTARIO_PK')" & vbCrLf & _
              "          BEGIN" & vbCrLf & _
              "	 		      ALTER TABLE TB_INVENTARIO" & vbCrLf & _
              "	 			         DROP CONSTRAINT TB_INVENTARIO_PK" & vbCrLf & _
              "          END" & vbCrLf & _
              "					" & vbCrLf & _
              "			    DROP TABLE TB_INVENTARIO" & vbCrLf & _
              "			    DROP TABLE TB_INVENTARIO_PRODUTO" & vbCrLf & _
              "	END" & vbCrLf & _
              " END" & vbCrLf

        Return SQL


    End Function

    ''' <summary>
    ''' Returns two independent blocks for TB_ITENS_COMISSAO. The first retypes FLG_CARTAO to
    ''' VARCHAR(2). The second widens FLG_SOBRE_PROMOCAO.
    ''' </summary>
    Private Shared Function AltItensComissao() As String

        Dim SQL As String

        ' FLG_CARTAO is retyped only while its SYSTEM_TYPE_ID equals 61, so once it is VARCHAR the
        ' id differs and the block is skipped. There is no table-existence test here: if
        ' TB_ITENS_COMISSAO is absent, the subquery returns NULL, the comparison is not true and
        ' the ALTER does not run.
        SQL = " IF (SELECT SYSTEM_TYPE_ID FROM SYS.COLUMNS " & vbCrLf & _
              "					  WHERE " & vbCrLf & _
              "					  NAME = 'FLG_CARTAO' AND " & vbCrLf & _
              "					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES " & vbCrLf & _
              "											 			WHERE NAME = 'TB_ITENS_COMISSAO'))=61 " & vbCrLf & _
              " BEGIN " & vbCrLf & _
              "		ALTER TABLE TB_ITENS_COMISSAO" & vbCrLf & _
              "			ALTER COLUMN FLG_CARTAO VARCHAR(2)" & vbCrLf & _
              " END" & vbCrLf

        ' Only a MAX_LENGTH of exactly 2 triggers widening to VARCHAR(100). A column already at
        ' 100, or at any other length, is left as it is.
        SQL = SQL & _
              " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')" & vbCrLf & _
              " BEGIN" & vbCrLf & vbCrLf & _
              " 	 IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'FLG_SOBRE_PROMOCAO' AND " & _
              " 			 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) = 2 " & vbCrLf & _
              " 	 BEGIN" & vbCrLf & _
              " 		ALTER TABLE TB_ITENS_COMISSAO" & vbCrLf & _
              " 			ALTER COLUMN FLG_SOBRE_PROMOCAO VARCHAR(100)" & vbCrLf & _
              " 	 END" & vbCrLf & _
              " END" & vbCrLf


        Return SQL

    End Function

    ''' <summary>
    ''' Widens COD_UNIDADE and NRO_CGCPF in TB_ITENS_MOVIMENTACAO, each in its own guarded block.
    ''' </summary>
    Private Shared Function AltItensMovimentacao() As String

        Dim SQL As String

        ' For example, COD_UNIDADE as VARCHAR(2) reports MAX_LENGTH 2, which is <= 2, so it
        ' becomes VARCHAR(3); on the next run it reports 3 and the block is skipped. A missing
        ' column still yields NULL and skips the ALTER, even when the table exists.
        SQL = " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ITENS_MOVIMENTACAO') AND " & vbCrLf & _
              "    (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'COD_UNIDADE' AND " & _
              " 					 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_MOVIMENTACAO') ) <= 2 " & vbCrLf & _
              " BEGIN" & vbCrLf & _
              " 		ALTER TABLE TB_ITENS_MOVIMENTACAO" & vbCrLf & _
              " 			ALTER COLUMN COD_UNIDADE VARCHAR(3)" & vbCrLf & _
              " END" & vbCrLf

        ' Any NRO_CGCPF shorter than 15 bytes is widened, so 14 becomes 15; at 15 or more nothing
        ' happens. This test has no table-existence check, so an absent table yields NULL and is
        ' skipped.
        SQL = SQL & _
              " IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'NRO_CGCPF' AND " & vbCrLf & _
              " 											  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_MOVIMENTACAO')) < 15 " & vbCrLf & _
              " BEGIN" & vbCrLf & _
              " 		ALTER TABLE TB_ITENS_MOVIMENTACAO" & vbCrLf & _
              " 			ALTER COLUMN NRO_CGCPF VARCHAR(15)" & vbCrLf & _
              " END" & vbCrLf

        Return SQL

    End Function

    ''' <summary>
    ''' Widens DSC_COMPRADOR and DSC_PACIENTE in TB_ITENS_RECEITA to VARCHAR(100).
    ''' </summary>
    Private Shared Function AltItensReceita() As String

        Dim SQL As String

        ' The tests use equality with 20 and 30, so only columns still at those exact lengths
        ' change. A DSC_COMPRADOR found at 25, for example, stays as it is.
        SQL = " IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'DSC_COMPRADOR' AND" & vbCrLf & _
              " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) = 20 " & vbCrLf & _
              " BEGIN" & vbCrLf & _
              " 		ALTER TABLE TB_ITENS_RECEITA" & vbCrLf & _
              " 			ALTER COLUMN DSC_COMPRADOR VARCHAR(100)" & vbCrLf & _
              " END" & vbCrLf

        SQL = SQL & _
              " IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'DSC_PACIENTE' AND" & vbCrLf & _
              " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_RECEITA')) = 30 " & vbCrLf & _
              " BEGIN" & vbCrLf & _
              " 		ALTER TABLE TB_ITENS_RECEITA" & vbCrLf & _
              " 			ALTER COLUMN DSC_PACIENTE VARCHAR(100)" & vbCrLf & _
              " END" & vbCrLf

        Return SQL

    End Function

    ''' <summary>
    ''' Makes TB_KIT.COD_LOJA a non-nullable VARCHAR(4) when the table and column exist and the
    ''' column still allows nulls.
    ''' </summary>
    Private Shared Function AltKit() As String

        Dim SQL As String

        ' IS_NULLABLE = 1 is the trigger, so after the ALTER sets NOT NULL the block no longer
        ' matches. TB_KIT_PK is dropped first and is not re-added in this batch. The conversion
        ' fails if any row still holds a null COD_LOJA.
        SQL = " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_KIT')" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "            IF EXISTS(SELECT NAME FROM SYS.COLUMNS " & vbCrLf & _
              "                             WHERE " & vbCrLf & _
              "                             NAME = 'COD_LOJA' AND" & vbCrLf & _
              "                             OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_KIT'))" & vbCrLf & _
              "            BEGIN " & vbCrLf & _
              "                  IF (SELECT IS_NULLABLE FROM SYS.COLUMNS " & vbCrLf & _
              "                                         WHERE" & vbCrLf & _
              "                                         NAME = 'COD_LOJA' AND" & vbCrLf & _
              "                                         OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_KIT')) = 1 " & vbCrLf & _
              "                  BEGIN" & vbCrLf & _
              "                       IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_KIT_PK')" & vbCrLf & _
              "                       BEGIN" & vbCrLf & _
              "                            ALTER TABLE TB_KIT" & vbCrLf & _
              "                               DROP CONSTRAINT TB_KIT_PK" & vbCrLf & _
              "                       END " & vbCrLf & _
              "                       ALTER TABLE TB_KIT" & vbCrLf & _
              "                             ALTER COLUMN COD_LOJA VARCHAR(4) NOT NULL" & vbCrLf & _
              "                  END" & vbCrLf & _
              "            END" & vbCrLf & _
              " END" & vbCrLf

        Return SQL

    End Function

    ''' <summary>
    ''' Returns three consecutive blocks for TB_ARQUIVO_LAYOUT. The first retypes the position
    ''' columns. The second clears TB_CAMPOS when the layout table is empty. The third widens
    ''' FLAG_COMPLETAR.
    ''' </summary>
    Private Shared Function AltLayout() As String

        Dim SQL As String

        ' TB_ARQUIVO_LAYOUT_PK is dropped whenever it exists, before any type test, and it is not
        ' recreated here. NUM_INICIO, NUM_FINAL and NUM_TAMANHO each become VARCHAR(20) NOT NULL
        ' only while their system_type_id is 108, so a column already converted is skipped.
        SQL = " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ARQUIVO_LAYOUT')" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "       IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ARQUIVO_LAYOUT_PK')" & vbCrLf & _
              "       BEGIN" & vbCrLf & _
              "             ALTER TABLE TB_ARQUIVO_LAYOUT " & vbCrLf & _
              "                DROP CONSTRAINT TB_ARQUIVO_LAYOUT_PK" & vbCrLf & _
              "       END " & vbCrLf & _
              "       IF (SELECT system_type_id FROM SYS.COLUMNS " & vbCrLf & _
              "		         WHERE OBJECT_ID = " & vbCrLf & _
              "				         ( SELECT OBJECT_ID FROM SYS.TABLES " & vbCrLf & _
              "					         WHERE NAME = 'TB_ARQUIVO_LAYOUT')" & vbCrLf & _
              "					            AND NAME = 'NUM_INICIO') = 108" & vbCrLf & _
              "       BEGIN" & vbCrLf & _
              "             ALTER TABLE TB_ARQUIVO_LAYOUT" & vbCrLf & _
              "                ALTER COLUMN NUM_INICIO VARCHAR(20) NOT NULL" & vbCrLf & _
              "       END" & vbCrLf & _
              "       IF (SELECT system_type_id FROM SYS.COLUMNS " & vbCrLf & _
              "		         WHERE OBJECT_ID = " & vbCrLf & _
              "				         ( SELECT OBJECT_ID FROM SYS.TABLES " & vbCrLf & _
              "					         WHERE NAME = 'TB_ARQUIVO_LAYOUT')" & vbCrLf & _
              "					            AND NAME = 'NUM_FINAL') = 108" & vbCrLf & _
              "       BEGIN" & vbCrLf & _
              "             ALTER TABLE TB_ARQUIVO_LAYOUT" & vbCrLf & _
              "                ALTER COLUMN NUM_FINAL VARCHAR(20) NOT NULL" & vbCrLf & _
              "       END" & vbCrLf & _
              "       IF (SELECT system_type_id FROM SYS.COLUMNS " & vbCrLf & _
              "		         WHERE OBJECT_ID = " & vbCrLf & _
              "				         ( SELECT OBJECT_ID FROM SYS.TABLES " & vbCrLf & _
              "					         WHERE NAME = 'TB_ARQUIVO_LAYOUT')" & vbCrLf & _
              "					            AND NAME = 'NUM_TAMANHO') = 108" & vbCrLf & _
              "       BEGIN" & vbCrLf & _
              "             ALTER TABLE TB_ARQUIVO_LAYOUT" & vbCrLf & _
              "                ALTER COLUMN NUM_TAMANHO VARCHAR(20) NOT NULL" & vbCrLf & _
              "       END" & vbCrLf & _
              " END" & vbCrLf

        ' TB_CAMPOS is emptied only when both tables exist and TB_ARQUIVO_LAYOUT has zero rows; a
        ' single layout row keeps every TB_CAMPOS row. This piece ends at END with no vbCrLf,
        ' which is why the next piece starts with one.
        SQL = SQL & _
              " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ARQUIVO_LAYOUT') AND " & vbCrLf & _
              "    EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CAMPOS')" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "       IF (SELECT COUNT(*) FROM TB_ARQUIVO_LAYOUT) = 0 " & vbCrLf & _
              "       BEGIN" & vbCrLf & _
              "             DELETE TB_CAMPOS " & vbCrLf & _
              "       END" & vbCrLf & _
              " END"

        ' FLAG_COMPLETAR is widened to VARCHAR(2) only while MAX_LENGTH is exactly 1. This ALTER
        ' carries no NOT NULL clause.
        SQL = SQL & vbCrLf & _
              " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ARQUIVO_LAYOUT')" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "        IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE OBJECT_ID = " & vbCrLf & _
              "				(SELECT OBJECT_ID FROM SYS.TABLES " & vbCrLf & _
              "						WHERE NAME = 'TB_ARQUIVO_LAYOUT') AND" & vbCrLf & _
              "				 NAME = 'FLAG_COMPLETAR') = 1" & vbCrLf & _
              "        BEGIN" & vbCrLf & _
              "	            ALTER TABLE TB_ARQUIVO_LAYOUT" & vbCrLf & _
              "		            ALTER COLUMN FLAG_COMPLETAR VARCHAR(2)" & vbCrLf & _
              "        END" & vbCrLf & _
              " END" & vbCrLf

        Return SQL


    End Function

    ''' <summary>
    ''' Makes NRO_DIAS, QTA_ESTOQUE_DE and QTA_ESTOQUE_ATE in TB_LINHA_PADRAO DECIMAL(18,3) NOT
    ''' NULL, each only while it is still nullable.
    ''' </summary>
    Private Shared Function AltLinhaPadrao() As String

        Dim SQL As String

        ' The IS_NULLABLE = 1 test is what stops a rerun, since after the ALTER it reads 0. A
        ' missing table yields NULL and skips all three blocks. Any row holding a null in a column
        ' makes that column's ALTER fail.
        SQL = " IF (SELECT IS_NULLABLE FROM sys.columns WHERE " & vbCrLf & _
              "				OBJECT_ID = (SELECT OBJECT_ID FROM sys.TABLES WHERE name = 'TB_LINHA_PADRAO') AND" & vbCrLf & _
              "				NAME = 'NRO_DIAS' ) = 1" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "	" & vbCrLf & _
              "		ALTER TABLE TB_LINHA_PADRAO" & vbCrLf & _
              "			ALTER COLUMN NRO_DIAS DECIMAL (18,3) NOT NULL" & vbCrLf & _
              " END" & vbCrLf & _
              " " & vbCrLf & _
              " IF (SELECT IS_NULLABLE FROM sys.columns WHERE " & vbCrLf & _
              "				OBJECT_ID = (SELECT OBJECT_ID FROM sys.TABLES WHERE name = 'TB_LINHA_PADRAO') AND" & vbCrLf & _
              "				NAME = 'QTA_ESTOQUE_DE' ) = 1" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "	" & vbCrLf & _
              "		ALTER TABLE TB_LINHA_PADRAO" & vbCrLf & _
              "			ALTER COLUMN QTA_ESTOQUE_DE DECIMAL (18,3) NOT NULL" & vbCrLf & _
              " END" & vbCrLf & _
              " " & vbCrLf & _
              " IF (SELECT IS_NULLABLE FROM sys.columns WHERE " & vbCrLf & _
              "				OBJECT_ID = (SELECT OBJECT_ID FROM sys.TABLES WHERE name = 'TB_LINHA_PADRAO') AND" & vbCrLf & _
              "				NAME = 'QTA_ESTOQUE_ATE' ) = 1" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "	" & vbCrLf & _
              "		ALTER TABLE TB_LINHA_PADRAO" & vbCrLf & _
              "			ALTER COLUMN QTA_ESTOQUE_ATE DECIMAL (18,3) NOT NULL" & vbCrLf & _
              " END" & vbCrLf

        Return SQL


    End Function

    ''' <summary>
    ''' Brings COD_LINHA_PRODUTO to VARCHAR(2) NOT NULL in TB_LINHA_PRODUTO and TB_LINHA_PROD_BLOQ.
    ''' It rebuilds both primary keys around the new column, over three blocks that cover different
    ''' starting states.
    ''' </summary>
    Private Shared Function AltLinhaProduto() As String

        Dim SQL As String

        ' The first block runs only when the table and TB_LINHA_PRODUTO_PK both exist and the
        ' column length is anything but 2, which covers shorter columns as well as longer ones.
        ' Both keys are dropped before ALTER COLUMN and re-added after it. TB_LINHA_PROD_BLOQ_PK
        ' is dropped here without its own existence test.
        SQL = "IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PRODUTO') AND " & vbCrLf & _
              "    EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PRODUTO_PK')AND " & vbCrLf & _
              "           (SELECT MAX_LENGTH FROM SYS.COLUMNS " & vbCrLf & _
              "				                    WHERE OBJECT_ID = " & vbCrLf & _
              "					 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PRODUTO') AND " & vbCrLf & _
              "					  NAME = 'COD_LINHA_PRODUTO') <> 2" & vbCrLf & _
              "BEGIN " & vbCrLf & _
              "" & vbCrLf & _
              "    ALTER TABLE TB_LINHA_PRODUTO" & vbCrLf & _
              "	      DROP CONSTRAINT TB_LINHA_PRODUTO_PK" & vbCrLf & _
              "" & vbCrLf & _
              "    ALTER TABLE TB_LINHA_PROD_BLOQ" & vbCrLf & _
              "	      DROP CONSTRAINT TB_LINHA_PROD_BLOQ_PK" & vbCrLf & _
              "" & vbCrLf & _
              "    ALTER TABLE TB_LINHA_PRODUTO" & vbCrLf & _
              "		   ALTER COLUMN COD_LINHA_PRODUTO VARCHAR(2) NOT NULL" & vbCrLf & _
              "" & vbCrLf & _
              "    ALTER TABLE TB_LINHA_PROD_BLOQ" & vbCrLf & _
              "		   ALTER COLUMN COD_LINHA_PRODUTO VARCHAR(2) NOT NULL" & vbCrLf & _
              "" & vbCrLf & _
              "    ALTER TABLE TB_LINHA_PRODUTO" & vbCrLf & _
              "	      ADD CONSTRAINT TB_LINHA_PRODUTO_PK PRIMARY KEY (COD_LINHA_PRODUTO)" & vbCrLf & _
              "" & vbCrLf & _
              "    ALTER TABLE TB_LINHA_PROD_BLOQ" & vbCrLf & _
              "       ADD CONSTRAINT TB_LINHA_PROD_BLOQ_PK PRIMARY KEY (COD_CLIENTE, " & vbCrLf & _
              "																						 COD_LINHA_PRODUTO)" & vbCrLf & _
              "" & vbCrLf & _
              " END" & vbCrLf

        ' Covers a length still above 2 while TB_LINHA_PRODUTO_PK is absent, a state the first
        ' block does not match. The key drop here is guarded, so the column is shortened and the
        ' key added whether or not one existed. After the first block succeeds the length is 2, so
        ' this block is skipped.
        SQL = SQL & _
              " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PRODUTO') AND " & vbCrLf & _
              "          (((SELECT MAX_LENGTH FROM SYS.COLUMNS " & vbCrLf & _
              "               WHERE OBJECT_ID = " & vbCrLf & _
              "           (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PRODUTO') AND " & vbCrLf & _
              "               NAME = 'COD_LINHA_PRODUTO') > 2)) " & vbCrLf & _
              " " & vbCrLf & _
              "BEGIN " & vbCrLf & _
              "	 IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PRODUTO_PK') " & vbCrLf & _
              "   BEGIN " & vbCrLf & _
              "		ALTER TABLE TB_LINHA_PRODUTO " & vbCrLf & _
              "   		  DROP CONSTRAINT TB_LINHA_PRODUTO_PK " & vbCrLf & _
              "   END " & vbCrLf & _
              " " & vbCrLf & _
              "	 ALTER TABLE TB_LINHA_PRODUTO " & vbCrLf & _
              "   		ALTER COLUMN COD_LINHA_PRODUTO VARCHAR(2) NOT NULL " & vbCrLf & _
              " " & vbCrLf & _
              "   	 ALTER TABLE TB_LINHA_PRODUTO " & vbCrLf & _
              "   		ADD CONSTRAINT TB_LINHA_PRODUTO_PK PRIMARY KEY (COD_LINHA_PRODUTO) " & vbCrLf & _
              "END " & vbCrLf

        ' Repeats the repair for TB_LINHA_PROD_BLOQ alone, keyed on its own column length, and
        ' restores its two-column key on COD_CLIENTE and COD_LINHA_PRODUTO. There is no
        ' table-existence test; a missing table yields NULL and the block is skipped.
        SQL = SQL & _
              "IF (SELECT MAX_LENGTH FROM SYS.COLUMNS " & vbCrLf & _
              "					WHERE OBJECT_ID =  " & vbCrLf & _
              "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_LINHA_PROD_BLOQ') AND " & vbCrLf & _
              "						  NAME = 'COD_LINHA_PRODUTO') > 2 " & vbCrLf & _
              "BEGIN " & vbCrLf & _
              " " & vbCrLf & _
              "   IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_LINHA_PROD_BLOQ_PK') " & vbCrLf & _
              "   BEGIN " & vbCrLf & _
              "   ALTER TABLE TB_LINHA_PROD_BLOQ " & vbCrLf & _
              "   	 DROP CONSTRAINT TB_LINHA_PROD_BLOQ_PK " & vbCrLf & _
              "   END " & vbCrLf & _
              " " & vbCrLf & _
              "   ALTER TABLE TB_LINHA_PROD_BLOQ " & vbCrLf & _
              "								ALTER COLUMN COD_LINHA_PRODUTO VARCHAR(2) NOT NULL " & vbCrLf & _
              " " & vbCrLf & _
              "   ALTER TABLE TB_LINHA_PROD_BLOQ " & vbCrLf & _
              "   	ADD CONSTRAINT TB_LINHA_PROD_BLOQ_PK PRIMARY KEY (COD_CLIENTE, " & vbCrLf & _
              "   															COD_LINHA_PRODUTO) " & vbCrLf & _
              " " & vbCrLf & _
              "END " & vbCrLf

        Return SQL


    End Function

    ''' <summary>
    ''' Adjusts TB_LOTE in four guarded steps, covering DTA_VENCIMENTO, NRO_MOVIMENTACAO,
    ''' DTA_MOVIMENTACAO and NRO_LOTE.
    ''' </summary>
    Private Shared Function AltLote() As String

        Dim SQL As String

        ' Runs only while DTA_VENCIMENTO disallows nulls. Its primary-key test is scoped to
        ' TB_LOTE through parent_object_id, unlike the name-only test further down. The ALTER
        ' COLUMN gives DATETIME with no NOT NULL clause.
        SQL = " IF EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_VENCIMENTO' AND " & vbCrLf & _
              "	               OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE NAME = 'TB_LOTE') AND " & vbCrLf & _
              "	               IS_NULLABLE = 0) " & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "	" & vbCrLf & _
              "	IF EXISTS (SELECT NAME FROM sys.objects " & vbCrLf & _
              "								 			WHERE name = 'TB_LOTE_PK' AND " & vbCrLf & _
              "								 			parent_object_id = (SELECT OBJECT_ID FROM sys.tables " & vbCrLf & _
              "											 			    		 			WHERE name = 'TB_LOTE'))" & vbCrLf & _
              "	BEGIN" & vbCrLf & _
              "				ALTER TABLE TB_LOTE" & vbCrLf & _
              "					DROP CONSTRAINT TB_LOTE_PK" & vbCrLf & _
              "	END" & vbCrLf & _
              "	" & vbCrLf & _
              "	 		ALTER TABLE TB_LOTE" & vbCrLf & _
              "	 			ALTER COLUMN DTA_VENCIMENTO DATETIME" & vbCrLf & _
              " END" & vbCrLf

        ' NRO_MOVIMENTACAO, and DTA_MOVIMENTACAO in the next block, are made NOT NULL only while
        ' IS_NULLABLE is 1. Existing null values in either column make its ALTER fail.
        SQL = SQL & _
              " IF (SELECT is_nullable FROM sys.columns " & _
              " 					WHERE " & _
              " 					name = 'NRO_MOVIMENTACAO' AND " & _
              " 					OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_LOTE')) = 1" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "       ALTER TABLE TB_LOTE" & vbCrLf & _
              "	         ALTER COLUMN NRO_MOVIMENTACAO VARCHAR(15) NOT NULL" & vbCrLf & _
              " End" & vbCrLf

        SQL = SQL & _
              " IF (SELECT is_nullable FROM sys.columns " & _
              " 					WHERE " & _
              " 					name = 'DTA_MOVIMENTACAO' AND " & _
              " 					OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_LOTE')) = 1" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "       ALTER TABLE TB_LOTE" & vbCrLf & _
              "	         ALTER COLUMN DTA_MOVIMENTACAO DATETIME NOT NULL" & vbCrLf & _
              " End" & vbCrLf

        ' An NRO_LOTE below 20 bytes, for example VARCHAR(15), is widened to VARCHAR(20) NOT NULL
        ' after TB_LOTE_PK is dropped; at 20 or more the block is skipped. None of the four steps
        ' re-adds TB_LOTE_PK.
        SQL = SQL & _
              " IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_LOTE') AND " & vbCrLf & _
              "		 (SELECT MAX_LENGTH FROM sys.columns " & vbCrLf & _
              "				  WHERE " & vbCrLf & _
              "				  name = 'NRO_LOTE' AND " & vbCrLf & _
              "				  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables " & vbCrLf & _
              "											  			WHERE " & vbCrLf & _
              "														 	name = 'TB_LOTE')) < 20" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "	" & vbCrLf & _
              "		IF EXISTS(SELECT NAME FROM sys.objects WHERE name = 'TB_LOTE_PK')" & vbCrLf & _
              "		BEGIN" & vbCrLf & _
              "			ALTER TABLE TB_LOTE" & vbCrLf & _
              "				DROP CONSTRAINT TB_LOTE_PK" & vbCrLf & _
              "		END" & vbCrLf & _
              "	" & vbCrLf & _
              "		ALTER TABLE TB_LOTE" & vbCrLf & _
              "			ALTER COLUMN NRO_LOTE VARCHAR(20) NOT NULL" & vbCrLf & _
              "	" & vbCrLf & _
              " END" & vbCrLf

        Return SQL


    End Function

    ''' <summary>
    ''' Drops TB_METAS entirely while it still has MES_META. Its rows are lost, and this batch
    ''' creates no replacement table.
    ''' </summary>
    Private Shared Function AltMetas() As String

        Dim SQL As String

        SQL = " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_METAS')" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              " 	  IF EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'MES_META' AND " & _
              " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_METAS'))" & vbCrLf & _
              " 	  BEGIN" & vbCrLf & _
              " 		  DROP TABLE TB_METAS" & vbCrLf & _
              " 	  END" & vbCrLf & _
              " END" & vbCrLf

        Return SQL


    End Function

    ''' <summary>
    ''' Drops TB_MOVIMENTACAO while it still has IDE_MOVIMENTACAO, first removing one primary key
    ''' and two foreign keys, each checked by name.
    ''' </summary>
    Private Shared Function AltMovimentacao() As String

        Dim SQL As String

        ' Each constraint is removed through ALTER TABLE TB_MOVIMENTACAO, so that statement
        ' succeeds only if the named constraint belongs to that table. The name test in
        ' SYS.OBJECTS does not check the owning table.
        SQL = " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO') AND " & vbCrLf & _
              "    EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_MOVIMENTACAO' AND " & _
              " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_MOVIMENTACAO'))" & vbCrLf & _
              " BEGIN" & vbCrLf & _
              "	" & vbCrLf & _
              "		IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MOVIMENTACAO_PK')" & vbCrLf & _
              "		BEGIN" & vbCrLf & _
              "				ALTER TABLE TB_MOVIMENTACAO" & vbCrLf & _
              "					DROP CONSTRAINT TB_MOVIMENTACAO_PK" & vbCrLf & _
              "		END" & vbCrLf & _
              "		" & vbCrLf & _
              "		IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_EMPRESAS_TB_MOVIMENTACAO_FK')" & vbCrLf & _
              "		BEGIN" & vbCrLf & _
              "				ALTER TABLE TB_MOVIMENTACAO" & vbCrLf & _
              "					DROP CONSTRAINT TB_EMPRESAS_TB_MOVIMENTACAO_FK" & vbCrLf & _
              "		END" & vbCrLf & _
              "		" & vbCrLf & _
              "		IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_MOVIMENTACAO_TB_EMPRESAS_FK')" & vbCrLf & _
              "		BEGIN" & vbCrLf & _
              "				ALTER TABLE TB_MOVIMENTACAO" & vbCrLf & _
              "					DROP CONSTRAINT TB_MOVIMENTACAO_TB_EMPRESAS_FK" & vbCrLf & _
              "		END" & vbCrLf & _
              "		" & vbCrLf & _
              "		DROP TABLE TB_MOVIMENTACAO" & vbCrLf & _
              "			" & vbCrLf & _
              " END" & vbCrLf

        Return SQL


    End Function

#End Region

End Class
