' Builds T-SQL scripts for SQL Server, with one private shared function per table, and returns
' each script as a string for a caller to run. Most scripts follow one pattern. If sys.tables has
' no row with the table's name, the script creates the table; otherwise it adds each listed column
' that sys.columns lacks. It then adds a primary key when sys.objects has no object with the key's
' name. Because every step is guarded by an existence check, a script can be run again on a
' database that already has the table, and only missing parts are added. Grupo_Financeiro instead
' drops its table, and Grupo_Comissao_Linha adds no key.
Partial Public Class Script

    ''' <summary>
    ''' Returns one batch: the table and column part, then the key part, which must come second so
    ''' that UF and COD_PRODUTO exist when the key is added. Unlike the other functions here, it has
    ''' no Try block, so an exception while building reaches the caller instead of becoming an empty
    ''' string.
    ''' </summary>
    Private Shared Function FCP_UF() As String

        ' PER_FCP is DECIMAL(8,4), with four digits before the point and four after, so the
        ' largest value is 9999.9999. In the ALTER branch, UF and COD_PRODUTO are added as NOT
        ' NULL with DEFAULT '', because SQL Server needs a default to add a NOT NULL column to a
        ' table that already has rows; those rows receive the empty string.
        Dim Script As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_FCP_UF')
 BEGIN
		CREATE TABLE TB_FCP_UF(
					 UF VARCHAR(2) NOT NULL,
					 COD_PRODUTO VARCHAR(14) NOT NULL,
					 PER_FCP DECIMAL(8,4),
					 DTA_ULT_ALTERACAO DATETIME)
 END
 ELSE
 BEGIN
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'UF' AND
						     OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FCP_UF'))
		BEGIN
			 ALTER TABLE TB_FCP_UF 
				ADD UF VARCHAR(2) NOT NULL DEFAULT ''
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PRODUTO' AND
						     OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FCP_UF'))
		BEGIN
			 ALTER TABLE TB_FCP_UF 
				ADD COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ''
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_FCP' AND
						     OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FCP_UF'))
		BEGIN
			 ALTER TABLE TB_FCP_UF 
				ADD PER_FCP DECIMAL(8,4)
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND
						     OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_FCP_UF'))
		BEGIN
			 ALTER TABLE TB_FCP_UF 
				ADD DTA_ULT_ALTERACAO DATETIME
		END 
 END
"
        ' The key is composite, so the same product may appear once per UF. For example,
        ' ('SP','123') and ('RJ','123') are both accepted, but a second ('SP','123') is rejected.
        ' Both columns are NOT NULL in both branches, which a primary key requires.
        Script += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FCP_UF_PK')
 BEGIN
		ALTER TABLE TB_FCP_UF
			ADD CONSTRAINT TB_FCP_UF_PK PRIMARY KEY (UF, COD_PRODUTO)
 END
"

        Return Script
    End Function
    ''' <summary>
    ''' FILIAL : 0085
    ''' </summary>
    Private Shared Function Fornecedor_Desconto() As String
        Try

            ' PER_DESCONTO is DECIMAL(5,2), so it holds values up to 999.99. When the table exists
            ' without IDE_FORNECEDOR_DESCONTO, the ALTER branch adds it as IDENTITY(1,1), and SQL
            ' Server numbers the existing rows from 1 upward, which gives the key below distinct
            ' values. A table can hold only one IDENTITY column, so this add fails if another
            ' column already has that property.
            Dim Script As String = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_FORNECEDOR_DESCONTO') 
 BEGIN 
 		CREATE TABLE TB_FORNECEDOR_DESCONTO( 
 				IDE_FORNECEDOR_DESCONTO BIGINT IDENTITY(1,1) NOT NULL, 
 				COD_FORNECEDOR VARCHAR(7), 
 				COD_FABRICANTE VARCHAR(7), 
 				COD_LINHA_PRODUTO VARCHAR(2), 
 				COD_ATRIBUTO_1 VARCHAR(5), 
   				PER_DESCONTO DECIMAL(5,2), 
  				DTA_ULT_ALTERACAO DATETIME,  
  				COD_LOJA VARCHAR(10)NOT NULL) 
 END 
 ELSE 
 BEGIN 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_FORNECEDOR_DESCONTO' AND  
 									OBJECT_ID = (SELECT OBJECT_ID  
 														FROM SYS.TABLES  
 														WHERE NAME = 'TB_FORNECEDOR_DESCONTO')) 
 		BEGIN 
 			ALTER TABLE TB_FORNECEDOR_DESCONTO 
 				ADD IDE_FORNECEDOR_DESCONTO BIGINT IDENTITY(1,1) NOT NULL 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_FORNECEDOR' AND  
 									OBJECT_ID = (SELECT OBJECT_ID  
 														FROM SYS.TABLES  
 														WHERE NAME = 'TB_FORNECEDOR_DESCONTO')) 
 		BEGIN 
 			ALTER TABLE TB_FORNECEDOR_DESCONTO 
 				ADD COD_FORNECEDOR VARCHAR(7) 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_FABRICANTE' AND  
 									OBJECT_ID = (SELECT OBJECT_ID  
 														FROM SYS.TABLES  
 														WHERE NAME = 'TB_FORNECEDOR_DESCONTO')) 
 		BEGIN 
 			ALTER TABLE TB_FORNECEDOR_DESCONTO 
 				ADD COD_FABRICANTE VARCHAR(7) 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LINHA_PRODUTO' AND  
 									OBJECT_ID = (SELECT OBJECT_ID  
 														FROM SYS.TABLES  
 														WHERE NAME = 'TB_FORNECEDOR_DESCONTO')) 
 		BEGIN 
 			ALTER TABLE TB_FORNECEDOR_DESCONTO 
 				ADD COD_LINHA_PRODUTO VARCHAR(2) 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_ATRIBUTO_1' AND  
 									OBJECT_ID = (SELECT OBJECT_ID  
 														FROM SYS.TABLES  
 														WHERE NAME = 'TB_FORNECEDOR_DESCONTO')) 
 		BEGIN 
 			ALTER TABLE TB_FORNECEDOR_DESCONTO 
 				ADD COD_ATRIBUTO_1 VARCHAR(5) 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_DESCONTO' AND  
 									OBJECT_ID = (SELECT OBJECT_ID  
 														FROM SYS.TABLES  
 														WHERE NAME = 'TB_FORNECEDOR_DESCONTO')) 
 		BEGIN 
 			ALTER TABLE TB_FORNECEDOR_DESCONTO 
 				ADD PER_DESCONTO DECIMAL(5,2) 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  
 									OBJECT_ID = (SELECT OBJECT_ID  
 														FROM SYS.TABLES  
 														WHERE NAME = 'TB_FORNECEDOR_DESCONTO')) 
 		BEGIN 
 			ALTER TABLE TB_FORNECEDOR_DESCONTO 
 				ADD DTA_ULT_ALTERACAO DATETIME 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  
 									OBJECT_ID = (SELECT OBJECT_ID  
 														FROM SYS.TABLES  
 														WHERE NAME = 'TB_FORNECEDOR_DESCONTO')) 
 		BEGIN 
 			ALTER TABLE TB_FORNECEDOR_DESCONTO 
 				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT '' 
 		END 
 END 
"
            ' The key is on the IDENTITY column, which both the CREATE and the ALTER branch
            ' define. The existence check looks only at the constraint name, so the name must stay
            ' TB_FORNECEDOR_DESCONTO_PK or the block will try to add the key again.
            Script += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_FORNECEDOR_DESCONTO_PK') 
 BEGIN 
 		ALTER TABLE TB_FORNECEDOR_DESCONTO 
 			ADD CONSTRAINT TB_FORNECEDOR_DESCONTO_PK PRIMARY KEY (IDE_FORNECEDOR_DESCONTO) 
 END 
"
            Return Script
        Catch ex As Exception
            ' The caller gets String.Empty in place of a partial script, and the exception is not
            ' passed on. The same Catch ends every function below.
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' The script is built from three concatenated pieces. Once joined, they form a single IF ...
    ''' ELSE followed by the key block.
    ''' </summary>
    Private Shared Function Gaveta() As String

        Try
            Dim Script As String

            ' Each piece ends with a line break, so after concatenation END and the next keyword
            ' stay separate tokens. COD_GAVETAS is VARCHAR(1), so the key below allows one row per
            ' single-character code.
            Script = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_GAVETAS')
BEGIN
		CREATE TABLE TB_GAVETAS(
					 COD_GAVETAS VARCHAR(1) NOT NULL DEFAULT '',
					 DSC_GAVETAS VARCHAR(30),
					 DTA_ULT_ALTERACAO DATETIME)
END
"
            ' This piece begins with ELSE and is the else branch of the IF in the previous piece.
            ' Nothing may be appended between the two, or the ELSE would have no IF and the batch
            ' would fail to parse.
            Script += "ELSE
 BEGIN
	 IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'COD_GAVETAS' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GAVETAS'))
	 BEGIN
		   ALTER TABLE TB_GAVETAS
			   ADD COD_GAVETAS VARCHAR(1) NOT NULL DEFAULT ''
	 END
	 IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'DSC_GAVETAS' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GAVETAS'))
	 BEGIN
		   ALTER TABLE TB_GAVETAS
			   ADD DSC_GAVETAS VARCHAR(30)
	 END
	 IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'DTA_ULT_ALTERACAO' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GAVETAS'))
	 BEGIN
		   ALTER TABLE TB_GAVETAS
			   ADD  DTA_ULT_ALTERACAO DATETIME
	 END
 END
"
            ' When the ALTER branch adds COD_GAVETAS, every existing row receives the default
            ' empty string. The key can then be created only if the table held at most one row;
            ' with two rows, both hold '' and the key fails on the duplicate.
            Script += "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GAVETAS_PK')
BEGIN
		ALTER TABLE TB_GAVETAS
			ADD CONSTRAINT TB_GAVETAS_PK PRIMARY KEY(COD_GAVETAS)
END
"

            Return Script
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Follows the same create-or-add-columns pattern. Its column probes use SELECT *, which inside
    ''' EXISTS gives the same result as selecting NAME.
    ''' </summary>
    Private Shared Function Grupo() As String
        Try
            Dim Script As String

            ' COD_GRUPO and DSC_GRUPO are NOT NULL, so in the ALTER branch each gets DEFAULT '' to
            ' allow adding it to a table that already has rows.
            Script = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_GRUPO')  
BEGIN 
CREATE TABLE TB_GRUPO (  
			 COD_GRUPO varchar(2) not null, 
			 DSC_GRUPO varchar(40) not null, 
          DTA_ULT_ALTERACAO DATETIME)   
 
END 
ELSE 
BEGIN 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO') AND  
						  NAME = 'COD_GRUPO') 
        BEGIN 
			ALTER TABLE TB_GRUPO 
				ADD  COD_GRUPO varchar(2) not null DEFAULT '' 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO') AND  
						  NAME = 'DSC_GRUPO') 
        BEGIN 
			ALTER TABLE TB_GRUPO 
				ADD DSC_GRUPO varchar(40) not null DEFAULT '' 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO') AND  
						  NAME = 'DTA_ULT_ALTERACAO') 
        BEGIN 
			ALTER TABLE TB_GRUPO 
				ADD DTA_ULT_ALTERACAO DATETIME 
 
        END 
END 
"

            ' The check is by name over all of sys.objects and is not tied to TB_GRUPO. The key is
            ' added only when no object anywhere in the database is called TB_GRUPO_PK.
            Script += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_PK') 
 BEGIN 
     ALTER TABLE TB_GRUPO 
	      ADD CONSTRAINT TB_GRUPO_PK PRIMARY KEY (COD_GRUPO) 
 END 
"
            Return Script
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' FILIAL : 0085
    ''' </summary>
    Private Shared Function Grupo_Comissao() As String
        Try
            Dim Script As String

            ' COD_GRUPO_COMISSAO has the same varchar(2) type as the column of that name in
            ' TB_GRUPO_COMISSAO_LINHA; no foreign key between the two tables is declared in these
            ' scripts. DSC_GRUPO_COMISSAO takes up to 50 characters.
            Script = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO') 
 BEGIN 
       CREATE TABLE TB_GRUPO_COMISSAO(
	               COD_GRUPO_COMISSAO varchar(2) NOT NULL,
	               DSC_GRUPO_COMISSAO varchar(50) NOT NULL, 
                DTA_ULT_ALTERACAO DATETIME)
 END 
ELSE  
BEGIN 
	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO') AND   
						  NAME = 'COD_GRUPO_COMISSAO')  
    BEGIN 
          ALTER TABLE TB_GRUPO_COMISSAO 
             ADD COD_GRUPO_COMISSAO varchar(2) NOT NULL DEFAULT ''
    END 
	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO') AND   
						  NAME = 'DSC_GRUPO_COMISSAO')  
    BEGIN 
          ALTER TABLE TB_GRUPO_COMISSAO 
             ADD DSC_GRUPO_COMISSAO varchar(50) NOT NULL DEFAULT ''
    END 
	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO') AND   
						  NAME = 'DTA_ULT_ALTERACAO')  
    BEGIN 
          ALTER TABLE TB_GRUPO_COMISSAO 
             ADD  DTA_ULT_ALTERACAO DATETIME
    END 
 END 
"
            ' COD_GRUPO_COMISSAO is NOT NULL in both branches, as the primary key requires. The
            ' key then rejects a second row with the same two-character code.
            Script += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_COMISSAO_PK') 
 BEGIN 
       ALTER TABLE TB_GRUPO_COMISSAO
          ADD CONSTRAINT TB_GRUPO_COMISSAO_PK PRIMARY KEY (COD_GRUPO_COMISSAO)
 END
"
            Return Script
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' FILIAL : 0085
    ''' </summary>
    Private Shared Function Grupo_Comissao_Linha() As String

        ' This script ends after the column checks and adds no primary key or other constraint.
        ' Nothing in it therefore stops two rows from sharing the same COD_GRUPO_COMISSAO and
        ' COD_LINHA_PRODUTO.
        Try
            Dim Script As String

            ' VL_PERC_COMISSAO and PER_LIMITADOR are decimal(6,2), holding up to 9999.99 with two
            ' decimals; for example, 12.5 is stored as 12.50. VL_PERC_COMISSAO is added with
            ' DEFAULT 0, so existing rows start with a zero percentage. COD_LOJA is nullable here,
            ' whereas TB_FORNECEDOR_DESCONTO declares it NOT NULL.
            Script = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA') 
 BEGIN 
       CREATE TABLE TB_GRUPO_COMISSAO_LINHA(
	            COD_GRUPO_COMISSAO varchar(2) NOT NULL,
	            COD_LINHA_PRODUTO varchar(2) NOT NULL,
	            VL_PERC_COMISSAO decimal(6, 2) NOT NULL, 
             PER_LIMITADOR DECIMAL(6,2) , 
             COD_LOJA VARCHAR(10), 
             DTA_ULT_ALTERACAO DATETIME )
 END
 ELSE 
 BEGIN 
	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA') AND   
						  NAME = 'COD_GRUPO_COMISSAO')  
    BEGIN 
          ALTER TABLE TB_GRUPO_COMISSAO_LINHA 
             ADD  COD_GRUPO_COMISSAO varchar(2) NOT NULL DEFAULT ''
    END 
	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA') AND   
						  NAME = 'COD_LINHA_PRODUTO')  
    BEGIN 
          ALTER TABLE TB_GRUPO_COMISSAO_LINHA 
             ADD COD_LINHA_PRODUTO varchar(2) NOT NULL DEFAULT '' 
    END 
	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA') AND   
						  NAME = 'VL_PERC_COMISSAO')  
    BEGIN 
          ALTER TABLE TB_GRUPO_COMISSAO_LINHA 
             ADD VL_PERC_COMISSAO decimal(6, 2) NOT NULL DEFAULT 0
    END 
	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA') AND   
						  NAME = 'PER_LIMITADOR')  
    BEGIN 
          ALTER TABLE TB_GRUPO_COMISSAO_LINHA 
             ADD PER_LIMITADOR DECIMAL(6, 2) 
    END 
	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA') AND   
						  NAME = 'COD_LOJA')  
    BEGIN 
          ALTER TABLE TB_GRUPO_COMISSAO_LINHA 
             ADD COD_LOJA VARCHAR(10) 
    END 
	   IF NOT EXISTS (SELECT * FROM SYS.COLUMNS   
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_COMISSAO_LINHA') AND   
						  NAME = 'DTA_ULT_ALTERACAO')  
    BEGIN 
          ALTER TABLE TB_GRUPO_COMISSAO_LINHA 
             ADD DTA_ULT_ALTERACAO DATETIME 
    END 
END 
"

            Return Script
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' FILIAL : 0085
    ''' </summary>
    Private Shared Function Grupo_Empresa() As String
        Try
            Dim Script As String

            ' Some closing keywords are written as End in mixed case. T-SQL keywords are
            ' case-insensitive, so these still close their BEGIN blocks.
            Script = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_EMPRESA') 
BEGIN

CREATE TABLE TB_GRUPO_EMPRESA(
			 COD_GRUPO_EMPRESA VARCHAR(2) NOT NULL,
			 DSC_GRUPO_EMPRESA VARCHAR(40) NOT NULL,
			 DTA_ULT_ALTERACAO DATETIME)

END
ELSE
BEGIN

	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_EMPRESA') AND
						  NAME = 'COD_GRUPO_EMPRESA')
        BEGIN
			ALTER TABLE TB_GRUPO_EMPRESA
				ADD  COD_GRUPO_EMPRESA VARCHAR(2) NOT NULL DEFAULT ''

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_EMPRESA') AND 
						  NAME = 'DSC_GRUPO_EMPRESA')
        BEGIN
			ALTER TABLE TB_GRUPO_EMPRESA
				ADD  DSC_GRUPO_EMPRESA VARCHAR(40) NOT NULL DEFAULT ''

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_EMPRESA') AND 
						  NAME = 'DTA_ULT_ALTERACAO')
        BEGIN
			ALTER TABLE TB_GRUPO_EMPRESA
				ADD  DTA_ULT_ALTERACAO DATETIME

        End

END
"
            ' COD_GRUPO_EMPRESA is NOT NULL in both branches, which the primary key needs. Rows
            ' added to an existing table by the ALTER branch all receive '', so more than one such
            ' row makes the key fail on duplicates.
            Script += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_EMPRESA_PK') 
 BEGIN 
      ALTER TABLE TB_GRUPO_EMPRESA 
	      ADD CONSTRAINT TB_GRUPO_EMPRESA_PK PRIMARY KEY (COD_GRUPO_EMPRESA)
 END 
"
            Return Script
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function
    ''' <summary>
    ''' FILIAL : N/D
    ''' </summary>
    Private Shared Function Grupo_Financeiro() As String

        Try
            Dim Script As String
            ' Removes TB_GRUPO_FINANCEIRO, with all its rows, whenever it exists. Once the table
            ' is gone, the IF finds nothing, so later runs of this script change nothing.
            Script = "IF  EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_FINANCEIRO')  
BEGIN 
DROP TABLE TB_GRUPO_FINANCEIRO 
END 
"

            Return Script
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function
    ''' <summary>
    ''' FILIAL : 0085
    ''' </summary>
    Private Shared Function Grupo_Produto() As String
        Try
            Dim Script As String

            ' COD_GRUPO_PRODUTO is NVARCHAR(2), while the other code columns in this file are
            ' VARCHAR; in a comparison with a VARCHAR value, that value is converted to NVARCHAR.
            ' DSC_GRUPO_PRODUTO and DTA_ULT_ALTERACAO are added as NULL, so existing rows need no
            ' default.
            Script = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_PRODUTO') 
BEGIN

CREATE TABLE TB_GRUPO_PRODUTO(
			 COD_GRUPO_PRODUTO NVARCHAR(2) NOT NULL,
			 DSC_GRUPO_PRODUTO VARCHAR(20) NULL,
			 DTA_ULT_ALTERACAO DATETIME NULL)

END
ELSE
BEGIN

	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_PRODUTO') AND 
						  NAME = 'COD_GRUPO_PRODUTO')
        BEGIN
			ALTER TABLE TB_GRUPO_PRODUTO
				ADD  COD_GRUPO_PRODUTO NVARCHAR(2) NOT NULL DEFAULT ''

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_PRODUTO') AND 
						  NAME = 'DSC_GRUPO_PRODUTO')
        BEGIN
			ALTER TABLE TB_GRUPO_PRODUTO
				ADD  DSC_GRUPO_PRODUTO VARCHAR(20) NULL

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_GRUPO_PRODUTO') AND 
						  NAME = 'DTA_ULT_ALTERACAO')
        BEGIN
			ALTER TABLE TB_GRUPO_PRODUTO
				ADD  DTA_ULT_ALTERACAO DATETIME NULL

        End

END
"
            ' COD_GRUPO_PRODUTO must stay NOT NULL in both branches for this constraint to be
            ' created. As with the other keys, the check looks only for an object named
            ' TB_GRUPO_PRODUTO_PK.
            Script += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_GRUPO_PRODUTO_PK') 
 BEGIN 
      ALTER TABLE TB_GRUPO_PRODUTO 
			      ADD CONSTRAINT TB_GRUPO_PRODUTO_PK PRIMARY KEY (COD_GRUPO_PRODUTO)
 END 
"
            Return Script
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function
End Class
