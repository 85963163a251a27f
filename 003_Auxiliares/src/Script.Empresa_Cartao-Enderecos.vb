' Each private shared function here returns SQL Server T-SQL text that creates or upgrades one
' table and is written to be safe to run again on a database in any state. Each script first
' checks sys.tables and either creates the table or checks each expected column in sys.columns,
' adding any that are missing. Three of the scripts then add a primary key if no object with that
' key's name exists yet. The functions only build text and never execute it, so nothing here
' depends on call order or a connection. Being private members of the partial class Script, they
' can be reached only from other parts of that class.
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Cryptography
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports System.Windows.Forms

Partial Public Class Script
    ''' <summary>
    ''' Returns the script for TB_EMPRESA_CARTAO: the table is created when absent; otherwise each
    ''' of its three columns is added if missing. This table gets no primary key.
    ''' </summary>
    Private Shared Function Empresa_Cartao() As String
        Try
            ' The ELSE branch adds columns as NOT NULL DEFAULT('0') because SQL Server rejects
            ' adding a NOT NULL column to a table that already has rows unless a default fills
            ' them. A table with five rows ends up with COD_LOJA = '0' in all five.
            Empresa_Cartao = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_EMPRESA_CARTAO') 
 BEGIN 
  	 CREATE TABLE TB_EMPRESA_CARTAO( 
				  COD_LOJA VARCHAR(10) NOT NULL, 
				  ID_CARTAO VARCHAR(20) NOT NULL, 
				  COD_ESTABELECIMENTO VARCHAR(10) NOT NULL) 
 End 
 Else 
 BEGIN 
	   IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = 
								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_EMPRESA_CARTAO') 
								 AND NAME = 'COD_LOJA') 
     BEGIN 
			ALTER TABLE TB_EMPRESA_CARTAO 
				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT('0') 
     END 
	   IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = 
								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_EMPRESA_CARTAO') 
								 AND NAME = 'ID_CARTAO') 
     BEGIN 
			ALTER TABLE TB_EMPRESA_CARTAO 
				ADD ID_CARTAO VARCHAR(20) NOT NULL DEFAULT('0')		 
     END 
	   IF NOT EXISTS (SELECT NAME FROM sys.columns WHERE OBJECT_ID = 
								(SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_EMPRESA_CARTAO') 
								 AND NAME = 'COD_ESTABELECIMENTO') 
     BEGIN 
			ALTER TABLE TB_EMPRESA_CARTAO 
				ADD COD_ESTABELECIMENTO VARCHAR(10) NOT NULL DEFAULT('0') 
     END 
 End 
"
        Catch ex As Exception
            ' Any exception while building the text makes the function return String.Empty instead
            ' of throwing.
            Empresa_Cartao = String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Builds the TB_ENCOMENDAS script from five concatenated pieces. The pieces depend on each
    ''' other: the second starts with ELSE, pairing it with the first piece's IF NOT EXISTS, and its
    ''' BEGIN is closed only by the END at the end of the fourth piece. Reordering or dropping a
    ''' piece breaks the T-SQL syntax.
    ''' </summary>
    Private Shared Function Encomendas() As String
        Try
            ' The CREATE branch defines every column used later by the primary key (COD_PRODUTO,
            ' DTA_ENCOMENDA, COD_LOJA, COD_CLIENTE) as NOT NULL, which the key requires.
            Encomendas = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') 
BEGIN 
	CREATE TABLE TB_ENCOMENDAS( 
				 COD_PRODUTO VARCHAR(14) NOT NULL, 
				 COD_CLIENTE VARCHAR(7) NOT NULL, 
           COD_LOJA VARCHAR(10) NOT NULL, 
				 COD_DEPENDENTE VARCHAR(15)NULL, 
				 COD_CONSUMIDOR VARCHAR(15)NULL, 
				 QTD_ENCOMENDA DECIMAL(11,3) NOT NULL, 
				 DTA_ENCOMENDA DATETIME NOT NULL, 
				 STS_ENCOMENDA VARCHAR(2) NOT NULL DEFAULT('A'), 
				 NRO_PEDIDO VARCHAR(7), 
				 QTD_ATENDIDO DECIMAL(11,3), 
				 DSC_OBSERVACAO TEXT, 
				 QTD_ENTREGA DECIMAL(11,3), 
				 COD_USUARIO VARCHAR(5), 
				 NRO_VENDA VARCHAR(7), 
				 VLR_VENDA DECIMAL(11,3), 
				 DTA_PREVISTO DATETIME, 
				 DTA_EMISSAO DATETIME, 
				 DTA_ENTREGA DATETIME, 
				 DTA_ULT_ALTERACAO DATETIME, 
           DTA_UP DATETIME) 
 
END 
"
            ' The ELSE IF on COD_CLIENTE runs only when the column already exists.
            ' sys.columns.max_length is a byte count, which for varchar equals the declared
            ' length, so only a VARCHAR(4) column matches and is widened to VARCHAR(7). A
            ' VARCHAR(5) or VARCHAR(6) column is left unchanged because the test is for exactly 4.
            Encomendas += "ELSE 
BEGIN 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND 
												NAME = 'COD_PRODUTO') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('0') 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID = 
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'COD_CLIENTE') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD COD_CLIENTE VARCHAR(7) NOT NULL DEFAULT('0')
  END 
 ELSE IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE OBJECT_ID = 
                                   (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'COD_CLIENTE') = 4 
 BEGIN 
       ALTER TABLE TB_ENCOMENDAS 
          ALTER COLUMN COD_CLIENTE VARCHAR(7) NOT NULL 
 END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID = 
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'COD_LOJA') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT('0')
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'COD_DEPENDENTE') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD COD_DEPENDENTE VARCHAR(15) NULL 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'COD_CONSUMIDOR') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD COD_CONSUMIDOR VARCHAR(15) NULL 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'QTD_ENCOMENDA') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD QTD_ENCOMENDA DECIMAL(11,3) NOT NULL DEFAULT(1)
  END 
"
            ' Still inside the ELSE block. DTA_ENCOMENDA is added with DEFAULT(GETDATE()), so rows
            ' that already exist get the date and time of the ALTER as their order date.
            ' QTD_ENCOMENDA in the previous piece defaults to 1 for the same reason, so that a NOT
            ' NULL column can be added to a populated table.
            Encomendas += "	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'DTA_ENCOMENDA') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD DTA_ENCOMENDA DATETIME NOT NULL DEFAULT(GETDATE()) 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'STS_ENCOMENDA') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD STS_ENCOMENDA CHAR(1) NOT NULL DEFAULT('A')
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'NRO_PEDIDO') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD NRO_PEDIDO VARCHAR(7) 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'QTD_ATENDIDO') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD QTD_ATENDIDO DECIMAL(11,3) 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'DSC_OBSERVACAO') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD DSC_OBSERVACAO TEXT 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'QTD_ENTREGA') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD QTD_ENTREGA DECIMAL(11,3) 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'COD_USUARIO') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD COD_USUARIO VARCHAR(5) 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'NRO_VENDA') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD NRO_VENDA VARCHAR(7) 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'VLR_VENDA') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD  VLR_VENDA DECIMAL(11,3) 
  END 
"
            ' The final END in this piece closes the BEGIN opened after ELSE in the second piece.
            ' The columns checked here are nullable, so they are added without defaults.
            Encomendas += "	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'DTA_PREVISTO') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD DTA_PREVISTO DATETIME 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'DTA_EMISSAO') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD DTA_EMISSAO DATETIME 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'DTA_ENTREGA') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD DTA_ENTREGA DATETIME 
 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'DTA_ULT_ALTERACAO') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD DTA_ULT_ALTERACAO DATETIME 
  END 
	IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID =  
												(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENCOMENDAS') AND  
												NAME = 'DTA_UP') 
  BEGIN 
		ALTER TABLE TB_ENCOMENDAS 
			ADD DTA_UP DATETIME 
  END 
END  
"
            ' The key block is appended after the IF/ELSE, so it runs whether the table was just
            ' created or only altered. It looks up the constraint by name in sys.objects, so a key
            ' created under another name is not detected. The ALTER fails if existing rows repeat
            ' a product, date, store and customer combination.
            Encomendas += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ENCOMENDAS_PK') 
 BEGIN 
 		ALTER TABLE TB_ENCOMENDAS 
 			ADD CONSTRAINT TB_ENCOMENDAS_PK PRIMARY KEY (COD_PRODUTO, DTA_ENCOMENDA, COD_LOJA, COD_CLIENTE) 
 END 
"
        Catch ex As Exception
            ' On an exception, the partly built script is discarded and an empty string is
            ' returned.
            Encomendas = String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Returns the TB_ENDERECO_PRODUTO script: create or add missing columns, then a single-column
    ''' primary key on COD_ENDERECO_PRODUTO.
    ''' </summary>
    Private Shared Function Endereco_Produto() As String
        Try
            ' When COD_ENDERECO_PRODUTO is added to an existing table, it gets DEFAULT('0'), so
            ' every row already present receives the same value '0'.
            Endereco_Produto = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ENDERECO_PRODUTO') 
BEGIN

CREATE TABLE TB_ENDERECO_PRODUTO(
			 COD_ENDERECO_PRODUTO VARCHAR(10) NOT NULL,
			 DSC_ENDERECO_PRODUTO VARCHAR(20) NULL,
			 DTA_ULT_ALTERACAO DATETIME NULL)

END
ELSE
BEGIN

	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECO_PRODUTO') AND
						  NAME = 'COD_ENDERECO_PRODUTO')
        BEGIN
			ALTER TABLE TB_ENDERECO_PRODUTO
				ADD  COD_ENDERECO_PRODUTO VARCHAR(10) NOT NULL DEFAULT('0')

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECO_PRODUTO') AND 
						  NAME = 'DSC_ENDERECO_PRODUTO')
        BEGIN
			ALTER TABLE TB_ENDERECO_PRODUTO
				ADD  DSC_ENDERECO_PRODUTO VARCHAR(20) NULL

        End
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS 
					WHERE OBJECT_ID = 
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECO_PRODUTO') AND 
						  NAME = 'DTA_ULT_ALTERACAO')
        BEGIN
			ALTER TABLE TB_ENDERECO_PRODUTO
				ADD  DTA_ULT_ALTERACAO DATETIME NULL

        End
End
"
            ' The primary key needs COD_ENDERECO_PRODUTO to be unique and NOT NULL. If the column
            ' was just added to a table with two or more rows, they all hold '0', and this ALTER
            ' fails.
            Endereco_Produto += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ENDERECO_PRODUTO_PK') 
 BEGIN 
      ALTER TABLE TB_ENDERECO_PRODUTO 
	         ADD CONSTRAINT TB_ENDERECO_PRODUTO_PK PRIMARY KEY (COD_ENDERECO_PRODUTO)
 END 
"
        Catch ex As Exception
            ' Returns String.Empty instead of a partial script when an exception occurs.
            Endereco_Produto = String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Builds the TB_ENDERECOS script in four pieces. As in Encomendas, the second piece begins
    ''' with ELSE and its BEGIN is closed by the END at the end of the third piece, so the pieces
    ''' must stay in this order. The primary key block is appended last.
    ''' </summary>
    Private Shared Function Enderecos() As String
        Try
            ' COD_CLIENTE and COD_TIPO_ENDERECO are NOT NULL in the CREATE branch because both
            ' form the primary key added at the end.
            Enderecos = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS')   
BEGIN  
CREATE TABLE TB_ENDERECOS (  
			 COD_CLIENTE varchar(7) not null,  
			 COD_LOJA varchar(4) null,  
			 COD_TIPO_ENDERECO decimal(2,0) not null,  
			 NRO_CEP VARCHAR(8) null,  
			 NOME_LOGRADOURO varchar(50) null,  
			 NRO_IMOVEL decimal(5,0) null,  
			 COMPL_LOGR varchar(15) null,  
			 BAIRRO varchar(25) null,  
			 MUNICIPIO varchar(30) null,  
			 NRO_FONE varchar(15) null, 
         DTA_ULT_ALTERACAO DATETIME)    
  
END  
"
            ' NRO_CEP has a second path: if the column exists and its INFORMATION_SCHEMA data type
            ' is decimal, it is converted to VARCHAR(8). UPPER makes the comparison with 'DECIMAL'
            ' independent of case. That lookup filters by table name only, not by schema. A value
            ' stored as decimal 1310100 becomes the seven-character string '1310100'; a leading
            ' zero the decimal never kept is not restored.
            Enderecos += "ELSE  
BEGIN  
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS') AND  
						  NAME = 'COD_CLIENTE') 
        BEGIN 
			ALTER TABLE TB_ENDERECOS 
				ADD  COD_CLIENTE varchar(7) not null DEFAULT('0') 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS') AND  
						  NAME = 'COD_LOJA') 
        BEGIN 
			ALTER TABLE TB_ENDERECOS 
				ADD  COD_LOJA varchar(4) null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS') AND  
						  NAME = 'COD_TIPO_ENDERECO') 
        BEGIN 
			ALTER TABLE TB_ENDERECOS 
				ADD  COD_TIPO_ENDERECO decimal(2,0) not null DEFAULT(0) 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS') AND  
						  NAME = 'NRO_CEP') 
        BEGIN 
			ALTER TABLE TB_ENDERECOS 
				ADD  NRO_CEP VARCHAR(8) null 
 
        END 
        ELSE
        BEGIN
           IF ((SELECT UPPER(DATA_TYPE)
                 FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = 'TB_ENDERECOS'
                 AND COLUMN_NAME='NRO_CEP')='DECIMAL')
           BEGIN
              ALTER TABLE TB_ENDERECOS ALTER COLUMN NRO_CEP VARCHAR(8)
           END
        END
"
            ' Continues the ELSE block with nullable address columns, which need no defaults. The
            ' END at the end of this piece closes the BEGIN opened after ELSE.
            Enderecos += "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS') AND  
						  NAME = 'NOME_LOGRADOURO') 
        BEGIN 
			ALTER TABLE TB_ENDERECOS 
				ADD  NOME_LOGRADOURO varchar(50) null 

        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS') AND  
						  NAME = 'NRO_IMOVEL') 
        BEGIN 
			ALTER TABLE TB_ENDERECOS 
				ADD  NRO_IMOVEL decimal(5,0) null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS') AND  
						  NAME = 'COMPL_LOGR') 
        BEGIN 
			ALTER TABLE TB_ENDERECOS 
				ADD  COMPL_LOGR varchar(15) null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS') AND  
						  NAME = 'BAIRRO') 
        BEGIN 
			ALTER TABLE TB_ENDERECOS 
				ADD  BAIRRO varchar(25) null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS') AND  
						  NAME = 'MUNICIPIO') 
        BEGIN 
			ALTER TABLE TB_ENDERECOS 
				ADD  MUNICIPIO varchar(30) null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS') AND  
						  NAME = 'NRO_FONE') 
        BEGIN 
			ALTER TABLE TB_ENDERECOS 
				ADD  NRO_FONE varchar(15) null 

        END  
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ENDERECOS') AND  
						  NAME = 'DTA_ULT_ALTERACAO') 
        BEGIN 
			ALTER TABLE TB_ENDERECOS 
				ADD  DTA_ULT_ALTERACAO DATETIME 

        END  
END  
"
            ' The key on (COD_CLIENTE, COD_TIPO_ENDERECO) allows one row per client per address
            ' type. Adding it fails if existing rows repeat that pair, for example two type 1
            ' addresses for the same client.
            Enderecos += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ENDERECOS_PK') 
 BEGIN 
       ALTER TABLE TB_ENDERECOS  
	         ADD CONSTRAINT TB_ENDERECOS_PK PRIMARY KEY (COD_CLIENTE,   
												                    COD_TIPO_ENDERECO)     
 END 
"
        Catch ex As Exception
            ' An exception here yields an empty string rather than propagating to the caller.
            Enderecos = String.Empty
        End Try
    End Function
End Class
