' Builds, but does not run, a SQL Server script that brings the TB_CLIENTE table to a fixed column
' layout whether or not the table already exists. If sys.tables has no row of that name, the
' script creates the whole table. Otherwise it adds, one at a time, each listed column that
' sys.columns lacks. On both paths it then adds the primary key on COD_CLIENTE unless an object
' named TB_CLIENTE_PK is found. Every step is guarded by an existence check, so the same text can
' be run again and again against one database.
Partial Public Class Script

    ''' <summary>
    ''' Returns the whole batch as one string and never touches a connection, so running it and
    ''' handling any SQL error are left to the caller. The text has three parts joined in order: an
    ''' IF NOT EXISTS that creates the table, an ELSE BEGIN ... END holding one guarded ALTER TABLE
    ''' ADD per column, and a primary-key block placed after the IF/ELSE so that it runs on both
    ''' paths. Existing columns are matched by name only, so a column already present with another
    ''' type or size is left unchanged.
    ''' </summary>
    Private Shared Function Cliente() As String
        ' Collects the script over successive concatenations. Every fragment ends with vbNewLine
        ' so that keywords from neighbouring fragments, such as END followed by IF, never merge
        ' into one token. The tabs and padding spaces only shape the layout of the text and do not
        ' change how SQL Server parses it.
        Dim _comando As String
        ' The Try covers all of the string building, so any exception during assembly leads to the
        ' empty-string result below rather than a partly built script.
        Try
            ' Creation branch: the check matches any table named TB_CLIENTE regardless of schema,
            ' and CREATE TABLE then defines every column at once. Here the NOT NULL columns have
            ' no DEFAULT. An INSERT into a freshly created table must therefore supply
            ' COD_CLIENTE, RAZAO_SOCIAL, NOME_FANTASIA, DTA_INCLUSAO, COD_TIPO_CLIENTE,
            ' STATUS_CLIENTE, SENHA and FLAG_GERA_COD_DEPENDENTE, while a table upgraded through
            ' the ELSE branch gets defaults for those same columns. Columns written without NULL
            ' or NOT NULL, such as NRO_IMOVEL and DSC_EXTERNO, take their nullability from the
            ' session's ANSI null default setting. A column listed here also needs a matching
            ' guarded ADD in the ELSE branch, or existing tables never receive it.
            _comando = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE')  " & vbNewLine &
                       " BEGIN " & vbNewLine &
                       " CREATE TABLE TB_CLIENTE (  " & vbNewLine &
                       vbTab & vbTab & vbTab & " COD_CLIENTE varchar(7) not null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COD_LOJA varchar(4) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " RAZAO_SOCIAL varchar(50) not null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " CNPJ_CPF varchar(15) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " NOME_FANTASIA varchar(50) not null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " NRO_CEP VARCHAR(8) NULL, " & vbNewLine &
                       vbTab & vbTab & vbTab & " NOME_LOGRADOURO varchar(50) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " NRO_IMOVEL VARCHAR(10), " & vbNewLine &
                       vbTab & vbTab & vbTab & " COMPLEMENTO varchar(15) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " BAIRRO varchar(25) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " MUNICIPIO varchar(30) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " UF varchar(2) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " PAIS varchar(25) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " DTA_INCLUSAO datetime not null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " INSC_ESTADUAL varchar(25) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COD_TIPO_DOCUMENTO varchar(5) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " NRO_DOCUMENTO varchar(25) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COD_GRUPO varchar(2) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COD_SETOR varchar(2) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COD_TIPO_CLIENTE decimal(3,0) not null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " STATUS_CLIENTE char(1) not null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " DTA_VENCIMENTO datetime null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " DIAS_CARENCIA decimal(3,0) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " PERCT_FATURA decimal(5,2) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " DESCONTO decimal(5,2) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COD_TIPO_DESCONTO decimal(3,0) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COD_LIMITADOR_DESCONTO char(1) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COD_PROMOCAO VARCHAR(7) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COD_SOBREPOSICAO_DESCONTO char(1) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " JUROS_DIA decimal(5,2) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " ENCARGOS decimal(5,2) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " FLAG_LIMITE_CREDITO char(1) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " VLR_LIMITE_CREDITO decimal(12,2) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " FLAG_VALOR_CORRIGIDO char(1) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " FLAG_DEBITO_CUPOM char(1) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " DIAS_BACKUP decimal(3,0) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COD_RESPONSAVEL varchar(5) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COMISSAO_VENDA decimal(5,2) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COMISSAO_ENTREGA decimal(12,2) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " FLAG_TICKET_SIMPLIFICADO char(1) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " SENHA varchar(32) not null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " NRO_FONE varchar(15) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " NRO_FAX varchar(15) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " NRO_CELULAR varchar(15) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " NRO_DDD varchar(3) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " DTA_NASCIMENTO datetime null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " FLAG_FIXA_PROMOCAO char(1) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " FLAG_MILHAGEM char(1) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COD_USER varchar(5) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " DTA_ALTERACAO datetime null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " FLAG_SEXO char(1) null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " FLAG_GERA_COD_DEPENDENTE char(1) not null, " & vbNewLine &
                       vbTab & vbTab & vbTab & " COD_EXTERNO varchar(20) null, " & vbNewLine &
                       "        FLG_PBM VARCHAR(2) NULL, " & vbNewLine &
                       "        DSC_EXTERNO VARCHAR(200), " & vbNewLine &
                       "        DSC_PARAMETRO VARCHAR(200), " & vbNewLine &
                       "        COD_FABRICANTE VARCHAR(7), " & vbNewLine &
                       "        COD_FORNECEDOR VARCHAR(7), " & vbNewLine &
                       "        COD_PBM VARCHAR(2))   " & vbNewLine &
                       " " & vbNewLine &
                       "END " & vbNewLine

            ' Upgrade branch: the BEGIN after ELSE stays open across the following appends and is
            ' closed only by the last END of the column checks, so every guarded ADD belongs to
            ' it. Each guard looks up the table's object_id by name and asks sys.columns whether a
            ' column of the given name exists; the name comparison follows the database collation.
            ' NOT NULL columns are added with a DEFAULT because SQL Server refuses to add a NOT
            ' NULL column without one to a table that already has rows. With the DEFAULT, existing
            ' rows are filled in; for example, COD_CLIENTE, RAZAO_SOCIAL and NOME_FANTASIA become
            ' empty strings.
            _comando = _comando & " ELSE " & vbNewLine &
                       " BEGIN " & vbNewLine &
                       vbTab & vbTab & "IF Not EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_CLIENTE') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COD_CLIENTE varchar(7) not null DEFAULT ('') " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_LOJA') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COD_LOJA varchar(4) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'RAZAO_SOCIAL') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD RAZAO_SOCIAL varchar(50) not null DEFAULT ('')  " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'CNPJ_CPF') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  CNPJ_CPF varchar(15) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NOME_FANTASIA') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  NOME_FANTASIA varchar(50) not null DEFAULT ('') " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine

            ' Address columns. NRO_CEP is declared NULL in the creation branch but is added here
            ' with no nullability keyword, and NRO_IMOVEL has none on either path. Such columns
            ' follow the session's ANSI null default, so an upgraded table and a new one can
            ' differ in nullability depending on connection settings. A nullable column added this
            ' way leaves existing rows NULL. Because the guard only tests the name, changing a
            ' width here has no effect on a table where the column already exists; the creation
            ' branch must be changed to match.
            _comando = _comando & vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_CEP') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  NRO_CEP VARCHAR(8) " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NOME_LOGRADOURO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD   NOME_LOGRADOURO varchar(50) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_IMOVEL') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  NRO_IMOVEL VARCHAR(10) " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COMPLEMENTO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COMPLEMENTO varchar(15) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'BAIRRO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  BAIRRO varchar(25) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine

            ' DTA_INCLUSAO is the only column whose default is an expression. GETDATE() is
            ' evaluated when the ALTER runs, so every row already in the table receives that same
            ' moment as its value, not the time the row was first inserted. Later inserts that
            ' omit the column get their own current time. MUNICIPIO, UF, PAIS and INSC_ESTADUAL
            ' are nullable and start as NULL on existing rows.
            _comando = _comando & vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'MUNICIPIO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD MUNICIPIO varchar(30) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'UF') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  UF varchar(2) null " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'PAIS') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  PAIS varchar(25) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_INCLUSAO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  DTA_INCLUSAO datetime not null DEFAULT (GETDATE()) " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'INSC_ESTADUAL') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  INSC_ESTADUAL varchar(25) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine

            ' COD_TIPO_CLIENTE is decimal(3,0), holding whole numbers from -999 to 999: storing
            ' 1000 raises an arithmetic overflow error, and 2.5 is rounded to 3. When added to an
            ' existing table it gets DEFAULT (0), so every current row reads 0 until it is
            ' updated. COD_GRUPO and COD_SETOR (two characters) and COD_TIPO_DOCUMENTO (five
            ' characters) are nullable. A longer value inserted later raises a truncation error
            ' under default ANSI warning settings.
            _comando = _comando & vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_TIPO_DOCUMENTO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COD_TIPO_DOCUMENTO varchar(5) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_DOCUMENTO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  NRO_DOCUMENTO varchar(25) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_GRUPO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COD_GRUPO varchar(2) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_SETOR') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COD_SETOR varchar(2) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_TIPO_CLIENTE') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COD_TIPO_CLIENTE decimal(3,0) not null DEFAULT (0) " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine

            ' STATUS_CLIENTE is char(1) with DEFAULT (''). A fixed-length char pads the empty
            ' string, so existing rows actually hold one space, and comparisons with '' still
            ' match because SQL Server ignores trailing spaces in equality tests. PERCT_FATURA and
            ' DESCONTO are decimal(5,2), with three integer digits and two decimals, so the
            ' largest value is 999.99 and 12.345 is stored as 12.35. DIAS_CARENCIA, decimal(3,0),
            ' tops out at 999. DTA_VENCIMENTO is a nullable datetime and stays NULL on existing
            ' rows.
            _comando = _comando & vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'STATUS_CLIENTE') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD STATUS_CLIENTE char(1) not null DEFAULT ('')  " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_VENCIMENTO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD DTA_VENCIMENTO datetime null  " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DIAS_CARENCIA') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  DIAS_CARENCIA decimal(3,0) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'PERCT_FATURA') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  PERCT_FATURA decimal(5,2) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DESCONTO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  DESCONTO decimal(5,2) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine

            ' The discount and interest columns follow the same guarded pattern and are all
            ' nullable, so adding them leaves existing values untouched. COD_LIMITADOR_DESCONTO
            ' and COD_SOBREPOSICAO_DESCONTO are char(1) and hold a single character; a
            ' two-character value exceeds them. JUROS_DIA and ENCARGOS share the decimal(5,2)
            ' limit of 999.99, and COD_TIPO_DESCONTO has the decimal(3,0) limit of 999.
            ' COD_PROMOCAO is varchar(7), the same width as COD_CLIENTE.
            _comando = _comando & vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_TIPO_DESCONTO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COD_TIPO_DESCONTO decimal(3,0) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_LIMITADOR_DESCONTO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COD_LIMITADOR_DESCONTO char(1) null  " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_PROMOCAO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COD_PROMOCAO VARCHAR(7) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_SOBREPOSICAO_DESCONTO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COD_SOBREPOSICAO_DESCONTO char(1) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'JUROS_DIA') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  JUROS_DIA decimal(5,2) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'ENCARGOS') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD ENCARGOS decimal(5,2) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine

            ' VLR_LIMITE_CREDITO is decimal(12,2), with ten integer digits and two decimals, so it
            ' holds up to 9999999999.99, far more than the decimal(5,2) rate columns. The flag
            ' columns here are nullable char(1), so existing rows read NULL rather than a padded
            ' space, unlike STATUS_CLIENTE. DIAS_BACKUP is decimal(3,0), capped at 999.
            ' COD_RESPONSAVEL is varchar(5), the same width as COD_USER further on.
            _comando = _comando & vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_LIMITE_CREDITO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  FLAG_LIMITE_CREDITO char(1) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'VLR_LIMITE_CREDITO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  VLR_LIMITE_CREDITO decimal(12,2) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_VALOR_CORRIGIDO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  FLAG_VALOR_CORRIGIDO char(1) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_DEBITO_CUPOM') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD FLAG_DEBITO_CUPOM char(1) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DIAS_BACKUP') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  DIAS_BACKUP decimal(3,0) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_RESPONSAVEL') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COD_RESPONSAVEL varchar(5) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine

            ' SENHA is varchar(32) NOT NULL. On an upgraded table its DEFAULT ('') gives existing
            ' rows an empty string, and since varchar does not pad, that value really has zero
            ' length, unlike the char(1) defaults. COMISSAO_VENDA is decimal(5,2) while
            ' COMISSAO_ENTREGA is decimal(12,2), so the two accept different ranges: 1500.00 fits
            ' only the second. The phone and fax columns are nullable varchar(15); being text,
            ' they keep any leading zeros that a numeric type would drop.
            _comando = _comando & vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COMISSAO_VENDA') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COMISSAO_VENDA decimal(5,2) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COMISSAO_ENTREGA') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD COMISSAO_ENTREGA decimal(12,2) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_TICKET_SIMPLIFICADO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  FLAG_TICKET_SIMPLIFICADO char(1) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'SENHA') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  SENHA varchar(32) not null DEFAULT ('') " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_FONE') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  NRO_FONE varchar(15) null  " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_FAX') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  NRO_FAX varchar(15) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine

            ' NRO_DDD is varchar(3) and is stored apart from NRO_CELULAR's varchar(15); nothing in
            ' the script links the two. DTA_NASCIMENTO is a nullable datetime that stays NULL on
            ' existing rows. The datetime type has a fixed lower bound, so very old dates are
            ' rejected on insert. FLAG_FIXA_PROMOCAO and FLAG_MILHAGEM are char(1), and COD_USER
            ' is varchar(5). The extra spaces and blank lines inside some fragments only change
            ' the layout of the text.
            _comando = _comando & vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_CELULAR') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  NRO_CELULAR varchar(15) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'NRO_DDD') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  NRO_DDD varchar(3) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_NASCIMENTO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  DTA_NASCIMENTO datetime null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_FIXA_PROMOCAO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD   FLAG_FIXA_PROMOCAO char(1) null " & vbNewLine &
                       "          " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_MILHAGEM') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  FLAG_MILHAGEM char(1) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_USER') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COD_USER varchar(5) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine

            ' FLAG_GERA_COD_DEPENDENTE is the last NOT NULL column. Like STATUS_CLIENTE, it is
            ' char(1) with DEFAULT (''), so existing rows receive a single space. DSC_EXTERNO and
            ' DSC_PARAMETRO are declared NULL here but have no nullability keyword in the creation
            ' branch, so on a new table their nullability depends on the session's ANSI null
            ' default. The DEFAULT constraints added in this branch get names generated by SQL
            ' Server, so dropping one later means looking its name up first.
            _comando = _comando & vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DTA_ALTERACAO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  DTA_ALTERACAO datetime null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_SEXO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  FLAG_SEXO char(1) null " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLAG_GERA_COD_DEPENDENTE') " & vbNewLine &
                       "         BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD FLAG_GERA_COD_DEPENDENTE char(1) not null DEFAULT ('') " & vbNewLine &
                       " " & vbNewLine &
                       "        END " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_EXTERNO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  COD_EXTERNO varchar(20) null  " & vbNewLine &
                       "  " & vbNewLine &
                       "        END  " & vbNewLine &
                       "  " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'FLG_PBM') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD  FLG_PBM varchar(2) null  " & vbNewLine &
                       "  " & vbNewLine &
                       "        END  " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DSC_EXTERNO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD DSC_EXTERNO varchar(200) null  " & vbNewLine &
                       "  " & vbNewLine &
                       "        END  " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'DSC_PARAMETRO') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD DSC_PARAMETRO varchar(200) null  " & vbNewLine &
                       "  " & vbNewLine &
                       "        END  " & vbNewLine

            ' COD_FABRICANTE, COD_FORNECEDOR and COD_PBM are added without a nullability keyword,
            ' as in the creation branch, so both paths follow the same ANSI null default for them.
            ' The final END on the last appended line closes the BEGIN opened after ELSE. A column
            ' check appended after that END would run on both paths instead of only against an
            ' existing table.
            _comando = _comando & vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_FABRICANTE') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD COD_FABRICANTE VARCHAR(7)  " & vbNewLine &
                       "  " & vbNewLine &
                       "        END  " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_FORNECEDOR') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD COD_FORNECEDOR VARCHAR(7)  " & vbNewLine &
                       "  " & vbNewLine &
                       "        END  " & vbNewLine &
                       vbTab & vbTab & "IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & "WHERE OBJECT_ID =  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & " (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CLIENTE') AND  " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "  NAME = 'COD_PBM') " & vbNewLine &
                       "        BEGIN " & vbNewLine &
                       vbTab & vbTab & vbTab & "ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & vbTab & vbTab & vbTab & "ADD COD_PBM VARCHAR(2)  " & vbNewLine &
                       "  " & vbNewLine &
                       "        END  " & vbNewLine &
                       "END  " & vbNewLine

            ' The primary-key block sits outside the IF/ELSE and runs on every path. Its guard
            ' searches sys.objects for any object named TB_CLIENTE_PK, not only a key on this
            ' table, so an object of that name elsewhere in the database also skips it. Adding the
            ' key requires COD_CLIENTE to be unique across existing rows. If several rows share a
            ' value, for instance several '' values written by the COD_CLIENTE default on upgrade,
            ' the ALTER fails. It also fails if the table already has a primary key under another
            ' name, because a table can have only one.
            _comando = _comando & " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CLIENTE_PK') " & vbNewLine &
                       " BEGIN " & vbNewLine &
                       "      ALTER TABLE TB_CLIENTE " & vbNewLine &
                       vbTab & "         ADD CONSTRAINT TB_CLIENTE_PK PRIMARY KEY (COD_CLIENTE) " & vbNewLine &
                       " END " & vbNewLine

        Catch ex As Exception
            ' Any exception while assembling the text discards what was built and returns
            ' String.Empty, so callers receive either the complete script or an empty string. The
            ' exception is neither rethrown nor recorded here, so an empty result is the only sign
            ' that assembly failed.
            _comando = String.Empty
        End Try
        ' Returns the script for a caller to execute. It contains no GO separators, so it can be
        ' submitted as one command text and reaches SQL Server as a single batch.
        Return _comando
    End Function

End Class
