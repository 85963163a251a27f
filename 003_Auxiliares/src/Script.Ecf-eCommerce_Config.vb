' Builds T-SQL script text that creates, or brings up to date, four tables: TB_ECF, tb_ecomc,
' tb_ecomd and TB_ECOMMERCE_CONFIG. None of the functions touch a database themselves; each only
' returns a string, so when and in what order the scripts run is left to the caller. Ecf writes
' its whole script by hand, with existence checks against the SQL Server catalog views. The other
' three describe columns as CreateTableDefault entries and get their table text from
' CreateTableDefault.StringCreate. The two tb_ecom functions also append a key statement built by
' AlterColumnName.StringSQLKey. The functions share no state; each builds its lists and string
' locally.
Partial Public Class Script

    ''' <summary>
    ''' Returns one script that can be run repeatedly. On a database without TB_ECF it creates the
    ''' table with all 23 columns. On one that already has the table, it adds only the columns not
    ''' yet present, so an older TB_ECF reaches the same shape without dropping rows. The primary
    ''' key step runs after either branch.
    ''' </summary>
    Private Shared Function Ecf() As String
        Dim vSQL As String
        ' In the ELSE branch each column is looked up in SYS.COLUMNS by name and by the OBJECT_ID
        ' of the table found by name in SYS.TABLES, and it is added only if absent. DTA_ECF,
        ' NRO_TERMINAL and COD_LOJA are NOT NULL, so when they are added to an existing table they
        ' carry defaults (GETDATE() and empty strings), which SQL Server writes into rows already
        ' there. The nullable columns are left NULL on old rows. A new column must go both into
        ' CREATE TABLE and into its own check block, or one of the two paths will lack it.
        vSQL = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ECF') " & vbCrLf & _
               " BEGIN " & vbCrLf & _
               " 		CREATE TABLE TB_ECF( " & vbCrLf & _
               " 			DTA_ECF DATETIME NOT NULL, " & vbCrLf & _
               " 			NRO_TERMINAL VARCHAR(3) NOT NULL, " & vbCrLf & _
               " 			COD_LOJA VARCHAR(10) NOT NULL, " & vbCrLf & _
               " 			NRO_SERIE VARCHAR(30), " & vbCrLf & _
               " 			DTA_REDUCAO DATETIME, " & vbCrLf & _
               " 			NRO_REINICIO VARCHAR(6), " & vbCrLf & _
               " 			COO_INICIAL VARCHAR(9), " & vbCrLf & _
               " 			COO_FINAL VARCHAR(9), " & vbCrLf & _
               " 			COO_REDUCAOZ VARCHAR(6), " & vbCrLf & _
               " 			NRO_VENDA_INICIAL VARCHAR(7), " & vbCrLf & _
               " 			NRO_VENDA_FINAL VARCHAR(7), " & vbCrLf & _
               " 			NRO_GTINICIAL DECIMAL(16,2), " & vbCrLf & _
               " 			NRO_GTFINAL DECIMAL(16,2), " & vbCrLf & _
               " 			VLR_BRUTO DECIMAL(16,2), " & vbCrLf & _
               " 			VLR_NAO_FISCAL DECIMAL(16,2), " & vbCrLf & _
               " 			QTD_CANCELADO INT, " & vbCrLf & _
               " 			VLR_ACRESCIMO DECIMAL(16,2), " & vbCrLf & _
               " 			VLR_CANCELAMENTO DECIMAL(16,2), " & vbCrLf & _
               "  			VLR_DESCONTO DECIMAL(16,2), " & vbCrLf & _
               " 			NRO_REDUCAOZ VARCHAR(6), " & vbCrLf & _
               "          NRO_FABRICACAO VARCHAR(50), " & vbCrLf & _
               " 			CCF_INICIAL VARCHAR(6), " & vbCrLf & _
               " 			CCF_FINAL VARCHAR(6)) " & vbCrLf & _
               " END " & vbCrLf & _
               " ELSE " & vbCrLf & _
               " BEGIN " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ECF' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD DTA_ECF DATETIME NOT NULL DEFAULT GETDATE() " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_TERMINAL' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD NRO_TERMINAL VARCHAR(3) NOT NULL DEFAULT '' " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT '' " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_SERIE' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD NRO_SERIE VARCHAR(30) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_REDUCAO' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD DTA_REDUCAO DATETIME " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_REINICIO' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD NRO_REINICIO VARCHAR(6) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COO_INICIAL' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD COO_INICIAL VARCHAR(9) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COO_FINAL' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD COO_FINAL VARCHAR(9) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COO_REDUCAOZ' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD COO_REDUCAOZ VARCHAR(6) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_VENDA_INICIAL' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD NRO_VENDA_INICIAL VARCHAR(7) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_VENDA_FINAL' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD NRO_VENDA_FINAL VARCHAR(7) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_GTINICIAL' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD NRO_GTINICIAL DECIMAL(16,2) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_GTFINAL' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD NRO_GTFINAL DECIMAL(16,2) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_BRUTO' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD VLR_BRUTO DECIMAL(16,2) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_NAO_FISCAL' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD VLR_NAO_FISCAL DECIMAL(16,2) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'QTD_CANCELADO' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD QTD_CANCELADO INT " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_ACRESCIMO' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD VLR_ACRESCIMO DECIMAL(16,2) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CANCELAMENTO' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD VLR_CANCELAMENTO DECIMAL(16,2) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_DESCONTO' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD VLR_DESCONTO DECIMAL(16,2) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_REDUCAOZ' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD NRO_REDUCAOZ VARCHAR(6) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_FABRICACAO' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD NRO_FABRICACAO VARCHAR(50) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'CCF_INICIAL' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD CCF_INICIAL VARCHAR(6) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'CCF_FINAL' AND  " & vbCrLf & _
               " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ECF')) " & vbCrLf & _
               " 		BEGIN " & vbCrLf & _
               " 			ALTER TABLE TB_ECF " & vbCrLf & _
               " 				ADD CCF_FINAL VARCHAR(6) " & vbCrLf & _
               " 		END " & vbCrLf & _
               " END " & vbCrLf
        ' This step is outside the IF/ELSE, so it runs whether the table was just created or only
        ' altered, and it detects the key by the constraint name TB_ECF_PK in SYS.OBJECTS. Its
        ' three columns are the ones declared NOT NULL in both branches, as a primary key
        ' requires. If existing rows repeat the same DTA_ECF, NRO_TERMINAL and COD_LOJA, the ALTER
        ' fails and no key is created.
        vSQL += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ECF_PK') " & vbCrLf & _
                " BEGIN " & vbCrLf & _
                " 	ALTER TABLE TB_ECF  " & vbCrLf & _
                " 		ADD CONSTRAINT TB_ECF_PK PRIMARY KEY(DTA_ECF, NRO_TERMINAL, COD_LOJA) " & vbCrLf & _
                " END " & vbCrLf
        ' The text contains no GO separator, so the table part and the key part can be sent
        ' together as one batch. Amounts in this table are DECIMAL(16,2): up to 14 digits before
        ' the point and 2 after, e.g. 99999999999999.99 at most.
        Return vSQL
    End Function
    ''' <summary>
    ''' Returns the script for tb_ecomc. The script is the table text from
    ''' CreateTableDefault.StringCreate, built from the column list and the key column list,
    ''' followed by primary key text from AlterColumnName.StringSQLKey.
    ''' </summary>
    Private Shared Function Criar_ECOMC() As String
        Dim vSQL As String
        ' ListaCreate holds the column name and type text pairs in declaration order, and
        ' ListaAlter holds the single key entry.
        Dim ListaCreate As List(Of CreateTableDefault) = New List(Of CreateTableDefault)
        Dim ListaAlter As List(Of AlterColumnName) = New List(Of AlterColumnName)

        Dim vTable As String = "tb_ecomc"
        ' These are the six key columns, and each is declared below as not null with a default, as
        ' a primary key column must be non-null. The same string is handed both to StringCreate
        ' and to the AlterColumnName entry, so changing a key column here keeps both steps in
        ' step.
        Dim vCamposPK As String = "cod_loja, dta_orcamento, nro_orcamento, nro_ecommerce, cod_ecommerce, sts_ecommerce"
        ' The string starts empty so the two += steps append the create text and then the key
        ' text, in that order.
        vSQL = ""
        'inclui os campos no create
        ListaCreate.Add(New CreateTableDefault("cod_loja", "varchar(04) not null default ''"))
        ' cod_loja is varchar(04) here and in tb_ecomd, but VARCHAR(10) in TB_ECF and
        ' TB_ECOMMERCE_CONFIG. Store codes longer than four characters therefore fit only in the
        ' latter two tables.
        ListaCreate.Add(New CreateTableDefault("dta_orcamento", "datetime not null default getdate()"))
        ListaCreate.Add(New CreateTableDefault("nro_orcamento", "varchar(07) not null default ''"))
        ListaCreate.Add(New CreateTableDefault("nro_ecommerce", "varchar(30) not null default ''"))
        ListaCreate.Add(New CreateTableDefault("cod_ecommerce", "varchar(02) not null default ''"))
        ListaCreate.Add(New CreateTableDefault("sts_ecommerce", "varchar(02) not null default ''"))
        ' The columns from here on are nullable. The money columns use decimal(12,4), with up to 8
        ' digits before the point and 4 after, so 12345678.1234 fits but 123456789.0 does not.
        ListaCreate.Add(New CreateTableDefault("dta_down", "datetime"))
        ListaCreate.Add(New CreateTableDefault("vlr_venda", "decimal(12,4)"))
        ListaCreate.Add(New CreateTableDefault("vlr_itens", "decimal(12,4)"))
        ListaCreate.Add(New CreateTableDefault("vlr_descontos", "decimal(12,4)"))
        ListaCreate.Add(New CreateTableDefault("vlr_frete", "decimal(12,4)"))
        ListaCreate.Add(New CreateTableDefault("vlr_taxa", "decimal(12,4)"))
        ListaCreate.Add(New CreateTableDefault("ide_pedido", "varchar(20)"))
        ListaCreate.Add(New CreateTableDefault("ide_pedido_remessa", "varchar(40)"))
        ListaCreate.Add(New CreateTableDefault("nro_controle", "varchar(100)"))
        ListaCreate.Add(New CreateTableDefault("ide_recibo_pedido", "varchar(40)"))
        ListaCreate.Add(New CreateTableDefault("ide_plp", "varchar(20)"))
        ListaCreate.Add(New CreateTableDefault("dta_hra_fechamentoplp", "datetime"))

        ' The key column list travels with the table name and the column entries, so StringCreate
        ' receives the full description of the table in one call.
        vSQL += CreateTableDefault.StringCreate(vTable, vCamposPK, ListaCreate)
        'TB_ECOMC - chave primária
        ListaAlter.Add(New AlterColumnName("cod_ecommerce", vCamposPK, vTable & "_PK", "I", 0, 0))
        ' The key text is appended after the create text. Run top to bottom, the script therefore
        ' reaches the key statement with the table's columns already defined.
        vSQL += AlterColumnName.StringSQLKey(vTable, ListaAlter)
        Return vSQL
    End Function
    ''' <summary>
    ''' Builds tb_ecomd the same way as Criar_ECOMC, from the tb_ecomc key columns plus
    ''' product-level columns.
    ''' </summary>
    Private Shared Function Criar_ECOMD() As String
        Dim vSQL As String
        Dim ListaCreate As List(Of CreateTableDefault) = New List(Of CreateTableDefault)
        Dim ListaAlter As List(Of AlterColumnName) = New List(Of AlterColumnName)

        Dim vTable As String = "tb_ecomd"
        ' This is the tb_ecomc key plus cod_produto, so several rows can share one tb_ecomc key as
        ' long as each has a different cod_produto. A second row with the same product under the
        ' same six values breaks the key.
        Dim vCamposPK As String = "cod_loja, dta_orcamento, nro_orcamento, nro_ecommerce, cod_ecommerce, sts_ecommerce, cod_produto"
        vSQL = ""
        'inclui os campos no create
        ListaCreate.Add(New CreateTableDefault("cod_loja", "varchar(04) not null default ''"))
        ListaCreate.Add(New CreateTableDefault("dta_orcamento", "datetime not null default getdate()"))
        ListaCreate.Add(New CreateTableDefault("nro_orcamento", "varchar(07) not null default ''"))
        ListaCreate.Add(New CreateTableDefault("nro_ecommerce", "varchar(30) not null default ''"))
        ListaCreate.Add(New CreateTableDefault("cod_ecommerce", "varchar(02) not null default ''"))
        ListaCreate.Add(New CreateTableDefault("sts_ecommerce", "varchar(02) not null default ''"))
        ' cod_produto joins the key, so like the other key columns it is not null with default ''.
        ' Values are limited to 14 characters.
        ListaCreate.Add(New CreateTableDefault("cod_produto", "varchar(14) not null default ''"))
        ListaCreate.Add(New CreateTableDefault("ide_produto", "varchar(30)"))
        ListaCreate.Add(New CreateTableDefault("qtd_produto", "decimal(12,4)"))
        ListaCreate.Add(New CreateTableDefault("vlr_item", "decimal(12,4)"))
        ListaCreate.Add(New CreateTableDefault("vlr_desc_2", "decimal(12,4)"))
        ListaCreate.Add(New CreateTableDefault("vlr_desc_3", "decimal(12,4)"))
        ListaCreate.Add(New CreateTableDefault("vlr_venda", "decimal(12,4)"))
        ListaCreate.Add(New CreateTableDefault("vlr_frete", "decimal(12,4)"))
        ListaCreate.Add(New CreateTableDefault("vlr_taxa", "decimal(12,4)"))
        ' qtd_peso uses decimal(9,4), which is narrower than the money columns: at most
        ' 99999.9999.
        ListaCreate.Add(New CreateTableDefault("qtd_peso", "decimal(9,4)"))
        ListaCreate.Add(New CreateTableDefault("dsc_transportadora", "varchar(50)"))
        ListaCreate.Add(New CreateTableDefault("ide_transportadora", "varchar(20)"))
        ListaCreate.Add(New CreateTableDefault("nro_track", "varchar(30)"))
        ListaCreate.Add(New CreateTableDefault("sts_track", "varchar(02)"))
        ListaCreate.Add(New CreateTableDefault("ide_recibo_tracking", "varchar(40)"))

        ' The create text is appended to the empty vSQL first, ahead of the key text, as in
        ' Criar_ECOMC.
        vSQL += CreateTableDefault.StringCreate(vTable, vCamposPK, ListaCreate)
        'TB_ECOMD - chave primária
        ListaAlter.Add(New AlterColumnName("cod_ecommerce", vCamposPK, vTable & "_PK", "I", 0, 0))
        ' This is the last piece appended, so the returned script ends with the key statement.
        vSQL += AlterColumnName.StringSQLKey(vTable, ListaAlter)
        Return vSQL
    End Function

    ''' <summary>
    ''' Returns the script for TB_ECOMMERCE_CONFIG. Unlike the two tb_ecom functions, no
    ''' AlterColumnName step follows; the key column names are passed only to StringCreate.
    ''' </summary>
    Private Shared Function eCommerce_Config() As String
        Dim vSQL As String
        Dim ListaCreate As List(Of CreateTableDefault) = New List(Of CreateTableDefault)
        ' The three columns named in the key list, COD_ECOMMERCE, STATUS_ECOMMERCE and COD_LOJA,
        ' are NOT NULL DEFAULT ''. Only DTA_ULT_ALTERACAO may be null.
        ListaCreate.Add(New CreateTableDefault("COD_ECOMMERCE", "VARCHAR(2) NOT NULL DEFAULT ''"))
        ListaCreate.Add(New CreateTableDefault("DSC_ECOMMERCE", "VARCHAR(30) NOT NULL DEFAULT ''"))
        ListaCreate.Add(New CreateTableDefault("STATUS_ECOMMERCE", "VARCHAR(1) NOT NULL DEFAULT ''"))
        ListaCreate.Add(New CreateTableDefault("COD_LOJA", "VARCHAR(10) NOT NULL DEFAULT ''"))
        ListaCreate.Add(New CreateTableDefault("DTA_ULT_ALTERACAO", "DATETIME"))
        ' vSQL is assigned directly rather than started empty, since only one piece of text is
        ' produced. The key list names COD_LOJA first, an order different from the one in which
        ' the columns are added.
        vSQL = CreateTableDefault.StringCreate("TB_ECOMMERCE_CONFIG", "COD_LOJA, STATUS_ECOMMERCE, COD_ECOMMERCE", ListaCreate)
        Return vSQL
    End Function
End Class
