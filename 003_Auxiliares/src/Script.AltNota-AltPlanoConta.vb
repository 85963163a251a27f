' Each function builds and returns a T-SQL script as a string that upgrades an existing SQL Server
' schema for one table or a small group of tables. None of them opens a connection or runs
' anything; whoever receives the text executes it. Nearly every step first checks the catalog
' views (sys.tables, sys.columns, sys.objects) or the current data, so a rerun changes only what
' is still in the old shape. Inside each script, order matters: constraints are dropped before the
' columns they cover are altered or removed, and any primary key the script rebuilds is added only
' after the column change. The functions share no state.
Imports System.Web.Script.Serialization
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports System.ServiceProcess
Imports Microsoft.Win32
Imports System.Security.Cryptography
Imports Correios

Partial Public Class Script

    ''' <summary>
    ''' The pieces are joined in a fixed order: both TB_NOTA constraints are removed before
    ''' COD_FABRICANTE is dropped and before NRO_CNPJ is altered. SQL Server refuses to drop or
    ''' alter a column that a key or foreign key still covers. TB_NOTA_PK is dropped and not
    ''' re-added anywhere in this script.
    ''' </summary>
    Private Shared Function AltNota() As String
        Dim strSql As String

        ' The constraint name is checked in SYS.OBJECTS and not tied to a table. The DROP runs
        ' whenever any object with that name exists.
        strSql = "IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NOTA_TB_FABRICANTE_FK') " & vbCrLf & _
                 "BEGIN " & vbCrLf & _
                 "    ALTER TABLE TB_NOTA " & vbCrLf & _
                 "          DROP CONSTRAINT TB_NOTA_TB_FABRICANTE_FK " & vbCrLf & _
                 "End " & vbCrLf
        strSql += " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NOTA_PK') " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "       ALTER TABLE TB_NOTA " & vbCrLf & _
                  "             DROP CONSTRAINT TB_NOTA_PK " & vbCrLf & _
                  " END " & vbCrLf
        ' Adding the NOT NULL column with DEFAULT('') fills every existing row with the empty
        ' string, so the add succeeds on a populated table. The default constraint gets a name
        ' generated by the server. COD_FABRICANTE is dropped only if it still exists, so a second
        ' run skips both steps.
        strSql += " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_NOTA') " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "       IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  " & vbCrLf & _
                  "                         (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf & _
                  "                                           NAME = 'COD_RELACIONA') " & vbCrLf & _
                  "       BEGIN " & vbCrLf & _
                  "                ALTER TABLE TB_NOTA " & vbCrLf & _
                  "                      ADD COD_RELACIONA VARCHAR(7) NOT NULL DEFAULT('') " & vbCrLf & _
                  "       END " & vbCrLf & _
                  "       IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  " & vbCrLf & _
                  "                   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf & _
                  "                                        NAME = 'COD_FABRICANTE') " & vbCrLf & _
                  "        BEGIN " & vbCrLf & _
                  "              ALTER TABLE TB_NOTA " & vbCrLf & _
                  "                     DROP COLUMN COD_FABRICANTE " & vbCrLf & _
                  "        END " & vbCrLf & _
                  " END " & vbCrLf
        ' The < 20 test skips a column that is already 20 wide, so reruns leave it alone. No NULL
        ' or NOT NULL is given, so the column's nullability follows the session default.
        strSql += " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf & _
                  "    (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'DSC_INSCRICAO_TRANS' AND  " & vbCrLf & _
                  " 					OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') ) < 20  " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  " 		ALTER TABLE TB_NOTA " & vbCrLf & _
                  " 			ALTER COLUMN DSC_INSCRICAO_TRANS VARCHAR(20) " & vbCrLf & _
                  " END " & vbCrLf
        ' MAX_LENGTH is the declared size in bytes; for VARCHAR that equals the character count.
        ' For example, VARCHAR(14) gives 14 < 15, so the block runs; after it runs the length is
        ' 15 and later runs skip it. If the column is missing, the subquery yields NULL, the
        ' comparison is not true, and nothing runs. The inner PK drop is guarded again, so it is
        ' harmless when the earlier block already removed the key.
        strSql += "IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_NOTA') AND " & vbCrLf & _
                  "	 (SELECT MAX_LENGTH FROM sys.columns " & vbCrLf & _
                  "				  WHERE " & vbCrLf & _
                  "				  name = 'NRO_CNPJ' AND   " & vbCrLf & _
                  "				  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables   " & vbCrLf & _
                  "												WHERE   " & vbCrLf & _
                  "												name = 'TB_NOTA')) < 15  " & vbCrLf & _
                  "BEGIN  " & vbCrLf & _
                  "	 " & vbCrLf & _
                  " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NOTA_PK') " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "    ALTER TABLE TB_NOTA " & vbCrLf & _
                  "       DROP CONSTRAINT TB_NOTA_PK " & vbCrLf & _
                  " END " & vbCrLf & _
                  "	ALTER TABLE TB_NOTA  " & vbCrLf & _
                  "		ALTER COLUMN NRO_CNPJ VARCHAR(15) NOT NULL  " & vbCrLf & _
                  "  " & vbCrLf & _
                  " END " & vbCrLf

        ' This uses the same length test as NRO_CNPJ, but the column becomes explicitly NULL and
        ' no key has to be dropped first.
        strSql += " IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_NOTA') AND " & vbCrLf & _
                  "	 (SELECT MAX_LENGTH FROM sys.columns " & vbCrLf & _
                  "				  WHERE " & vbCrLf & _
                  "				  name = 'NRO_CNPJ_TRANS' AND   " & vbCrLf & _
                  "				  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables   " & vbCrLf & _
                  "												WHERE   " & vbCrLf & _
                  "												name = 'TB_NOTA')) < 15  " & vbCrLf & _
                  " BEGIN  " & vbCrLf & _
                  "	 " & vbCrLf & _
                  "	ALTER TABLE TB_NOTA  " & vbCrLf & _
                  "		ALTER COLUMN NRO_CNPJ_TRANS VARCHAR(15) NULL  " & vbCrLf & _
                  "  " & vbCrLf & _
                  " END " & vbCrLf

        Return strSql
    End Function

    ''' <summary>
    ''' This follows the same pattern as AltNota: the fabricante foreign key and the primary key are
    ''' dropped before COD_FABRICANTE is removed. COD_TRIBUTACAO is also reshaped. Its own foreign
    ''' key is dropped first because a column referenced by a constraint cannot have its type
    ''' changed.
    ''' </summary>
    Private Shared Function AltNotaProduto() As String
        Dim strSql As String

        ' The change to CHAR(1) NULL runs only while the column's system_type_id equals 231. When
        ' the table or column is absent, the subquery returns NULL and the IF is not taken. The
        ' tributacao foreign key is dropped only inside this branch, so it survives when no type
        ' change is needed.
        strSql = " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_NOTA_PRODUTO') " & vbCrLf & _
                 " BEGIN " & vbCrLf & _
                 "       IF (SELECT system_type_id FROM SYS.COLUMNS " & vbCrLf & _
                 "             WHERE OBJECT_ID =  " & vbCrLf & _
                 "		            ( SELECT OBJECT_ID FROM SYS.TABLES " & vbCrLf & _
                 "		               WHERE NAME = 'TB_NOTA_PRODUTO') " & vbCrLf & _
                 "		            AND NAME = 'COD_TRIBUTACAO') = 231 " & vbCrLf & _
                 "       BEGIN " & vbCrLf & _
                 "             IF EXISTS ( SELECT NAME FROM SYS.objects WHERE NAME = 'TB_NOTA_PRODUTO_TB_TRIBUTACAO_FK') " & vbCrLf & _
                 "             BEGIN " & vbCrLf & _
                 "                   ALTER TABLE TB_NOTA_PRODUTO " & vbCrLf & _
                 "                       DROP CONSTRAINT TB_NOTA_PRODUTO_TB_TRIBUTACAO_FK " & vbCrLf & _
                 "             End " & vbCrLf & _
                 "       ALTER TABLE TB_NOTA_PRODUTO " & vbCrLf & _
                 "         ALTER COLUMN COD_TRIBUTACAO CHAR(1) NULL  " & vbCrLf & _
                 "       End " & vbCrLf & _
                 "End " & vbCrLf
        ' This is guarded by name only, like the TB_NOTA constraints, and runs before the
        ' primary-key drop and the column removal below.
        strSql += " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NOTA_PRODUTO_TB_FABRICANTE_FK') " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "       ALTER TABLE TB_NOTA_PRODUTO " & vbCrLf & _
                  "             DROP CONSTRAINT TB_NOTA_PRODUTO_TB_FABRICANTE_FK " & vbCrLf & _
                  " End " & vbCrLf
        strSql += " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NOTA_PRODUTO_PK') " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "       ALTER TABLE TB_NOTA_PRODUTO " & vbCrLf & _
                  "             DROP CONSTRAINT TB_NOTA_PRODUTO_PK " & vbCrLf & _
                  " END " & vbCrLf
        ' The same add-then-drop step as for TB_NOTA: existing rows receive '' in COD_RELACIONA,
        ' and COD_FABRICANTE goes only if present. The constraints dropped above are not recreated
        ' here.
        strSql += " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_NOTA_PRODUTO') " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "       IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  " & vbCrLf & _
                  "                   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_PRODUTO') AND " & vbCrLf & _
                  "                                        NAME = 'COD_RELACIONA') " & vbCrLf & _
                  "       BEGIN " & vbCrLf & _
                  "                ALTER TABLE TB_NOTA_PRODUTO " & vbCrLf & _
                  "                      ADD COD_RELACIONA VARCHAR(7) NOT NULL DEFAULT('') " & vbCrLf & _
                  "       END " & vbCrLf & _
                  "       IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  " & vbCrLf & _
                  "                (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_PRODUTO') AND " & vbCrLf & _
                  "                                        NAME = 'COD_FABRICANTE') " & vbCrLf & _
                  "       BEGIN " & vbCrLf & _
                  "                ALTER TABLE TB_NOTA_PRODUTO " & vbCrLf & _
                  "                      DROP COLUMN COD_FABRICANTE " & vbCrLf & _
                  "       END " & vbCrLf & _
                  " END " & vbCrLf

        Return strSql
    End Function

    ''' <summary>
    ''' Widening NRO_SEQUENCIAL requires removing TB_NUMERO_SEQ_PK first because the column belongs
    ''' to that key. The key is then rebuilt over four columns. Example: a VARCHAR(8) column gives 8
    ''' &lt; 10, so it is dropped, altered and re-keyed. On the next run the length is 10, so the
    ''' whole block is skipped and the key is not touched.
    ''' </summary>
    Private Shared Function AltNumeroSeq() As String
        Dim strSql As String

        ' Re-adding the primary key fails if rows now duplicate the four-column combination or if
        ' any of those columns allows NULL. The ALTER statements run one after another with no
        ' transaction, so a failure leaves the table without the key.
        strSql = " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_NUMERO_SEQ') " & vbCrLf & _
                 " BEGIN " & vbCrLf & _
                 " 	IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'NRO_SEQUENCIAL' AND  " & vbCrLf & _
                 " 			  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NUMERO_SEQ')) < 10  " & vbCrLf & _
                 " 	BEGIN " & vbCrLf & _
                 " 		IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NUMERO_SEQ_PK') " & vbCrLf & _
                 " 		BEGIN " & vbCrLf & _
                 " 			 ALTER TABLE TB_NUMERO_SEQ " & vbCrLf & _
                 " 				DROP CONSTRAINT TB_NUMERO_SEQ_PK " & vbCrLf & _
                 " 		END " & vbCrLf & _
                 " 		ALTER TABLE TB_NUMERO_SEQ " & vbCrLf & _
                 " 			ALTER COLUMN NRO_SEQUENCIAL VARCHAR(10) NOT NULL " & vbCrLf & _
                 "  " & vbCrLf & _
                 " 		ALTER TABLE TB_NUMERO_SEQ " & vbCrLf & _
                 " 			ADD CONSTRAINT TB_NUMERO_SEQ_PK PRIMARY KEY(NRO_SEQUENCIAL, COD_TIPO_SEQUENCIAL, COD_LOJA, COD_TERMINAL) " & vbCrLf & _
                 " 	END " & vbCrLf & _
                 " END " & vbCrLf

        Return strSql
    End Function

    ''' <summary>
    ''' Two independent steps run. The first drops a descriptive column. The second widens the
    ''' tipo-ocorrencia code on both the child and the lookup table.
    ''' </summary>
    Private Shared Function AltOcorrencia() As String
        Dim strSql As String

        ' The column check also constrains OBJECT_ID to TB_OCORRENCIA, so a same-named column
        ' elsewhere does not trigger the drop.
        strSql = " IF EXISTS (SELECT NAME FROM SYS.COLUMNS  WHERE  NAME = 'DSC_TIPO_OCORRENCIA' AND " & _
                                                          " OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_OCORRENCIA')) " & vbCrLf & _
                 " BEGIN " & vbCrLf & _
                 "      ALTER TABLE TB_OCORRENCIA " & vbCrLf & _
                 "         DROP COLUMN DSC_TIPO_OCORRENCIA " & vbCrLf & _
                 " END " & vbCrLf
        ' This runs only while TB_TIPO_OCORRENCIA_PK exists and the code column on TB_OCORRENCIA
        ' is exactly 1 byte long. After both columns become VARCHAR(2), the length is 2 and reruns
        ' skip. The foreign key must go before the primary key it references, and the primary key
        ' must go before its column can be altered. Neither constraint is recreated in this
        ' script.
        strSql += " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TIPO_OCORRENCIA_PK') AND" & vbCrLf & _
                  "   (SELECT MAX_LENGTH FROM SYS.COLUMNS " & vbCrLf & _
                  "					  WHERE " & vbCrLf & _
                  "					  NAME = 'COD_TIPO_OCORRENCIA' AND " & vbCrLf & _
                  "					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_OCORRENCIA')) = 1 " & vbCrLf & _
                  " BEGIN" & vbCrLf & _
                  "		IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OCORRENCIA_TB_TIPO_OCORRENCIA_FK')" & vbCrLf & _
                  "		BEGIN" & vbCrLf & _
                  "		   ALTER TABLE TB_OCORRENCIA" & vbCrLf & _
                  "			   DROP CONSTRAINT TB_OCORRENCIA_TB_TIPO_OCORRENCIA_FK" & vbCrLf & _
                  "		END" & vbCrLf & _
                  "		ALTER TABLE TB_TIPO_OCORRENCIA" & vbCrLf & _
                  "			DROP CONSTRAINT TB_TIPO_OCORRENCIA_PK" & vbCrLf & _
                  "	   ALTER TABLE TB_OCORRENCIA" & vbCrLf & _
                  "		    ALTER COLUMN COD_TIPO_OCORRENCIA VARCHAR(2) NOT NULL" & vbCrLf & _
                  "	   ALTER TABLE TB_TIPO_OCORRENCIA " & vbCrLf & _
                  "			ALTER COLUMN COD_TIPO_OCORRENCIA VARCHAR(2) NOT NULL" & vbCrLf & _
                  " END" & vbCrLf

        Return strSql
    End Function

    ''' <summary>
    ''' The first six blocks each drop one FLAG_ column only if both the table and the column exist,
    ''' so they are independent of one another and safe to repeat. The later blocks work on the FLG_
    ''' columns.
    ''' </summary>
    Private Shared Function AltOperacao() As String
        Dim strSql As String

        strSql = "IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_OPERACAO_FISCAL') AND " & vbCrLf & _
                  "   EXISTS(SELECT NAME FROM sys.columns WHERE name = 'FLAG_TIPO_OPERACAO' AND " & vbCrLf & _
                  "					  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_OPERACAO_FISCAL')) " & vbCrLf & _
                  "BEGIN " & vbCrLf & _
                  "		ALTER TABLE TB_OPERACAO_FISCAL " & vbCrLf & _
                  "			DROP COLUMN FLAG_TIPO_OPERACAO " & vbCrLf & _
                  "END " & vbCrLf

        strSql += "IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_OPERACAO_FISCAL') AND " & vbCrLf & _
                  "   EXISTS(SELECT NAME FROM sys.columns WHERE name = 'FLAG_OPERACAO' AND  " & vbCrLf & _
                  "					  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_OPERACAO_FISCAL')) " & vbCrLf & _
                  "BEGIN " & vbCrLf & _
                  "		ALTER TABLE TB_OPERACAO_FISCAL " & vbCrLf & _
                  "			DROP COLUMN FLAG_OPERACAO " & vbCrLf & _
                  "END " & vbCrLf

        strSql += "IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_OPERACAO_FISCAL') AND " & vbCrLf & _
                  "   EXISTS(SELECT NAME FROM sys.columns WHERE name = 'FLAG_CGCPF' AND  " & vbCrLf & _
                  "					  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_OPERACAO_FISCAL')) " & vbCrLf & _
                  "BEGIN " & vbCrLf & _
                  "		ALTER TABLE TB_OPERACAO_FISCAL " & vbCrLf & _
                  "			DROP COLUMN FLAG_CGCPF " & vbCrLf & _
                  "END " & vbCrLf

        strSql += "IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_OPERACAO_FISCAL') AND " & vbCrLf & _
                  "   EXISTS(SELECT NAME FROM sys.columns WHERE name = 'FLAG_PRINCIPAL' AND  " & vbCrLf & _
                  "					  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_OPERACAO_FISCAL')) " & vbCrLf & _
                  "BEGIN " & vbCrLf & _
                  "		ALTER TABLE TB_OPERACAO_FISCAL " & vbCrLf & _
                  "			DROP COLUMN FLAG_PRINCIPAL " & vbCrLf & _
                  "END " & vbCrLf

        strSql += "IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_OPERACAO_FISCAL') AND " & vbCrLf & _
                  "   EXISTS(SELECT NAME FROM sys.columns WHERE name = 'FLAG_ESTADO' AND  " & vbCrLf & _
                  "					  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_OPERACAO_FISCAL')) " & vbCrLf & _
                  "BEGIN " & vbCrLf & _
                  "		ALTER TABLE TB_OPERACAO_FISCAL " & vbCrLf & _
                  "			DROP COLUMN FLAG_ESTADO " & vbCrLf & _
                  "END " & vbCrLf

        strSql += "IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_OPERACAO_FISCAL') AND " & vbCrLf & _
                  "   EXISTS(SELECT NAME FROM sys.columns WHERE name = 'FLAG_DEFAULT' AND  " & vbCrLf & _
                  "					  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_OPERACAO_FISCAL')) " & vbCrLf & _
                  "BEGIN " & vbCrLf & _
                  "		ALTER TABLE TB_OPERACAO_FISCAL " & vbCrLf & _
                  "			DROP COLUMN FLAG_DEFAULT " & vbCrLf & _
                  "END " & vbCrLf

        ' The IS_NULLABLE subquery is not wrapped in a table-existence check. If the table or
        ' column is missing, it yields NULL and the ALTER is skipped. Changing to NOT NULL fails
        ' if any row still holds NULL in PER_TRIBUTACAO.
        strSql += " IF (SELECT IS_NULLABLE FROM SYS.COLUMNS  " & vbCrLf & _
                  " 					   WHERE  " & vbCrLf & _
                  " 					   NAME = 'PER_TRIBUTACAO' AND  " & vbCrLf & _
                  " 					   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_OPERACAO_FISCAL')) = 1 " & vbCrLf & _
                  " BEGIN  " & vbCrLf & _
                  " 	ALTER TABLE TB_OPERACAO_FISCAL " & vbCrLf & _
                  " 		ALTER COLUMN PER_TRIBUTACAO DECIMAL(6,2) NOT NULL " & vbCrLf & _
                  " END " & vbCrLf & _
                  "  " & vbCrLf

        ' This makes FLG_ESTADO non-nullable before the primary key below is rebuilt, because
        ' every column of a primary key must be NOT NULL.
        strSql += " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_OPERACAO_FISCAL')  " & vbCrLf & _
                  " BEGIN  " & vbCrLf & _
                  " 	  IF (SELECT IS_NULLABLE FROM SYS.COLUMNS  " & vbCrLf & _
                  " 				   WHERE NAME = 'FLG_ESTADO' AND  " & vbCrLf & _
                  " 				   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES  " & vbCrLf & _
                  " 				   WHERE NAME = 'TB_OPERACAO_FISCAL')) = 1  " & vbCrLf & _
                  " 	  BEGIN " & vbCrLf & _
                  " 			ALTER TABLE TB_OPERACAO_FISCAL " & vbCrLf & _
                  " 				ALTER COLUMN FLG_ESTADO VARCHAR(1) NOT NULL  " & vbCrLf & _
                  " 	  END " & vbCrLf & _
                  " END " & vbCrLf

        ' KEY_COLUMN_USAGE has one row per column in the named constraint. A key of nine or more
        ' columns marks the old layout, which is dropped and replaced by the six-column key.
        ' Example: with 9 key columns, 9 >= 9 triggers the rebuild. Afterwards the count is 6, 6
        ' >= 9 is false, and later runs leave the key alone. Rows that collide on the six columns
        ' make the ADD fail after the old key is already gone.
        strSql += " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_OPERACAO_FISCAL') " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "      IF (SELECT COUNT(*) FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE  " & vbCrLf & _
                  " 		      			WHERE  " & vbCrLf & _
                  " 				      	CONSTRAINT_NAME  = 'TB_OPERACAO_FISCAL_PK') >= 9 " & vbCrLf & _
                  "      BEGIN " & vbCrLf & _
                  " 		      IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OPERACAO_FISCAL_PK')  " & vbCrLf & _
                  " 		      BEGIN " & vbCrLf & _
                  " 			      ALTER TABLE TB_OPERACAO_FISCAL " & vbCrLf & _
                  " 				      DROP CONSTRAINT TB_OPERACAO_FISCAL_PK " & vbCrLf & _
                  " 		      END  " & vbCrLf & _
                  "  " & vbCrLf & _
                  " 		      ALTER TABLE TB_OPERACAO_FISCAL " & vbCrLf & _
                  " 			      ADD CONSTRAINT TB_OPERACAO_FISCAL_PK PRIMARY KEY (COD_CLASSIFICACAO, " & vbCrLf & _
                  " 											      			                 FLG_TIPO_OPERACAO, " & vbCrLf & _
                  " 													      	                 FLG_OPERACAO, " & vbCrLf & _
                  " 														                       FLG_CGCPF, " & vbCrLf & _
                  "                                                                 FLG_ESTADO, " & vbCrLf & _
                  " 														                       COD_LOJA) " & vbCrLf & _
                  "      END " & vbCrLf & _
                  " END " & vbCrLf

        Return strSql
    End Function

    ''' <summary>
    ''' Two columns are removed, NRO_ORCAMENTO is widened with its key rebuilt, and DSC_OBSERVACAO
    ''' is enlarged. Each step has its own existence or size test.
    ''' </summary>
    Private Shared Function AltOrcamento() As String
        Dim strSql As String

        ' Each drop needs both the table and the column to exist, so repeated runs are no-ops once
        ' the column is gone.
        strSql = " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')  AND " & vbCrLf & _
                 "    EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_VEICULO' AND  " & vbCrLf & _
                 " 			OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbCrLf & _
                 " BEGIN " & vbCrLf & _
                 " 	ALTER TABLE TB_ORCAMENTOS " & vbCrLf & _
                 " 		DROP COLUMN DSC_VEICULO " & vbCrLf & _
                 " END " & vbCrLf

        strSql += " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')  AND " & vbCrLf & _
                  "    EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_REFERENCES' AND  " & vbCrLf & _
                  " 			OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  " 	ALTER TABLE TB_ORCAMENTOS " & vbCrLf & _
                  " 		DROP COLUMN DSC_REFERENCES " & vbCrLf & _
                  " END " & vbCrLf

        ' The primary key must be dropped before NRO_ORCAMENTO can be altered. The trailing IF NOT
        ' EXISTS sits outside the table check: it re-adds the three-column key whenever no
        ' TB_ORCAMENTOS_PK exists, whether or not the widening ran. Example: length 10 < 15 drops
        ' the key, widens the column, then recreates the key. At length 15 only the missing-key
        ' check matters.
        strSql += " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS') " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "  " & vbCrLf & _
                  " 	 IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'NRO_ORCAMENTO' AND " & vbCrLf & _
                  " 			OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS') ) < 15  " & vbCrLf & _
                  " 	 BEGIN " & vbCrLf & _
                  " 			 IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ORCAMENTOS_PK') " & vbCrLf & _
                  " 			 BEGIN " & vbCrLf & _
                  " 				ALTER TABLE TB_ORCAMENTOS " & vbCrLf & _
                  " 					DROP CONSTRAINT TB_ORCAMENTOS_PK " & vbCrLf & _
                  " 			 END " & vbCrLf & _
                  "  " & vbCrLf & _
                  " 			 ALTER TABLE TB_ORCAMENTOS " & vbCrLf & _
                  " 				ALTER COLUMN NRO_ORCAMENTO VARCHAR(15) NOT NULL " & vbCrLf & _
                  " 	 END " & vbCrLf & _
                  " END " & vbCrLf & _
                  "  " & vbCrLf & _
                  " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ORCAMENTOS_PK') " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  " 		ALTER TABLE TB_ORCAMENTOS " & vbCrLf & _
                  " 			ADD CONSTRAINT TB_ORCAMENTOS_PK PRIMARY KEY (COD_LOJA, NRO_ORCAMENTO,DTA_ORCAMENTO)  " & vbCrLf & _
                  " END "

        ' This uses an exact match on 200 rather than a less-than test. A column of any other
        ' length, for example 300, is left unchanged, and after widening the length is 500, so the
        ' block does not repeat.
        strSql += " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS') AND " & vbCrLf & _
                  "   (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'DSC_OBSERVACAO' AND" & vbCrLf & _
                  "			OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) = 200 " & vbCrLf & _
                  " BEGIN" & vbCrLf & _
                  "	 ALTER TABLE TB_ORCAMENTOS" & vbCrLf & _
                  "		ALTER COLUMN DSC_OBSERVACAO VARCHAR(500)" & vbCrLf & _
                  " END" & vbCrLf

        Return strSql
    End Function

    ''' <summary>
    ''' This is a single widening step. A DSC_ORIGEM of length 30 gives 30 &lt; 50 and becomes
    ''' VARCHAR(50). A length of 50 or more, or a missing column, skips it.
    ''' </summary>
    Private Shared Function AltOrigem() As String
        Dim strSql As String

        strSql = " IF EXISTS (SELECT NAME FROM sys.tables WHERE NAME = 'TB_ORIGEM') " & vbCrLf & _
                 " BEGIN " & vbCrLf & _
                 "       IF (SELECT MAX_LENGTH FROM sys.columns WHERE OBJECT_ID =  " & _
                 "                  (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_ORIGEM') " & _
                 "                            AND NAME = 'DSC_ORIGEM') < 50  " & vbCrLf & _
                 "       BEGIN " & vbCrLf & _
                 "             ALTER TABLE TB_ORIGEM " & vbCrLf & _
                 "                ALTER COLUMN DSC_ORIGEM VARCHAR(50) " & vbCrLf & _
                 "       END " & vbCrLf & _
                 " END " & vbCrLf

        Return strSql
    End Function

    ''' <summary>
    ''' Two unrelated steps. The first affects the table named PAGAMENTOS. The second affects
    ''' TB_PAGAMENTOS.
    ''' </summary>
    Private Shared Function AltPagamento() As String
        Dim strSql As String

        ' This runs only when both the PAGAMENTOS_PK constraint and the PK_PAGAMENTOS column
        ' exist. The constraint is dropped, then sp_rename changes the column name to PAGAMENTOS.
        ' After the rename the column test fails, so a rerun does nothing. The key is not re-added
        ' here.
        strSql = " IF EXISTS (SELECT NAME FROM SYS.TABLES  WHERE NAME = 'PAGAMENTOS')" & vbCrLf & _
                 " BEGIN " & vbCrLf & _
                 "       IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PAGAMENTOS_PK') AND" & vbCrLf & _
                 "          EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf & _
                 "		         WHERE OBJECT_ID =  " & vbCrLf & _
                 "			         (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'PAGAMENTOS') AND" & vbCrLf & _
                 "			               NAME = 'PK_PAGAMENTOS')  " & vbCrLf & _
                 "       BEGIN " & vbCrLf & _
                 "             ALTER TABLE PAGAMENTOS" & vbCrLf & _
                 "                DROP CONSTRAINT PAGAMENTOS_PK" & vbCrLf & _
                 " " & vbCrLf & _
                 "             EXEC SP_RENAME 'PAGAMENTOS.PK_PAGAMENTOS', 'PAGAMENTOS', 'COLUMN'" & vbCrLf & _
                 "       END " & vbCrLf & _
                 " END " & vbCrLf

        ' The same length-below-15 test as for the CNPJ columns. COD_CONSUMIDOR ends up
        ' VARCHAR(15) NULL, and a missing column makes the comparison NULL, which skips it.
        strSql += "IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_PAGAMENTOS') AND " & vbCrLf & _
                  "	 (SELECT MAX_LENGTH FROM sys.columns " & vbCrLf & _
                  "				  WHERE " & vbCrLf & _
                  "				  name = 'COD_CONSUMIDOR' AND   " & vbCrLf & _
                  "				  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables   " & vbCrLf & _
                  "												WHERE   " & vbCrLf & _
                  "												name = 'TB_PAGAMENTOS')) < 15  " & vbCrLf & _
                  "BEGIN  " & vbCrLf & _
                  "	 " & vbCrLf & _
                  "	ALTER TABLE TB_PAGAMENTOS  " & vbCrLf & _
                  "		ALTER COLUMN COD_CONSUMIDOR VARCHAR(15) NULL  " & vbCrLf & _
                  "  " & vbCrLf & _
                  " END " & vbCrLf

        Return strSql
    End Function

    ''' <summary>
    ''' The three string pieces form one T-SQL block: the BEGIN opened in the first piece closes
    ''' with the END in the last, so the constraint cleanup, the column drop and the key rebuild all
    ''' depend on TB_PBM having a COD_LOJA column. They must stay concatenated in this order. Once
    ''' COD_LOJA is gone, reruns skip everything.
    ''' </summary>
    Private Shared Function AltPBM() As String
        Dim strSql As String

        ' Both named constraints are dropped up front: the foreign key to the companies table and
        ' the old primary key. A column that a key or foreign key still uses cannot be dropped.
        strSql = " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PBM') AND " & vbCrLf & _
                 "    EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbCrLf & _
                 " 			          OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PBM')) " & vbCrLf & _
                 " BEGIN " & vbCrLf & _
                 " " & vbCrLf & _
                 " 		IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PBM_TB_EMPRESAS_FK') " & vbCrLf & _
                 " 		BEGIN " & vbCrLf & _
                 " 			ALTER TABLE TB_PBM  " & vbCrLf & _
                 " 				DROP CONSTRAINT TB_PBM_TB_EMPRESAS_FK " & vbCrLf & _
                 " 		END " & vbCrLf & _
                 "  " & vbCrLf & _
                 " 		IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PBM_PK') " & vbCrLf & _
                 " 		BEGIN " & vbCrLf & _
                 " 			ALTER TABLE TB_PBM  " & vbCrLf & _
                 " 				DROP CONSTRAINT TB_PBM_PK " & vbCrLf & _
                 " 		END " & vbCrLf & _
                 "  " & vbCrLf

        ' The temp table numbers the names of the remaining constraints 1..n with ROW_NUMBER, so
        ' the WHILE loop can fetch them by position and drop each one with dynamic SQL. Primary
        ' keys (PK) and foreign keys (F) are excluded. In LIKE, the underscore matches any single
        ' character, so names beyond the literal TB_PBM text can match. Clearing these leftovers,
        ' such as default constraints, is what lets the DROP COLUMN below succeed.
        strSql += " CREATE TABLE #CHAVEPBM(DSC_CHAVE VARCHAR(MAX), IDE_SEQFIS INT)  " & vbCrLf & _
                  " INSERT INTO #CHAVEPBM(DSC_CHAVE, " & vbCrLf & _
                  " 		      IDE_SEQFIS) " & vbCrLf & _
                  " 		     ((SELECT " & vbCrLf & _
                  " 		       NAME, " & vbCrLf & _
                  " 		       ROW_NUMBER() OVER (ORDER BY NAME) " & vbCrLf & _
                  " 		       FROM SYS.OBJECTS " & vbCrLf & _
                  " 		       WHERE " & vbCrLf & _
                  " 		       NAME LIKE '%TB_PBM%' AND " & vbCrLf & _
                  " 		       TYPE_DESC LIKE '%CONSTRAINT%' AND " & vbCrLf & _
                  " 		       TYPE NOT IN ('PK','F'))) " & vbCrLf & _
                  "  " & vbCrLf & _
                  " SELECT @COUNT = 1, @COMANDO = '' " & vbCrLf & _
                  "  " & vbCrLf & _
                  " WHILE @COUNT <= (SELECT COUNT(*) FROM #CHAVEPBM)  " & vbCrLf & _
                  " BEGIN  " & vbCrLf & _
                  " 	SELECT @COMANDO = 'ALTER TABLE TB_PBM DROP CONSTRAINT ' + " & _
                  " (SELECT DSC_CHAVE FROM #CHAVEPBM WHERE IDE_SEQFIS = @COUNT) + CHAR(13) " & vbCrLf & _
                  " 	EXEC SP_EXECUTESQL @COMANDO " & vbCrLf & _
                  "  	SELECT @COUNT = @COUNT + 1  " & vbCrLf & _
                  " END   " & vbCrLf & _
                  "  " & vbCrLf & _
                  " DROP TABLE #CHAVEPBM " & vbCrLf

        ' The DELETE removes every row whose COD_PBM appears more than once, not all but one. For
        ' example, three rows with COD_PBM 5 are all deleted while a single row with 6 stays. This
        ' leaves COD_PBM unique, so the new single-column primary key can be created.
        strSql += " 		ALTER TABLE TB_PBM " & vbCrLf & _
                  " 			DROP COLUMN COD_LOJA " & vbCrLf & _
                  "  " & vbCrLf & _
                  " 		DELETE TB_PBM WHERE COD_PBM IN(SELECT COD_PBM FROM TB_PBM GROUP BY COD_PBM HAVING COUNT(*) > 1) " & vbCrLf & _
                  "  " & vbCrLf & _
                  " 		ALTER TABLE TB_PBM " & vbCrLf & _
                  " 			ADD CONSTRAINT TB_PBM_PK PRIMARY KEY(COD_PBM) " & vbCrLf & _
                  "  " & vbCrLf & _
                  " END " & vbCrLf

        Return strSql
    End Function

    ''' <summary>
    ''' This follows the same pattern as AltNota: constraints are dropped before COD_FABRICANTE is
    ''' removed and COD_RELACIONA is added.
    ''' </summary>
    Private Shared Function AltPedido() As String
        Dim strSql As String

        ' The foreign key is dropped first so the column it covers can later be removed.
        strSql = " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PEDIDO_TB_FABRICANTE_FK') " & vbCrLf & _
                 " BEGIN  " & vbCrLf & _
                 "    ALTER TABLE TB_PEDIDO " & vbCrLf & _
                 "          DROP CONSTRAINT TB_PEDIDO_TB_FABRICANTE_FK " & vbCrLf & _
                 " End " & vbCrLf

        strSql += " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PEDIDO_PK') " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "       ALTER TABLE TB_PEDIDO " & vbCrLf & _
                  "             DROP CONSTRAINT TB_PEDIDO_PK " & vbCrLf & _
                  " END " & vbCrLf

        ' Two possible primary-key names are checked, TB_PEDIDO_PK and PK_TB_PEDIDO, and whichever
        ' exists is dropped. If neither exists, both blocks are skipped.
        strSql += " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'PK_TB_PEDIDO') " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "       ALTER TABLE TB_PEDIDO " & vbCrLf & _
                  "             DROP CONSTRAINT PK_TB_PEDIDO " & vbCrLf & _
                  " END " & vbCrLf

        ' Adding COD_RELACIONA with DEFAULT('') fills existing orders with the empty string.
        ' COD_FABRICANTE is dropped only while present.
        strSql += " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "       IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  " & vbCrLf & _
                  "                   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " & vbCrLf & _
                  "                                              NAME = 'COD_RELACIONA') " & vbCrLf & _
                  "       BEGIN " & vbCrLf & _
                  "                ALTER TABLE TB_PEDIDO " & vbCrLf & _
                  "                      ADD COD_RELACIONA VARCHAR(7) NOT NULL DEFAULT('') " & vbCrLf & _
                  "       END " & vbCrLf & _
                  "       IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID = " & vbCrLf & _
                  "                   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " & vbCrLf & _
                  "                                        NAME = 'COD_FABRICANTE') " & vbCrLf & _
                  "       BEGIN " & vbCrLf & _
                  "                ALTER TABLE TB_PEDIDO " & vbCrLf & _
                  "                    DROP COLUMN COD_FABRICANTE " & vbCrLf & _
                  "       END " & vbCrLf & _
                  " END " & vbCrLf

        Return strSql
    End Function

    ''' <summary>
    ''' Two PIS rate columns are dropped if present, then the precision of PER_PIS is reshaped. The
    ''' drops check only the column inside TB_PIS; a missing table makes OBJECT_ID NULL and the test
    ''' false.
    ''' </summary>
    Private Shared Function AltPis() As String
        Dim strSql As String

        strSql = " IF EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_PIS_ENTRADA' AND  " & vbCrLf & _
                 "				OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PIS')) " & vbCrLf & _
                 " BEGIN " & vbCrLf & _
                 "	      ALTER TABLE TB_PIS " & vbCrLf & _
                 "		      DROP COLUMN PER_PIS_ENTRADA " & vbCrLf & _
                 " End " & vbCrLf

        strSql += " IF EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_PIS_SAIDA' AND  " & vbCrLf & _
                  "				OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PIS')) " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "	      ALTER TABLE TB_PIS " & vbCrLf & _
                  "		      DROP COLUMN PER_PIS_SAIDA " & vbCrLf & _
                  " END " & vbCrLf

        ' This runs only while PER_PIS has scale 3. The new DECIMAL(7,4) holds at most 999.9999,
        ' so the conversion fails if a stored value exceeds three integer digits. After the change
        ' the scale is 4, so reruns skip it.
        strSql += " IF (SELECT SCALE FROM sys.columns " & vbCrLf & _
                  "				WHERE " & vbCrLf & _
                  "				OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_PIS') AND" & vbCrLf & _
                  "				NAME = 'PER_PIS') = 3" & vbCrLf & _
                  " BEGIN" & vbCrLf & _
                  "		ALTER TABLE TB_PIS" & vbCrLf & _
                  "			ALTER COLUMN PER_PIS DECIMAL(7,4)" & vbCrLf & _
                  " END" & vbCrLf

        Return strSql
    End Function

    ''' <summary>
    ''' This rewrites FLG_OPERACAO codes in data instead of changing the schema. The IF guards run
    ''' against TB_PLANO_CONTAS without checking that the table exists.
    ''' </summary>
    Private Shared Function AltPlanoConta() As String
        Dim strSql As String

        ' Rows marked '1' become 'E'. Because 'E' is not '2', the next update cannot touch them.
        ' Once no '1' rows remain, a rerun changes nothing.
        strSql = " IF (SELECT COUNT(*) FROM TB_PLANO_CONTAS WHERE FLG_OPERACAO = '1') > 0 " & vbCrLf & _
                 " BEGIN " & vbCrLf & _
                 "          UPDATE TB_PLANO_CONTAS SET FLG_OPERACAO = 'E' WHERE FLG_OPERACAO = '1' " & vbCrLf & _
                 " END " & vbCrLf

        ' Rows marked '2' become 'S'. The two mappings never overlap, so their order does not
        ' affect the result.
        strSql += " IF (SELECT COUNT(*) FROM TB_PLANO_CONTAS WHERE FLG_OPERACAO = '2') > 0 " & vbCrLf & _
                  " BEGIN " & vbCrLf & _
                  "          UPDATE TB_PLANO_CONTAS SET FLG_OPERACAO = 'S' WHERE FLG_OPERACAO = '2' " & vbCrLf & _
                  " END " & vbCrLf

        Return strSql
    End Function

End Class
