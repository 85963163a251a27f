' Builds SQL Server T-SQL scripts, one per function, that bring five tables to a fixed shape. Each
' script creates its table when sys.tables lacks it. Otherwise it checks sys.columns for each
' column and adds only the missing ones. It then adds a named primary key when sys.objects lacks
' that name. Because every step is guarded by IF NOT EXISTS, a script can run again on the same
' database. The functions are Private Shared, keep no state and none of the scripts refers to
' another's table, so they can be called in any order.
Partial Public Class Script

   ''' <summary>
   ''' Returns the script for TB_TITULO_VENDA. All seven columns are NOT NULL, which is what allows
   ''' all seven to form the composite primary key added at the end.
   ''' </summary>
   Private Shared Function Titulo_Venda() As String
      ' Holds the script as it is built. The key block is appended with += after the table block,
      ' so the key always comes after the column checks in the returned text.
      Dim retorno As String
      ' Only builds text; no SQL is executed in this function.
      Try

         ' In the ELSE branch each added column carries a DEFAULT: '' for text and GETDATE() for
         ' dates. SQL Server rejects adding a NOT NULL column without a default to a table that
         ' already has rows, and the default fills those rows. Keep names, types and sizes here in
         ' step with the CREATE TABLE branch, or new and upgraded databases end up with different
         ' tables.
         retorno = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TITULO_VENDA')  
BEGIN 
CREATE TABLE TB_TITULO_VENDA (  
			 NRO_TITULO VARCHAR(15) not null, 
			 DTA_GERACAO_TITULO datetime not null, 
			 COD_CLIENTE varchar(7) not null, 
			 COD_CONSUMIDOR varchar(10) not null, 
			 NRO_VENDA varchar(7) not null, 
			 DTA_HRA_VENDA datetime not null, 
			 COD_LOJA varchar(4) not null)   
 
END 
ELSE 
BEGIN 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_VENDA') AND  
						  NAME = 'NRO_TITULO') 
        BEGIN 
			ALTER TABLE TB_TITULO_VENDA 
				ADD  NRO_TITULO VARCHAR(15) not null DEFAULT ('') 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_VENDA') AND  
						  NAME = 'DTA_GERACAO_TITULO') 
        BEGIN 
			ALTER TABLE TB_TITULO_VENDA 
				ADD  DTA_GERACAO_TITULO datetime not null DEFAULT (GETDATE()) 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_VENDA') AND  
						  NAME = 'COD_CLIENTE') 
        BEGIN 
			ALTER TABLE TB_TITULO_VENDA 
				ADD COD_CLIENTE varchar(7) not null DEFAULT ('') 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_VENDA') AND  
						  NAME = 'COD_CONSUMIDOR') 
        BEGIN 
 			ALTER TABLE TB_TITULO_VENDA 
				ADD COD_CONSUMIDOR varchar(10) not null DEFAULT ('') 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_VENDA') AND  
						  NAME = 'NRO_VENDA') 
        BEGIN 
			ALTER TABLE TB_TITULO_VENDA 
				ADD  NRO_VENDA varchar(7) not null DEFAULT ('')  
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_VENDA') AND  
						  NAME = 'DTA_HRA_VENDA') 
        BEGIN 
			ALTER TABLE TB_TITULO_VENDA 
				ADD  DTA_HRA_VENDA datetime not null DEFAULT (GETDATE()) 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_VENDA') AND  
						  NAME = 'COD_LOJA') 
        BEGIN 
			ALTER TABLE TB_TITULO_VENDA 
				ADD  COD_LOJA varchar(4) not null DEFAULT ('') 
 
        END 
END 
"

         ' The key is found by its constraint name in sys.objects. The name must therefore stay
         ' TB_TITULO_VENDA_PK for reruns to skip this block. On an upgraded table, rows that
         ' received the same defaults must differ in at least one of the seven columns for the key
         ' to be created.
         retorno += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TITULO_VENDA_PK') 
 BEGIN 
       ALTER TABLE TB_TITULO_VENDA 
	         ADD CONSTRAINT TB_TITULO_VENDA_PK PRIMARY KEY (NRO_TITULO, 
													                    DTA_GERACAO_TITULO,  
													                    COD_CLIENTE,  
													                    COD_CONSUMIDOR,  
													                    NRO_VENDA,  
													                    DTA_HRA_VENDA,  
													                    COD_LOJA)    
 END 
"

      Catch ex As Exception

         ' Any exception while building the text yields an empty string rather than a partial
         ' script, so a caller never receives half a batch.
         retorno = String.Empty

      End Try

      Return retorno

   End Function

   ''' <summary>
   ''' Returns the script for TB_TRANSLOJA. Rows are keyed by NRO_TRANSLOJA, an IDENTITY column
   ''' numbered from 1 in steps of 1.
   ''' </summary>
   Private Shared Function Transloja() As String
      Dim retorno As String
      Try

         ' This piece ends right after the END of the CREATE branch. The ELSE that opens the next
         ' piece belongs to this IF, so the two strings must stay adjacent and in this order.
         retorno = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') 
 BEGIN
 CREATE TABLE TB_TRANSLOJA(
			 NRO_TRANSLOJA INT IDENTITY(1,1) NOT NULL,
			 COD_LOJA_ORIGEM VARCHAR(10) ,
			 COD_LOJA_DESTINO VARCHAR(10), 
			 COD_USUARIO_ATENDIDO VARCHAR(5), 
			 COD_USUARIO_PEDIDO VARCHAR(5), 
			 COD_USUARIO_RECEBIDO VARCHAR(5), 
			 COD_ENTREGADO VARCHAR(5), 
			 DSC_OBSERVACAO VARCHAR(50), 
			 DTA_ATENDIDO DATETIME,
			 DTA_PEDIDO DATETIME,
			 DTA_RECEBIDO DATETIME,
			 FLAG_TRANSLOJA CHAR(1), 
			 IDE_NOTA VARCHAR(15), 
			 IDE_NOTA_ENTRADA VARCHAR(15), 
         NRO_NFE VARCHAR(10) )
 END 
"

         ' Apart from NRO_TRANSLOJA, every column here is nullable, so none needs a DEFAULT when
         ' added to a table that has rows. When NRO_TRANSLOJA is added as IDENTITY, SQL Server
         ' numbers the existing rows, which gives them distinct values for the key below.
         retorno += "ELSE
BEGIN

	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'NRO_TRANSLOJA')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD  NRO_TRANSLOJA INT IDENTITY(1,1) NOT NULL

		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'COD_LOJA_ORIGEM')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD  COD_LOJA_ORIGEM VARCHAR(10)

		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'COD_LOJA_DESTINO')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD  COD_LOJA_DESTINO VARCHAR(10)

		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'COD_USUARIO_ATENDIDO')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD  COD_USUARIO_ATENDIDO VARCHAR(5)

		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'COD_USUARIO_PEDIDO')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD  COD_USUARIO_PEDIDO VARCHAR(5)

		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'COD_USUARIO_RECEBIDO')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD   COD_USUARIO_RECEBIDO VARCHAR(5)

		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'COD_ENTREGADO')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD  COD_ENTREGADO VARCHAR(5)

		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'DSC_OBSERVACAO')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD DSC_OBSERVACAO VARCHAR(50)

		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'DTA_ATENDIDO')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD DTA_ATENDIDO DATETIME

		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'DTA_PEDIDO')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD DTA_PEDIDO DATETIME

		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'DTA_RECEBIDO')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD  DTA_RECEBIDO DATETIME

		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'FLAG_TRANSLOJA')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD FLAG_TRANSLOJA CHAR(1)

		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'IDE_NOTA')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD  IDE_NOTA VARCHAR(15) 

		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'IDE_NOTA_ENTRADA')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD  IDE_NOTA_ENTRADA VARCHAR(15) 

		END   

	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRANSLOJA') AND 
						  NAME = 'NRO_NFE')
		BEGIN   
			ALTER TABLE  TB_TRANSLOJA
				ADD NRO_NFE VARCHAR(10) 

		END   

END 
"

         ' This is a single-column key on NRO_TRANSLOJA. The check by name in sys.objects is what
         ' lets reruns skip this block.
         retorno += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TRANSLOJA_PK') 
 BEGIN 
    ALTER TABLE TB_TRANSLOJA
	         ADD CONSTRAINT TB_TRANSLOJA_PK PRIMARY KEY (NRO_TRANSLOJA)
 END 
"

      Catch ex As Exception

         retorno = String.Empty

      End Try

      Return retorno

   End Function

   ''' <summary>
   ''' Returns the script for TB_TRIBUTACAO, keyed by the one-character COD_TRIBUTACAO.
   ''' </summary>
   Private Shared Function Tributacao() As String
      Dim retorno As String
      Try

         ' Only COD_TRIBUTACAO is NOT NULL, so only it gets a DEFAULT when added. Because the
         ' column is CHAR(1), the '' default is stored padded to one space. All earlier rows
         ' receive that same value, so on a patched table they must be made distinct before the
         ' TB_TRIBUTACAO_PK block can create the key.
         retorno = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TRIBUTACAO')  
BEGIN 
CREATE TABLE TB_TRIBUTACAO( 
			 COD_TRIBUTACAO CHAR(1) NOT NULL,
			 DSC_TRIBUTACAO VARCHAR(20) NULL,
			 COD_CFOPD VARCHAR(5) NULL,
			 COD_CFOPV VARCHAR(5) NULL,
			 COD_CFOPT VARCHAR(5) NULL,
			 DTA_ULT_ALTERACAO DATETIME NULL) 
 
END 
ELSE 
BEGIN 
 
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRIBUTACAO') AND 
						  NAME = 'COD_TRIBUTACAO') 
		BEGIN   
			ALTER TABLE  TB_TRIBUTACAO 
				ADD  COD_TRIBUTACAO CHAR(1) NOT NULL DEFAULT ('') 
 
		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRIBUTACAO') AND 
						  NAME = 'DSC_TRIBUTACAO') 
		BEGIN   
			ALTER TABLE  TB_TRIBUTACAO 
				ADD  DSC_TRIBUTACAO VARCHAR(20) NULL 
 
		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRIBUTACAO') AND 
						  NAME = 'COD_CFOPD') 
		BEGIN   
			ALTER TABLE  TB_TRIBUTACAO 
				ADD  COD_CFOPD VARCHAR(5) NULL 
 
		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRIBUTACAO') AND 
						  NAME = 'COD_CFOPV') 
		BEGIN   
			ALTER TABLE  TB_TRIBUTACAO 
				ADD  COD_CFOPV VARCHAR(5) NULL 
 
		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRIBUTACAO') AND 
						  NAME = 'COD_CFOPT') 
		BEGIN   
			ALTER TABLE  TB_TRIBUTACAO 
				ADD  COD_CFOPT VARCHAR(5) NULL 
 
		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TRIBUTACAO') AND 
						  NAME = 'DTA_ULT_ALTERACAO') 
		BEGIN   
			ALTER TABLE  TB_TRIBUTACAO 
				ADD  DTA_ULT_ALTERACAO DATETIME NULL 
 
		END   
 
END 
"

         ' The key is matched by its name, TB_TRIBUTACAO_PK. After a successful first run this
         ' block is skipped.
         retorno += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TRIBUTACAO_PK') 
 BEGIN 
      ALTER TABLE TB_TRIBUTACAO  
	      ADD CONSTRAINT TB_TRIBUTACAO_PK PRIMARY KEY (COD_TRIBUTACAO) 
 END 
"

      Catch ex As Exception

         retorno = String.Empty

      End Try

      Return retorno

   End Function

   ''' <summary>
   ''' Returns the script for TB_UF, keyed by the two-character UF column. DSC_UF is the only other
   ''' NOT NULL column, which is why it also gets DEFAULT ('') when added.
   ''' </summary>
   Private Shared Function UF() As String
      Dim retorno As String
      Try

         ' In CREATE TABLE, COD_UF and DTA_ULT_ALTERACAO state neither NULL nor NOT NULL, so their
         ' nullability follows the session's ANSI null default. In the ALTER branch, COD_UF is
         ' explicitly NULL.
         retorno = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_UF') 
BEGIN 
CREATE TABLE TB_UF( 
			 UF VARCHAR(2) NOT NULL,
			 DSC_UF VARCHAR(50) NOT NULL, 
         COD_UF VARCHAR(2), 
         DTA_ULT_ALTERACAO DATETIME) 
 
END 
ELSE 
BEGIN 
 
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_UF') AND 
						  NAME = 'UF') 
		BEGIN   
			ALTER TABLE  TB_UF 
				ADD  UF VARCHAR(2) NOT NULL DEFAULT ('') 
 
		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_UF') AND 
						  NAME = 'DSC_UF') 
		BEGIN   
			ALTER TABLE  TB_UF 
				ADD  DSC_UF VARCHAR(50) NOT NULL DEFAULT ('') 
 
		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_UF') AND 
						  NAME = 'COD_UF') 
		BEGIN   
			ALTER TABLE  TB_UF 
				ADD  COD_UF VARCHAR(2) NULL 
 
		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_UF') AND 
						  NAME = 'DTA_ULT_ALTERACAO') 
		BEGIN   
			ALTER TABLE  TB_UF 
				ADD  DTA_ULT_ALTERACAO DATETIME 
 
		END   
 
END 
"

         ' Adds the key on UF only when no object named TB_UF_PK exists. As with the other tables,
         ' rows that were patched with the '' default must first hold distinct UF values.
         retorno += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_UF_PK') 
 BEGIN 
     ALTER TABLE TB_UF  
	      ADD CONSTRAINT TB_UF_PK PRIMARY KEY (UF) 
 END 
"

      Catch ex As Exception

         ' On failure the caller receives an empty string instead of a partial script.
         retorno = String.Empty

      End Try

      Return retorno

   End Function

   ''' <summary>
   ''' Returns the script for TB_UNIDADE, keyed by COD_UNIDADE. COD_UNIDADE is NVARCHAR(2), unlike
   ''' the VARCHAR description column, so comparisons on it use Unicode text.
   ''' </summary>
   Private Shared Function Unidade() As String
      Dim retorno As String
      Try

         ' Only COD_UNIDADE is NOT NULL, so only it needs a DEFAULT when added. Any rows that
         ' existed before share that value until they are updated.
         retorno = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_UNIDADE')  
BEGIN 
CREATE TABLE TB_UNIDADE( 
			 COD_UNIDADE NVARCHAR(2) NOT NULL,
			 DSC_UNIDADE VARCHAR(20) NULL,
			 DTA_ULT_ALTERACAO DATETIME NULL) 
 
END 
ELSE 
BEGIN 
 
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_UNIDADE') AND 
						  NAME = 'COD_UNIDADE') 
		BEGIN   
			ALTER TABLE  TB_UNIDADE 
				ADD  COD_UNIDADE NVARCHAR(2) NOT NULL DEFAULT ('') 
 
		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_UNIDADE') AND 
						  NAME = 'DSC_UNIDADE') 
		BEGIN   
			ALTER TABLE  TB_UNIDADE 
				ADD  DSC_UNIDADE VARCHAR(20) NULL 
 
		END   
	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =   
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_UNIDADE') AND 
						  NAME = 'DTA_ULT_ALTERACAO') 
		BEGIN   
			ALTER TABLE  TB_UNIDADE 
				ADD  DTA_ULT_ALTERACAO DATETIME NULL 
 
		END   
 
END 
"

         ' The key is guarded by the name TB_UNIDADE_PK, so renaming the constraint here would
         ' stop reruns from recognising an existing key.
         retorno += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_UNIDADE_PK') 
 BEGIN 
      ALTER TABLE TB_UNIDADE  
		   ADD CONSTRAINT TB_UNIDADE_PK PRIMARY KEY (COD_UNIDADE) 
 END 
"

      Catch ex As Exception

         retorno = String.Empty

      End Try

      ' Returns either the full two-part script or an empty string if building it failed.
      Return retorno

   End Function

End Class
