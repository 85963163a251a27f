Partial Public Class Script

    ''' <summary>
    ''' Returns a T-SQL script with three effects. It creates TB_NOTA_GERAL with all its columns if
    ''' the table is missing, otherwise adds each missing column, and then adds the primary key on
    ''' IDE_NOTA_GERAL if absent. Every step tests for existence first, so the script can be run
    ''' repeatedly against the same database. The script contains no GO separators, so it runs as
    ''' one batch.
    ''' </summary>
    Private Shared Function Nota_Geral() As String
        ' The Try wraps only string building: nothing here touches SQL Server, so errors in the
        ' T-SQL surface only when the caller runs the returned text. The script is built in fixed
        ' order. First comes IF NOT EXISTS with CREATE TABLE and its END, then ELSE BEGIN with one
        ' guarded ALTER block per column and a closing END, then the primary-key block. To add a
        ' column, put it in the CREATE TABLE list and also append a copy of the per-column
        ' template before the closing END, with the same type text in both places.
        Try
            ' Create path, where IDE_NOTA_GERAL starts at 1 and increments by 1. Lengths and
            ' precisions here must match the ALTER checks below, so that a freshly created
            ' database and an upgraded one end with the same column types. DECIMAL(18,3) holds up
            ' to 15 integer digits and 3 decimals, for example 123456789012345.678.
            Nota_Geral = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL')  " & vbCrLf & _
                         "BEGIN " & vbCrLf & _
                         "CREATE TABLE TB_NOTA_GERAL( " & vbCrLf & _
                         vbTab & vbTab & vbTab & " IDE_NOTA_GERAL INT IDENTITY(1,1), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " NRO_VENDA VARCHAR(7), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " DTA_EMISSAO DATETIME, " & vbCrLf & _
                         vbTab & vbTab & vbTab & " NRO_NOTA VARCHAR(15), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " COD_MAQ VARCHAR(3), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " QTA_ITENS DECIMAL(15,3), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " VLR_BRUTO DECIMAL(18,3), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " VLR_DESCONTO DECIMAL(18,3), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " VLR_LIQUIDO DECIMAL(18,3), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " QTA_PRODUTO DECIMAL(10,0), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " STATUS_GERAL CHAR(1), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " NRO_CNPJCPF VARCHAR(14), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " DSC_FANTASIA VARCHAR(50), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " DSC_BAIRRO VARCHAR(30), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " DSC_COMPLEMENTO VARCHAR(30), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " DSC_ENDERECO VARCHAR(50), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " DSC_MUNICIPIO VARCHAR(30), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " UF VARCHAR(2), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " NRO_CEP VARCHAR(8), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " NRO_FONE VARCHAR(15), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " VLR_FRETE DECIMAL(18,3), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " VLR_SEGU DECIMAL(18,3), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " VLR_DESPESAS DECIMAL(18,3), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " DSC_ADICIONAL TEXT, " & vbCrLf & _
                         vbTab & vbTab & vbTab & " QTA_PARCELA NUMERIC(5,0), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " VLR_PARCELA DECIMAL(18,3), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " NRO_PERIODO NUMERIC(5,0), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " DTA_VENCIMENTO DATETIME, " & vbCrLf & _
                         vbTab & vbTab & vbTab & " COD_LOJA VARCHAR(10),  " & vbCrLf & _
                         vbTab & vbTab & vbTab & " FLAG_RELACIONA CHAR(1), " & vbCrLf & _
                         vbTab & vbTab & vbTab & " COD_RELACIONA VARCHAR(10)) " & vbCrLf & _
                         " " & vbCrLf & _
                         "END " & vbCrLf

            ' This chunk must directly follow the previous one, because its ELSE pairs with the IF
            ' NOT EXISTS that creates the table. Each column is checked and added on its own, so a
            ' table missing any subset of columns is brought up to the full list and a complete
            ' table is left untouched. Every column in the CREATE TABLE list needs a matching
            ' check here, or upgraded databases will lack it. Adding IDE_NOTA_GERAL to an existing
            ' table gives the existing rows identity values. SQL Server allows one identity column
            ' per table, so this ALTER fails if the table already has another.
            Nota_Geral = Nota_Geral & _
                         "ELSE " & vbCrLf & _
                         "BEGIN " & vbCrLf & _
                         " " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'IDE_NOTA_GERAL') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  IDE_NOTA_GERAL INT IDENTITY(1,1) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_VENDA') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  NRO_VENDA VARCHAR(7) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_EMISSAO') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  DTA_EMISSAO DATETIME " & vbCrLf & _
                         " " & vbCrLf & _
                         "         End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_NOTA') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  NRO_NOTA VARCHAR(15) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_MAQ') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  COD_MAQ VARCHAR(3) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'QTA_ITENS') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  QTA_ITENS DECIMAL(15,3) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf

            ' Continues the upgrade branch. Each block only adds a column, so existing data is
            ' never changed. A column that already exists with a different type is left as it is.
            Nota_Geral = Nota_Geral & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VLR_BRUTO') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  VLR_BRUTO DECIMAL(18,3) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VLR_DESCONTO') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  VLR_DESCONTO DECIMAL(18,3) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VLR_LIQUIDO') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  VLR_LIQUIDO DECIMAL(18,3) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'QTA_PRODUTO') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  QTA_PRODUTO DECIMAL(10,0) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'STATUS_GERAL') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  STATUS_GERAL CHAR(1) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_CNPJCPF') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  NRO_CNPJCPF VARCHAR(14) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DSC_FANTASIA') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  DSC_FANTASIA VARCHAR(50) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DSC_BAIRRO') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  DSC_BAIRRO VARCHAR(30) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf

            ' The existence test compares only the column name within the table found by name in
            ' SYS.TABLES. The type of an existing column is never checked.
            Nota_Geral = Nota_Geral & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DSC_COMPLEMENTO') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  DSC_COMPLEMENTO VARCHAR(30) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DSC_ENDERECO') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  DSC_ENDERECO VARCHAR(50) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DSC_MUNICIPIO') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  DSC_MUNICIPIO VARCHAR(30) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'UF') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  UF VARCHAR(2) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_CEP') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  NRO_CEP VARCHAR(8) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf

            ' None of these ALTER blocks gives NOT NULL or a default, so each ADD succeeds on a
            ' table that already has rows, and those rows hold NULL in the new column.
            ' NUMERIC(5,0) in QTA_PARCELA and NRO_PERIODO holds whole numbers up to 99999. A value
            ' of 100000 fails on insert. DSC_ADICIONAL is TEXT in both the CREATE and the ALTER
            ' path, so both paths give it the same type.
            Nota_Geral = Nota_Geral & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_FONE') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  NRO_FONE VARCHAR(15) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VLR_FRETE') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  VLR_FRETE DECIMAL(18,3) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VLR_SEGU') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  VLR_SEGU DECIMAL(18,3) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VLR_DESPESAS') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  VLR_DESPESAS DECIMAL(18,3) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DSC_ADICIONAL') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  DSC_ADICIONAL TEXT " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'QTA_PARCELA') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  QTA_PARCELA NUMERIC(5,0) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf

            ' The final END closes the BEGIN after ELSE in the chunk at 47. Removing or moving it
            ' leaves the IF/ELSE unbalanced, and the script fails to parse.
            Nota_Geral = Nota_Geral & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VLR_PARCELA') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  VLR_PARCELA DECIMAL(18,3) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_PERIODO') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  NRO_PERIODO NUMERIC(5,0) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_VENCIMENTO') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  DTA_VENCIMENTO DATETIME " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_LOJA') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  COD_LOJA VARCHAR(10) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_RELACIONA') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  FLAG_RELACIONA CHAR(1) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NOTA_GERAL') AND " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_RELACIONA') " & vbCrLf & _
                         "        BEGIN " & vbCrLf & _
                         vbTab & vbTab & vbTab & "ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & vbTab & vbTab & vbTab & "ADD  COD_RELACIONA VARCHAR(10) " & vbCrLf & _
                         " " & vbCrLf & _
                         "        End " & vbCrLf & _
                         "END " & vbCrLf

            ' This block lies outside the IF/ELSE, so it runs on both the create and the upgrade
            ' path. IDE_NOTA_GERAL is an identity column, which SQL Server makes NOT NULL, so it
            ' can carry the key. The existence test matches any object named TB_NOTA_GERAL_PK, not
            ' only a key on this table.
            Nota_Geral = Nota_Geral & _
                         " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NOTA_GERAL_PK') " & vbCrLf & _
                         " BEGIN " & vbCrLf & _
                         "      ALTER TABLE TB_NOTA_GERAL " & vbCrLf & _
                         vbTab & "      ADD CONSTRAINT TB_NOTA_GERAL_PK PRIMARY KEY (IDE_NOTA_GERAL) " & vbCrLf & _
                         " END " & vbCrLf

        Catch ex As Exception

            ' Any exception is swallowed here. The caller receives an empty string and no error
            ' details.
            Nota_Geral = String.Empty

        End Try

    End Function

    ''' <summary>
    ''' Returns the script for TB_NUMERO_SEQ, whose steps run in this order: create the table or add
    ''' missing columns, add the four-column primary key, then reclassify old rows. The UPDATE at
    ''' the end relies on COD_TIPO_SEQUENCIAL and COD_TERMINAL already existing, so it must stay
    ''' after the column checks.
    ''' </summary>
    Private Shared Function NumeroSeq() As String

        ' The Try again guards only the building of the text. On the upgrade path, key columns
        ' added to a table with rows are filled with '' through DEFAULT (''). The primary key that
        ' follows then succeeds only if no two existing rows share the same NRO_SEQUENCIAL,
        ' COD_TERMINAL, COD_LOJA and COD_TIPO_SEQUENCIAL. For example, two old rows both numbered
        ' '00001' that get COD_LOJA '', COD_TERMINAL '' and COD_TIPO_SEQUENCIAL '' collide. In the
        ' UPDATE, the CASE converts COD_TERMINAL only when it holds digits alone, and returns 0
        ' otherwise.
        Try

            ' The key columns are created NOT NULL because the primary key added below requires
            ' non-null columns. On an existing table, adding a NOT NULL column with no default
            ' succeeds only while the table has no rows. DTA_ULT_ALTERACAO gets DEFAULT(GETDATE())
            ' only when the table is created here. When it is added to an existing table it has no
            ' default, and the existing rows hold NULL in it.
            NumeroSeq = " IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_NUMERO_SEQ')" & vbCrLf &
                        "  BEGIN " & vbCrLf &
                        "     CREATE TABLE TB_NUMERO_SEQ( " & vbCrLf &
                        "        NRO_SEQUENCIAL VARCHAR(5) NOT NULL, " & vbCrLf &
                        "        NRO_SEQUENCIAL_BACKUP VARCHAR(5), " & vbCrLf &
                        "        COD_TIPO_SEQUENCIAL VARCHAR(1) NOT NULL, " & vbCrLf &
                        "        COD_LOJA VARCHAR(10) NOT NULL, " & vbCrLf &
                        "        COD_TERMINAL VARCHAR(2) NOT NULL, " & vbCrLf &
                        "        DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE()))" & vbCrLf &
                        "  END " & vbCrLf &
                        "  ELSE " & vbCrLf &
                        "  BEGIN " & vbCrLf &
                        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_SEQUENCIAL' AND OBJECT_ID =  " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NUMERO_SEQ')) " & vbCrLf &
                        " " & vbTab & "    BEGIN " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_NUMERO_SEQ " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD NRO_SEQUENCIAL VARCHAR(5) NOT NULL DEFAULT ('') " & vbCrLf &
                        " " & vbTab & "    END " & vbCrLf &
                        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_SEQUENCIAL' AND OBJECT_ID =  " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NUMERO_SEQ')) " & vbCrLf &
                        " " & vbTab & "    BEGIN " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_NUMERO_SEQ " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_TIPO_SEQUENCIAL VARCHAR(1) NOT NULL DEFAULT ('') " & vbCrLf &
                        " " & vbTab & "    END " & vbCrLf &
                        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND OBJECT_ID =  " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NUMERO_SEQ')) " & vbCrLf &
                        " " & vbTab & "    BEGIN " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_NUMERO_SEQ " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbCrLf &
                        " " & vbTab & "    END " & vbCrLf &
                        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TERMINAL' AND OBJECT_ID =  " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NUMERO_SEQ')) " & vbCrLf &
                        " " & vbTab & "    BEGIN " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_NUMERO_SEQ " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD COD_TERMINAL VARCHAR(2) NOT NULL DEFAULT ('') " & vbCrLf &
                        " " & vbTab & "    END " & vbCrLf &
                        "     IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_SEQUENCIAL_BACKUP' AND OBJECT_ID =  " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NUMERO_SEQ')) " & vbCrLf &
                        " " & vbTab & "    BEGIN " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_NUMERO_SEQ " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD NRO_SEQUENCIAL_BACKUP VARCHAR(5)  " & vbCrLf &
                        " " & vbTab & "    END " & vbCrLf &
                        " " & vbTab & vbTab & "IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND OBJECT_ID =  " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_NUMERO_SEQ')) " & vbCrLf &
                        " " & vbTab & "    BEGIN " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_NUMERO_SEQ " & vbCrLf &
                        " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ADD DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                        " " & vbTab & "    END " & vbCrLf &
                        "  END" & vbCrLf

            ' The key spans number, terminal, store and type. The same NRO_SEQUENCIAL may repeat
            ' across stores, terminals or types, but only once within one combination. On an
            ' existing table the ALTER fails if any of the four columns holds NULL or if any
            ' combination is duplicated. The test is on the constraint name alone, so once that
            ' name exists the key is never attempted again. This block sits after the CREATE/ALTER
            ' block, so it runs whether the table was just created or upgraded.
            NumeroSeq = NumeroSeq & _
                        " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_NUMERO_SEQ_PK') " & vbCrLf & _
                        "  BEGIN " & vbCrLf & _
                        "  " & vbTab & "  ALTER TABLE TB_NUMERO_SEQ " & vbCrLf & _
                        "  " & vbTab & vbTab & "ADD CONSTRAINT TB_NUMERO_SEQ_PK PRIMARY KEY (NRO_SEQUENCIAL,  " & vbCrLf & _
                        "  " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "               COD_TERMINAL,  " & vbCrLf & _
                        "  " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "               COD_LOJA," & vbCrLf & _
                        "                                                    COD_TIPO_SEQUENCIAL)  " & vbCrLf & _
                        "  END " & vbCrLf

            ' Rows typed 'O' whose COD_TERMINAL is numeric and greater than zero are reclassified
            ' as 'V'. For example, terminal '03' becomes 'V' while terminal '00' keeps 'O'.
            ' COD_TIPO_SEQUENCIAL is part of TB_NUMERO_SEQ_PK, so the whole UPDATE fails if a 'V'
            ' row with the same number, terminal and store already exists. After one run no
            ' matching 'O' rows remain, so rerunning changes nothing unless new 'O' rows were
            ' written in between. On an empty table the block is skipped, and the UPDATE would
            ' touch no rows there anyway.
            NumeroSeq = NumeroSeq & _
                        "IF (SELECT COUNT(*) AS SEQ FROM TB_NUMERO_SEQ)>0 " & vbCrLf & _
                        "BEGIN" & vbCrLf & _
                        " UPDATE TB_NUMERO_SEQ SET" & vbCrLf & _
                        "    COD_TIPO_SEQUENCIAL = 'V'" & vbCrLf & _
                        " WHERE" & vbCrLf & _
                        "    CASE WHEN COD_TERMINAL NOT LIKE '%[^0-9]%' THEN CONVERT(INT,COD_TERMINAL) ELSE 0 END > 0 AND" & vbCrLf & _
                        "    COD_TIPO_SEQUENCIAL = 'O' AND" & vbCrLf & _
                        "    ISNUMERIC(COD_TERMINAL) = 1" & vbCrLf & _
                        "END" & vbCrLf
        Catch ex As Exception
            ' Any exception is swallowed here. The caller receives an empty string and no error
            ' details.
            NumeroSeq = String.Empty
        End Try

    End Function


End Class
