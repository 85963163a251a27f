' Builds the T-SQL batch that creates or upgrades the TB_NOTA table and returns it as text, as one
' part of the Script class. The batch has three steps. If no table named TB_NOTA exists, it
' creates the table with every column. Otherwise it checks each column one at a time in
' SYS.COLUMNS and adds only the ones that are missing. In both cases it then adds the TB_NOTA_PK
' primary key if no object has that name yet. Because of these checks, running the batch again on
' a table that is already current changes nothing.
Partial Public Class Script

    ''' <summary>
    ''' Returns the whole script as one string with its lines joined by vbCrLf; nothing here runs it
    ''' against a database. The function is Private Shared, so only code inside the Script class can
    ''' call it, and it needs no instance. Any column added later must appear twice: in the CREATE
    ''' TABLE list and as its own IF NOT EXISTS … ALTER TABLE ADD block. Otherwise new databases and
    ''' upgraded databases end up with different schemas.
    ''' </summary>
    Private Shared Function Nota() As String
        ' The Try covers only building the string, so any exception in this method reaches the
        ' Catch below. The SQL itself is never run here, so errors it raises on the server (for
        ' example, a failing primary-key ALTER) never reach this handler.
        Try
            ' In the ELSE branch, each block looks up the table's OBJECT_ID by name and checks
            ' SYS.COLUMNS for one column name, so an existing table only receives the columns it
            ' lacks. Columns that are NOT NULL in the CREATE list (COD_LOJA, COD_RELACIONA,
            ' NRO_CNPJ, NRO_NOTA, DTA_HRA_NOTA) get a DEFAULT when added, so SQL Server can fill
            ' the rows already in the table. Those rows receive '' or, for DTA_HRA_NOTA, GETDATE()
            ' at the time of the ALTER. IDE_NOTA is added as IDENTITY(1,1), so existing rows get
            ' numbered as it is created. The final block adds a primary key on the five NOT NULL
            ' columns. It is skipped whenever any object named TB_NOTA_PK exists, even one that is
            ' not this key. The ALTER fails if existing rows repeat the five-column key. For
            ' example, two old rows with the same NRO_NOTA, DTA_HRA_NOTA and NRO_CNPJ that both
            ' just received '' for COD_LOJA and COD_RELACIONA would collide.
            Return "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_NOTA')  " & vbCrLf &
                        "BEGIN " & vbCrLf &
                        "CREATE TABLE TB_NOTA( " & vbCrLf &
                        "			 COD_LOJA varchaR(10) NOT NULL, " & vbCrLf &
                        "			 COD_RELACIONA varchar(7) NOT NULL, " & vbCrLf &
                        "			 COD_FRETE varchar(3), " & vbCrLf &
                        "			 COD_MAQ varchar(3), " & vbCrLf &
                        "			 DSC_ADICIONAL text, " & vbCrLf &
                        "			 DSC_BAIRRO varchar(30), " & vbCrLf &
                        "			 DSC_COMPLEMENTO_TRANS varchar(30), " & vbCrLf &
                        "			 DSC_ENDERECO_TRANS varchar(100), " & vbCrLf &
                        "			 DSC_FANTASIA_TRANS varchar(100) , " & vbCrLf &
                        "			 DSC_INSCRICAO_TRANS varchar(20), " & vbCrLf &
                        "			 DSC_MARCA_TRANS varchar(20), " & vbCrLf &
                        "			 DSC_MUNICIPIO_TRANS varchar(50), " & vbCrLf &
                        "			 DTA_EMISSAO datetime, " & vbCrLf &
                        "			 DTA_HRA_NOTA datetime NOT NULL, " & vbCrLf &
                        "			 DTA_VENCIMENTO datetime, " & vbCrLf &
                        "			 FLAG_SITUACAO VARCHAR(1), " & vbCrLf &
                        "			 FLAG_RELACIONA VARCHAR(1), " & vbCrLf &
                        "        FLAG_OPERACAO VARCHAR(1), " & vbCrLf &
                        "			 IDE_PEDIDO numeric(15, 0) NULL, " & vbCrLf &
                        "			 IDE_NOTA INT IDENTITY (1,1), " & vbCrLf &
                        "			 KEY_ELETRONICA varchar(100) NULL, " & vbCrLf &
                        "			 KEY_VALIDACAO varchar(100) NULL, " & vbCrLf &
                        "			 NRO_CEP varchar(8) NULL, " & vbCrLf &
                        "			 NRO_CFOP varchar(4) NULL, " & vbCrLf &
                        "			 NRO_CNPJ varchar(14) NOT NULL, " & vbCrLf &
                        "			 NRO_CNPJ_TRANS varchar(14) NULL, " & vbCrLf &
                        "			 NRO_FONE_TRANS varchar(15) NULL, " & vbCrLf &
                        "			 NRO_MODELO varchar(2) NULL, " & vbCrLf &
                        "			 NRO_NOTA varchar(15) NOT NULL, " & vbCrLf &
                        "			 NRO_PERIODO numeric(5, 0) NULL, " & vbCrLf &
                        "			 NRO_SERIE varchar(3) NULL, " & vbCrLf &
                        "			 NRO_SSERIE varchar(2) NULL, " & vbCrLf &
                        "			 NRO_TRANS varchar(15) NULL, " & vbCrLf &
                        "			 PLC_VEICULO varchar(8) NULL, " & vbCrLf &
                        "			 QTA_PRODUTO decimal(10,0) NULL, " & vbCrLf &
                        "			 QTA_ITENS decimal(15,3) NULL, " & vbCrLf &
                        "			 QTA_PARCELA numeric(5,0) NULL, " & vbCrLf &
                        "			 QTA_TRANS decimal(18,3) NULL, " & vbCrLf &
                        "			 QTA_PESO_LIQUIDO decimal(18,3) NULL, " & vbCrLf &
                        "			 QTA_PESO_BRUTO decimal(18,3) NULL, " & vbCrLf &
                        "			 UF_NOTA varchar(2) NULL, " & vbCrLf &
                        "			 UF_TRANS varchar(2) NULL, " & vbCrLf &
                        "			 UF_ENDERECO varchar(2) NULL, " & vbCrLf &
                        "			 VLR_BASE numeric(13,3) NULL, " & vbCrLf &
                        "			 VLR_BASE_RETIDA decimal(13,3) NULL, " & vbCrLf &
                        "			 VLR_BRUTO decimal(18,3) NULL, " & vbCrLf &
                        "			 VLR_DESCONTO decimal(18,3) NULL, " & vbCrLf &
                        "			 VLR_DESPESAS decimal(18,3) NULL, " & vbCrLf &
                        "			 VLR_FRETE decimal(13,3) NULL, " & vbCrLf &
                        "			 VLR_FRETE_TRANS decimal(13,3) NULL, " & vbCrLf &
                        "			 VLR_LIQUIDO decimal(18,3) NULL, " & vbCrLf &
                        "			 VLR_ICMS numeric(13,3) NULL, " & vbCrLf &
                        "			 VLR_ISENTO numeric(13,3) NULL, " & vbCrLf &
                        "			 VLR_NOTA numeric(13,3) NULL, " & vbCrLf &
                        "			 VLR_OUTROS numeric(13,3) NULL, " & vbCrLf &
                        "			 VLR_PARCELA decimal(18,3) NULL, " & vbCrLf &
                        "			 VLR_REPASSE decimal(13,3) NULL, " & vbCrLf &
                        "			 VLR_SUBSTITUICAO decimal(13,3) NULL, " & vbCrLf &
                        "			 VLR_SEGU decimal(18, 3) NULL,  " & vbCrLf &
                        "			 VLR_SUBSTITUIDO DECIMAL(13,3), " & vbCrLf &
                        "        COD_USUARIO_SISTEMA VARCHAR(5), " & vbCrLf &
                        "        DTA_ULT_ALTERACAO DATETIME, " & vbCrLf &
                        "        VLR_DESCONTO_GERAL decimal(18, 3) NULL, " & vbCrLf &
                        "        VLR_IPI decimal(18, 3) NULL, " & vbCrLf &
                        "        VLR_FCP decimal(18, 4))  " & vbCrLf &
                        " " & vbCrLf &
                        "END " & vbCrLf &
                        "Else " & vbCrLf &
                        "BEGIN " & vbCrLf &
                        " " & vbCrLf &
                        "	IF Not EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'COD_LOJA') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  COD_LOJA varchaR(10) NOT NULL DEFAULT ('') " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'COD_RELACIONA') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  COD_RELACIONA varchar(7) NOT NULL DEFAULT ('')" & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'COD_FRETE') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  COD_FRETE varchar(3) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'COD_MAQ') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  COD_MAQ varchar(3) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'DSC_ADICIONAL') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  DSC_ADICIONAL text " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'DSC_BAIRRO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  DSC_BAIRRO varchar(30) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND  " & vbCrLf &
                        "						  NAME = 'DSC_COMPLEMENTO_TRANS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  DSC_COMPLEMENTO_TRANS varchar(30) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'DSC_ENDERECO_TRANS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  DSC_ENDERECO_TRANS varchar(100) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'DSC_FANTASIA_TRANS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  DSC_FANTASIA_TRANS varchar(100) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND  " & vbCrLf &
                        "						  NAME = 'DSC_INSCRICAO_TRANS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  DSC_INSCRICAO_TRANS varchar(20) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'DSC_MARCA_TRANS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  DSC_MARCA_TRANS varchar(20) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'DSC_MUNICIPIO_TRANS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  DSC_MUNICIPIO_TRANS varchar(50) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'DTA_EMISSAO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  DTA_EMISSAO datetime " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'DTA_HRA_NOTA') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  DTA_HRA_NOTA datetime NOT NULL DEFAULT (GETDATE()) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'DTA_VENCIMENTO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  DTA_VENCIMENTO datetime " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'FLAG_SITUACAO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  FLAG_SITUACAO VARCHAR(1) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'FLAG_RELACIONA') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  FLAG_RELACIONA VARCHAR(1) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'FLAG_OPERACAO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  FLAG_OPERACAO VARCHAR(1) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'IDE_PEDIDO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  IDE_PEDIDO numeric(15, 0) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'IDE_NOTA') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  IDE_NOTA INT IDENTITY (1,1) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'KEY_ELETRONICA') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  KEY_ELETRONICA varchar(100) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND  " & vbCrLf &
                        "						  NAME = 'KEY_VALIDACAO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  KEY_VALIDACAO varchar(100) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'NRO_CEP') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  NRO_CEP varchar(8) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'NRO_CFOP') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  NRO_CFOP varchar(4) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'NRO_CNPJ') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  NRO_CNPJ varchar(14) NOT NULL DEFAULT ('') " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND  " & vbCrLf &
                        "						  NAME = 'NRO_CNPJ_TRANS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  NRO_CNPJ_TRANS varchar(14) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'NRO_FONE_TRANS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  NRO_FONE_TRANS varchar(15) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'NRO_MODELO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  NRO_MODELO varchar(2) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'NRO_NOTA') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  NRO_NOTA varchar(15) NOT NULL DEFAULT ('') " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'NRO_PERIODO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  NRO_PERIODO numeric(5, 0) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'NRO_SERIE') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  NRO_SERIE varchar(3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'NRO_SSERIE') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  NRO_SSERIE varchar(2) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'NRO_TRANS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  NRO_TRANS varchar(15) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'PLC_VEICULO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  PLC_VEICULO varchar(8) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'QTA_PRODUTO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  QTA_PRODUTO decimal(10,0) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'QTA_ITENS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  QTA_ITENS decimal(15,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'QTA_PARCELA') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  QTA_PARCELA numeric(5,0) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'QTA_TRANS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  QTA_TRANS decimal(18,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        End " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'QTA_PESO_LIQUIDO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  QTA_PESO_LIQUIDO decimal(18,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'QTA_PESO_BRUTO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  QTA_PESO_BRUTO decimal(18,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'UF_NOTA') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  UF_NOTA varchar(2) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'UF_TRANS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  UF_TRANS varchar(2) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND  " & vbCrLf &
                        "						  NAME = 'UF_ENDERECO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  UF_ENDERECO varchar(2) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND  " & vbCrLf &
                        "						  NAME = 'VLR_BASE') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_BASE numeric(13,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND  " & vbCrLf &
                        "						  NAME = 'VLR_BASE_RETIDA') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_BASE_RETIDA decimal(13,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND  " & vbCrLf &
                        "						  NAME = 'VLR_BRUTO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_BRUTO decimal(18,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'VLR_DESCONTO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_DESCONTO decimal(18,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND  " & vbCrLf &
                        "						  NAME = 'VLR_DESPESAS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_DESPESAS decimal(18,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'VLR_FRETE') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_FRETE decimal(13,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND  " & vbCrLf &
                        "						  NAME = 'VLR_FRETE_TRANS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_FRETE_TRANS decimal(13,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND  " & vbCrLf &
                        "						  NAME = 'VLR_LIQUIDO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_LIQUIDO decimal(18,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'VLR_ICMS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_ICMS numeric(13,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'VLR_ISENTO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_ISENTO numeric(13,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND  " & vbCrLf &
                        "						  NAME = 'VLR_NOTA') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_NOTA numeric(13,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'VLR_OUTROS') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_OUTROS numeric(13,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'VLR_PARCELA') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_PARCELA decimal(18,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'VLR_REPASSE') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_REPASSE decimal(13,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'VLR_SUBSTITUICAO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_SUBSTITUICAO decimal(13,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'VLR_SEGU') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_SEGU decimal(18, 3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'VLR_SUBSTITUIDO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_SUBSTITUIDO DECIMAL(13,3) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'COD_USUARIO_SISTEMA') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  COD_USUARIO_SISTEMA VARCHAR(5) " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'DTA_ULT_ALTERACAO') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                        " " & vbCrLf &
                        "        End " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'VLR_DESCONTO_GERAL') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_DESCONTO_GERAL decimal(18,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'VLR_IPI') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_IPI decimal(18,3) NULL " & vbCrLf &
                        " " & vbCrLf &
                        "        END " & vbCrLf &
                        "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                        "					WHERE OBJECT_ID =  " & vbCrLf &
                        "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA') AND " & vbCrLf &
                        "						  NAME = 'VLR_FCP') " & vbCrLf &
                        "        BEGIN " & vbCrLf &
                        "			ALTER TABLE TB_NOTA " & vbCrLf &
                        "				ADD  VLR_FCP decimal(18,4) NULL " & vbCrLf &
                        "        END " & vbCrLf &
                        "END " & vbCrLf &
                        " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NOTA_PK') " & vbCrLf &
                        " BEGIN" & vbCrLf &
                        "     ALTER TABLE TB_NOTA " & vbCrLf &
                        "		      ADD CONSTRAINT TB_NOTA_PK PRIMARY KEY (NRO_NOTA,DTA_HRA_NOTA,NRO_CNPJ,COD_LOJA, COD_RELACIONA) " & vbCrLf &
                        " END " & vbCrLf
        Catch ex As Exception
            ' On an exception the method returns String.Empty instead of throwing, so the caller
            ' gets an empty batch and no error. A caller that runs the result without checking it
            ' will therefore make no change to TB_NOTA.
            Return String.Empty
        End Try
    End Function

End Class
