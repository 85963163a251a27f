' Builds T-SQL scripts that create or upgrade four SQL Server tables without failing when they
' already exist. Each function returns one batch with three steps: create the table if SYS.TABLES
' lacks it, otherwise add each missing column, and then add the primary key if no object with that
' constraint name exists. Every step checks the catalog first, so the same script can run on a new
' or partly upgraded database more than once. If building the string throws, the function returns
' an empty string.
Imports Microsoft.VisualBasic.FileIO
Imports System.Web.Script.Serialization
Imports System.Security.Cryptography
Imports System.Data.SqlClient

Partial Public Class Script

    ''' <summary>
    ''' Returns the script for TB_CLI_OBS. Its key (COD_CLIENTE, COD_TIPO_OBS) allows one row per
    ''' client and observation type, so a second row for the same client and type would break the
    ''' key.
    ''' </summary>
    Private Shared Function Cli_Obs() As String

        Try
            ' NOT NULL columns added to an existing table carry DEFAULT('') because SQL Server
            ' refuses to add a NOT NULL column without a default to a table that already has rows.
            ' Nullable columns such as COD_LOJA and TEXTO need no default.
            Cli_Obs = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CLI_OBS')  
BEGIN 
CREATE TABLE TB_CLI_OBS (  
			 COD_CLIENTE varchar(7) not null, 
			 COD_LOJA varchar(4) null, 
			 COD_TIPO_OBS varchar(2) not null, 
			 TEXTO text null, 
        DTA_ULT_ALTERACAO DATETIME)   
 
 
END 
ELSE 
BEGIN 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLI_OBS') AND  
						  NAME = 'COD_CLIENTE') 
        BEGIN 
			ALTER TABLE TB_CLI_OBS 
				ADD   COD_CLIENTE varchar(7) not null DEFAULT('') 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLI_OBS') AND  
						  NAME = 'COD_LOJA') 
        BEGIN 
			ALTER TABLE TB_CLI_OBS 
				ADD   COD_LOJA varchar(4) null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLI_OBS') AND  
						  NAME = 'COD_TIPO_OBS') 
        BEGIN 
			ALTER TABLE TB_CLI_OBS 
				ADD  COD_TIPO_OBS varchar(2) not null DEFAULT('') 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLI_OBS') AND  
						  NAME = 'TEXTO') 
        BEGIN 
			ALTER TABLE TB_CLI_OBS 
				ADD  TEXTO text null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLI_OBS') AND  
						  NAME = 'DTA_ULT_ALTERACAO') 
        BEGIN 
			ALTER TABLE TB_CLI_OBS 
				ADD  DTA_ULT_ALTERACAO DATETIME 
 
        END 
END 
"
            ' This check sits after the IF/ELSE, so it runs both after a fresh CREATE and after
            ' the column upgrades. It looks the constraint up by name in SYS.OBJECTS. Adding the
            ' key fails if existing rows hold duplicate or null key values.
            Cli_Obs += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLI_OBS_PK') 
 BEGIN 
      ALTER TABLE TB_CLI_OBS 
	      ADD CONSTRAINT TB_CLI_OBS_PK PRIMARY KEY (COD_CLIENTE, COD_TIPO_OBS) 
 END 
"
        Catch ex As Exception
            ' Callers get an empty script instead of an exception and must be able to handle it.
            Cli_Obs = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Returns the script for TB_CODIGO_ALTERNATIVO. Its four-column key lets one product have
    ''' several alternative codes per manufacturer and store.
    ''' </summary>
    Private Shared Function Codigo_Alternativo() As String

        Try
            ' This piece ends at END with no ELSE. The next concatenation supplies the ELSE, so
            ' the two strings form one IF/ELSE statement and must stay together and in order.
            Codigo_Alternativo = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CODIGO_ALTERNATIVO') 
BEGIN

CREATE TABLE TB_CODIGO_ALTERNATIVO(
			 COD_PRODUTO VARCHAR(14) NOT NULL,
			 COD_ALTERNATIVO VARCHAR(20) NOT NULL,
			 DSC_ALTERNATIVO VARCHAR(30) NULL,
			 COD_FABRICANTE VARCHAR(7) NOT NULL,
			 COD_LOJA VARCHAR(10) NOT NULL,
			 STATUS_ALTERNATIVO CHAR(1),
			 DTA_ULT_ALTERACAO DATETIME NULL)


END
"
            ' Begins with ELSE, which pairs with the IF NOT EXISTS of the previous piece. Each NOT
            ' NULL column gets DEFAULT('') so that existing rows can take it. STATUS_ALTERNATIVO
            ' and DSC_ALTERNATIVO are nullable and get no default.
            Codigo_Alternativo += "ELSE
BEGIN

	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CODIGO_ALTERNATIVO') AND
						  NAME = 'COD_PRODUTO')
        BEGIN
			ALTER TABLE TB_CODIGO_ALTERNATIVO
				ADD  COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT('')

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CODIGO_ALTERNATIVO') AND 
						  NAME = 'COD_ALTERNATIVO')
        BEGIN
			ALTER TABLE TB_CODIGO_ALTERNATIVO
				ADD  COD_ALTERNATIVO VARCHAR(20) NOT NULL DEFAULT('')

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CODIGO_ALTERNATIVO') AND
						  NAME = 'DSC_ALTERNATIVO')
        BEGIN
			ALTER TABLE TB_CODIGO_ALTERNATIVO
				ADD  DSC_ALTERNATIVO VARCHAR(30) NULL

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CODIGO_ALTERNATIVO') AND 
						  NAME = 'COD_FABRICANTE')
        BEGIN
			ALTER TABLE TB_CODIGO_ALTERNATIVO
				ADD  COD_FABRICANTE VARCHAR(7) NOT NULL DEFAULT('')

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CODIGO_ALTERNATIVO') AND
						  NAME = 'COD_LOJA')
        BEGIN
			ALTER TABLE TB_CODIGO_ALTERNATIVO
				ADD  COD_LOJA VARCHAR(10) NOT NULL DEFAULT('')

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CODIGO_ALTERNATIVO') AND 
						  NAME = 'STATUS_ALTERNATIVO')
        BEGIN
			ALTER TABLE TB_CODIGO_ALTERNATIVO
				ADD  STATUS_ALTERNATIVO CHAR(1)

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CODIGO_ALTERNATIVO') AND
						  NAME = 'DTA_ULT_ALTERACAO')
        BEGIN
			ALTER TABLE TB_CODIGO_ALTERNATIVO
				ADD  DTA_ULT_ALTERACAO DATETIME NULL

        End

END 
"
            ' Every key column is declared NOT NULL in both the CREATE and the ALTER branches,
            ' which SQL Server requires for a primary key.
            Codigo_Alternativo += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CODIGO_ALTERNATIVO_PK') 
 BEGIN 
       ALTER TABLE TB_CODIGO_ALTERNATIVO
	            ADD CONSTRAINT TB_CODIGO_ALTERNATIVO_PK PRIMARY KEY (COD_PRODUTO,COD_FABRICANTE,COD_LOJA, COD_ALTERNATIVO)
 END 
"
        Catch ex As Exception
            ' An empty string is returned when building the script fails.
            Codigo_Alternativo = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Returns the script for TB_COFINS. PER_COFINS is DECIMAL(6,3), which holds three integer
    ''' digits and three decimals, up to 999.999.
    ''' </summary>
    Private Shared Function Cofins() As String
        Try
            ' When FLAG_COFINS is added to an existing table, existing rows get 'S' instead of the
            ' empty default used for the other NOT NULL columns. The key includes this flag, so a
            ' table that holds code 01 once before the upgrade ends up with the key (01, S).
            Cofins = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_COFINS') 
BEGIN

CREATE TABLE TB_COFINS(
			 COD_COFINS VARCHAR(2) NOT NULL,
			 PER_COFINS DECIMAL(6,3),
         FLAG_COFINS VARCHAR(2) NOT NULL, 
			 DTA_ULT_ALTERACAO DATETIME)

END
ELSE
BEGIN

	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COFINS') AND 
						  NAME = 'COD_COFINS')
        BEGIN
			ALTER TABLE TB_COFINS
				ADD  COD_COFINS VARCHAR(2) NOT NULL DEFAULT('')

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COFINS') AND 
						  NAME = 'PER_COFINS')
        BEGIN
			ALTER TABLE TB_COFINS
				ADD  PER_COFINS DECIMAL(6,3)

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COFINS') AND 
						  NAME = 'FLAG_COFINS')
        BEGIN
			ALTER TABLE TB_COFINS
				ADD  FLAG_COFINS VARCHAR(2) NOT NULL DEFAULT('S')

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COFINS') AND
						  NAME = 'DTA_ULT_ALTERACAO')
        BEGIN
			ALTER TABLE TB_COFINS
				ADD  DTA_ULT_ALTERACAO DATETIME

        End

END
"

            ' The key (COD_COFINS, FLAG_COFINS) allows the same code to appear once per flag
            ' value.
            Cofins += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_COFINS_PK') 
 BEGIN 
     ALTER TABLE TB_COFINS 
	         ADD CONSTRAINT TB_COFINS_PK PRIMARY KEY (COD_COFINS, FLAG_COFINS)
 END 
"
        Catch ex As Exception
            ' An empty string is returned when building the script fails.
            Cofins = String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the script for TB_COMISSAO. The monetary columns are DECIMAL(11,3), which holds
    ''' eight integer digits and three decimals, up to 99999999.999.
    ''' </summary>
    Private Shared Function Comissao() As String
        Try
            ' This piece ends with ELSE BEGIN, and the block is closed only by the END in the
            ' DTA_ULT_ALTERACAO piece below. Dropping or reordering any concatenation leaves
            ' BEGIN/END unbalanced.
            Comissao = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_COMISSAO') 
 BEGIN 
 		CREATE TABLE TB_COMISSAO( 
 					 COD_USUARIO_SISTEMA VARCHAR(5) NOT NULL, 
 					 DTA_VENDA DATETIME NOT NULL, 
 					 COD_LOJA VARCHAR(10) NOT NULL,  
 					 DTA_PAGAMENTO DATETIME, 
 					 IDE_MARK VARCHAR(1), 
 					 VLR_VENDA DECIMAL(11,3), 
 					 VLR_DESCONTO DECIMAL(11,3), 
 					 VLR_COMISSAO DECIMAL(11,3), 
 					 VLR_LUCRO DECIMAL (11,3), 
 					 STS_COMISSAO VARCHAR(1), 
 					 FLG_COMISSAO VARCHAR(1), 
 					 DTA_ULT_ALTERACAO DATETIME) 
 					  
 END 
 ELSE 
 BEGIN 
"
            ' Each column check matches the column name together with the table's OBJECT_ID, so a
            ' column with the same name in another table does not count.
            Comissao += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO_SISTEMA' AND  
 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COMISSAO')) 
 		BEGIN 
 				ALTER TABLE TB_COMISSAO 
 					ADD COD_USUARIO_SISTEMA VARCHAR(5) NOT NULL DEFAULT('') 
 		END 
"
            ' DTA_VENDA is part of the key, so existing rows are filled with GETDATE() at the time
            ' of the upgrade. Rows that already exist all receive the same timestamp, and rows
            ' that share a user and store would then collide when the key is added.
            Comissao += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_VENDA' AND  
 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COMISSAO')) 
 		BEGIN 
 				ALTER TABLE TB_COMISSAO 
 					ADD DTA_VENDA DATETIME NOT NULL DEFAULT(GETDATE()) 
 		END 
"
            ' COD_LOJA is a key column, so it is added as NOT NULL with an empty default.
            Comissao += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  
 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COMISSAO')) 
 		BEGIN 
 				ALTER TABLE TB_COMISSAO 
 					ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT('') 
 		END 
"
            Comissao += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_PAGAMENTO' AND  
 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COMISSAO')) 
 		BEGIN 
 				ALTER TABLE TB_COMISSAO 
 					ADD DTA_PAGAMENTO DATETIME 
 		END 
"
            Comissao += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_MARK' AND  
 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COMISSAO')) 
 		BEGIN 
 				ALTER TABLE TB_COMISSAO 
 					ADD IDE_MARK VARCHAR(1) 
 		END 
"
            Comissao += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_VENDA' AND  
 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COMISSAO')) 
 		BEGIN 
 				ALTER TABLE TB_COMISSAO 
 					ADD VLR_VENDA DECIMAL(11,3) 
 		END 
"
            Comissao += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_DESCONTO' AND  
 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COMISSAO')) 
 		BEGIN 
 				ALTER TABLE TB_COMISSAO 
 					ADD VLR_DESCONTO DECIMAL(11,3) 
 		END 
"
            Comissao += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_COMISSAO' AND  
 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COMISSAO')) 
 		BEGIN 
 				ALTER TABLE TB_COMISSAO 
 					ADD VLR_COMISSAO DECIMAL(11,3) 
 		END 
"
            Comissao += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_LUCRO' AND  
 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COMISSAO')) 
 		BEGIN 
 				ALTER TABLE TB_COMISSAO 
 					ADD VLR_LUCRO DECIMAL (11,3) 
 		END 
"
            Comissao += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_COMISSAO' AND  
 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COMISSAO')) 
 		BEGIN 
 				ALTER TABLE TB_COMISSAO 
 					ADD STS_COMISSAO VARCHAR(1) 
 		END 
"
            Comissao += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_COMISSAO' AND  
 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COMISSAO')) 
 		BEGIN 
 				ALTER TABLE TB_COMISSAO 
 					ADD FLG_COMISSAO VARCHAR(1) 
 		END 
"
            ' Besides adding the last column, this piece holds the END that closes the ELSE BEGIN
            ' opened in the first piece.
            Comissao += " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  
 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_COMISSAO')) 
 		BEGIN 
 				ALTER TABLE TB_COMISSAO 
 					ADD DTA_ULT_ALTERACAO DATETIME 
 		END 
 END 
"
            ' The key (COD_USUARIO_SISTEMA, DTA_VENDA, COD_LOJA) allows one commission row per
            ' user, sale datetime and store. Because DTA_VENDA is a DATETIME, two sales by the
            ' same user in the same store at the same instant would conflict.
            Comissao += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_COMISSAO_PK') 
 BEGIN 
 		ALTER TABLE TB_COMISSAO 
 			ADD CONSTRAINT TB_COMISSAO_PK PRIMARY KEY (COD_USUARIO_SISTEMA, DTA_VENDA, COD_LOJA) 
 END 
"
        Catch ex As Exception
            ' An empty string is returned when building the script fails.
            Comissao = String.Empty
        End Try
    End Function


End Class
