Partial Public Class Script

#Region "Consumidor_Sec"

    ''' <summary>
    ''' Returns one T-SQL batch that creates TB_CONSUMIDOR_SEC or adds any columns it lacks, then
    ''' adds its primary key. The pieces are concatenated into a single batch, so their order is
    ''' fixed: create-or-alter first, key last.
    ''' </summary>
    Private Shared Function Consumidor_Sec() As String

        Try
            'Tabela Consumidor Secundario 
            Consumidor_Sec = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC')   
BEGIN  
CREATE TABLE TB_CONSUMIDOR_SEC (   
			 COD_CLIENTE varchar(7) not null,  
			 COD_LOJA varchar(4) null,  
			 COD_CONSUMIDOR varchar(15) not null,  
			 COD_CONSUMIDOR_RELAC varchar(15) not null,  
			 NOME_CONSUMIDOR varchar(50) not null,  
			 COD_TIPO_CONSUMIDOR char(1) not null,  
			 VLR_LIMITE decimal(12,2) not null,  
			 OBSERVACAO varchar(50) null,  
			 FLAG_BLOQUEIO char(1) not null,  
			 FLAG_LIMITE char(1) null,  
			 FLAG_MILHAGEM char(1) null,  
			 FLAG_SEXO char(1) null,  
			 COD_DEPENDENTE varchar(15) NOT NULL, 
          DTA_ULT_ALTERACAO DATETIME) 
  
END  
"

            ' This ELSE belongs to the IF NOT EXISTS that opens the previous literal, so both
            ' pieces form one statement and nothing may be appended between them. The newline
            ' ending each literal keeps END apart from the next keyword.
            Consumidor_Sec += "ELSE  
BEGIN  
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND  
						  NAME = 'COD_CLIENTE') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD  COD_CLIENTE varchar(7) not null  
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND  
						  NAME = 'COD_LOJA') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD  COD_LOJA varchar(4) null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND  
						  NAME = 'COD_CONSUMIDOR') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD  COD_CONSUMIDOR varchar(15) not null 
 
        END 
"

            ' Every column in CREATE TABLE needs a matching check here, with the same type and
            ' nullability. That way a database created earlier ends up with the same columns as a
            ' new one.
            Consumidor_Sec += "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND  
						  NAME = 'COD_CONSUMIDOR_RELAC') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD  COD_CONSUMIDOR_RELAC varchar(15) not null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND  
						  NAME = 'NOME_CONSUMIDOR') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD   NOME_CONSUMIDOR varchar(50) not null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND  
						  NAME = 'COD_TIPO_CONSUMIDOR') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD  COD_TIPO_CONSUMIDOR char(1) not null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND  
						  NAME = 'VLR_LIMITE') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD  VLR_LIMITE decimal(12,2) not null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND 
						  NAME = 'OBSERVACAO') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD   OBSERVACAO varchar(50) null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND  
						  NAME = 'FLAG_BLOQUEIO') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD  FLAG_BLOQUEIO char(1) not null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND  
						  NAME = 'FLAG_LIMITE') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD  FLAG_LIMITE char(1) null 
 
        END 
"

            ' The ELSE block closes at the end of this literal. The key step below runs after
            ' either branch.
            Consumidor_Sec += "		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND  
						  NAME = 'FLAG_MILHAGEM') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD  FLAG_MILHAGEM char(1) null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND  
						  NAME = 'FLAG_SEXO') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD  FLAG_SEXO char(1) null 
 
        END 
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND  
						  NAME = 'COD_DEPENDENTE') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD   COD_DEPENDENTE varchar(15) not null 
  
        END  
		IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  
					WHERE OBJECT_ID =  
						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CONSUMIDOR_SEC') AND  
						  NAME = 'DTA_ULT_ALTERACAO') 
        BEGIN 
			ALTER TABLE TB_CONSUMIDOR_SEC 
				ADD   DTA_ULT_ALTERACAO DATETIME 
  
        END  
END  
"

            ' Only the constraint name is checked, so a primary key under another name is not
            ' detected. COD_CLIENTE and COD_CONSUMIDOR must stay NOT NULL in both branches,
            ' because SQL Server rejects a primary key over a nullable column.
            Consumidor_Sec += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CONSUMIDOR_SEC_PK') 
 BEGIN 
        ALTER TABLE TB_CONSUMIDOR_SEC  
	      ADD CONSTRAINT TB_CONSUMIDOR_SEC_PK PRIMARY KEY (COD_CLIENTE,  
											                  			  COD_CONSUMIDOR)     
 END 
"
        Catch ex As Exception
            ' On any exception the caller gets String.Empty instead of a partial script.
            Consumidor_Sec = String.Empty
        End Try

    End Function

#End Region

#Region "Crediario"

    ''' <summary>
    ''' Same create-or-alter-then-key pattern for TB_CREDIARIO. PER_JUROS DECIMAL(8,4) holds up to
    ''' 9999.9999 with four decimals, e.g. 2.4900. VLR_MINIMO DECIMAL(14,4) holds up to
    ''' 9999999999.9999.
    ''' </summary>
    Private Shared Function Crediario() As String

        Try
            'Tabela de Crediário 
            Crediario = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CREDIARIO') 
 BEGIN 
 		CREATE TABLE TB_CREDIARIO( 
 				COD_CREDIARIO INT NOT NULL, 
 				COD_LOJA VARCHAR(10) NOT NULL, 
 				QTD_PARCELAS INT, 
 				QTD_PERIODO INT, 
 				NRO_INICIAL INT, 
 				PER_JUROS DECIMAL(8,4), 
 				VLR_MINIMO DECIMAL(14,4), 
 				COD_USUARIO VARCHAR(5),  
 				DTA_ULT_ALTERACAO DATETIME) 
 END 
 ELSE 
 BEGIN 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CREDIARIO' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CREDIARIO')) 
 		BEGIN 
 				ALTER TABLE TB_CREDIARIO 
 					ADD COD_CREDIARIO INT NOT NULL 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CREDIARIO')) 
 		BEGIN 
 				ALTER TABLE TB_CREDIARIO 
 					ADD COD_LOJA VARCHAR(10) NOT NULL 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_PARCELAS' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CREDIARIO')) 
 		BEGIN 
 				ALTER TABLE TB_CREDIARIO 
 					ADD QTD_PARCELAS INT 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_PERIODO' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CREDIARIO')) 
 		BEGIN 
 				ALTER TABLE TB_CREDIARIO 
 					ADD QTD_PERIODO INT 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_INICIAL' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CREDIARIO')) 
 		BEGIN 
 				ALTER TABLE TB_CREDIARIO 
 					ADD NRO_INICIAL INT 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_JUROS' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CREDIARIO')) 
 		BEGIN 
 				ALTER TABLE TB_CREDIARIO 
 					ADD PER_JUROS DECIMAL(8,4) 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_MINIMO' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CREDIARIO')) 
 		BEGIN 
 				ALTER TABLE TB_CREDIARIO 
 					ADD VLR_MINIMO DECIMAL(14,4) 
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CREDIARIO')) 
 		BEGIN 
 				ALTER TABLE TB_CREDIARIO 
 					ADD COD_USUARIO VARCHAR(5)  
 		END 
 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND 
 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CREDIARIO')) 
 		BEGIN 
 				ALTER TABLE TB_CREDIARIO 
 					ADD DTA_ULT_ALTERACAO DATETIME 
 		END 
 END 
"

            ' With this key a plan code can repeat across stores but only once per store.
            ' COD_CREDIARIO and COD_LOJA are NOT NULL in both branches so the key is accepted.
            Crediario += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CREDIARIO_PK') 
 BEGIN 
 		ALTER TABLE TB_CREDIARIO 
 			ADD CONSTRAINT TB_CREDIARIO_PK PRIMARY KEY (COD_CREDIARIO, COD_LOJA) 
 END 
"
        Catch ex As Exception
            ' On any exception the caller gets String.Empty instead of a partial script.
            Crediario = String.Empty
        End Try

    End Function

#End Region

#Region "Cupom"

    ''' <summary>
    ''' This builder has no Try, so an exception reaches the caller rather than becoming
    ''' String.Empty. VLR_PAGAMENTO and VLR_ESTORNO are DECIMAL(12,3), holding up to 999999999.999.
    ''' </summary>
    Private Shared Function Cupom() As String
        'Tabela de Cupom
        Cupom = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CUPOM') 
 BEGIN  
		CREATE TABLE TB_CUPOM( 
					 COD_LOJA VARCHAR(10) NOT NULL, 
					 COD_TERMINAL VARCHAR(10) NOT NULL, 
					 DTA_EMISSAO DATETIME NOT NULL, 
					 FLG_TIPO_CUPOM VARCHAR(3) NOT NULL, 
					 DSC_CUPOM VARCHAR(30), 
					 NRO_MOVIMENTACAO VARCHAR(15), 
					 DTA_MOVIMENTACAO DATETIME, 
					 COO INT, 
					 CCF INT, 
					 CDC INT, 
					 GRG INT, 
					 GNF INT, 
                VLR_PAGAMENTO DECIMAL(12,3), 
					 FLG_ESTORNO VARCHAR(2), 
					 VLR_ESTORNO DECIMAL(12,3)) 
 END 
"

        ' The checks need not follow the CREATE TABLE order, since ALTER TABLE ADD always appends
        ' the column at the end.
        Cupom += "ELSE 
BEGIN 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD COD_LOJA VARCHAR(10) NOT NULL 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TERMINAL' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD COD_TERMINAL VARCHAR(10) NOT NULL 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_EMISSAO' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD DTA_EMISSAO DATETIME NOT NULL 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_TIPO_CUPOM' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD FLG_TIPO_CUPOM VARCHAR(3) NOT NULL 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_MOVIMENTACAO' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD NRO_MOVIMENTACAO VARCHAR(15) 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_MOVIMENTACAO' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD DTA_MOVIMENTACAO DATETIME 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_CUPOM' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD DSC_CUPOM VARCHAR(30) 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COO' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD COO INT 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'CCF' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD CCF INT 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'CDC' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD CDC INT 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'GRG' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD GRG INT 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'GNF' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD  GNF INT 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_PAGAMENTO' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD VLR_PAGAMENTO DECIMAL(12,3) 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_ESTORNO' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD FLG_ESTORNO VARCHAR(2) 
		END 
		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_ESTORNO' AND  
						OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CUPOM')) 
		BEGIN 
				ALTER TABLE TB_CUPOM 
					ADD VLR_ESTORNO DECIMAL(12,3) 
		END 
END 
"

        ' A terminal can hold only one receipt of a given FLG_TIPO_CUPOM per DTA_EMISSAO value.
        ' DATETIME keeps roughly 3 ms steps, so two receipts of the same type issued within the
        ' same step on one terminal collide on this key.
        Cupom += "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CUPOM_PK') 
BEGIN 
		ALTER TABLE TB_CUPOM 
			ADD CONSTRAINT TB_CUPOM_PK PRIMARY KEY(COD_LOJA,  
												            COD_TERMINAL,  
												            DTA_EMISSAO,  
												            FLG_TIPO_CUPOM) 
END 
"

    End Function

#End Region

#Region "Curvas"

    ''' <summary>
    ''' Same pattern for TB_CURVAS. DEFAULT ('V') and DEFAULT ('D') let IDE_ABC and FLG_ABC be added
    ''' as NOT NULL to a table that already has rows, because SQL Server fills existing rows with
    ''' the default. PER_ABC DECIMAL(8,4) holds up to 9999.9999.
    ''' </summary>
    Private Shared Function Curvas() As String

        Try
            Curvas = " IF NOT EXISTS ( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CURVAS')
 BEGIN
		CREATE TABLE TB_CURVAS(
					 IDE_ABC VARCHAR(2) NOT NULL DEFAULT ('V'),
					 FLG_ABC VARCHAR(2) NOT NULL DEFAULT ('D'),
					 PER_ABC DECIMAL(8,4),
					 COD_LOJA VARCHAR(10) NOT NULL,
					 DTA_ULT_ALTERACAO DATETIME)
 END
"

            ' Continues the statement opened in the previous literal. The leading space keeps ELSE
            ' apart from the END before it.
            Curvas += " ELSE
 BEGIN
		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_ABC' AND
								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CURVAS'))
		BEGIN
				ALTER TABLE TB_CURVAS
					ADD IDE_ABC VARCHAR(2) NOT NULL DEFAULT ('V')
		END
		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_ABC' AND
								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CURVAS'))
		BEGIN
				ALTER TABLE TB_CURVAS
					ADD FLG_ABC VARCHAR(2) NOT NULL DEFAULT ('D')
					 
		END
		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_ABC' AND
								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CURVAS'))
		BEGIN
				ALTER TABLE TB_CURVAS
					ADD PER_ABC DECIMAL(8,4)
		END
		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND
								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CURVAS'))
		BEGIN
				ALTER TABLE TB_CURVAS
					ADD COD_LOJA VARCHAR(10) NOT NULL
		END
		IF NOT EXISTS (SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND
								   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CURVAS'))
		BEGIN
				ALTER TABLE TB_CURVAS
					ADD DTA_ULT_ALTERACAO DATETIME
		END
 END
"
            ' With this key there is one PER_ABC row per IDE_ABC and FLG_ABC combination in each
            ' store. All three key columns are NOT NULL in both branches.
            Curvas += " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CURVAS_PK')
 BEGIN
		ALTER TABLE TB_CURVAS
			ADD CONSTRAINT TB_CURVAS_PK PRIMARY KEY (IDE_ABC, FLG_ABC, COD_LOJA)
 END
"
        Catch ex As Exception
            ' On any exception the caller gets String.Empty instead of a partial script.
            Curvas = String.Empty
        End Try

    End Function

#End Region

End Class
