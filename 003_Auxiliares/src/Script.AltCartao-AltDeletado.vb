Imports System.Data.SqlClient

Partial Public Class Script

    ''' <summary>
    ''' Builds the script that reshapes TB_CARTOES. Every step checks the catalog first, so running
    ''' it again is harmless. A step whose object is already gone does nothing.
    ''' </summary>
    Private Shared Function AltCartao() As String

        '*----------------------------------------------------------------------------I
        Dim _retorno As String =
            " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE TYPE = 'F' AND PARENT_OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTOES')) " & vbCrLf &
            "    AND EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_BANCO' AND OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTOES')) " & vbCrLf &
            " BEGIN " & vbCrLf &
            "	select @ESTRANGEIRO = 'ALTER TABLE TB_CARTOES DROP CONSTRAINT ' +  (SELECT TOP 1 NAME FROM SYS.OBJECTS WHERE TYPE = 'F' AND PARENT_OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTOES')) " & vbCrLf &
            "	exec (@ESTRANGEIRO) " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------------------------------------------------F

        '*----------------------------------------------------------------------------I
        _retorno +=
            "IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CARTOES') " & vbCrLf &
            "BEGIN " & vbCrLf &
            "       IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_BANCO' AND OBJECT_ID = " & vbCrLf &
            "			 (SELECT OBJECT_ID FROM SYS.tables WHERE name = 'TB_CARTOES')) " & vbCrLf &
            "       BEGIN " & vbCrLf &
            "            IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CARTOES_PK')" & vbCrLf &
            "            BEGIN " & vbCrLf &
            "                  ALTER TABLE TB_CARTOES " & vbCrLf &
            "                     DROP CONSTRAINT TB_CARTOES_PK" & vbCrLf &
            "            END " & vbCrLf &
            "            DELETE FROM TB_CARTOES " & vbCrLf &
            "       END " & vbCrLf &
            "       IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  " & vbCrLf &
            "                   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTOES') AND " & vbCrLf &
            "                                              NAME = 'COD_BANCO') " & vbCrLf &
            "       BEGIN " & vbCrLf &
            "                ALTER TABLE TB_CARTOES " & vbCrLf &
            "                      DROP COLUMN COD_BANCO  " & vbCrLf &
            "       END " & vbCrLf &
            "       IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID = " & vbCrLf &
            "                   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTOES') AND " & vbCrLf &
            "                                        NAME = 'PERC_PRAZO') " & vbCrLf &
            "       BEGIN " & vbCrLf &
            "                ALTER TABLE TB_CARTOES " & vbCrLf &
            "                    DROP COLUMN PERC_PRAZO " & vbCrLf &
            "       END " & vbCrLf &
            "       IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID = " & vbCrLf &
            "                   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTOES') AND " & vbCrLf &
            "                                        NAME = 'PERC_VISTA') " & vbCrLf &
            "       BEGIN " & vbCrLf &
            "                ALTER TABLE TB_CARTOES " & vbCrLf &
            "                    DROP COLUMN PERC_VISTA " & vbCrLf &
            "       END " & vbCrLf &
            "       IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID = " & vbCrLf &
            "                   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTOES') AND " & vbCrLf &
            "                                        NAME = 'QTD_DIAS') " & vbCrLf &
            "       BEGIN " & vbCrLf &
            "                ALTER TABLE TB_CARTOES " & vbCrLf &
            "                    DROP COLUMN QTD_DIAS " & vbCrLf &
            "       END " & vbCrLf &
            "       IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID = " & vbCrLf &
            "                   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTOES') AND " & vbCrLf &
            "                                        NAME = 'ID_CARTAO') " & vbCrLf &
            "       BEGIN " & vbCrLf &
            "                ALTER TABLE TB_CARTOES " & vbCrLf &
            "                    DROP COLUMN ID_CARTAO " & vbCrLf &
            "       END " & vbCrLf &
            "END " & vbCrLf
        '*----------------------------------------------------------------------------F

        '*----------------------------------------------------------------------------I
        _retorno +=
            " IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME= 'COD_BANCO' AND OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTOES')) " & vbCrLf &
            " BEGIN " & vbCrLf &
            " " & vbCrLf &
            "	IF(SELECT COUNT(*) FROM TB_CARTOES) > 0 " & vbCrLf &
            "	BEGIN " & vbCrLf &
            "		DELETE TB_CARTOES " & vbCrLf &
            "	END " & vbCrLf &
            "	ALTER TABLE TB_CARTOES " & vbCrLf &
            "		DROP COLUMN COD_BANCO " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------- Task 28348 -----------------------------------I
        _retorno +=
            " IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME= 'FLG_TIPO' AND OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTOES')) " & vbCrLf &
            " BEGIN " & vbCrLf &
            "	IF(SELECT COUNT(*) FROM TB_CARTOES) > 0 " & vbCrLf &
            "	BEGIN " & vbCrLf &
            "		DELETE TB_CARTOES " & vbCrLf &
            "	END " & vbCrLf &
            "	ALTER TABLE TB_CARTOES " & vbCrLf &
            "		DROP COLUMN FLG_TIPO  " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------- Task 28348 -----------------------------------F
        Return _retorno
    End Function

    ''' <summary>
    ''' Builds the script that removes COD_LOJA from TB_CEP.
    ''' </summary>
    Private Shared Function AltCep() As String

        '*----------------------------------------------------------------------------I
        Dim _retorno As String =
            " IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CEP' )) " & vbCrLf &
            " BEGIN " & vbCrLf &
            "  " & vbCrLf &
            " 	IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CEP_PK') " & vbCrLf &
            " 	BEGIN " & vbCrLf &
            " 			ALTER TABLE TB_CEP " & vbCrLf &
            " 				DROP CONSTRAINT TB_CEP_PK " & vbCrLf &
            " 	END " & vbCrLf &
            "  " & vbCrLf &
            " 	ALTER TABLE TB_CEP  " & vbCrLf &
            " 		DROP COLUMN COD_LOJA " & vbCrLf &
            "  " & vbCrLf &
            " END " & vbCrLf

        '*----------------------------------------------------------------------------F

        Return _retorno
    End Function

    ''' <summary>
    ''' Builds the script that reshapes TB_CLASSIFICACAO. Each foreign key is dropped in the same
    ''' block as its column, because the column cannot go while the constraint uses it.
    ''' </summary>
    Private Shared Function AltClassificacao() As String
        ' The script is built in execution order, and the order matters in the generated SQL. The
        ' COD_CFOPD, COD_CFOPV, COD_CFOPT, COD_CFOPDC, COD_PIS, COD_COFINS and COD_CONFINS columns
        ' are then dropped one by one, each only if sys.columns still lists it. Before
        ' TB_CLASSIFICACAO_PK can go, the foreign keys in TB_PRODUTO_BASICO and TB_OPERACAO_FISCAL
        ' that reference it are dropped first, because SQL Server refuses to drop a primary key
        ' while a foreign key still points at it. The final step makes DSC_CLASSIFICACAO NOT NULL,
        ' which needs every row to already hold a value in that column.
        Try
            ' The first block assigns this string and each later block appends to it. Every block
            ' is guarded by a catalog or data check, so a second run finds nothing to do once the
            ' first run has finished. For example, the first run rewrites a 'ZZ' row whose
            ' description starts with '999999' to '00000000', so on the next run
            ' SUBSTRING(DSC_CLASSIFICACAO,1,6) no longer matches. The primary key check fails
            ' because TB_CLASSIFICACAO_PK is gone, and IS_NULLABLE is 0 after the ALTER COLUMN, so
            ' those steps are skipped too.
            Dim _retorno As String

            '*----------------------------------------------------------------------------I
            _retorno =
            " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLASSIFICACAO_TB_PIS_FK') " & vbCrLf &
            " BEGIN " & vbCrLf &
            "	     ALTER TABLE TB_CLASSIFICACAO  " & vbCrLf &
            "		        DROP CONSTRAINT TB_CLASSIFICACAO_TB_PIS_FK " & vbCrLf &
            "	     ALTER TABLE TB_CLASSIFICACAO " & vbCrLf &
            "		        DROP COLUMN COD_PIS " & vbCrLf &
            "END " & vbCrLf
            '*----------------------------------------------------------------------------F
            '*----------------------------------------------------------------------------I
            _retorno +=
            " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLASSIFICACAO_TB_COFIS_FK') " & vbCrLf &
            " BEGIN " & vbCrLf &
            "	     ALTER TABLE TB_CLASSIFICACAO  " & vbCrLf &
            "		        DROP CONSTRAINT TB_CLASSIFICACAO_TB_COFIS_FK " & vbCrLf &
            "	     ALTER TABLE TB_CLASSIFICACAO " & vbCrLf &
            "		        DROP COLUMN COD_COFIS " & vbCrLf &
            "END " & vbCrLf
            '*----------------------------------------------------------------------------F
            '*----------------------------------------------------------------------------I
            _retorno +=
            " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') " & vbCrLf &
            " BEGIN " & vbCrLf &
            "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            "						WHERE OBJECT_ID = " & vbCrLf &
            "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') AND " & vbCrLf &
            "							  NAME = 'COD_CFOPD')" & vbCrLf &
            "       BEGIN" & vbCrLf &
            "			   ALTER TABLE TB_CLASSIFICACAO" & vbCrLf &
            "				   DROP COLUMN COD_CFOPD" & vbCrLf &
            "      END" & vbCrLf &
            "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            "						WHERE OBJECT_ID = " & vbCrLf &
            "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') AND " & vbCrLf &
            "							  NAME = 'COD_CFOPV')" & vbCrLf &
            "       BEGIN" & vbCrLf &
            "			   ALTER TABLE TB_CLASSIFICACAO" & vbCrLf &
            "				   DROP COLUMN COD_CFOPV" & vbCrLf &
            "      END" & vbCrLf &
            "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            "						WHERE OBJECT_ID = " & vbCrLf &
            "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') AND " & vbCrLf &
            "							  NAME = 'COD_CFOPT')" & vbCrLf &
            "       BEGIN" & vbCrLf &
            "			   ALTER TABLE TB_CLASSIFICACAO" & vbCrLf &
            "				   DROP COLUMN COD_CFOPT" & vbCrLf &
            "      END" & vbCrLf &
            "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            "						WHERE OBJECT_ID = " & vbCrLf &
            "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') AND " & vbCrLf &
            "							  NAME = 'COD_CFOPDC')" & vbCrLf &
            "       BEGIN" & vbCrLf &
            "			   ALTER TABLE TB_CLASSIFICACAO" & vbCrLf &
            "				   DROP COLUMN COD_CFOPDC" & vbCrLf &
            "      END" & vbCrLf &
            "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            "						WHERE OBJECT_ID = " & vbCrLf &
            "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') AND " & vbCrLf &
            "							  NAME = 'COD_PIS')" & vbCrLf &
            "       BEGIN" & vbCrLf &
            "			   ALTER TABLE TB_CLASSIFICACAO" & vbCrLf &
            "				   DROP COLUMN COD_PIS" & vbCrLf &
            "      END" & vbCrLf &
            "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            "						WHERE OBJECT_ID = " & vbCrLf &
            "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') AND " & vbCrLf &
            "							  NAME = 'COD_COFINS')" & vbCrLf &
            "       BEGIN" & vbCrLf &
            "			   ALTER TABLE TB_CLASSIFICACAO" & vbCrLf &
            "				   DROP COLUMN COD_COFINS" & vbCrLf &
            "      END" & vbCrLf &
            "		IF EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
            "						WHERE OBJECT_ID = " & vbCrLf &
            "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') AND " & vbCrLf &
            "							  NAME = 'COD_CONFINS')" & vbCrLf &
            "       BEGIN" & vbCrLf &
            "			   ALTER TABLE TB_CLASSIFICACAO" & vbCrLf &
            "				   DROP COLUMN COD_CONFINS" & vbCrLf &
            "      END" & vbCrLf &
            " END " & vbCrLf
            '*----------------------------------------------------------------------------F
            '*----------------------------------------------------------------------------I
            _retorno +=
            " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') " & vbCrLf &
            " BEGIN " & vbCrLf &
            "    IF EXISTS (SELECT COD_CLASSIFICACAO FROM TB_CLASSIFICACAO  " & vbCrLf &
            "		      						    WHERE  " & vbCrLf &
            "				      					COD_CLASSIFICACAO = 'ZZ' AND  " & vbCrLf &
            "						      			SUBSTRING(DSC_CLASSIFICACAO,1,6) = '999999') " & vbCrLf &
            "       BEGIN " & vbCrLf &
            "	            UPDATE TB_CLASSIFICACAO SET " & vbCrLf &
            "	            DSC_CLASSIFICACAO = '00000000', " & vbCrLf &
            "	            DTA_ULT_ALTERACAO = GETDATE() " & vbCrLf &
            "	            WHERE  " & vbCrLf &
            "	            COD_CLASSIFICACAO = 'ZZ' AND  " & vbCrLf &
            "	            SUBSTRING(DSC_CLASSIFICACAO,1,6) = '999999' " & vbCrLf &
            "       END " & vbCrLf &
            " END " & vbCrLf
            '*----------------------------------------------------------------------------F
            '*----------------------------------------------------------------------------I
            _retorno +=
            " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') AND" & vbCrLf &
            "   EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLASSIFICACAO_PK') " & vbCrLf &
            " BEGIN" & vbCrLf &
            "	IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_BASICO') AND" & vbCrLf &
            "	   EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PRODUTO_BASICO_TB_CLASSIFICACAO_FK')" & vbCrLf &
            "	BEGIN" & vbCrLf &
            "		 ALTER TABLE TB_PRODUTO_BASICO" & vbCrLf &
            "			 DROP CONSTRAINT TB_PRODUTO_BASICO_TB_CLASSIFICACAO_FK" & vbCrLf &
            "	END" & vbCrLf
            ' This piece continues the BEGIN opened in the previous concatenation and closes it
            ' with the last END. The two strings form one IF block, so they must be edited
            ' together.
            _retorno +=
            "	IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_OPERACAO_FISCAL') AND" & vbCrLf &
            "	   EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_OPERACAO_FISCAL_TB_CLASSIFICACAO_FK')" & vbCrLf &
            "	BEGIN" & vbCrLf &
            "		 ALTER TABLE TB_OPERACAO_FISCAL" & vbCrLf &
            "			 DROP CONSTRAINT TB_OPERACAO_FISCAL_TB_CLASSIFICACAO_FK" & vbCrLf &
            "	END" & vbCrLf &
            "" & vbCrLf &
            "	ALTER TABLE TB_CLASSIFICACAO" & vbCrLf &
            "		DROP CONSTRAINT TB_CLASSIFICACAO_PK" & vbCrLf &
            "" & vbCrLf &
            " END" & vbCrLf
            '*----------------------------------------------------------------------------F
            '*----------------------------------------------------------------------------I
            _retorno +=
            " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO') AND" & vbCrLf &
            "   (SELECT IS_NULLABLE FROM SYS.COLUMNS WHERE NAME = 'DSC_CLASSIFICACAO' AND" & vbCrLf &
            "            OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLASSIFICACAO')) = 1" & vbCrLf &
            " BEGIN" & vbCrLf &
            "		ALTER TABLE TB_CLASSIFICACAO" & vbCrLf &
            "			ALTER COLUMN DSC_CLASSIFICACAO VARCHAR (20) NOT NULL" & vbCrLf &
            " END" & vbCrLf
            '*----------------------------------------------------------------------------F

            Return _retorno
        Catch ex As Exception
            ' On any exception the caller gets an empty script, so none of the TB_CLASSIFICACAO
            ' steps run.
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Builds the script that changes column types and lengths on TB_CLIENTE.
    ''' </summary>
    Private Shared Function AltCliente() As String

        '*---------------------------------------------------------------------------I
        Dim _retorno As String =
             " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') " & vbCrLf &
             " BEGIN " & vbCrLf &
             " 	IF (SELECT USER_TYPE_ID FROM SYS.COLUMNS WHERE NAME = 'NRO_IMOVEL' AND " & vbCrLf &
             " 				OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE')) = 106  " & vbCrLf &
             " 	BEGIN " & vbCrLf &
             " 		ALTER TABLE TB_CLIENTE " & vbCrLf &
             " 			ALTER COLUMN NRO_IMOVEL VARCHAR(10) " & vbCrLf &
             " 	END " & vbCrLf &
             " END " & vbCrLf
        '*----------------------------------------------------------------------------F


        '*----------------------------------------------------------------------------I
        _retorno +=
            " IF (SELECT MAX_LENGTH FROM SYS.COLUMNS  " & vbCrLf &
            "        WHERE OBJECT_ID =  " & vbCrLf &
            "                 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbCrLf &
            "                  NAME = 'COD_PROMOCAO') <> 7 " & vbCrLf &
            " BEGIN " & vbCrLf &
            "     ALTER TABLE TB_CLIENTE  " & vbCrLf &
            "	      ALTER COLUMN COD_PROMOCAO VARCHAR(7)  " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------------------------------------------------F

        '*----------------------------------------------------------------------------I
        _retorno +=
            " IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') " & vbCrLf &
            " BEGIN " & vbCrLf &
            "       IF (SELECT SYSTEM_TYPE_ID FROM SYS.COLUMNS  WHERE OBJECT_ID =  " & vbCrLf &
            "             (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbCrLf &
            "                  NAME = 'NRO_CEP') = 106 " & vbCrLf &
            "          BEGIN " & vbCrLf &
            "             ALTER TABLE TB_CLIENTE " & vbCrLf &
            "                ALTER COLUMN NRO_CEP VARCHAR(8) " & vbCrLf &
            "          END " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------------------------------------------------F

        Return _retorno
    End Function

    ''' <summary>
    ''' Builds the script that turns TB_CFOP.IDE_CFOP into an INT IDENTITY(1,1) column. It acts only
    ''' while the column's type id is 108.
    ''' </summary>
    Private Shared Function AltCfop() As String

        '*----------------------------------------------------------------------------I
        Dim _retorno As String =
            "   IF (SELECT SYSTEM_TYPE_ID FROM SYS.COLUMNS " & vbCrLf &
            "      WHERE OBJECT_ID =  " & vbCrLf &
            "      ( SELECT OBJECT_ID FROM SYS.TABLES" & vbCrLf &
            "         WHERE NAME = 'TB_CFOP') " & vbCrLf &
            "         AND NAME = 'IDE_CFOP') = 108" & vbCrLf &
            "      BEGIN" & vbCrLf &
            "      IF (SELECT COUNT(*) FROM TB_CFOP) > 0 " & vbCrLf &
            "      BEGIN " & vbCrLf &
            "        DELETE TB_CFOP" & vbCrLf &
            "      END" & vbCrLf &
            "      IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CFOP_PK')" & vbCrLf &
            "      BEGIN" & vbCrLf &
            "         ALTER TABLE TB_CFOP" & vbCrLf &
            "            DROP CONSTRAINT TB_CFOP_PK" & vbCrLf &
            "      END" & vbCrLf &
            "      ALTER TABLE TB_CFOP" & vbCrLf &
            "         DROP COLUMN IDE_CFOP" & vbCrLf &
            "      ALTER TABLE TB_CFOP " & vbCrLf &
            "   ADD IDE_CFOP INT IDENTITY(1,1) " & vbCrLf &
            "  END" & vbCrLf
        '*----------------------------------------------------------------------------F

        Return _retorno


    End Function

    ''' <summary>
    ''' Builds the script for the COFINS tables. TB_COFIS, spelled without the N, is dropped whole.
    ''' TB_COFINS is only altered.
    ''' </summary>
    Private Shared Function AltCofins() As String

        '*----------------------------------------------------------------------------I
        Dim _retorno As String =
            " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_COFIS') " & vbCrLf &
            " BEGIN " & vbCrLf &
            "       DROP TABLE TB_COFIS " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------------------------------------------------F

        '*----------------------------------------------------------------------------I
        _retorno +=
            "IF EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_COFINS_ENTRADA' AND " & vbCrLf &
            "				OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COFINS')) " & vbCrLf &
            "BEGIN " & vbCrLf &
            "	      ALTER TABLE TB_COFINS " & vbCrLf &
            "		      DROP COLUMN PER_COFINS_ENTRADA " & vbCrLf &
            "END " & vbCrLf
        '*----------------------------------------------------------------------------F

        '*----------------------------------------------------------------------------I
        _retorno +=
            "IF EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_COFINS_SAIDA' AND " & vbCrLf &
            "				OBJECT_ID = ( SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COFINS')) " & vbCrLf &
            "BEGIN " & vbCrLf &
            "	      ALTER TABLE TB_COFINS " & vbCrLf &
            "		      DROP COLUMN PER_COFINS_SAIDA " & vbCrLf &
            "END " & vbCrLf
        '*----------------------------------------------------------------------------F

        '*----------------------------------------------------------------------------I
        _retorno +=
            " IF (SELECT SCALE FROM sys.columns " & vbCrLf &
            "				WHERE " & vbCrLf &
            "				OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_COFINS') AND" & vbCrLf &
            "				NAME = 'PER_COFINS') = 3" & vbCrLf &
            " BEGIN" & vbCrLf &
            "		ALTER TABLE TB_COFINS" & vbCrLf &
            "			ALTER COLUMN PER_COFINS DECIMAL(7,4)" & vbCrLf &
            " END" & vbCrLf

        '*----------------------------------------------------------------------------F

        Return _retorno
    End Function

    ''' <summary>
    ''' Builds the script that rebuilds TB_CONFIGURACAO_PK over five columns: COD_LOJA, DSC_SECAO,
    ''' DSC_CHAVE, FLG_TIPO and COD_TERMINAL.
    ''' </summary>
    Private Shared Function AltConfiguracao() As String

        '*----------------------------------------------------------------------------I
        Dim _retorno As String =
            " IF (SELECT COUNT(*) FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE " & vbCrLf &
            "                      WHERE " & vbCrLf &
            "                      CONSTRAINT_NAME  = 'TB_CONFIGURACAO_PK') < 5  " & vbCrLf &
            " BEGIN  " & vbCrLf &
            " 		ALTER TABLE TB_CONFIGURACAO  " & vbCrLf &
            " 			DROP CONSTRAINT TB_CONFIGURACAO_PK " & vbCrLf &
            "  " & vbCrLf &
            " 		ALTER TABLE TB_CONFIGURACAO " & vbCrLf &
            " 			ALTER COLUMN COD_TERMINAL VARCHAR(3) NOT NULL " & vbCrLf &
            "  " & vbCrLf &
            " 	   ALTER TABLE TB_CONFIGURACAO " & vbCrLf &
            " 		ADD CONSTRAINT TB_CONFIGURACAO_PK PRIMARY KEY (COD_LOJA, DSC_SECAO, DSC_CHAVE, FLG_TIPO, COD_TERMINAL)  " & vbCrLf &
            " END " & vbCrLf '*----------------------------------------------------------------------------F

        '*----------------------------------------------------------------------------I
        _retorno +=
            " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CONFIGURACAO') AND" & vbCrLf &
            "   (SELECT MAX_LENGTH FROM SYS.COLUMNS " & vbCrLf &
            "                      WHERE NAME ='DSC_VALOR' AND " & vbCrLf &
            "                      OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONFIGURACAO')) < 5000 " & vbCrLf &
            " BEGIN" & vbCrLf &
            "	     ALTER TABLE TB_CONFIGURACAO" & vbCrLf &
            "		     ALTER COLUMN DSC_VALOR VARCHAR(5000)" & vbCrLf &
            " END" & vbCrLf
        '*----------------------------------------------------------------------------F
        Return _retorno
    End Function

    ''' <summary>
    ''' Builds the script for TB_CONTROLADO and TB_ITENS_CONTROLADO. Each column or constraint is
    ''' dropped only if the catalog still lists it.
    ''' </summary>
    Private Shared Function AltControlado() As String

        '*----------------------------------------------------------------------------I
        Dim _retorno As String =
            " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')" & vbCrLf &
            " BEGIN" & vbCrLf &
            "    IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_RESUMO' AND" & vbCrLf &
            "						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
            "		BEGIN" & vbCrLf &
            "			ALTER TABLE TB_CONTROLADO" & vbCrLf &
            "				DROP COLUMN DSC_RESUMO" & vbCrLf &
            "		END" & vbCrLf &
            "    IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONTROLADO_TB_PRODUTO_DETALHE_FK')" & vbCrLf &
            "    BEGIN" & vbCrLf &
            "		   ALTER TABLE TB_CONTROLADO" & vbCrLf &
            "			   DROP CONSTRAINT TB_CONTROLADO_TB_PRODUTO_DETALHE_FK" & vbCrLf &
            "    END" & vbCrLf &
            "		IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_SUBSTANCIA' AND" & vbCrLf &
            "						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONTROLADO')) " & vbCrLf &
            "		BEGIN" & vbCrLf &
            "			ALTER TABLE TB_CONTROLADO" & vbCrLf &
            "				DROP COLUMN COD_SUBSTANCIA" & vbCrLf &
            "		END" & vbCrLf &
            " END" & vbCrLf
        '*----------------------------------------------------------------------------F

        '*----------------------------------------------------------------------------I
        _retorno +=
            " IF (SELECT COUNT(*) FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE WHERE CONSTRAINT_NAME  = 'TB_ITENS_CONTROLADO_PK') = 7 " & vbCrLf &
            " BEGIN " & vbCrLf &
            " " & vbCrLf &
            "    IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME  = 'TB_ITENS_CONTROLADO_TB_ITENS_MOVIMENTACAO_FK') " & vbCrLf &
            "    BEGIN " & vbCrLf &
            "         ALTER TABLE TB_ITENS_CONTROLADO " & vbCrLf &
            " 	         DROP CONSTRAINT TB_ITENS_CONTROLADO_TB_ITENS_MOVIMENTACAO_FK " & vbCrLf &
            "    END " & vbCrLf &
            "  " & vbCrLf &
            " 	 ALTER TABLE TB_ITENS_CONTROLADO  " & vbCrLf &
            " 	 DROP CONSTRAINT TB_ITENS_CONTROLADO_PK " & vbCrLf &
            "  " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------------------------------------------------F

        Return _retorno
    End Function

    ''' <summary>
    ''' Builds the script that converts NRO_CEP to VARCHAR(8) and NRO_IMOVEL to VARCHAR(10) on
    ''' TB_CONSUMIDOR_PRINC. These are the same rules AltCliente applies to TB_CLIENTE.
    ''' </summary>
    Private Shared Function AltConsumidorPrinc() As String

        '*----------------------------------------------------------------------------I
        Dim _retorno As String =
            "IF EXISTS (SELECT NAME FROM SYS.TABLES  WHERE NAME = 'TB_CONSUMIDOR_PRINC') " & vbCrLf &
            " BEGIN " & vbCrLf &
            "       IF (SELECT SYSTEM_TYPE_ID FROM SYS.COLUMNS  WHERE OBJECT_ID =  " & vbCrLf &
            "              (SELECT OBJECT_ID FROM SYS.TABLES  WHERE NAME = 'TB_CONSUMIDOR_PRINC') AND " & vbCrLf &
            "                  NAME = 'NRO_CEP') = 106 " & vbCrLf &
            "       BEGIN " & vbCrLf &
            "            ALTER TABLE TB_CONSUMIDOR_PRINC " & vbCrLf &
            "                 ALTER COLUMN NRO_CEP VARCHAR(8) " & vbCrLf &
            "       END " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------------------------------------------------F

        '*---------------------------------------------------------------------------I
        _retorno +=
             " IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_IMOVEL' AND" & vbCrLf &
             "				OBJECT_ID = (SELECT object_id FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC'))" & vbCrLf &
             " BEGIN" & vbCrLf &
             "	 IF (SELECT SYSTEM_TYPE_ID FROM SYS.COLUMNS WHERE NAME = 'NRO_IMOVEL' AND" & vbCrLf &
             "				OBJECT_ID = (SELECT object_id FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_PRINC')) = 106" & vbCrLf &
             "	 BEGIN" & vbCrLf &
             "			ALTER TABLE TB_CONSUMIDOR_PRINC" & vbCrLf &
             "				ALTER COLUMN NRO_IMOVEL VARCHAR(10)" & vbCrLf &
             "	 END" & vbCrLf &
             " END" & vbCrLf
        '*----------------------------------------------------------------------------F

        Return _retorno
    End Function

    ''' <summary>
    ''' Builds the script that rebuilds TB_DADOS_ECF_PK from 4 key columns to 5 by adding
    ''' PER_TRIBUTACAO.
    ''' </summary>
    Private Shared Function AltDadosEcf() As String

        '*----------------------------------------------------------------------------I
        Dim _retorno As String =
            " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DADOS_ECF') " & vbCrLf &
            " BEGIN " & vbCrLf &
            " 	 IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DADOS_ECF_PK') AND " & vbCrLf &
            " 	    (SELECT COUNT(*) FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE   " & vbCrLf &
            "  		      			WHERE   " & vbCrLf &
            "  				      	CONSTRAINT_NAME  = 'TB_DADOS_ECF_PK') =  4 " & vbCrLf &
            " 	 BEGIN " & vbCrLf &
            " 		  ALTER TABLE TB_DADOS_ECF  " & vbCrLf &
            " 			DROP CONSTRAINT TB_DADOS_ECF_PK " & vbCrLf &
            "  " & vbCrLf &
            " 		  IF (SELECT IS_NULLABLE FROM SYS.COLUMNS   " & vbCrLf &
            "  					   WHERE   " & vbCrLf &
            "  					   NAME = 'PER_TRIBUTACAO' AND   " & vbCrLf &
            "  					   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_ECF')) = 1  " & vbCrLf &
            " 		  BEGIN   " & vbCrLf &
            "  				ALTER TABLE TB_DADOS_ECF  " & vbCrLf &
            "  					ALTER COLUMN PER_TRIBUTACAO DECIMAL(5,2) NOT NULL  " & vbCrLf &
            " 		  END  " & vbCrLf &
            " 		  " & vbCrLf &
            " 		 ALTER TABLE TB_DADOS_ECF " & vbCrLf &
            " 			ADD CONSTRAINT TB_DADOS_ECF_PK PRIMARY KEY (DTA_ECF, NRO_TERMINAL, COD_LOJA, COD_TRIBUTADO, PER_TRIBUTACAO) " & vbCrLf &
            " 	 END " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------------------------------------------------F

        Return _retorno


    End Function

    ''' <summary>
    ''' Builds the script that widens TB_DADOS_VENDAS.COD_CONSUMIDOR to VARCHAR(15), explicitly
    ''' nullable, while its MAX_LENGTH is under 15.
    ''' </summary>
    Private Shared Function AltDadosVenda() As String

        '*----------------------------------------------------------------------------I
        Dim _retorno As String =
            " IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_DADOS_VENDAS') AND " & vbCrLf &
            "	 (SELECT MAX_LENGTH FROM sys.columns   " & vbCrLf &
            "				  WHERE   " & vbCrLf &
            "				  name = 'COD_CONSUMIDOR' AND   " & vbCrLf &
            "				  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables   " & vbCrLf &
            "												WHERE   " & vbCrLf &
            "												name = 'TB_DADOS_VENDAS')) < 15  " & vbCrLf &
            " BEGIN  " & vbCrLf &
            "	 " & vbCrLf &
            "	ALTER TABLE TB_DADOS_VENDAS  " & vbCrLf &
            "		ALTER COLUMN COD_CONSUMIDOR VARCHAR(15) NULL  " & vbCrLf &
            "  " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------------------------------------------------F

        Return _retorno
    End Function

    ''' <summary>
    ''' Builds the script for TB_DELETADO: drop the two quantity columns, add the foreign key to
    ''' TB_TIPO_DELETADO, and widen two text columns.
    ''' </summary>
    Private Shared Function AltDeletado() As String

        '*----------------------------------------------------------------------------I
        Dim _retorno As String = ""
        ' The first two lines of this string are joined without vbCrLf. The trailing space is what
        ' keeps the AND and the next EXISTS apart in the generated SQL.
        _retorno +=
            " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DELETADO') AND " &
            "    EXISTS(SELECT NAME FROM sys.columns WHERE name = 'QTD_COMPRE' AND  " & vbCrLf &
            "           OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_DELETADO')) " & vbCrLf &
            " BEGIN " & vbCrLf &
            "      ALTER TABLE TB_DELETADO " & vbCrLf &
            "         DROP COLUMN QTD_COMPRE " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------------------------------------------------F

        '*----------------------------------------------------------------------------I
        _retorno +=
            " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DELETADO') AND " &
            "    EXISTS(SELECT NAME FROM sys.columns WHERE name = 'QTD_PAGUE' AND  " & vbCrLf &
            "           OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_DELETADO')) " & vbCrLf &
            " BEGIN " & vbCrLf &
            "      ALTER TABLE TB_DELETADO " & vbCrLf &
            "         DROP COLUMN QTD_PAGUE " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------------------------------------------------F

        '*----------------------------------------------------------------------------I
        _retorno +=
            " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE name = 'TB_TIPO_DELETADO') AND " & vbCrLf &
            "   EXISTS(SELECT NAME FROM SYS.TABLES WHERE name = 'TB_DELETADO') " & vbCrLf &
            " BEGIN " & vbCrLf &
            "		IF (SELECT COUNT(*) FROM TB_TIPO_DELETADO) > 0 AND  " & vbCrLf &
            "			NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DELETADO_TB_TIPO_DELETADO_FK') " & vbCrLf &
            "		BEGIN " & vbCrLf &
            "				ALTER TABLE TB_DELETADO " & vbCrLf &
            "					ADD CONSTRAINT TB_DELETADO_TB_TIPO_DELETADO_FK FOREIGN KEY (FLG_DELETADO) " & vbCrLf &
            "					REFERENCES TB_TIPO_DELETADO (COD_TIPO_DELETADO) " & vbCrLf &
            "		END " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------------------------------------------------F

        '*----------------------------------------------------------------------------I
        _retorno +=
            " IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'DSC_DELETADO' AND  " & vbCrLf &
            " 		OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DELETADO')) < 200 " & vbCrLf &
            " BEGIN " & vbCrLf &
            " 		ALTER TABLE TB_DELETADO " & vbCrLf &
            " 			ALTER COLUMN DSC_DELETADO VARCHAR(200) " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------------------------------------------------F

        '*----------------------------------------------------------------------------I
        _retorno +=
            " IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'COD_AUXILIAR' AND  " & vbCrLf &
            " 		OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DELETADO')) < 200 " & vbCrLf &
            " BEGIN " & vbCrLf &
            " 		ALTER TABLE TB_DELETADO " & vbCrLf &
            " 			ALTER COLUMN COD_AUXILIAR VARCHAR(200) " & vbCrLf &
            " END " & vbCrLf
        '*----------------------------------------------------------------------------F

        Return _retorno
    End Function

End Class
