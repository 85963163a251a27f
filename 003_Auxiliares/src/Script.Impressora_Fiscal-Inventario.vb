' Builds SQL Server scripts as plain strings that bring TB_IMPRESSORAS_FISCAL, TB_INVENTARIO and
' TB_INVENTARIO_PRODUTO to an expected shape, and that add columns to TB_PBM, TB_CEP and
' TB_PRODUTO_ESTOQUE; nothing here opens a connection or runs the text. Each generator emits
' guarded statements that query the catalog views SYS.TABLES, SYS.COLUMNS or SYS.OBJECTS before
' creating a table, adding a column or adding a primary key. Because of those guards, the same
' script can run again against a database that is already partly or fully upgraded. The functions
' share no state and can be called in any order, and each one returns a new string.
Partial Public Class Script

#Region "Impressora Fiscal"

    ''' <summary>
    ''' Returns a script for TB_IMPRESSORAS_FISCAL in three steps. It creates the table when it is
    ''' absent, otherwise adds each missing column one at a time, and finally adds the primary key
    ''' if no object with that constraint name exists.
    ''' </summary>
    Private Shared Function Impressora_Fiscal() As String
        Try
            Dim sSQL As String = ""

            ' The vbNewLine after each fragment keeps keywords apart when the pieces are joined;
            ' without it, the "END" and "ELSE" below would fuse into "ENDELSE" and the script
            ' would not parse.
            sSQL = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_FISCAL')" & vbNewLine
            sSQL += "BEGIN" & vbNewLine
            sSQL += "		CREATE TABLE TB_IMPRESSORAS_FISCAL(
					COD_IMPRESSORAS_FISCAL VARCHAR(1) NOT NULL DEFAULT '',
					DSC_IMPRESSORAS_FISCAL VARCHAR(30),
					DSC_COMPLEMENTO VARCHAR(1),
					DSC_AUXILIAR VARCHAR(20),
					COD_LOJA VARCHAR(10) NOT NULL,
					DTA_ULT_ALTERACAO DATETIME)" & vbNewLine
            sSQL += "END" & vbNewLine
            ' The ELSE branch runs only for a table that already exists. Each column is checked on
            ' its own, so a table missing only DSC_AUXILIAR gets exactly one ALTER TABLE.
            sSQL += "ELSE" & vbNewLine
            sSQL += "BEGIN" & vbNewLine
            ' A column counts only if it belongs to the OBJECT_ID of this table, so a column of
            ' the same name in another table (COD_LOJA appears in several) does not satisfy the
            ' check. Key columns are added as NOT NULL DEFAULT '' because SQL Server needs a
            ' default to add a NOT NULL column to a table that already has rows; those rows then
            ' hold ''.
            sSQL += "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'COD_IMPRESSORAS_FISCAL' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_FISCAL'))
		BEGIN
			   ALTER TABLE TB_IMPRESSORAS_FISCAL
				  ADD COD_IMPRESSORAS_FISCAL VARCHAR(1) NOT NULL DEFAULT ''
		END
		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'DSC_IMPRESSORAS_FISCAL' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_FISCAL'))
		BEGIN
			   ALTER TABLE TB_IMPRESSORAS_FISCAL
				  ADD DSC_IMPRESSORAS_FISCAL VARCHAR(30)
		END
		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'DSC_COMPLEMENTO' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_FISCAL'))
		BEGIN
			   ALTER TABLE TB_IMPRESSORAS_FISCAL
				  ADD DSC_COMPLEMENTO VARCHAR(1)
		END
		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'DSC_AUXILIAR' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_FISCAL'))
		BEGIN
			   ALTER TABLE TB_IMPRESSORAS_FISCAL
				  ADD DSC_AUXILIAR VARCHAR(20)
		END
		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'COD_LOJA' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_FISCAL'))
		BEGIN
			   ALTER TABLE TB_IMPRESSORAS_FISCAL
				  ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ''
		END
		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS 
								 WHERE NAME = 'DTA_ULT_ALTERACAO' AND 
								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_IMPRESSORAS_FISCAL'))
		BEGIN
			   ALTER TABLE TB_IMPRESSORAS_FISCAL
				  ADD DTA_ULT_ALTERACAO DATETIME
		END
END" & vbNewLine

            ' The key is found only by its constraint name, so it is added once and skipped on
            ' later runs. A primary key needs NOT NULL columns, and both key columns are declared
            ' NOT NULL in the CREATE and in the ALTER branch. Existing rows must not repeat a
            ' (COD_IMPRESSORAS_FISCAL, COD_LOJA) pair; for example, two rows both left at ('', '')
            ' would stop the key from being added.
            sSQL += "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_IMPRESSORAS_FISCAL_PK')" & vbNewLine
            sSQL += "BEGIN" & vbNewLine
            sSQL += "		ALTER TABLE TB_IMPRESSORAS_FISCAL
			ADD CONSTRAINT TB_IMPRESSORAS_FISCAL_PK PRIMARY KEY (COD_IMPRESSORAS_FISCAL, COD_LOJA)" & vbNewLine
            sSQL += "END" & vbNewLine

            Return sSQL
        Catch ex As Exception
            ' If building the text throws, the caller gets an empty string and so receives no
            ' statements instead of an error.
            Return String.Empty
        End Try
    End Function

#End Region

#Region "Scripts"

    ''' <summary>
    ''' Returns three independent blocks that only alter tables already present; if a table is
    ''' missing, its block does nothing and no table is created. Unlike the other two generators,
    ''' this one has no Try.
    ''' </summary>
    Public Shared Function Inicial() As String
        Dim sSQL As String = ""

        ' COD_LOJA is added to TB_PBM here, and to TB_CEP in the next block, as a nullable column
        ' with no default, so rows already in those tables get NULL in it. Each fragment starts
        ' with a space and ends with a line break inside the literal, which keeps the blocks apart
        ' once they are joined.
        sSQL += " IF EXISTS(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PBM') AND 
    NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND 
 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PBM'))  
  BEGIN 
 		ALTER TABLE TB_PBM 
 			ADD COD_LOJA VARCHAR(10) 
  END 
"
        ' Alteração da tabela de cep
        sSQL += " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CEP') 
 BEGIN 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CEP')) 
 		    
 		BEGIN 
 				ALTER TABLE TB_CEP  
 					ADD COD_LOJA VARCHAR(10) 
 		END 
 END 
"
        ' The outer condition requires that TB_PRODUTO_ESTOQUE exists and has no FLAG_KIT column;
        ' the inner IF tests again that the table exists before adding FLAG_KIT as VARCHAR(1)
        ' NULL.
        sSQL += " IF EXISTS(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND 
    NOT EXISTS (SELECT * FROM SYS.COLUMNS  
    		                WHERE OBJECT_ID =   
		                  (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') AND 
		  NAME = 'FLAG_KIT') 
 BEGIN   
   IF EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PRODUTO_ESTOQUE') 
   BEGIN 
    ALTER TABLE  TB_PRODUTO_ESTOQUE
        ADD  FLAG_KIT VARCHAR(1) NULL 
   END 
 END   
"
        Return sSQL
    End Function

#End Region

#Region "Inventário"

    ''' <summary>
    ''' Returns a script that prepares TB_INVENTARIO and then TB_INVENTARIO_PRODUTO with the same
    ''' create-or-add-columns pattern, each followed by a guarded primary key. The header table and
    ''' its key come first in the text, and the product table and its key follow.
    ''' </summary>
    Private Shared Function Inventario() As String
        Try

            Dim sSQL As String = ""

            ' These fragments begin with a space as well as ending in vbNewLine, so keywords stay
            ' separated whatever the previous piece ended with.
            sSQL = "IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO')" & vbNewLine
            sSQL += " BEGIN" & vbNewLine
            ' DECIMAL(13,3) for the two values allows ten integer digits and three decimals, up to
            ' 9999999999.999; the product quantities further down use DECIMAL(14,4), also ten
            ' integer digits but four decimals.
            sSQL += "        CREATE TABLE TB_INVENTARIO(
			         NRO_INVENTARIO VARCHAR(10) NOT NULL,
			         COD_LOJA VARCHAR(10) NOT NULL , 
			         STATUS_INVENTARIO VARCHAR(1),
			         TIP_INVENTARIO VARCHAR(1),
			         DTA_MOVIMENTACAO DATETIME,
			         COD_USUARIO VARCHAR(5),
			         VLR_ESTOQUE DECIMAL(13,3),
			         VLR_INFORMADO DECIMAL(13,3), 
			         DTA_ULT_ALTERACAO DATETIME, 
			         COD_TIPO_DIGITACAO VARCHAR(1),
                 FLG_FECHAMENTO VARCHAR(2))" & vbNewLine
            sSQL += " END" & vbNewLine
            sSQL += " ELSE" & vbNewLine
            ' In an existing table, NRO_INVENTARIO and COD_LOJA are added as NOT NULL DEFAULT
            ' (''), so current rows get '' and the primary key below can use them; the other
            ' columns are nullable and arrive as NULL. The types match the CREATE above, so a
            ' patched table and a new one end up with the same columns.
            sSQL += " BEGIN
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_INVENTARIO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO
		            ADD NRO_INVENTARIO VARCHAR(10) NOT NULL DEFAULT ('')
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STATUS_INVENTARIO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO
		               ADD STATUS_INVENTARIO VARCHAR(1)
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'TIP_INVENTARIO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO
		            ADD TIP_INVENTARIO VARCHAR(1)
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_MOVIMENTACAO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO
		               ADD DTA_MOVIMENTACAO DATETIME
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO
		            ADD COD_USUARIO VARCHAR(5)
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_ESTOQUE' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO
		               ADD VLR_ESTOQUE DECIMAL(13,3)
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_INFORMADO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO
		            ADD VLR_INFORMADO DECIMAL(13,3)
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO
		            ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('')
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO
		            ADD DTA_ULT_ALTERACAO DATETIME
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_FECHAMENTO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO
		            ADD FLG_FECHAMENTO VARCHAR(2)
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_DIGITACAO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO
		            ADD COD_TIPO_DIGITACAO VARCHAR(1)
	      END
END" & vbNewLine
            ' The key makes each (NRO_INVENTARIO, COD_LOJA) pair unique, so one inventory number
            ' can exist once per store. For example, ('0001','01') and ('0001','02') may both
            ' exist, but a second ('0001','01') is refused.
            sSQL += " IF NOT EXISTS( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INVENTARIO_PK')" & vbNewLine
            sSQL += " BEGIN
	      ALTER TABLE TB_INVENTARIO
		      ADD CONSTRAINT TB_INVENTARIO_PK PRIMARY KEY (NRO_INVENTARIO, COD_LOJA)
 END" & vbNewLine
            ' Product lines carry the header key (NRO_INVENTARIO, COD_LOJA) plus COD_PRODUTO. The
            ' script declares no foreign key, so the link to TB_INVENTARIO rests only on matching
            ' values.
            sSQL += " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO')" & vbNewLine
            sSQL += " BEGIN
         CREATE TABLE TB_INVENTARIO_PRODUTO(
			            NRO_INVENTARIO VARCHAR(10) NOT NULL ,
			            COD_LOJA VARCHAR(10) NOT NULL,
			            COD_PRODUTO VARCHAR(14) NOT NULL,
			            DSC_PRODUTO VARCHAR(50),
			            QTD_ESTOQUE DECIMAL(14,4),
			            QTD_INFORMADO DECIMAL (14,4),
			            NRO_SEQ DECIMAL(11,0),
			            STATUS_INVENTARIO_PRODUTO VARCHAR(1),
			            QTA_ESTOQUE_MINIMO DECIMAL(13,3), 
                     NRO_PAGINA INT, 
                     COD_USUARIO VARCHAR(5), 
			            DTA_ULT_ALTERACAO DATETIME, 
                     FLG_FECHAMENTO VARCHAR(2))" & vbNewLine
            sSQL += " END" & vbNewLine
            sSQL += " ELSE" & vbNewLine
            ' All three key columns are added as NOT NULL DEFAULT (''), for the same reason as in
            ' the header table, so existing rows can hold the primary key added afterwards.
            sSQL += " BEGIN

	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_INVENTARIO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO_PRODUTO
		            ADD NRO_INVENTARIO VARCHAR(10) NOT NULL DEFAULT ('')
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO_PRODUTO
		            ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('')
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PRODUTO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO_PRODUTO
		            ADD COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('')
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_PRODUTO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO'))
	      BEGIN
	         ALTER TABLE TB_INVENTARIO_PRODUTO
		         ADD DSC_PRODUTO VARCHAR(50)
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_ESTOQUE' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO_PRODUTO
		            ADD QTD_ESTOQUE DECIMAL(14,4)
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_INFORMADO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO_PRODUTO
		            ADD QTD_INFORMADO DECIMAL (14,4)
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_SEQ' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO_PRODUTO
		            ADD NRO_SEQ DECIMAL(11,0)
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STATUS_INVENTARIO_PRODUTO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO_PRODUTO
		            ADD STATUS_INVENTARIO_PRODUTO VARCHAR(1)
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTA_ESTOQUE_MINIMO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO_PRODUTO
		            ADD QTA_ESTOQUE_MINIMO DECIMAL(13,3)
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_PAGINA' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO_PRODUTO
		            ADD NRO_PAGINA INT
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO_PRODUTO
		            ADD COD_USUARIO VARCHAR(5)
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO_PRODUTO
		            ADD DTA_ULT_ALTERACAO DATETIME
	      END
	      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_FECHAMENTO' AND 
							  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_INVENTARIO_PRODUTO'))
	      BEGIN
	            ALTER TABLE TB_INVENTARIO_PRODUTO
		            ADD FLG_FECHAMENTO VARCHAR(2)
	      END
 END" & vbNewLine

            ' The three-column key allows a product at most once per inventory and store. A given
            ' product code may appear once under ('0001','01'), and the same code under inventory
            ' '0002' is a separate row.
            sSQL += "IF NOT EXISTS( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_INVENTARIO_PRODUTO_PK')" & vbNewLine
            sSQL += "BEGIN" & vbNewLine
            sSQL += "	ALTER TABLE TB_INVENTARIO_PRODUTO
		ADD CONSTRAINT TB_INVENTARIO_PRODUTO_PK PRIMARY KEY (NRO_INVENTARIO, COD_LOJA, COD_PRODUTO)" & vbNewLine
            sSQL += "END" & vbNewLine
            Return sSQL
        Catch ex As Exception
            ' This is the same fallback as in the fiscal printer script: an exception yields an
            ' empty string.
            Return String.Empty
        End Try
    End Function

#End Region

End Class
