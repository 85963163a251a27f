' Builds, without running it, one T-SQL batch that brings the cash-register table TB_DADOS_CAIXA
' to its expected shape on SQL Server, whatever state the database is in. The batch creates the
' table whole when it is missing. When the table exists, it checks each column in the system
' catalog and adds only those that are absent. It then adds the composite primary key if no object
' with that key's name exists yet. Every step is guarded by an existence test, so running the
' batch again on a table that is already complete changes nothing.
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports Auxiliares.Utilidades
Imports Auxiliares.Validacoes
Imports System.IO.Compression


Partial Public Class Script

    ''' <summary>
    ''' Returns the schema script as text only and opens no connection. Whatever receives the string
    ''' must send it to SQL Server as a single batch, because the IF/ELSE blocks and the final key
    ''' step rely on T-SQL control flow that spans the whole text. Any column added to the table
    ''' later has to appear in two places: the CREATE TABLE list, and a matching IF NOT EXISTS /
    ''' ALTER TABLE ADD block in the ELSE branch. Otherwise fresh databases and upgraded databases
    ''' end up with different columns.
    ''' </summary>
    Private Shared Function Dados_Caixa() As String

        ' Holds the batch as it is built. The first assignment sets the create-or-upgrade block,
        ' and the primary-key step is then appended to it. Each fragment starts and ends with a
        ' space and is followed by vbNewLine, so keywords from neighbouring fragments never run
        ' together. A keyword fused with the next one would produce a syntax error when the server
        ' parses the batch.
        Dim Sql As String

        ' The IF branch runs only when sys.tables has no table with this name; in that case it
        ' creates every column at once. Only COD_LOJA, COD_USUARIO_SISTEMA and DTA_ABERTURA are
        ' NOT NULL, because these three later form the primary key. The money columns are
        ' DECIMAL(16,4), which allows 12 digits before the point and 4 after, so values up to
        ' 999999999999.9999. PER_DESCONTO_MAXIMO is DECIMAL(5,2), so it holds values up to 999.99.
        ' The ELSE branch locates each column by name in sys.columns, using the table's OBJECT_ID.
        ' The three NOT NULL columns get a DEFAULT there ('' or GETDATE()), because SQL Server
        ' needs a value to fill existing rows when a non-nullable column is added. ADD places new
        ' columns at the end, so on an upgraded table the column order follows the order of these
        ' ALTER steps rather than the CREATE list.
        Sql = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA') " & vbNewLine & _
              " BEGIN " & vbNewLine & _
              " 		CREATE TABLE TB_DADOS_CAIXA( " & vbNewLine & _
              " 			COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine & _
              " 			COD_USUARIO_SISTEMA VARCHAR(5) NOT NULL, " & vbNewLine & _
              " 			COD_TERMINAL VARCHAR(3), " & vbNewLine & _
              " 			DTA_ABERTURA DATETIME NOT NULL, " & vbNewLine & _
              " 			DTA_FECHAMENTO DATETIME, " & vbNewLine & _
              " 			DSC_MAQ VARCHAR(50), " & vbNewLine & _
              " 			FLG_DESCONTO VARCHAR(2), " & vbNewLine & _
              " 			FLG_DINHEIRO VARCHAR(2), " & vbNewLine & _
              " 			FLG_CHEQUE VARCHAR(2), " & vbNewLine & _
              " 			FLG_CHEQUE_ON VARCHAR(2), " & vbNewLine & _
              " 			FLG_CARTAO VARCHAR(2), " & vbNewLine & _
              " 			FLG_CARTAO_ON VARCHAR(2), " & vbNewLine & _
              " 			FLG_CONTA_CORRENTE VARCHAR(2), " & vbNewLine & _
              " 			FLG_OUTROS VARCHAR(2), " & vbNewLine & _
              " 			FLG_ALTERA_VENDEDOR VARCHAR(2), " & vbNewLine & _
              " 			FLG_DIGITA_QUANTIDADE VARCHAR(2), " & vbNewLine & _
              " 			FLG_IMPRIME VARCHAR(2), " & vbNewLine & _
              " 			PER_DESCONTO_MAXIMO DECIMAL(5,2), " & vbNewLine & _
              " 			STS_CAIXA VARCHAR(2), " & vbNewLine & _
              " 			VLR_SALDO DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_LIMITE_SANGRIA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_DINHEIRO_VENDAS DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_DINHEIRO_ENTRADA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_DINHEIRO_SAIDA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_DINHEIRO_DEVOLUCAO DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CHEQUE_VENDAS DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CHEQUE_ENTRADA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CHEQUE_SAIDA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CHEQUE_DEVOLUCAO DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CHEQUEON_VENDAS DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CHEQUEON_ENTRADA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CHEQUEON_SAIDA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CHEQUEON_DEVOLUCAO DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CARTAO_VENDAS DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CARTAO_ENTRADA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CARTAO_SAIDA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CARTAO_DEVOLUCAO DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CARTAOON_VENDAS DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CARTAOON_ENTRADA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CARTAOON_SAIDA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CARTAOON_DEVOLUCAO DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CONVENIO_VENDAS DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CONVENIO_ENTRADA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CONVENIO_SAIDA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CONVENIO_DEVOLUCAO DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CORRENTE_VENDAS DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CORRENTE_ENTRADA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CORRENTE_SAIDA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CORRENTE_DEVOLUCAO DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CLIENTE_VENDAS DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CLIENTE_ENTRADA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CLIENTE_SAIDA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_CLIENTE_DEVOLUCAO DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_OUTROS_VENDAS DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_OUTROS_ENTRADA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_OUTROS_SAIDA DECIMAL(16,4), " & vbNewLine & _
              " 			VLR_OUTROS_DEVOLUCAO DECIMAL(16,4), " & vbNewLine & _
              "        DSC_HANDLE VARCHAR(50), " & vbNewLine & _
              " 			DTA_ULT_ALTERACAO DATETIME) " & vbNewLine & _
              " END " & vbNewLine & _
              " ELSE " & vbNewLine & _
              " BEGIN " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT '' " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_USUARIO_SISTEMA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD COD_USUARIO_SISTEMA VARCHAR(5) NOT NULL DEFAULT '' " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TERMINAL' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD COD_TERMINAL VARCHAR(3) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ABERTURA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD DTA_ABERTURA DATETIME NOT NULL DEFAULT GETDATE()" & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_FECHAMENTO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD DTA_FECHAMENTO DATETIME " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_MAQ' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD DSC_MAQ VARCHAR(50) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_DESCONTO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD FLG_DESCONTO VARCHAR(2) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_DINHEIRO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD FLG_DINHEIRO VARCHAR(2) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_CHEQUE' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD FLG_CHEQUE VARCHAR(2) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_CHEQUE_ON' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD FLG_CHEQUE_ON VARCHAR(2) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_CARTAO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD FLG_CARTAO VARCHAR(2) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_CARTAO_ON' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD FLG_CARTAO_ON VARCHAR(2) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_CONTA_CORRENTE' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD FLG_CONTA_CORRENTE VARCHAR(2) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_OUTROS' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD FLG_OUTROS VARCHAR(2) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_ALTERA_VENDEDOR' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD FLG_ALTERA_VENDEDOR VARCHAR(2) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_IMPRIME' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD FLG_IMPRIME VARCHAR(2) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_DESCONTO_MAXIMO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD PER_DESCONTO_MAXIMO DECIMAL(5,2) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_CAIXA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD STS_CAIXA VARCHAR(2) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_SALDO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_SALDO DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_DIGITA_QUANTIDADE' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD FLG_DIGITA_QUANTIDADE VARCHAR(2) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_LIMITE_SANGRIA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_LIMITE_SANGRIA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_DINHEIRO_VENDAS' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_DINHEIRO_VENDAS DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_DINHEIRO_ENTRADA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_DINHEIRO_ENTRADA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_DINHEIRO_SAIDA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_DINHEIRO_SAIDA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_DINHEIRO_DEVOLUCAO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_DINHEIRO_DEVOLUCAO DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CHEQUE_VENDAS' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CHEQUE_VENDAS DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CHEQUE_ENTRADA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CHEQUE_ENTRADA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CHEQUE_SAIDA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CHEQUE_SAIDA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CHEQUE_DEVOLUCAO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CHEQUE_DEVOLUCAO DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CHEQUEON_VENDAS' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CHEQUEON_VENDAS DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CHEQUEON_ENTRADA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CHEQUEON_ENTRADA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CHEQUEON_SAIDA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CHEQUEON_SAIDA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CHEQUEON_DEVOLUCAO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CHEQUEON_DEVOLUCAO DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CARTAO_VENDAS' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CARTAO_VENDAS DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CARTAO_ENTRADA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CARTAO_ENTRADA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CARTAO_SAIDA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CARTAO_SAIDA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CARTAO_DEVOLUCAO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CARTAO_DEVOLUCAO DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CARTAOON_VENDAS' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CARTAOON_VENDAS DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CARTAOON_ENTRADA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CARTAOON_ENTRADA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CARTAOON_SAIDA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CARTAOON_SAIDA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CARTAOON_DEVOLUCAO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CARTAOON_DEVOLUCAO DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CONVENIO_VENDAS' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CONVENIO_VENDAS DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CONVENIO_ENTRADA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CONVENIO_ENTRADA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CONVENIO_SAIDA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CONVENIO_SAIDA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CONVENIO_DEVOLUCAO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CONVENIO_DEVOLUCAO DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CORRENTE_VENDAS' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CORRENTE_VENDAS DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CORRENTE_ENTRADA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CORRENTE_ENTRADA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CORRENTE_SAIDA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CORRENTE_SAIDA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CORRENTE_DEVOLUCAO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CORRENTE_DEVOLUCAO DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CLIENTE_VENDAS' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CLIENTE_VENDAS DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CLIENTE_ENTRADA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CLIENTE_ENTRADA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CLIENTE_SAIDA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CLIENTE_SAIDA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_CLIENTE_DEVOLUCAO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_CLIENTE_DEVOLUCAO DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_OUTROS_VENDAS' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_OUTROS_VENDAS DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_OUTROS_ENTRADA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_OUTROS_ENTRADA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_OUTROS_SAIDA' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_OUTROS_SAIDA DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_OUTROS_DEVOLUCAO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD VLR_OUTROS_DEVOLUCAO DECIMAL(16,4) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_HANDLE' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD DSC_HANDLE VARCHAR(50) " & vbNewLine & _
              " 		END " & vbNewLine & _
              " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine & _
              " 								OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_DADOS_CAIXA')) " & vbNewLine & _
              " 		BEGIN " & vbNewLine & _
              " 			ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
              " 				ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine & _
              " 		END " & vbNewLine & _
              " END " & vbNewLine
        ' Runs after the IF/ELSE, so the key is added both to a table created just now and to one
        ' that already existed. The test looks only for an object named TB_DADOS_CAIXA_PK in
        ' sys.objects; if any object already has that name, the step is skipped. The key combines
        ' store, user and opening time. For example, user '001' at store '10' can have several
        ' rows as long as each has a different DTA_ABERTURA. Adding the key requires that no
        ' existing rows repeat the same three values and that none of them are NULL.
        Sql = Sql & " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DADOS_CAIXA_PK') " & vbNewLine & _
                    " BEGIN " & vbNewLine & _
                    " 		ALTER TABLE TB_DADOS_CAIXA " & vbNewLine & _
                    " 			ADD CONSTRAINT TB_DADOS_CAIXA_PK PRIMARY KEY(COD_LOJA, COD_USUARIO_SISTEMA, DTA_ABERTURA) " & vbNewLine & _
                    " END " & vbNewLine

        ' Returns the complete batch: the create-or-upgrade block followed by the primary-key
        ' block, with a line break after every fragment.
        Return Sql

    End Function

End Class
