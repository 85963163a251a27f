' Builds T-SQL scripts as strings that bring the SQL Server tables TB_CAMPOS, TB_CARTAO_ORCAMENTO,
' TB_CARTOES, TB_CENTRO_CUSTO and TB_CEP to a known shape. Each function follows the same three
' steps. If sys.tables has no table of that name, it creates the table with all of its columns.
' Otherwise it adds each column that sys.columns shows is absent. Then it adds the primary key
' when sys.objects has no object with the constraint's name. Because each step is guarded by an
' existence check, a script can run on new or existing databases, and running it again changes
' nothing. The functions only build text, and four of them return an empty string if building
' fails.
Imports System.Data.SqlClient
Imports System.Windows.Forms

Partial Public Class Script


#Region "Campos"
    ''' <summary>
    ''' Returns the TB_CAMPOS script. There is no As clause, so the result is typed Object, but the
    ''' value returned is the string assembled below.
    ''' </summary>
    Private Shared Function Campos()
        Try
            ' Declared as Object, so the &= further down concatenates at run time. The value is a
            ' String throughout.
            Dim ScriptCampos As Object

            ' The ELSE branch repeats every column of the CREATE list, so a table from an older
            ' schema gains only what it lacks. For example, a TB_CAMPOS missing only QTA_CAMPO and
            ' IDE_CAMPO gets just those two ALTERs. Adding COD_CAMPO as IDENTITY numbers any
            ' existing rows, which lets it be NOT NULL without a default. The NOT NULL text
            ' columns carry defaults ('A' or 'S') for the same reason.
            ScriptCampos =
                 " IF NOT EXISTS ( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CAMPOS')
 BEGIN 
	            CREATE TABLE TB_CAMPOS( 
		                        COD_CAMPO INT IDENTITY(1,1) NOT NULL, 
		                        DSC_CAMPO VARCHAR(50) NOT NULL, 
		                        FLAG_CAMPO CHAR(3) NOT NULL, 
		                        FLAG_TIPO CHAR(1) NOT NULL, 
		                        DTA_ULT_ALTERACAO DATETIME, 
		                        DSC_TABELA VARCHAR(50) NULL, 
		                        DSC_CAMPO_TABELA VARCHAR(50) NULL, 
		                        DSC_TABELA_AUXILIAR VARCHAR(50) NULL, 
		                        QTA_CAMPO INT, 
                             IDE_CAMPO INT ) 
 
 END 
 ELSE 
 BEGIN 
	               IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
						                                             WHERE 
                                                              OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES 
													                                                                                       WHERE NAME = 'TB_CAMPOS')  
						                                             AND NAME = 'COD_CAMPO') 
	               BEGIN 
		                              ALTER TABLE TB_CAMPOS 
			                                         ADD COD_CAMPO INT IDENTITY(1,1) NOT NULL 
	               END 
	               IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
						                                                         WHERE 
                                                                          OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES 
													                                                                                          WHERE NAME = 'TB_CAMPOS')  
						                                                         AND NAME = 'DSC_CAMPO') 
	               BEGIN 
		                              ALTER TABLE TB_CAMPOS 
			                                    ADD DSC_CAMPO VARCHAR(50) NOT NULL DEFAULT('A') 
	               END 
	               IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
						                                                         WHERE 
                                                                          OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES 
													                                                                                                   WHERE NAME = 'TB_CAMPOS') 
						                                                         AND NAME = 'FLAG_CAMPO') 
	               BEGIN 
		                                 ALTER TABLE TB_CAMPOS 
			                                          ADD FLAG_CAMPO CHAR(3) NOT NULL DEFAULT('A') 
	               END 
	               IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
						                                                         WHERE 
                                                                          OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES 
													                                                                                                   WHERE NAME = 'TB_CAMPOS') 
						                                                          AND NAME = 'FLAG_TIPO') 
	               BEGIN 
		                                 ALTER TABLE TB_CAMPOS 
			                                                   ADD FLAG_TIPO CHAR(1) NOT NULL DEFAULT('S') 
	               END 
	               IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
 						                                                          WHERE 
                                                                           OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES 
													                                                                                                   WHERE NAME = 'TB_CAMPOS')  
						                                                            AND NAME = 'DTA_ULT_ALTERACAO') 
	               BEGIN 
		                                    ALTER TABLE TB_CAMPOS 
			                                       ADD DTA_ULT_ALTERACAO DATETIME 
	               END 
	               IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
						                                                         WHERE 
                                                                          OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES 
													                                                                                                   WHERE NAME = 'TB_CAMPOS') 
						                                                         AND NAME = 'DSC_TABELA') 
	                BEGIN 
		                                 ALTER TABLE TB_CAMPOS 
			                                       ADD DSC_TABELA VARCHAR(50) NULL 
	               END 
	               IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
						                                                         WHERE 
                                                                          OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES 
													                                                                                                   WHERE NAME = 'TB_CAMPOS')  
						                                                         AND NAME = 'DSC_CAMPO_TABELA') 
	               BEGIN 
		                                    ALTER TABLE TB_CAMPOS 
			                                             ADD DSC_CAMPO_TABELA VARCHAR(50) NULL 
	               END 
	               IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
						                                                         WHERE 
                                                                          OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES 
													                                                                                                  WHERE NAME = 'TB_CAMPOS')  
						                                                          AND NAME = 'DSC_TABELA_AUXILIAR') 
	               BEGIN 
		                                    ALTER TABLE TB_CAMPOS 
			                                             ADD DSC_TABELA_AUXILIAR VARCHAR(50) NULL 
	               END 
	               IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
						                                                          WHERE 
                                                                          OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES 
													                                                                                                   WHERE NAME = 'TB_CAMPOS')  
						                                                          AND NAME = 'QTA_CAMPO') 
	               BEGIN 
		                                    ALTER TABLE TB_CAMPOS 
			                                             ADD QTA_CAMPO INT 
	               END 
	               IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
						                                                         WHERE 
                                                                          OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES 
													                                                                                                   WHERE NAME = 'TB_CAMPOS')  
						                                                         AND NAME = 'IDE_CAMPO') 
	               BEGIN 
		                                    ALTER TABLE TB_CAMPOS 
			                                             ADD IDE_CAMPO INT 
	               END 
 END 
"

            ' Appended after the table block, so COD_CAMPO exists by the time the key is added. A
            ' primary key needs a NOT NULL column, and both the CREATE and the ALTER path declare
            ' it that way.
            ScriptCampos &=
                    " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CAMPOS_PK') 
 BEGIN 
		                  ALTER TABLE TB_CAMPOS 
			                           ADD CONSTRAINT TB_CAMPOS_PK PRIMARY KEY(COD_CAMPO) 
 END 
"

            ' The script holds two independent IF blocks, the table block and the key block. Both
            ' must stay in this order for the key's column to be present.
            Return ScriptCampos

        Catch ex As Exception
            ' Any exception while building the text yields an empty script instead of propagating
            ' to the caller.
            Return String.Empty
        End Try
    End Function
#End Region 'Criando Tabela de Campos

#Region "Cartão Orçamento"
    ''' <summary>
    ''' Same create-or-upgrade pattern for TB_CARTAO_ORCAMENTO. Unlike the other builders here it
    ''' has no Try, so an exception reaches the caller.
    ''' </summary>
    Private Shared Function Cartao_Orcamento() As String
        Dim Cartao As String

        ' The DEFAULT clauses seen in TB_CAMPOS are what let a NOT NULL column be added to a table
        ' that already has rows, since each existing row takes the default value. The NOT NULL
        ' column added here has one.
        Cartao =
        " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CARTAO_ORCAMENTO') 
 BEGIN 
 		CREATE TABLE TB_CARTAO_ORCAMENTO( 
 					 NRO_CARTAO VARCHAR(10) NOT NULL, 
 					 NRO_ORCAMENTO VARCHAR(10), 
 					 DTA_ORCAMENTO DATETIME, 
 					 DTA_ULT_ALTERACAO DATETIME) 
  
 END 
 ELSE 
 BEGIN 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CARTAO' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTAO_ORCAMENTO')) 
 		BEGIN 
 			ALTER TABLE TB_CARTAO_ORCAMENTO 
 				ADD NRO_CARTAO VARCHAR(10) NOT NULL DEFAULT('') 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_ORCAMENTO' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTAO_ORCAMENTO')) 
 		BEGIN 
 			ALTER TABLE TB_CARTAO_ORCAMENTO 
 				ADD NRO_ORCAMENTO VARCHAR(10) 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ORCAMENTO' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTAO_ORCAMENTO')) 
 		BEGIN 
 			ALTER TABLE TB_CARTAO_ORCAMENTO 
 				ADD DTA_ORCAMENTO DATETIME 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CARTAO_ORCAMENTO')) 
 		BEGIN 
 			ALTER TABLE TB_CARTAO_ORCAMENTO 
 				ADD  DTA_ULT_ALTERACAO DATETIME 
 		END 
 END 
"

        ' The key is on NRO_CARTAO alone, so each card number appears in at most one row. If the
        ' column was just backfilled with '' on a table holding two or more rows, those rows share
        ' that value. The key can only be added once they hold distinct numbers.
        Cartao &=
        " IF NOT EXISTS(SELECT NAME FROM sys.OBJECTS WHERE NAME = 'TB_CARTAO_ORCAMENTO_PK') 
 BEGIN  
 	ALTER TABLE TB_CARTAO_ORCAMENTO 
 		ADD CONSTRAINT TB_CARTAO_ORCAMENTO_PK PRIMARY KEY (NRO_CARTAO) 
 END 
"
        ' Returns the table block followed by the key block.
        Return Cartao

    End Function
#End Region

#Region "Cartões Recarga"
    ''' <summary>
    ''' Returns the TB_CARTOES script using the same pattern as the functions above.
    ''' </summary>
    Private Shared Function Cartoes() As String
        Try
            Dim ScriptCartoes As Object

            ' Both columns are NOT NULL, since together they form the primary key. On the ALTER
            ' path each gets an '' default so existing rows can take the new column.
            ScriptCartoes =
                " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CARTOES') 
 BEGIN 
                CREATE TABLE TB_CARTOES( 
	                                 COD_CARTAO VARCHAR(10)  NOT NULL, 
	                                 DSC_CARTAO VARCHAR(50)  NOT NULL) 
 END 
 ELSE 
 BEGIN 
	               IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = 
								                     (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CARTOES') 
								                        AND NAME = 'COD_CARTAO') 
                BEGIN 
	                              ALTER TABLE TB_CARTOES 
		                                    ADD COD_CARTAO VARCHAR(10)  NOT NULL DEFAULT('') 
                END 
	               IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID =  
						                     		(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_CARTOES') 
								                                                                                       AND NAME = 'DSC_CARTAO') 
                BEGIN 
	                              ALTER TABLE TB_CARTOES 
		                                    ADD DSC_CARTAO VARCHAR(50)  NOT NULL DEFAULT('') 
                END 
 END  
"

            ' The composite key makes the pair unique, not each column. Rows ('10','A') and
            ' ('10','B') may coexist, but ('10','A') twice may not. The existence check looks for
            ' the name TB_CARTOES1_PK. If the name in the check and in the ADD CONSTRAINT differ,
            ' the check never matches and every run tries to add a second key.
            ScriptCartoes &=
                " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CARTOES1_PK') 
 BEGIN 
	             ALTER TABLE TB_CARTOES 
		               ADD CONSTRAINT TB_CARTOES1_PK PRIMARY KEY (COD_CARTAO, DSC_CARTAO) 
 END 
"
            ' The Object value holds the concatenated string.
            Return ScriptCartoes
        Catch ex As Exception
            ' Returns an empty script instead of raising if building fails.
            Return String.Empty
        End Try
#End Region

    End Function

#Region "Centro_custo"
    ''' <summary>
    ''' Builds the TB_CENTRO_CUSTO script in three concatenated pieces rather than two literals.
    ''' </summary>
    Private Shared Function Centro_Custo() As String
        Try
            ' This piece ends with the END of the IF branch, and the next piece starts with its
            ' ELSE. Nothing may be appended between them, or the ELSE loses its IF and the whole
            ' script fails to parse.
            Dim ScriptCentroCusto As String = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CENTRO_CUSTO')
BEGIN
		CREATE TABLE TB_CENTRO_CUSTO(
					COD_CENTRO_CUSTO VARCHAR(3) NOT NULL ,
					DSC_CENTRO_CUSTO VARCHAR(50) NOT NULL,
					FLAG_TIPO VARCHAR(1) NULL ,
					FLAG_OPERACIONAL VARCHAR(1) NULL ,
					DTA_ULT_ALTERACAO DATETIME NULL)
END
"

            ' The column checks run in a different order from the CREATE list. That is harmless
            ' because each check is independent of the others. FLAG_TIPO and FLAG_OPERACIONAL are
            ' nullable, so adding them needs no default. The two key columns get '' defaults.
            ScriptCentroCusto &= "ELSE
BEGIN
		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'COD_CENTRO_CUSTO' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CENTRO_CUSTO'))
		BEGIN
		ALTER TABLE TB_CENTRO_CUSTO
				  ADD COD_CENTRO_CUSTO VARCHAR(3) NOT NULL DEFAULT('') 
		END
		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'DSC_CENTRO_CUSTO' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CENTRO_CUSTO'))
		BEGIN
			   ALTER TABLE TB_CENTRO_CUSTO
				  ADD DSC_CENTRO_CUSTO VARCHAR(50) NOT NULL DEFAULT('') 
		END
		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'DTA_ULT_ALTERACAO' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CENTRO_CUSTO'))
		BEGIN
			   ALTER TABLE TB_CENTRO_CUSTO
				  ADD DTA_ULT_ALTERACAO DATETIME NULL 
		END
		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'FLAG_TIPO' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CENTRO_CUSTO'))
		BEGIN
			   ALTER TABLE TB_CENTRO_CUSTO
				  ADD FLAG_TIPO VARCHAR(1) NULL 
		END
		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'FLAG_OPERACIONAL' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CENTRO_CUSTO'))
		BEGIN
			   ALTER TABLE TB_CENTRO_CUSTO
				  ADD FLAG_OPERACIONAL VARCHAR(1) NULL
		END
END
"

            ' The key is COD_CENTRO_CUSTO, a VARCHAR(3), so there can be at most one row per
            ' three-character code. This piece runs after the IF/ELSE whichever branch was taken.
            ScriptCentroCusto &= "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CENTRO_CUSTO_PK')
BEGIN
		ALTER TABLE TB_CENTRO_CUSTO 
			ADD CONSTRAINT TB_CENTRO_CUSTO_PK PRIMARY KEY (COD_CENTRO_CUSTO)
END
"

            ' Returns the table script followed by the key script.
            Return ScriptCentroCusto

        Catch ex As Exception
            ' Returns an empty script instead of raising if building fails.
            Return String.Empty
        End Try
#End Region

    End Function

#Region "Cep"
    ''' <summary>
    ''' Returns the TB_CEP script using the same create-or-upgrade pattern.
    ''' </summary>
    Private Shared Function CEP() As String
        Try
            Dim ScriptCEP As String

            ' NRO_CEP and DSC_ENDERECO are the only NOT NULL columns. On the ALTER path they get
            ' '' defaults so existing rows stay valid, and the other five columns are added
            ' nullable. Take an existing TB_CEP without COD_USUARIO: only the last IF fires and
            ' adds a VARCHAR(5) column holding NULL for every row.
            ScriptCEP =
                " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CEP')  
 BEGIN 
 		CREATE TABLE TB_CEP( 
 				NRO_CEP VARCHAR(10) NOT NULL, 
 				DSC_ENDERECO VARCHAR(100) NOT NULL, 
 				DSC_MUNICIPIO VARCHAR(100), 
 				UF VARCHAR(2), 
 				COD_MUNICIPIO VARCHAR(50), 
           DTA_ULT_ALTERACAO DATETIME,            COD_USUARIO VARCHAR(5)) 
 				 
 END 
 ELSE 
 BEGIN 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CEP' AND  
 					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CEP')) 
 		BEGIN 
 			 ALTER TABLE TB_CEP 
 				ADD NRO_CEP VARCHAR(10) NOT NULL DEFAULT('') 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_ENDERECO' AND  
 					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CEP')) 
 		BEGIN 
 			 ALTER TABLE TB_CEP 
 				ADD DSC_ENDERECO VARCHAR(100) NOT NULL DEFAULT('') 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_MUNICIPIO' AND  
 					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CEP')) 
 		BEGIN 
 			 ALTER TABLE TB_CEP 
 				ADD DSC_MUNICIPIO VARCHAR(100) 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'UF' AND  
 					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CEP')) 
 		BEGIN 
 			 ALTER TABLE TB_CEP 
 				ADD UF VARCHAR(2) 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_MUNICIPIO' AND  
 					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CEP')) 
 		BEGIN 
 			 ALTER TABLE TB_CEP 
 				ADD COD_MUNICIPIO VARCHAR(50) 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  
 					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CEP')) 
 		BEGIN 
 			 ALTER TABLE TB_CEP 
 				ADD DTA_ULT_ALTERACAO DATETIME 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO' AND  
 					  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CEP')) 
 		BEGIN 
 			 ALTER TABLE TB_CEP 
 				ADD COD_USUARIO VARCHAR(5) 
 		END 
 END 
"

            ' Unlike the other key blocks, this one also checks that TB_CEP exists before altering
            ' it. On a fresh database the first block creates the table, the inner check passes
            ' and TB_CEP_PK is added. On a rerun the outer check finds TB_CEP_PK and nothing runs.
            ScriptCEP &=
                " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CEP_PK') 
 BEGIN 
 		IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CEP') 
 		BEGIN 
 				ALTER TABLE TB_CEP  
 					ADD CONSTRAINT TB_CEP_PK PRIMARY KEY (NRO_CEP) 
 		END 
 END 
"

            ' Returns both blocks in order, the table first and the key second.
            Return ScriptCEP

        Catch ex As Exception
            ' Returns an empty script instead of raising if building fails.
            Return String.Empty
        End Try
#End Region

    End Function

End Class
