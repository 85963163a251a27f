' Builds SQL Server scripts as plain text that bring four tables to a fixed set of columns and a
' primary key. Nothing here opens a connection or runs SQL; each function only returns its script
' to a caller elsewhere in the class. Every builder follows the same path. If sys.tables has no
' row with the table's name, it creates the table with all its columns. Otherwise it adds each
' column that sys.columns lacks, and it then adds a named primary key if sys.objects has no object
' of that name. Every step is guarded, so running a returned script a second time changes nothing,
' and the functions share no state and can be called in any order.
Partial Public Class Script

    ''' <summary>
    ''' Returns the script for TB_DADOS_ECF. The text is only assembled here by concatenation. Any
    ''' SQL error, such as a duplicate key when the primary key is added, appears only in whatever
    ''' code later executes the text.
    ''' </summary>
    Private Shared Function Dados_Ecf() As String
        ' The table lookups match on name only, not on schema. In the ELSE branch, every NOT NULL
        ' column gets a DEFAULT because SQL Server will not add a non-null column to a table that
        ' already holds rows unless it can fill them. Existing rows therefore receive GETDATE(),
        ' '' or 0. NRO_SERIE, VLR_VENDA and VLR_ICM are nullable and are added without a default,
        ' so old rows hold NULL there. PER_TRIBUTACAO as DECIMAL(5,2) tops out at 999.99, and the
        ' DECIMAL(12,2) amounts top out at 9999999999.99. Each fragment ends in vbNewLine so the
        ' keywords of consecutive fragments never run together.
        Dim sSql As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME ='TB_DADOS_ECF') " & vbNewLine & _
                             " BEGIN " & vbNewLine & _
                             " 	CREATE TABLE TB_DADOS_ECF( " & vbNewLine & _
                             " 				 DTA_ECF DATETIME NOT NULL, " & vbNewLine & _
                             " 				 NRO_TERMINAL VARCHAR(3) NOT NULL, " & vbNewLine & _
                             " 				 COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine & _
                             " 				 NRO_SERIE VARCHAR(30), " & vbNewLine & _
                             " 				 COD_TRIBUTADO VARCHAR(4) NOT NULL, " & vbNewLine & _
                             " 				 PER_TRIBUTACAO DECIMAL(5,2) NOT NULL, " & vbNewLine & _
                             " 				 VLR_VENDA DECIMAL(12,2), " & vbNewLine & _
                             " 				 VLR_ICM DECIMAL(12,2)) " & vbNewLine & _
                             " END " & vbNewLine & _
                             " ELSE " & vbNewLine & _
                             " BEGIN " & vbNewLine & _
                             " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ECF' AND  " & vbNewLine & _
                             " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_ECF')) " & vbNewLine & _
                             " 	BEGIN " & vbNewLine & _
                             " 		 ALTER TABLE TB_DADOS_ECF " & vbNewLine & _
                             " 			ADD DTA_ECF DATETIME NOT NULL DEFAULT (GETDATE()) " & vbNewLine & _
                             " 	END " & vbNewLine & _
                             " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_TERMINAL' AND  " & vbNewLine & _
                             " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_ECF')) " & vbNewLine & _
                             " 	BEGIN " & vbNewLine & _
                             " 		 ALTER TABLE TB_DADOS_ECF " & vbNewLine & _
                             " 			ADD NRO_TERMINAL VARCHAR(3) NOT NULL DEFAULT ('') " & vbNewLine & _
                             " 	END " & vbNewLine & _
                             " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbNewLine & _
                             " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_ECF')) " & vbNewLine & _
                             " 	BEGIN " & vbNewLine & _
                             " 		 ALTER TABLE TB_DADOS_ECF " & vbNewLine & _
                             " 			ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine & _
                             " 	END " & vbNewLine & _
                             " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_SERIE' AND  " & vbNewLine & _
                             " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_ECF')) " & vbNewLine & _
                             " 	BEGIN " & vbNewLine & _
                             " 		 ALTER TABLE TB_DADOS_ECF " & vbNewLine & _
                             " 			ADD NRO_SERIE VARCHAR(30) " & vbNewLine & _
                             " 	END " & vbNewLine & _
                             " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TRIBUTADO' AND  " & vbNewLine & _
                             " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_ECF')) " & vbNewLine & _
                             " 	BEGIN " & vbNewLine & _
                             " 		 ALTER TABLE TB_DADOS_ECF " & vbNewLine & _
                             " 			ADD COD_TRIBUTADO VARCHAR(4) NOT NULL DEFAULT ('') " & vbNewLine & _
                             " 	END " & vbNewLine & _
                             " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_TRIBUTACAO' AND  " & vbNewLine & _
                             " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_ECF')) " & vbNewLine & _
                             " 	BEGIN " & vbNewLine & _
                             " 		 ALTER TABLE TB_DADOS_ECF " & vbNewLine & _
                             " 			ADD PER_TRIBUTACAO DECIMAL(5,2) NOT NULL DEFAULT (0) " & vbNewLine & _
                             " 	END " & vbNewLine & _
                             " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_VENDA' AND  " & vbNewLine & _
                             " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_ECF')) " & vbNewLine & _
                             " 	BEGIN " & vbNewLine & _
                             " 		 ALTER TABLE TB_DADOS_ECF " & vbNewLine & _
                             " 			ADD VLR_VENDA DECIMAL(12,2) " & vbNewLine & _
                             " 	END " & vbNewLine & _
                             " 	IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_ICM' AND  " & vbNewLine & _
                             " 							 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_ECF')) " & vbNewLine & _
                             " 	BEGIN " & vbNewLine & _
                             " 		 ALTER TABLE TB_DADOS_ECF " & vbNewLine & _
                             " 			ADD VLR_ICM DECIMAL(12,2) " & vbNewLine & _
                             " 	END " & vbNewLine & _
                             " END " & vbNewLine
        ' A primary key constraint is itself a row in sys.objects, so checking for the name
        ' TB_DADOS_ECF_PK skips this step once the key exists. This guard sits outside the
        ' IF/ELSE, so it runs on both the create and the alter path. All five key columns are NOT
        ' NULL on both paths, which a primary key requires. The key can only be added if existing
        ' rows are distinct on all five columns. For example, two old rows that both receive ''
        ' for NRO_TERMINAL and COD_TRIBUTADO and 0 for PER_TRIBUTACAO, and also share DTA_ECF and
        ' COD_LOJA, would make the ALTER fail.
        sSql += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DADOS_ECF_PK') " & vbNewLine & _
                " BEGIN " & vbNewLine & _
                " 	ALTER TABLE TB_DADOS_ECF " & vbNewLine & _
                " 		ADD CONSTRAINT TB_DADOS_ECF_PK PRIMARY KEY(DTA_ECF, NRO_TERMINAL, COD_LOJA, COD_TRIBUTADO, PER_TRIBUTACAO) " & vbNewLine & _
                " END " & vbNewLine

        ' The returned text contains no GO separators, so executed as is it forms a single batch.
        ' The table part comes first and the key part second.
        Return sSql
    End Function

    ''' <summary>
    ''' Returns the script for TB_DADOS_OPERACAO, using the same create-or-add-columns-then-key
    ''' sequence as Dados_Ecf.
    ''' </summary>
    Private Shared Function Dados_Operacao() As String
        ' PER_TRIBUTACAO here is DECIMAL(6,2), holding up to 9999.99, which is wider than the
        ' DECIMAL(5,2) column of the same name in TB_DADOS_ECF. A value such as 1000.00 fits this
        ' column but not that one. COD_TRIBUTACAO is CHAR(1), so its '' default is stored padded
        ' to one space, while the VARCHAR defaults stay empty. IDE_CFOP is the only nullable
        ' column, so it is added without a default and old rows get NULL.
        Dim sSql As String = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DADOS_OPERACAO') " & vbNewLine & _
                             " BEGIN " & vbNewLine & _
                             " 		CREATE TABLE TB_DADOS_OPERACAO( " & vbNewLine & _
                             " 					 COD_CLASSIFICACAO VARCHAR(2) NOT NULL, " & vbNewLine & _
                             " 					 COD_TRIBUTACAO CHAR(1) NOT NULL, " & vbNewLine & _
                             " 					 COD_SITUACAO VARCHAR(10) NOT NULL, " & vbNewLine & _
                             " 					 FLG_TIPO_OPERACAO VARCHAR(2) NOT NULL, " & vbNewLine & _
                             " 					 FLG_OPERACAO VARCHAR(1) NOT NULL, " & vbNewLine & _
                             " 					 PER_TRIBUTACAO DECIMAL (6,2) NOT NULL, " & vbNewLine & _
                             " 					 FLG_CGCPF VARCHAR(1) NOT NULL, " & vbNewLine & _
                             " 					 FLG_ESTADO VARCHAR(1) NOT NULL, " & vbNewLine & _
                             " 					 COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine & _
                             " 					 COD_PRODUTO VARCHAR(14) NOT NULL, " & vbNewLine & _
                             "                IDE_CFOP INT) " & vbNewLine & _
                             " END " & vbNewLine & _
                             " ELSE " & vbNewLine & _
                             " BEGIN " & vbNewLine & _
                             " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
                             " 								  WHERE NAME = 'COD_CLASSIFICACAO' AND " & vbNewLine & _
                             " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_OPERACAO')) " & vbNewLine & _
                             " 		BEGIN " & vbNewLine & _
                             " 			ALTER TABLE TB_DADOS_OPERACAO " & vbNewLine & _
                             " 				ADD COD_CLASSIFICACAO VARCHAR(2) NOT NULL DEFAULT ('') " & vbNewLine & _
                             " 		END " & vbNewLine & _
                             " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
                             " 								  WHERE NAME = 'COD_TRIBUTACAO' AND " & vbNewLine & _
                             " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_OPERACAO')) " & vbNewLine & _
                             " 		BEGIN " & vbNewLine & _
                             " 			ALTER TABLE TB_DADOS_OPERACAO " & vbNewLine & _
                             " 				ADD COD_TRIBUTACAO CHAR(1) NOT NULL DEFAULT ('') " & vbNewLine & _
                             " 		END " & vbNewLine & _
                             " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
                             " 								  WHERE NAME = 'COD_SITUACAO' AND " & vbNewLine & _
                             " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_OPERACAO')) " & vbNewLine & _
                             " 		BEGIN " & vbNewLine & _
                             " 			ALTER TABLE TB_DADOS_OPERACAO " & vbNewLine & _
                             " 				ADD COD_SITUACAO VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine & _
                             " 		END " & vbNewLine & _
                             " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
                             " 								  WHERE NAME = 'FLG_TIPO_OPERACAO' AND " & vbNewLine & _
                             " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_OPERACAO')) " & vbNewLine & _
                             " 		BEGIN " & vbNewLine & _
                             " 			ALTER TABLE TB_DADOS_OPERACAO " & vbNewLine & _
                             " 				ADD FLG_TIPO_OPERACAO VARCHAR(2) NOT NULL DEFAULT ('') " & vbNewLine & _
                             " 		END " & vbNewLine & _
                             " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
                             " 								  WHERE NAME = 'FLG_OPERACAO' AND " & vbNewLine & _
                             " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_OPERACAO')) " & vbNewLine & _
                             " 		BEGIN " & vbNewLine & _
                             " 			ALTER TABLE TB_DADOS_OPERACAO " & vbNewLine & _
                             " 				ADD FLG_OPERACAO VARCHAR(1) NOT NULL DEFAULT ('') " & vbNewLine & _
                             " 		END " & vbNewLine & _
                             " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
                             " 								  WHERE NAME = 'PER_TRIBUTACAO' AND " & vbNewLine & _
                             " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_OPERACAO')) " & vbNewLine & _
                             " 		BEGIN " & vbNewLine & _
                             " 			ALTER TABLE TB_DADOS_OPERACAO " & vbNewLine & _
                             " 				ADD PER_TRIBUTACAO DECIMAL (6,2) NOT NULL DEFAULT (0) " & vbNewLine & _
                             " 		END " & vbNewLine & _
                             " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
                             " 								  WHERE NAME = 'FLG_CGCPF' AND " & vbNewLine & _
                             " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_OPERACAO')) " & vbNewLine & _
                             " 		BEGIN " & vbNewLine & _
                             " 			ALTER TABLE TB_DADOS_OPERACAO " & vbNewLine & _
                             " 				ADD FLG_CGCPF VARCHAR(1) NOT NULL DEFAULT ('') " & vbNewLine & _
                             " 		END " & vbNewLine & _
                             " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
                             " 								  WHERE NAME = 'FLG_ESTADO' AND " & vbNewLine & _
                             " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_OPERACAO')) " & vbNewLine & _
                             " 		BEGIN " & vbNewLine & _
                             " 			ALTER TABLE TB_DADOS_OPERACAO " & vbNewLine & _
                             " 				ADD FLG_ESTADO VARCHAR(1) NOT NULL DEFAULT ('') " & vbNewLine & _
                             " 		END " & vbNewLine & _
                             " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
                             " 								  WHERE NAME = 'COD_LOJA' AND " & vbNewLine & _
                             " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_OPERACAO')) " & vbNewLine & _
                             " 		BEGIN " & vbNewLine & _
                             " 			ALTER TABLE TB_DADOS_OPERACAO " & vbNewLine & _
                             " 				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine & _
                             " 		END " & vbNewLine & _
                             " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
                             " 								  WHERE NAME = 'COD_PRODUTO' AND " & vbNewLine & _
                             " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_OPERACAO')) " & vbNewLine & _
                             " 		BEGIN " & vbNewLine & _
                             " 			ALTER TABLE TB_DADOS_OPERACAO " & vbNewLine & _
                             " 				ADD COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('') " & vbNewLine & _
                             " 		END " & vbNewLine & _
                             " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS  " & vbNewLine & _
                             " 								  WHERE NAME = 'IDE_CFOP' AND " & vbNewLine & _
                             " 								  OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_OPERACAO')) " & vbNewLine & _
                             " 		BEGIN " & vbNewLine & _
                             " 			ALTER TABLE TB_DADOS_OPERACAO " & vbNewLine & _
                             " 				ADD IDE_CFOP INT " & vbNewLine & _
                             " 		END " & vbNewLine & _
                             " END " & vbNewLine
        ' The key covers seven columns and leaves out COD_TRIBUTACAO, COD_SITUACAO, PER_TRIBUTACAO
        ' and IDE_CFOP. At most one row can therefore exist per combination of the seven key
        ' values, whatever its tax fields hold. Inserting a second row that differs only in, say,
        ' PER_TRIBUTACAO fails with a key violation. On an altered table, rows backfilled with ''
        ' in several key columns must still be distinct for the constraint to be created.
        sSql += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DADOS_OPERACAO_PK') " & vbNewLine & _
                " BEGIN " & vbNewLine & _
                " 	 ALTER TABLE TB_DADOS_OPERACAO " & vbNewLine & _
                " 		ADD CONSTRAINT TB_DADOS_OPERACAO_PK PRIMARY KEY (COD_CLASSIFICACAO, " & vbNewLine & _
                " 														             FLG_TIPO_OPERACAO, " & vbNewLine & _
                " 														             FLG_OPERACAO, " & vbNewLine & _
                " 														             FLG_CGCPF, " & vbNewLine & _
                "                                                      FLG_ESTADO, " & vbNewLine & _
                " 														             COD_LOJA,  " & vbNewLine & _
                " 														             COD_PRODUTO)  " & vbNewLine & _
                " END " & vbNewLine
        ' The column part precedes the key part because the key can only be declared once every
        ' column it names exists. On the alter path, those columns may only come into being in the
        ' ALTER steps above.
        Return sSql
    End Function

    ''' <summary>
    ''' Returns the script for TB_DADOS_SANGRIA. Its existence checks select OBJECT_ID or * rather
    ''' than NAME, which makes no difference to the result of IF NOT EXISTS.
    ''' </summary>
    Private Shared Function Dados_Sangria() As String
        ' The ALTER branch adds DTA_ULT_ALTERACAO before FLG_PRINCIPAL, the reverse of their order
        ' in CREATE TABLE. When both are added to an older table, their physical column positions
        ' differ from those in a newly created one, so SELECT * or reads by ordinal return them in
        ' swapped places. Both columns are nullable and have no default, so existing rows hold
        ' NULL in them. The blank fragment inside the CREATE branch only adds an empty line to the
        ' text.
        Dim sSql As String = " IF NOT EXISTS(SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') " & vbNewLine & _
                             " BEGIN " & vbNewLine & _
                             " 		CREATE TABLE TB_DADOS_SANGRIA( " & vbNewLine & _
                             " 					 COD_PLANO_CONTAS VARCHAR(3) NOT NULL, " & vbNewLine & _
                             " 					 COD_RELACIONADO VARCHAR(7) NOT NULL, " & vbNewLine & _
                             " 					 FLG_RELACIONADO VARCHAR(2) NOT NULL, " & vbNewLine & _
                             "                 COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine & _
                             "                 FLG_PRINCIPAL VARCHAR(2), " & vbNewLine & _
                             " 					 DTA_ULT_ALTERACAO DATETIME) " & vbNewLine & _
                             "  " & vbNewLine & _
                             " END " & vbNewLine & _
                             " ELSE " & vbNewLine & _
                             " BEGIN " & vbNewLine & _
                             " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine & _
                             "         					WHERE OBJECT_ID =  " & vbNewLine & _
                             "         					 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND  " & vbNewLine & _
                             "         					  NAME = 'COD_PLANO_CONTAS') " & vbNewLine & _
                             "         BEGIN  " & vbNewLine & _
                             "         		ALTER TABLE TB_DADOS_SANGRIA " & vbNewLine & _
                             "         				ADD COD_PLANO_CONTAS VARCHAR(3) NOT NULL DEFAULT ('') " & vbNewLine & _
                             "         END  " & vbNewLine & _
                             " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine & _
                             "         					WHERE OBJECT_ID =  " & vbNewLine & _
                             "         					 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND  " & vbNewLine & _
                             "         					  NAME = 'COD_RELACIONADO') " & vbNewLine & _
                             "         BEGIN  " & vbNewLine & _
                             "         		ALTER TABLE TB_DADOS_SANGRIA " & vbNewLine & _
                             "         				ADD  COD_RELACIONADO VARCHAR(7) NOT NULL DEFAULT ('') " & vbNewLine & _
                             "         END  " & vbNewLine & _
                             " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine & _
                             "         					WHERE OBJECT_ID =  " & vbNewLine & _
                             "         					 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND  " & vbNewLine & _
                             "         					  NAME = 'FLG_RELACIONADO') " & vbNewLine & _
                             "         BEGIN  " & vbNewLine & _
                             "         		ALTER TABLE TB_DADOS_SANGRIA " & vbNewLine & _
                             "         				ADD FLG_RELACIONADO VARCHAR(2) NOT NULL DEFAULT ('') " & vbNewLine & _
                             "         END  " & vbNewLine & _
                             " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine & _
                             "         					WHERE OBJECT_ID =  " & vbNewLine & _
                             "         					 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND  " & vbNewLine & _
                             "         					  NAME = 'COD_LOJA') " & vbNewLine & _
                             "         BEGIN  " & vbNewLine & _
                             "         		ALTER TABLE TB_DADOS_SANGRIA " & vbNewLine & _
                             "         				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine & _
                             "         END  " & vbNewLine & _
                             " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine & _
                             "         					WHERE OBJECT_ID =  " & vbNewLine & _
                             "         					 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND  " & vbNewLine & _
                             "         					  NAME = 'DTA_ULT_ALTERACAO') " & vbNewLine & _
                             "         BEGIN  " & vbNewLine & _
                             "         		ALTER TABLE TB_DADOS_SANGRIA " & vbNewLine & _
                             "         				ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine & _
                             "         END  " & vbNewLine & _
                             " 		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine & _
                             "         					WHERE OBJECT_ID =  " & vbNewLine & _
                             "         					 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_SANGRIA') AND  " & vbNewLine & _
                             "         					  NAME = 'FLG_PRINCIPAL') " & vbNewLine & _
                             "         BEGIN  " & vbNewLine & _
                             "         		ALTER TABLE TB_DADOS_SANGRIA " & vbNewLine & _
                             "         				ADD FLG_PRINCIPAL VARCHAR(2) " & vbNewLine & _
                             "         END  " & vbNewLine & _
                             " END " & vbNewLine
        ' The key is COD_PLANO_CONTAS, COD_RELACIONADO, FLG_RELACIONADO and COD_LOJA, all NOT NULL
        ' on both paths. FLG_PRINCIPAL and DTA_ULT_ALTERACAO are outside it, so two rows with the
        ' same four key values are rejected even if those two columns differ. Old rows given '' by
        ' the ALTER steps must still be distinct on the four columns for the constraint to be
        ' added.
        sSql += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DADOS_SANGRIA_PK') " & vbNewLine & _
                " BEGIN " & vbNewLine & _
                " 		ALTER TABLE TB_DADOS_SANGRIA " & vbNewLine & _
                " 			ADD CONSTRAINT TB_DADOS_SANGRIA_PK PRIMARY KEY(COD_PLANO_CONTAS, COD_RELACIONADO, FLG_RELACIONADO, COD_LOJA) " & vbNewLine & _
                " END " & vbNewLine
        ' This builder has no Try block, so an exception raised while building the text reaches
        ' the caller, unlike in Dados_Vendas.
        Return sSql
    End Function

    ''' <summary>
    ''' Returns the script for TB_DADOS_VENDAS. It is the only builder here wrapped in Try/Catch, so
    ''' a caller can receive String.Empty instead of a script.
    ''' </summary>
    Private Shared Function Dados_Vendas() As String
        ' The Try covers only the string building below. Errors from running the SQL occur later,
        ' in whatever code executes the result, and are not caught here.
        Try
            ' On the alter path, DTA_HRA_VENDA is added with DEFAULT (GETDATE()), so existing rows
            ' get the moment the ALTER ran, not their own sale time, and they all share that one
            ' value. STS_VENDA, NRO_VENDA, COD_LOJA and FLG_DADOS_VENDAS are filled with ''.
            ' COD_CLIENTE, COD_CONSUMIDOR and NRO_CGCPF are nullable and stay NULL for old rows.
            ' The fragments mix leading tabs and spaces, but each one ends in vbNewLine, which
            ' keeps the tokens apart.
            Dim sSql As String = " IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DADOS_VENDAS')" & vbNewLine & _
                                 " BEGIN" & vbNewLine & _
                                 "		CREATE TABLE TB_DADOS_VENDAS(" & vbNewLine & _
                                 "					 NRO_VENDA VARCHAR(7) NOT NULL, " & vbNewLine & _
                                 "					 DTA_HRA_VENDA DATETIME NOT NULL, " & vbNewLine & _
                                 "					 COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine & _
                                 "					 STS_VENDA VARCHAR(1) NOT NULL, " & vbNewLine & _
                                 "					 FLG_DADOS_VENDAS VARCHAR(2) NOT NULL, " & vbNewLine & _
                                 "					 COD_CLIENTE VARCHAR(7), " & vbNewLine & _
                                 "					 COD_CONSUMIDOR VARCHAR(15), " & vbNewLine & _
                                 "               NRO_CGCPF VARCHAR(15) ) " & vbNewLine & _
                                 " END" & vbNewLine & _
                                 " ELSE" & vbNewLine & _
                                 " BEGIN" & vbNewLine & _
                                 "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_VENDA' AND OBJECT_ID = " & vbNewLine & _
                                 "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_VENDAS'))" & vbNewLine & _
                                 "	    BEGIN" & vbNewLine & _
                                 "				ALTER TABLE TB_DADOS_VENDAS" & vbNewLine & _
                                 "					ADD  NRO_VENDA VARCHAR(7) NOT NULL DEFAULT ('')" & vbNewLine & _
                                 "	    END" & vbNewLine & _
                                 "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_HRA_VENDA' AND OBJECT_ID = " & vbNewLine & _
                                 "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_VENDAS'))" & vbNewLine & _
                                 "	    BEGIN" & vbNewLine & _
                                 "				ALTER TABLE TB_DADOS_VENDAS" & vbNewLine & _
                                 "					ADD DTA_HRA_VENDA DATETIME NOT NULL DEFAULT (GETDATE())" & vbNewLine & _
                                 "	    END" & vbNewLine & _
                                 "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND OBJECT_ID = " & vbNewLine & _
                                 "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_VENDAS'))" & vbNewLine & _
                                 "	    BEGIN" & vbNewLine & _
                                 "				ALTER TABLE TB_DADOS_VENDAS" & vbNewLine & _
                                 "					ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('')" & vbNewLine & _
                                 "	    END" & vbNewLine & _
                                 "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_VENDA' AND OBJECT_ID = " & vbNewLine & _
                                 "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_VENDAS'))" & vbNewLine & _
                                 "	    BEGIN" & vbNewLine & _
                                 "				ALTER TABLE TB_DADOS_VENDAS" & vbNewLine & _
                                 "					ADD STS_VENDA VARCHAR(1) NOT NULL DEFAULT ('')" & vbNewLine & _
                                 "	    END" & vbNewLine & _
                                 "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_DADOS_VENDAS' AND OBJECT_ID = " & vbNewLine & _
                                 "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_VENDAS'))" & vbNewLine & _
                                 "	    BEGIN" & vbNewLine & _
                                 "				ALTER TABLE TB_DADOS_VENDAS" & vbNewLine & _
                                 "					ADD FLG_DADOS_VENDAS VARCHAR(2) NOT NULL DEFAULT ('')" & vbNewLine & _
                                 "	    END" & vbNewLine & _
                                 "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CLIENTE' AND OBJECT_ID = " & vbNewLine & _
                                 "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_VENDAS'))" & vbNewLine & _
                                 "	    BEGIN" & vbNewLine & _
                                 "				ALTER TABLE TB_DADOS_VENDAS" & vbNewLine & _
                                 "					ADD COD_CLIENTE VARCHAR(7)" & vbNewLine & _
                                 "	    END" & vbNewLine & _
                                 "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CONSUMIDOR' AND OBJECT_ID = " & vbNewLine & _
                                 "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_VENDAS'))" & vbNewLine & _
                                 "	    BEGIN" & vbNewLine & _
                                 "				ALTER TABLE TB_DADOS_VENDAS" & vbNewLine & _
                                 "					ADD COD_CONSUMIDOR VARCHAR(15)" & vbNewLine & _
                                 "	    END" & vbNewLine & _
                                 "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CGCPF' AND OBJECT_ID = " & vbNewLine & _
                                 "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_VENDAS'))" & vbNewLine & _
                                 "	    BEGIN" & vbNewLine & _
                                 "				ALTER TABLE TB_DADOS_VENDAS" & vbNewLine & _
                                 "					ADD NRO_CGCPF VARCHAR(15) " & vbNewLine & _
                                 "	    END" & vbNewLine & _
                                 "END" & vbNewLine

            ' This fragment starts without a leading space, which works only because the previous
            ' text ends in vbNewLine. Because DTA_HRA_VENDA is part of the key, the same NRO_VENDA
            ' may appear twice in one store with the same FLG_DADOS_VENDAS if the timestamps
            ' differ. For example, '0000123' at 10:00 and '0000123' at 10:05 can coexist. On a
            ' freshly altered table, old rows share one DTA_HRA_VENDA value, so two of them with
            ' equal NRO_VENDA, COD_LOJA and FLG_DADOS_VENDAS would stop the key from being added.
            sSql += "IF NOT EXISTS( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DADOS_VENDAS_PK')" & vbNewLine & _
                    "BEGIN" & vbNewLine & _
                    "		ALTER TABLE TB_DADOS_VENDAS" & vbNewLine & _
                    "			ADD CONSTRAINT TB_DADOS_VENDAS_PK PRIMARY KEY(NRO_VENDA , " & vbNewLine & _
                    "								                               DTA_HRA_VENDA, " & vbNewLine & _
                    "								                               COD_LOJA," & vbNewLine & _
                    "								                               FLG_DADOS_VENDAS)" & vbNewLine & _
                    "END" & vbNewLine

            ' Reached only when every concatenation above completed, so the caller gets the table
            ' part followed by the key part.
            Return sSql
        Catch ex As Exception
            ' The caught exception is discarded without being logged or rethrown, so the caller
            ' sees only an empty string and no cause. Code that uses the result has to tell this
            ' empty value apart from a real script.
            Return String.Empty
        End Try
    End Function


End Class
