' Builds idempotent SQL Server scripts that bring four tables to a known shape: order items, PIS
' rates, chart of accounts and payment plans. Each function returns one T-SQL string and does not
' run it. The script creates the table when it is absent; otherwise it adds each missing column,
' and then it adds the primary key only if no object with that key's name exists, so running it
' again on an up-to-date database changes nothing. The functions are private to the partial Script
' class, so only other parts of that class can call them, and they share no state.
Imports System.Security.Cryptography
Imports System.ServiceProcess
Imports System.Data.SqlClient

Partial Public Class Script


    ''' <summary>
    ''' Returns the script for TB_PEDIDO_PRODUTO. The result is built in the implicit return
    ''' variable named after the function: the first assignment holds the create-or-upgrade block
    ''' and the second appends the primary-key check. The text is plain string literals with no
    ''' parameters, so the same call always yields the same script. Every line ends with vbCrLf,
    ''' which keeps words apart where a literal has no trailing space; "ALTER TABLE
    ''' TB_PEDIDO_PRODUTO" followed directly by "ADD" would otherwise become TB_PEDIDO_PRODUTOADD.
    ''' </summary>
    Private Shared Function Pedido_Produto() As String

        ' On any exception the function returns an empty string instead of a partial script. A
        ' caller that executes the result should therefore treat an empty string as having nothing
        ' to run.
        Try
            ' On a new database the CREATE branch makes the table with no key, and the appended
            ' block adds one. On an existing table the ELSE branch checks every column in
            ' sys.columns by name and adds each missing one. Columns added as NOT NULL carry a
            ' DEFAULT, because SQL Server rejects a NOT NULL column added to a table that already
            ' has rows unless a default fills those rows. NRO_CFOP gets '1102' only on this
            ' upgrade path; a freshly created table has no default on it, so inserts must supply
            ' it. Inside the ELSE branch, an existing TB_PEDIDO_PRODUTO_PK is always dropped and
            ' rebuilt over the five columns.
            Pedido_Produto = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO')  " & vbCrLf &
                       "BEGIN " & vbCrLf &
                       "CREATE TABLE TB_PEDIDO_PRODUTO( " & vbCrLf &
                       "			 COD_PRODUTO VARCHAR(14) NOT NULL," & vbCrLf &
                       "			 DSC_PRODUTO VARCHAR(50), " & vbCrLf &
                       "			 NRO_LINDT VARCHAR(3), " & vbCrLf &
                       "			 IDE_PEDIDO NUMERIC(7,0) NOT NULL," & vbCrLf &
                       "			 QTA_ATENDIDA DECIMAL (11,3), " & vbCrLf &
                       "			 QTA_EMBALAGEM DECIMAL (11,3), " & vbCrLf &
                       "			 QTA_PEDIDA DECIMAL (11,3), " & vbCrLf &
                       "			 QTA_PENDENTE DECIMAL (11,3), " & vbCrLf &
                       "			 STATUS_PEDIDO_PRODUTO CHAR(1), " & vbCrLf &
                       "			 VLR_DESC1 DECIMAL (11,3), " & vbCrLf &
                       "			 VLR_DESC2  DECIMAL (11,3), " & vbCrLf &
                       "			 VLR_DESC3  DECIMAL (11,3), " & vbCrLf &
                       "			 VLR_VENDA DECIMAL (11,3), " & vbCrLf &
                       "			 NRO_PEDIDO VARCHAR(15) NOT NULL," & vbCrLf &
                       "			 COD_LOJA VARCHAR(10) NOT NULL, " & vbCrLf &
                       "         NRO_CFOP VARCHAR(7) NOT NULL) " & vbCrLf &
                       " " & vbCrLf &
                       "END " & vbCrLf &
                       "ELSE " & vbCrLf &
                       "BEGIN " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'COD_PRODUTO') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO " & vbCrLf &
                       "				ADD  COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('') " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'DSC_PRODUTO') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  DSC_PRODUTO VARCHAR(50) " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'NRO_LINDT') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  NRO_LINDT VARCHAR(3) " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'IDE_PEDIDO') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  IDE_PEDIDO NUMERIC(7,0) NOT NULL DEFAULT (0) " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'QTA_ATENDIDA') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  QTA_ATENDIDA DECIMAL (11,3) " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'QTA_EMBALAGEM') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  QTA_EMBALAGEM DECIMAL (11,3) " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'QTA_PEDIDA') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  QTA_PEDIDA DECIMAL (11,3) " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'QTA_PENDENTE') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  QTA_PENDENTE DECIMAL (11,3) " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'STATUS_PEDIDO_PRODUTO') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  STATUS_PEDIDO_PRODUTO CHAR(1) " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'VLR_DESC1') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  VLR_DESC1 DECIMAL (11,3) " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'VLR_DESC2') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  VLR_DESC2  DECIMAL (11,3) " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'VLR_DESC3') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  VLR_DESC3  DECIMAL (11,3) " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'VLR_VENDA') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  VLR_VENDA DECIMAL (11,3) " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'NRO_PEDIDO') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  NRO_PEDIDO VARCHAR(15) NOT NULL DEFAULT ('') " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS  " & vbCrLf &
                       "					WHERE OBJECT_ID =   " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND " & vbCrLf &
                       "						  NAME = 'COD_LOJA') " & vbCrLf &
                       "		BEGIN   " & vbCrLf &
                       "			ALTER TABLE  TB_PEDIDO_PRODUTO" & vbCrLf &
                       "				ADD  COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbCrLf &
                       " " & vbCrLf &
                       "		END   " & vbCrLf &
                       " " & vbCrLf &
                       "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                       "					WHERE OBJECT_ID =  " & vbCrLf &
                       "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PEDIDO_PRODUTO') AND  " & vbCrLf &
                       "						  NAME = 'NRO_CFOP') " & vbCrLf &
                       "        BEGIN " & vbCrLf &
                       "			ALTER TABLE TB_PEDIDO_PRODUTO " & vbCrLf &
                       "				ADD  NRO_CFOP VARCHAR(7) NOT NULL DEFAULT ('1102') " & vbCrLf &
                       "        End " & vbCrLf &
                       " IF EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PEDIDO_PRODUTO_PK')" & vbCrLf &
                       "  BEGIN" & vbCrLf &
                       "      ALTER TABLE TB_PEDIDO_PRODUTO " & vbCrLf &
                       "            DROP CONSTRAINT TB_PEDIDO_PRODUTO_PK" & vbCrLf &
                       vbCrLf &
                       "     ALTER TABLE TB_PEDIDO_PRODUTO" & vbCrLf &
                       "            ADD CONSTRAINT TB_PEDIDO_PRODUTO_PK PRIMARY KEY (IDE_PEDIDO,NRO_PEDIDO,COD_PRODUTO,COD_LOJA,NRO_CFOP)" & vbCrLf &
                       "  END " & vbCrLf &
                       "END " & vbCrLf

            ' This block runs on both paths because it sits outside the IF/ELSE. After a fresh
            ' CREATE no key exists yet, so it adds TB_PEDIDO_PRODUTO_PK over IDE_PEDIDO,
            ' NRO_PEDIDO, COD_PRODUTO, COD_LOJA and NRO_CFOP. After an upgrade the ELSE branch has
            ' already rebuilt the key, so the check finds it and does nothing. A primary key needs
            ' all five columns to be NOT NULL, and both the CREATE and the ALTER paths declare
            ' them that way. The name lookup in sys.objects matches any object with that name, not
            ' only a constraint on this table.
            Pedido_Produto &=
                          " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PEDIDO_PRODUTO_PK') " & vbCrLf &
                          " BEGIN " & vbCrLf &
                          "     ALTER TABLE TB_PEDIDO_PRODUTO  " & vbCrLf &
                          "	      ADD CONSTRAINT TB_PEDIDO_PRODUTO_PK PRIMARY KEY (IDE_PEDIDO,NRO_PEDIDO,COD_PRODUTO,COD_LOJA,NRO_CFOP)  " & vbCrLf &
                          " END " & vbCrLf

        Catch ex As Exception

            ' The failure result is an empty string, not Nothing, so callers can concatenate or
            ' check length without a null test.
            Pedido_Produto = String.Empty

        End Try


    End Function
    ''' <summary>
    ''' Returns the script for TB_PIS in the same two parts: create-or-upgrade, then a conditional
    ''' primary key on COD_PIS and FLAG_PIS. FLAG_PIS belongs to the key, so one COD_PIS value can
    ''' appear once for each distinct flag. For example, the rows ('01','S') and ('01','N') can
    ''' coexist, but a second ('01','S') is rejected.
    ''' </summary>
    Private Shared Function Pis() As String

        ' Any exception turns the whole result into an empty string, matching the other builders
        ' in this class.
        Try
            ' When the table already exists, each column is added only if sys.columns lacks it.
            ' FLAG_PIS is added with DEFAULT('S') so existing rows get a value for the NOT NULL
            ' column, but the CREATE statement gives FLAG_PIS no default, so inserts into a
            ' freshly created table must supply it. COD_PIS is added with an empty-string default.
            ' An upgraded table whose old rows all got the same defaults can therefore hold
            ' duplicate key pairs before the key is added.
            Pis = "IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PIS') " & vbCrLf &
                  "BEGIN" & vbCrLf &
                  vbCrLf &
                  "CREATE TABLE TB_PIS(" & vbCrLf &
                  "			 COD_PIS VARCHAR(2) NOT NULL," & vbCrLf &
                  "			 PER_PIS DECIMAL(6,3)," & vbCrLf &
                  "         FLAG_PIS VARCHAR(2) NOT NULL, " & vbCrLf &
                  "			 DTA_ULT_ALTERACAO DATETIME)" & vbCrLf &
                  vbCrLf &
                  "END" & vbCrLf &
                  "ELSE" & vbCrLf &
                  "BEGIN" & vbCrLf &
                  vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                  "					WHERE OBJECT_ID = " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PIS') AND " & vbCrLf &
                  "						  NAME = 'COD_PIS')" & vbCrLf &
                  "        BEGIN" & vbCrLf &
                  "			ALTER TABLE TB_PIS" & vbCrLf &
                  "				ADD  COD_PIS VARCHAR(2) NOT NULL DEFAULT ('')" & vbCrLf &
                  vbCrLf &
                  "        End" & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                  "					WHERE OBJECT_ID = " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PIS') AND " & vbCrLf &
                  "						  NAME = 'PER_PIS')" & vbCrLf &
                  "        BEGIN" & vbCrLf &
                  "			ALTER TABLE TB_PIS" & vbCrLf &
                  "				ADD  PER_PIS DECIMAL(6,3)" & vbCrLf &
                  vbCrLf &
                  "        End" & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS " & vbCrLf &
                  "					WHERE OBJECT_ID = " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PIS') AND " & vbCrLf &
                  "						  NAME = 'FLAG_PIS')" & vbCrLf &
                  "        BEGIN" & vbCrLf &
                  "			ALTER TABLE TB_PIS" & vbCrLf &
                  "				ADD  FLAG_PIS VARCHAR(2) NOT NULL DEFAULT('S')" & vbCrLf &
                  vbCrLf &
                  "        End" & vbCrLf &
                  "	IF NOT EXISTS (SELECT * FROM SYS.COLUMNS" & vbCrLf &
                  "					WHERE OBJECT_ID = " & vbCrLf &
                  "						 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PIS') AND " & vbCrLf &
                  "						  NAME = 'DTA_ULT_ALTERACAO')" & vbCrLf &
                  "        BEGIN" & vbCrLf &
                  "			ALTER TABLE TB_PIS" & vbCrLf &
                  "				ADD  DTA_ULT_ALTERACAO DATETIME" & vbCrLf &
                  vbCrLf &
                  "        End" & vbCrLf &
                  vbCrLf &
                  "END" & vbCrLf

            ' This block runs after either branch. A new table gets its key here, and an existing
            ' table gets one only if no object named TB_PIS_PK exists yet. Unlike the order-items
            ' script, an existing key is never dropped, so a key with different columns stays as
            ' it is.
            Pis &=
                " IF NOT EXISTS (SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PIS_PK') " & vbCrLf &
                " BEGIN " & vbCrLf &
                "    ALTER TABLE TB_PIS " & vbCrLf &
                "	      ADD CONSTRAINT TB_PIS_PK PRIMARY KEY (COD_PIS, FLAG_PIS)" & vbCrLf &
                " END " & vbCrLf

        Catch ex As Exception

            ' On failure the caller receives an empty script rather than a partly built one.
            Pis = String.Empty

        End Try


    End Function
    ''' <summary>
    ''' Returns the script for TB_PLANO_CONTAS, built in three appends: the CREATE branch, the ELSE
    ''' branch that adds missing columns, and the primary-key check. The appends must stay in this
    ''' order, because the ELSE keyword in the second string only parses when it directly follows
    ''' the IF...BEGIN...END block that the first string leaves open. The key is the single column
    ''' COD_PLANO_CONTAS.
    ''' </summary>
    Private Shared Function Plano_Conta() As String
        ' An exception anywhere in the three appends yields an empty string, discarding any text
        ' already built.
        Try
            ' COD_PLANO_CONTAS is NOT NULL DEFAULT '' even at creation, so an insert that omits it
            ' stores an empty code. Because this column is the whole key, only one such row can
            ' exist. The other columns are nullable and have no defaults.
            Plano_Conta = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PLANO_CONTAS')" & vbCrLf &
                           "BEGIN" & vbCrLf &
                           "		CREATE TABLE TB_PLANO_CONTAS(" & vbCrLf &
                           "					COD_PLANO_CONTAS VARCHAR(3) NOT NULL DEFAULT ''," & vbCrLf &
                           "					DSC_PLANO_CONTAS VARCHAR(20)," & vbCrLf &
                           "					DSC_COMPLEMENTO VARCHAR(10)," & vbCrLf &
                           "					DSC_AUXILIAR VARCHAR(10)," & vbCrLf &
                           "					COD_CENTRO_CUSTO VARCHAR(3)," & vbCrLf &
                           "					DTA_ULT_ALTERACAO DATETIME, " & vbCrLf &
                           "              FLG_AUTENTICAR VARCHAR(2), " & vbCrLf &
                           "              FLG_OPERACAO VARCHAR(2), " & vbCrLf &
                           "              COD_BANCO VARCHAR(4), " & vbCrLf &
                           "              NRO_AGENCIA VARCHAR(6), " & vbCrLf &
                           "              NRO_CONTA VARCHAR(15), " & vbCrLf &
                           "              COD_TIPO_PLANO_CONTAS VARCHAR(5)) " & vbCrLf &
                           "END" & vbCrLf

            ' Missing columns are added in the order they are checked here, which differs from the
            ' CREATE order: DTA_ULT_ALTERACAO is checked before COD_CENTRO_CUSTO. An upgraded
            ' table can therefore have a different physical column order from a freshly created
            ' one, so code that reads columns by position rather than by name may see them in a
            ' different order. The explicit NULL on three columns matches the CREATE definitions,
            ' which are nullable by default.
            Plano_Conta &= "ELSE" & vbCrLf &
                           "BEGIN" & vbCrLf &
                           "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                           "								 WHERE NAME = 'COD_PLANO_CONTAS' AND " & vbCrLf &
                           "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PLANO_CONTAS'))" & vbCrLf &
                           "		BEGIN" & vbCrLf &
                           "			   ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                           "				  ADD COD_PLANO_CONTAS VARCHAR(3) NOT NULL DEFAULT ''" & vbCrLf &
                           "		END" & vbCrLf &
                           "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                           "								 WHERE NAME = 'DSC_PLANO_CONTAS' AND " & vbCrLf &
                           "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PLANO_CONTAS'))" & vbCrLf &
                           "		BEGIN" & vbCrLf &
                           "			   ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                           "				  ADD DSC_PLANO_CONTAS VARCHAR(20)" & vbCrLf &
                           "		END" & vbCrLf &
                           "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                           "								 WHERE NAME = 'DSC_COMPLEMENTO' AND " & vbCrLf &
                           "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PLANO_CONTAS'))" & vbCrLf &
                           "		BEGIN" & vbCrLf &
                           "			   ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                           "				  ADD DSC_COMPLEMENTO VARCHAR(10)" & vbCrLf &
                           "		END" & vbCrLf &
                           "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                           "								 WHERE NAME = 'DSC_AUXILIAR' AND " & vbCrLf &
                           "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PLANO_CONTAS'))" & vbCrLf &
                           "		BEGIN" & vbCrLf &
                           "			   ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                           "				  ADD DSC_AUXILIAR VARCHAR(10)" & vbCrLf &
                           "		END" & vbCrLf &
                           "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                           "								 WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbCrLf &
                           "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PLANO_CONTAS'))" & vbCrLf &
                           "		BEGIN" & vbCrLf &
                           "			   ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                           "				  ADD DTA_ULT_ALTERACAO DATETIME" & vbCrLf &
                           "		END" & vbCrLf &
                           "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                           "								 WHERE NAME = 'COD_CENTRO_CUSTO' AND " & vbCrLf &
                           "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PLANO_CONTAS'))" & vbCrLf &
                           "		BEGIN" & vbCrLf &
                           "			   ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                           "				  ADD COD_CENTRO_CUSTO VARCHAR(3)  NULL " & vbCrLf &
                           "		END" & vbCrLf &
                           "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                           "								 WHERE NAME = 'FLG_AUTENTICAR' AND " & vbCrLf &
                           "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PLANO_CONTAS'))" & vbCrLf &
                           "		BEGIN" & vbCrLf &
                           "			   ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                           "				  ADD FLG_AUTENTICAR VARCHAR(2)  NULL " & vbCrLf &
                           "		END" & vbCrLf &
                           "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                           "								 WHERE NAME = 'FLG_OPERACAO' AND " & vbCrLf &
                           "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PLANO_CONTAS'))" & vbCrLf &
                           "		BEGIN" & vbCrLf &
                           "			   ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                           "				  ADD FLG_OPERACAO VARCHAR(2)  NULL " & vbCrLf &
                           "		END" & vbCrLf &
                           " 		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                           " 								 WHERE NAME = 'COD_BANCO' AND " & vbCrLf &
                           " 								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PLANO_CONTAS'))" & vbCrLf &
                           " 		BEGIN" & vbCrLf &
                           " 			   ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                           " 				  ADD COD_BANCO VARCHAR(4)" & vbCrLf &
                           " 		END" & vbCrLf &
                           " 		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                           " 								 WHERE NAME = 'NRO_AGENCIA' AND " & vbCrLf &
                           " 								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PLANO_CONTAS'))" & vbCrLf &
                           " 		BEGIN" & vbCrLf &
                           " 			   ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                           " 				  ADD NRO_AGENCIA VARCHAR(6)" & vbCrLf &
                           " 		END" & vbCrLf &
                           " 		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                           " 								 WHERE NAME = 'NRO_CONTA' AND " & vbCrLf &
                           " 								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PLANO_CONTAS'))" & vbCrLf &
                           " 		BEGIN" & vbCrLf &
                           " 			   ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                           " 				  ADD NRO_CONTA VARCHAR(15)" & vbCrLf &
                           " 		END" & vbCrLf &
                           " 		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbCrLf &
                           " 								 WHERE NAME = 'COD_TIPO_PLANO_CONTAS' AND " & vbCrLf &
                           " 								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_PLANO_CONTAS'))" & vbCrLf &
                           " 		BEGIN" & vbCrLf &
                           " 			   ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                           " 				  ADD COD_TIPO_PLANO_CONTAS VARCHAR(5)" & vbCrLf &
                           " 		END" & vbCrLf &
                           "END" & vbCrLf

            ' Adds the key only when no object named TB_PLANO_CONTAS_PK exists. If an upgraded
            ' table already has duplicate codes, for example several rows given '' by the ALTER
            ' default, this ALTER fails and the script raises an error at this step.
            Plano_Conta &= "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PLANO_CONTAS_PK')" & vbCrLf &
                           "BEGIN" & vbCrLf &
                           "		ALTER TABLE TB_PLANO_CONTAS" & vbCrLf &
                           "			ADD CONSTRAINT TB_PLANO_CONTAS_PK PRIMARY KEY (COD_PLANO_CONTAS)" & vbCrLf &
                           "END" & vbCrLf

        Catch ex As Exception

            ' Returning an empty string here keeps a failure from producing a script that ends
            ' partway through a BEGIN block.
            Plano_Conta = String.Empty

        End Try


    End Function
    ''' <summary>
    ''' Returns the script for TB_PLANO_PAGAMENTO in two parts: create-or-upgrade, then a primary
    ''' key on COD_PLANO_PAGAMENTO and COD_MEIO_PAGAMENTO. With this composite key, one plan code
    ''' can be listed once for each payment-method number. For example, plan '001' with methods 1
    ''' and 2 gives two valid rows.
    ''' </summary>
    Private Shared Function Plano_Pagamento() As String
        ' Any exception while building the string makes the function return an empty string
        ' instead.
        Try
            ' COD_MEIO_PAGAMENTO is DECIMAL(2,0), so it holds whole numbers from -99 to 99; a
            ' value such as 1.5 is rounded to an integer on storage. When an existing table lacks
            ' it, it is added with DEFAULT (0) so the NOT NULL constraint can apply to existing
            ' rows. COD_PLANO_PAGAMENTO gets DEFAULT ('') on the same path. At creation neither
            ' key column has a default, so inserts into a new table must supply both.
            Plano_Pagamento = " IF NOT EXISTS (SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_PLANO_PAGAMENTO') " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		CREATE TABLE TB_PLANO_PAGAMENTO( " & vbCrLf &
                              " 					 COD_PLANO_PAGAMENTO VARCHAR(3) NOT NULL, " & vbCrLf &
                              " 					 COD_MEIO_PAGAMENTO DECIMAL(2,0) NOT NULL, " & vbCrLf &
                              " 					 DTA_ULT_ALTERACAO DATETIME, " & vbCrLf &
                              " 					 COD_USUARIO VARCHAR(5)) " & vbCrLf &
                              " END " & vbCrLf &
                              " ELSE " & vbCrLf &
                              " BEGIN " & vbCrLf &
                              " 		 IF NOT EXISTS( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PLANO_PAGAMENTO' AND  " & vbCrLf &
                              " 									OBJECT_ID = (SELECT OBJECT_ID  " & vbCrLf &
                              " 														FROM SYS.TABLES  " & vbCrLf &
                              " 														WHERE NAME = 'TB_PLANO_PAGAMENTO')) " & vbCrLf &
                              " 		 BEGIN " & vbCrLf &
                              " 				ALTER TABLE TB_PLANO_PAGAMENTO " & vbCrLf &
                              " 					ADD COD_PLANO_PAGAMENTO VARCHAR(3) NOT NULL DEFAULT ('') " & vbCrLf &
                              " 		 END " & vbCrLf &
                              " 		 IF NOT EXISTS( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_MEIO_PAGAMENTO' AND  " & vbCrLf &
                              " 									OBJECT_ID = (SELECT OBJECT_ID  " & vbCrLf &
                              " 														FROM SYS.TABLES  " & vbCrLf &
                              " 														WHERE NAME = 'TB_PLANO_PAGAMENTO')) " & vbCrLf &
                              " 		 BEGIN " & vbCrLf &
                              " 				ALTER TABLE TB_PLANO_PAGAMENTO " & vbCrLf &
                              " 					ADD COD_MEIO_PAGAMENTO DECIMAL(2,0) NOT NULL DEFAULT (0) " & vbCrLf &
                              " 		 END " & vbCrLf &
                              " 		 IF NOT EXISTS( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbCrLf &
                              " 									OBJECT_ID = (SELECT OBJECT_ID  " & vbCrLf &
                              " 														FROM SYS.TABLES  " & vbCrLf &
                              " 														WHERE NAME = 'TB_PLANO_PAGAMENTO')) " & vbCrLf &
                              " 		 BEGIN " & vbCrLf &
                              " 				ALTER TABLE TB_PLANO_PAGAMENTO " & vbCrLf &
                              " 					ADD DTA_ULT_ALTERACAO DATETIME " & vbCrLf &
                              " 		 END " & vbCrLf &
                              " 		 IF NOT EXISTS( SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO' AND  " & vbCrLf &
                              " 									OBJECT_ID = (SELECT OBJECT_ID  " & vbCrLf &
                              " 														FROM SYS.TABLES  " & vbCrLf &
                              " 														WHERE NAME = 'TB_PLANO_PAGAMENTO')) " & vbCrLf &
                              " 		 BEGIN " & vbCrLf &
                              " 				ALTER TABLE TB_PLANO_PAGAMENTO " & vbCrLf &
                              " 					ADD COD_USUARIO VARCHAR(5) " & vbCrLf &
                              " 		 END " & vbCrLf &
                              " END " & vbCrLf

            ' Both key columns are NOT NULL on every path, which SQL Server requires before it
            ' will create the primary key. The key is added only when no object with this name
            ' exists, so an existing key is left untouched even if its columns differ.
            Plano_Pagamento &=
                               " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_PLANO_PAGAMENTO_PK') " & vbCrLf &
                               " BEGIN " & vbCrLf &
                               " 	ALTER TABLE TB_PLANO_PAGAMENTO " & vbCrLf &
                               " 		ADD CONSTRAINT TB_PLANO_PAGAMENTO_PK PRIMARY KEY(COD_PLANO_PAGAMENTO, COD_MEIO_PAGAMENTO) " & vbCrLf &
                               " END " & vbCrLf


        Catch ex As Exception

            ' On failure the function yields an empty string, the same failure result as the other
            ' three builders.
            Plano_Pagamento = String.Empty

        End Try


    End Function

End Class
