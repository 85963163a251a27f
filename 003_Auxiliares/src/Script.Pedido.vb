' Builds, without running it, one T-SQL batch that brings the TB_PEDIDO table into a fixed shape
' on SQL Server, whether or not the table already exists. If sys.tables has no TB_PEDIDO, the
' batch creates the table with every column. Otherwise it checks each column by name in
' sys.columns and adds only the ones that are missing. After either branch, it adds the
' three-column primary key unless an object with that key's name already exists. The batch can be
' run again and again, because each step first checks whether its work is already done.
Partial Public Class Script
    ''' <summary>
    ''' Create/Update TB_PEDIDO
    ''' </summary>
    Private Shared Function Pedido() As String
        ' Declared outside the Try so that the Catch can reset it and the Return after End Try can
        ' still read it.
        Dim SQL As String
        ' Every piece below is appended to the same string in order. The pieces build up the
        ' nesting of the batch: the IF/ELSE on the table, the per-column IF blocks inside the
        ' ELSE, and then the separate primary key step.
        Try


            ' This branch runs only when the table is missing, so it sets up fresh databases. It
            ' lists every column with its final type. IDE_PEDIDO, COD_LOJA and COD_RELACIONA are
            ' NOT NULL because the primary key added at the end is built on them. The DECIMAL(6,2)
            ' columns hold values up to 9999.99, and the DECIMAL(11,3) columns hold values up to
            ' 99999999.999 (eight integer digits and three decimals). Any column added here must
            ' also get a matching guarded ADD in the ELSE branch, or existing databases will never
            ' receive it.
            SQL = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO')  " + vbCrLf + _
            "BEGIN " + vbCrLf + _
            "CREATE TABLE TB_PEDIDO( " + vbCrLf + _
            "			 IDE_PEDIDO INT IDENTITY(1,1) NOT NULL," + vbCrLf + _
            "			 COD_LOJA VARCHAR(10) NOT NULL," + vbCrLf + _
            "			 COD_RELACIONA VARCHAR(7) NOT NULL," + vbCrLf + _
            "			 COD_USER VARCHAR(5), " + vbCrLf + _
            "			 DTA_EMISSAO DATETIME," + vbCrLf + _
            "			 DSC_CABECARIO VARCHAR(30), " + vbCrLf + _
            "			 DTA_ENTREGA DATETIME, " + vbCrLf + _
            "			 FLAG_TAB VARCHAR(3), " + vbCrLf + _
            "			 STATUS_PEDIDO CHAR(1), " + vbCrLf + _
            "			 PER_DESF DECIMAL (6,2), " + vbCrLf + _
            "			 PER_DES1 DECIMAL (6,2), " + vbCrLf + _
            "			 PER_DES2 DECIMAL (6,2), " + vbCrLf + _
            "			 PER_DES3 DECIMAL (6,2), " + vbCrLf + _
            "			 VLR_FRETE DECIMAL (11,3), " + vbCrLf + _
            "			 VLR_RETIDO DECIMAL(11,3), " + vbCrLf + _
            "			 VLR_OUTROS DECIMAL (11,3), " + vbCrLf + _
            "			 VLR_SUBSTITUICAO DECIMAL(11,3), " + vbCrLf + _
            "			 VLR_BRUTO DECIMAL (11,3), " + vbCrLf + _
            "			 VLR_LIQUIDO DECIMAL (11,3), " + vbCrLf + _
            "			 VLR_IPI DECIMAL (11,3), " + vbCrLf + _
            "			 VLR_REPASSE DECIMAL (11,3), " + vbCrLf + _
            "			 VLR_DESF DECIMAL (11,3), " + vbCrLf + _
            "			 VLR_DES1 DECIMAL (11,3), " + vbCrLf + _
            "			 VLR_DES2 DECIMAL (11,3), " + vbCrLf + _
            "			 VLR_DES3 DECIMAL (11,3), " + vbCrLf + _
            "			 FLAG_PEDIDO CHAR(1), " + vbCrLf + _
            "			 FLAG_RELACIONA CHAR(1), " + vbCrLf + _
            "			 NRO_PEDIDO VARCHAR(15), " + vbCrLf + _
            "         FLAG_TRANSMITIDO VARCHAR(2)) " + vbCrLf + _
            " " + vbCrLf + _
            "END " + vbCrLf
            ' This branch runs only when the table already exists. For each column, it finds the
            ' table's OBJECT_ID through sys.tables and searches sys.columns for the column name,
            ' running ALTER TABLE ADD only when no row is found. It never changes the type, size
            ' or nullability of a column that is already there. So editing a type in the CREATE
            ' branch affects new databases only. In SQL Server, adding the IDENTITY column to a
            ' table that has rows numbers those rows, and adding COD_LOJA and COD_RELACIONA as NOT
            ' NULL with DEFAULT('') fills existing rows with an empty string. Both keep the key
            ' columns non-null for the primary key step.
            SQL += "ELSE " + vbCrLf + _
                    "BEGIN " + vbCrLf + _
                    " " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'IDE_PEDIDO') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  IDE_PEDIDO INT IDENTITY(1,1) NOT NULL " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'COD_LOJA') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  COD_LOJA VARCHAR(10) NOT NULL DEFAULT('')" + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'COD_RELACIONA') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  COD_RELACIONA VARCHAR(7) NOT NULL DEFAULT('')" + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'COD_USER') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  COD_USER VARCHAR(5) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf
            ' The batch continues inside the same ELSE block. These date and text columns are
            ' added as nullable and have no default, so rows that already exist get NULL in them.
            ' Each block repeats the same lookup pattern. A new column copied from one of these
            ' blocks needs its name changed in both the NAME test and the ADD clause.
            SQL += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'DTA_EMISSAO') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  DTA_EMISSAO DATETIME " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'DSC_CABECARIO') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  DSC_CABECARIO VARCHAR(30) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'DTA_ENTREGA') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  DTA_ENTREGA DATETIME " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'FLAG_TAB') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  FLAG_TAB VARCHAR(3) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'STATUS_PEDIDO') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  STATUS_PEDIDO CHAR(1) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf
            ' The batch is still inside the ELSE. The PER_ columns use DECIMAL(6,2) and the VLR_
            ' columns use DECIMAL(11,3), the same types as in the CREATE branch. Because neither
            ' branch changes an existing column, the two definitions of each column have to be
            ' kept identical by hand. The extra blank line in the VLR_FRETE block is only
            ' whitespace and does not change how the statement runs.
            SQL += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'PER_DESF') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  PER_DESF DECIMAL (6,2) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'PER_DES1') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  PER_DES1 DECIMAL (6,2) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'PER_DES2') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  PER_DES2 DECIMAL (6,2) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'PER_DES3') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  PER_DES3 DECIMAL (6,2) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'VLR_FRETE') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  VLR_FRETE DECIMAL (11,3) " + vbCrLf + _
                    " " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'VLR_RETIDO') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  VLR_RETIDO DECIMAL(11,3) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf
            ' This part continues the ELSE with the rest of the value columns. They are all
            ' nullable DECIMAL(11,3) with no default, so adding any of them to a populated table
            ' leaves NULL in existing rows rather than zero. Code that sums these columns over
            ' older rows has to allow for that.
            SQL += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'VLR_OUTROS') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  VLR_OUTROS DECIMAL (11,3) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'VLR_SUBSTITUICAO') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  VLR_SUBSTITUICAO DECIMAL(11,3) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'VLR_BRUTO') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  VLR_BRUTO DECIMAL (11,3) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'VLR_LIQUIDO') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  VLR_LIQUIDO DECIMAL (11,3) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'VLR_IPI') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  VLR_IPI DECIMAL (11,3) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'VLR_REPASSE') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  VLR_REPASSE DECIMAL (11,3) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'VLR_DESF') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  VLR_DESF DECIMAL (11,3) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'VLR_DES1') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  VLR_DES1 DECIMAL (11,3) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'VLR_DES2') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  VLR_DES2 DECIMAL (11,3) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf
            ' This last part of the per-column checks covers VLR_DES3 and the flag and number
            ' columns, and it ends with the END that closes the ELSE opened before the column
            ' checks. Any new column check must go before that END. If it goes after, it falls
            ' outside the ELSE and runs even when the table was just created. The column checks
            ' would still pass, but the nesting of the batch would no longer match the two
            ' branches.
            SQL += "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'VLR_DES3') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  VLR_DES3 DECIMAL (11,3) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'FLAG_PEDIDO') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  FLAG_PEDIDO CHAR(1) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'FLAG_RELACIONA') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  FLAG_RELACIONA CHAR(1) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'NRO_PEDIDO') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  NRO_PEDIDO VARCHAR(15) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " + vbCrLf + _
                    "					WHERE OBJECT_ID =   " + vbCrLf + _
                    "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO') AND " + vbCrLf + _
                    "						  NAME = 'FLAG_TRANSMITIDO') " + vbCrLf + _
                    "		BEGIN   " + vbCrLf + _
                    "			ALTER TABLE  TB_PEDIDO " + vbCrLf + _
                    "				ADD  FLAG_TRANSMITIDO VARCHAR(2) " + vbCrLf + _
                    " " + vbCrLf + _
                    "		END   " + vbCrLf + _
                    " " + vbCrLf + _
                    "END " + vbCrLf

            ' This step sits outside both branches, so it runs whether the table was just created
            ' or already existed. The guard looks up only the name TB_PEDIDO_PK in sys.objects, so
            ' a constraint with that name already in place makes the step do nothing. Renaming the
            ' key means changing both the lookup and the ADD CONSTRAINT. The key is composite over
            ' IDE_PEDIDO, COD_LOJA and COD_RELACIONA, so all three must be non-null in every row
            ' when this runs. The branches above make sure of that.
            SQL += "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PEDIDO_PK')" + vbCrLf + _
                 "BEGIN " + vbCrLf + _
                 "    ALTER TABLE TB_PEDIDO  " + vbCrLf + _
                 "	      ADD CONSTRAINT TB_PEDIDO_PK PRIMARY KEY (IDE_PEDIDO,COD_LOJA,COD_RELACIONA)  " + vbCrLf + _
                 " " + vbCrLf + _
                 "END " + vbCrLf
        Catch ex As Exception
            ' If anything in the Try throws, the method returns an empty string in place of a
            ' partial batch. That is the only way this method reports a failure.
            SQL = String.Empty
        End Try
        ' The result is plain T-SQL with CRLF line breaks and no GO separators, so it runs as a
        ' single batch. Nothing is executed against a database here.
        Return SQL
    End Function
End Class
