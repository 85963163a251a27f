' Builds Transact-SQL scripts for SQL Server, returned as strings, that create or bring up to date
' the TB_VENDAS and TB_VIA_APLICACAO tables without touching data already there. Each table script
' has the same three parts, joined in order. First an IF NOT EXISTS on SYS.TABLES creates the full
' table. Then its ELSE branch adds, one by one, any column the sys.COLUMNS lookup does not find.
' Last comes a separate statement that adds the named primary key if no object with that name
' exists. Because every step is guarded, the same script can run again and again. Verifica_Tabela
' gives a plain count query over SYS.TABLES.
Imports System.IO.Compression
Imports Correios.DiversosCorreios
Imports System.Web.Script.Serialization
Imports System.Security.Cryptography
Imports System.Net.WebRequestMethods

Partial Public Class Script
  ''' <summary>
  ''' Returns the whole TB_VENDAS script as one string, built in four concatenated pieces. The
  ''' pieces only make valid T-SQL in this order: CREATE, ELSE branch part one, ELSE branch part
  ''' two, then the key. Being Private, it can only be reached from other members of Script. The
  ''' result is SQL text and nothing runs here, so any error the database raises when the text is
  ''' executed surfaces wherever it is executed, not in this Catch.
  ''' </summary>
  Private Shared Function Vendas() As String
    Try
      ' Fresh-database path, which creates every column in one statement. NRO_VENDA,
      ' DTA_HRA_VENDA, COD_LOJA and STS_VENDA are NOT NULL, and the first three must stay so
      ' because the primary key added below is built on them. Ranges follow from the declared
      ' types: DECIMAL(5,2) holds at most 999.99, DECIMAL(12,4) at most 99,999,999.9999, and
      ' DECIMAL(18,3) keeps three decimals. NRO_VENDA holds up to 7 characters.
      Vendas = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')" & vbNewLine &
               " BEGIN" & vbNewLine &
               "		CREATE TABLE TB_VENDAS(" & vbNewLine &
               "					 NRO_VENDA VARCHAR(7) NOT NULL, " & vbNewLine &
               "					 DTA_HRA_VENDA DATETIME NOT NULL, " & vbNewLine &
               "					 COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
               "					 STS_VENDA VARCHAR(1) NOT NULL, " & vbNewLine &
               "					 COD_CAIXA VARCHAR(5), " & vbNewLine &
               "					 FLG_COMISSAO VARCHAR(1), " & vbNewLine &
               "					 COO INT, " & vbNewLine &
               "					 CCF INT, " & vbNewLine &
               "					 PER_FATURA DECIMAL(5,2), " & vbNewLine &
               "					 PER_DSC_CAIXA DECIMAL(5,2), " & vbNewLine &
               "					 VLR_VENDA DECIMAL(12,4), " & vbNewLine &
               "               FLG_NOTA VARCHAR(2), " & vbNewLine &
               "					 VLR_TROCA DECIMAL(12,4), " & vbNewLine &
               "					 VLR_FRETE DECIMAL(12,4), " & vbNewLine &
               "               STS_DEVOLUCAO VARCHAR(1), " & vbNewLine &
               "               DTA_LIBERADO DATETIME, " & vbNewLine &
               "               DTA_RECEBIDO DATETIME, " & vbNewLine &
               "               VLR_TROCO DECIMAL(18,3), " & vbNewLine &
               "               COD_ENTREGADOR VARCHAR(5), " & vbNewLine &
               "               IDE_NOTA INT, " & vbNewLine &
               "               FLG_TIPO VARCHAR(2), " & vbNewLine &
               "               COD_TERMINAL VARCHAR(2), " & vbNewLine &
               "               NRO_ORCAMENTO VARCHAR(7), " & vbNewLine &
               "               DTA_ORCAMENTO DATETIME, " & vbNewLine &
               "               COD_TIPO_ORCAMENTO VARCHAR(2), " & vbNewLine &
               "               NRO_TITULO VARCHAR(15), " & vbNewLine &
               "               DTA_PAGAMENTO DATETIME, " & vbNewLine &
               "               DSC_TOKEN VARCHAR(100),  " & vbNewLine &
               "               COD_TIPO_FIDELIDADE VARCHAR(2), " & vbNewLine &
               "               IDE_TRANSACAO VARCHAR(100), " & vbNewLine &
               "               DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE())) " & vbNewLine &
               "					 " & vbNewLine &
               " END" & vbNewLine

      ' The ELSE must come straight after the END of the create block so SQL Server reads the two
      ' as one IF...ELSE. It runs only when TB_VENDAS already exists. Each column is looked up in
      ' SYS.COLUMNS by name and by the table's OBJECT_ID, so a column with the same name on
      ' another table does not count. Columns added here as NOT NULL carry a DEFAULT, which SQL
      ' Server requires to fill rows already present: '' for text, GETDATE() for DTA_HRA_VENDA.
      Vendas += " ELSE" & vbNewLine &
                   " BEGIN" & vbNewLine &
                   "		IF Not EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_VENDA' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD NRO_VENDA VARCHAR(7) NOT NULL DEFAULT ''" & vbNewLine &
                   "	    END" & vbNewLine &
                   "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_HRA_VENDA' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD DTA_HRA_VENDA DATETIME NOT NULL DEFAULT(GETDATE())" & vbNewLine &
                   "	    END" & vbNewLine &
                   "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ''" & vbNewLine &
                   "	    END" & vbNewLine &
                   "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CAIXA' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD COD_CAIXA VARCHAR(5)" & vbNewLine &
                   "	    END" & vbNewLine &
                   "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_VENDA' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD STS_VENDA VARCHAR(1) NOT NULL DEFAULT ''" & vbNewLine &
                   "	    END" & vbNewLine &
                   "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_COMISSAO' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD FLG_COMISSAO VARCHAR(1)" & vbNewLine &
                   "	    END" & vbNewLine &
                   "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COO' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD COO INT" & vbNewLine &
                   "	    END" & vbNewLine &
                   "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'CCF' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD CCF INT" & vbNewLine &
                   "	    END" & vbNewLine &
                   "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_FATURA' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD PER_FATURA DECIMAL(5,2)" & vbNewLine &
                   "	    END" & vbNewLine &
                   "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_DSC_CAIXA' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD PER_DSC_CAIXA DECIMAL(5,2)" & vbNewLine &
                   "	    END" & vbNewLine

      ' Continues the same ELSE branch with the remaining columns. All of them are added nullable
      ' with no default, so existing rows get NULL, except DTA_ULT_ALTERACAO, whose
      ' DEFAULT(GETDATE()) matches the create path. The final " END" closes the ELSE's BEGIN. A
      ' new column needs a matching entry both here and in the CREATE TABLE list, or new and
      ' upgraded databases will differ. Example: an existing table lacking only VLR_TROCO gets
      ' just that column added, as DECIMAL(18,3).
      Vendas += "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_VENDA' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD VLR_VENDA DECIMAL(12,4)" & vbNewLine &
                   "	    END" & vbNewLine &
                   "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_NOTA' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD FLG_NOTA VARCHAR(2)" & vbNewLine &
                   "	    END" & vbNewLine &
                   "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_TROCA' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD VLR_TROCA DECIMAL(12,4)" & vbNewLine &
                   "	    END" & vbNewLine &
                   "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_FRETE' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD VLR_FRETE DECIMAL(12,4)" & vbNewLine &
                   "	    END" & vbNewLine &
                   "	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_DEVOLUCAO' AND OBJECT_ID = " & vbNewLine &
                   "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS'))" & vbNewLine &
                   "	    BEGIN" & vbNewLine &
                   "				ALTER TABLE TB_VENDAS" & vbNewLine &
                   "					ADD STS_DEVOLUCAO VARCHAR(1)" & vbNewLine &
                   "	    END" & vbNewLine &
                   "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_ENTREGADOR' AND OBJECT_ID =  " & vbNewLine &
                   "				           (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   "      BEGIN " & vbNewLine &
                   "		         ALTER TABLE TB_VENDAS " & vbNewLine &
                   "			         ADD COD_ENTREGADOR VARCHAR(5) " & vbNewLine &
                   "      END " & vbNewLine &
                   "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_LIBERADO' AND OBJECT_ID = " & vbNewLine &
                   "				         (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   "      BEGIN " & vbNewLine &
                   "		      ALTER TABLE TB_VENDAS " & vbNewLine &
                   "			      ADD DTA_LIBERADO DATETIME " & vbNewLine &
                   "      END " & vbNewLine &
                   "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_RECEBIDO' AND OBJECT_ID =  " & vbNewLine &
                   "				         (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   "      BEGIN " & vbNewLine &
                   "		      ALTER TABLE TB_VENDAS " & vbNewLine &
                   "			         ADD DTA_RECEBIDO DATETIME " & vbNewLine &
                   "      END " & vbNewLine &
                   "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_TROCO' AND OBJECT_ID = " & vbNewLine &
                   "				         (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   "      BEGIN " & vbNewLine &
                   "		      ALTER TABLE TB_VENDAS " & vbNewLine &
                   "			         ADD VLR_TROCO DECIMAL(18,3) " & vbNewLine &
                   "      END " & vbNewLine &
                   "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_ENTREGADOR' AND OBJECT_ID = " & vbNewLine &
                   "				         (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   "      BEGIN " & vbNewLine &
                   "		      ALTER TABLE TB_VENDAS " & vbNewLine &
                   "			         ADD COD_ENTREGADOR VARCHAR(5) " & vbNewLine &
                   "      END " & vbNewLine &
                   "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_NOTA' AND OBJECT_ID = " & vbNewLine &
                   "				         (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   "      BEGIN " & vbNewLine &
                   "		      ALTER TABLE TB_VENDAS " & vbNewLine &
                   "			         ADD IDE_NOTA INT " & vbNewLine &
                   "      END " & vbNewLine &
                   "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_TIPO' AND OBJECT_ID = " & vbNewLine &
                   "				         (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   "      BEGIN " & vbNewLine &
                   "		      ALTER TABLE TB_VENDAS " & vbNewLine &
                   "			         ADD FLG_TIPO VARCHAR(2) " & vbNewLine &
                   "      END " & vbNewLine &
                   "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TERMINAL' AND OBJECT_ID = " & vbNewLine &
                   "				         (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   "      BEGIN " & vbNewLine &
                   "		      ALTER TABLE TB_VENDAS " & vbNewLine &
                   "			         ADD COD_TERMINAL VARCHAR(2) " & vbNewLine &
                   "      END " & vbNewLine &
                   "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_ORCAMENTO' AND OBJECT_ID = " & vbNewLine &
                   "				         (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   "      BEGIN " & vbNewLine &
                   "		      ALTER TABLE TB_VENDAS " & vbNewLine &
                   "			         ADD NRO_ORCAMENTO VARCHAR(7) " & vbNewLine &
                   "      END " & vbNewLine &
                   "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ORCAMENTO' AND OBJECT_ID = " & vbNewLine &
                   "				         (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   "      BEGIN " & vbNewLine &
                   "		      ALTER TABLE TB_VENDAS " & vbNewLine &
                   "			         ADD DTA_ORCAMENTO DATETIME " & vbNewLine &
                   "      END " & vbNewLine &
                   "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_ORCAMENTO' AND OBJECT_ID = " & vbNewLine &
                   "				         (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   "      BEGIN " & vbNewLine &
                   "		      ALTER TABLE TB_VENDAS " & vbNewLine &
                   "			         ADD COD_TIPO_ORCAMENTO VARCHAR(2) " & vbNewLine &
                   "      END " & vbNewLine &
                   "      IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_TITULO' AND " & vbNewLine &
                   " 						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   " 	    BEGIN " & vbNewLine &
                   " 		      ALTER TABLE TB_VENDAS " & vbNewLine &
                   " 			      ADD NRO_TITULO VARCHAR(15) " & vbNewLine &
                   " 	    END " & vbNewLine &
                   " 	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_PAGAMENTO' AND " & vbNewLine &
                   " 						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   " 	    BEGIN " & vbNewLine &
                   " 	      	ALTER TABLE TB_VENDAS " & vbNewLine &
                   " 			      ADD DTA_PAGAMENTO DATETIME " & vbNewLine &
                   " 	    END " & vbNewLine &
                   " 	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_TOKEN' AND " & vbNewLine &
                   " 						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   " 	    BEGIN " & vbNewLine &
                   " 	      	ALTER TABLE TB_VENDAS " & vbNewLine &
                   " 			      ADD DSC_TOKEN VARCHAR(100) " & vbNewLine &
                   " 	    END " & vbNewLine &
                   " 	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_FIDELIDADE' AND " & vbNewLine &
                   " 						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   " 	    BEGIN " & vbNewLine &
                   " 	      	ALTER TABLE TB_VENDAS " & vbNewLine &
                   " 			      ADD COD_TIPO_FIDELIDADE VARCHAR(2) " & vbNewLine &
                   " 	    END " & vbNewLine &
                   " 	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_TRANSACAO' AND " & vbNewLine &
                   " 						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   " 	    BEGIN " & vbNewLine &
                   " 	      	ALTER TABLE TB_VENDAS " & vbNewLine &
                   " 			      ADD IDE_TRANSACAO VARCHAR(100) " & vbNewLine &
                   " 	    END " & vbNewLine &
                   " 	    IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                   " 						 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VENDAS')) " & vbNewLine &
                   " 	    BEGIN " & vbNewLine &
                   " 	      	ALTER TABLE TB_VENDAS " & vbNewLine &
                   " 			      ADD DTA_ULT_ALTERACAO DATETIME DEFAULT(GETDATE()) " & vbNewLine &
                   " 	    END " & vbNewLine &
                   " END" & vbNewLine

      ' Standalone statement that runs after either branch of the IF...ELSE. Its guard looks for
      ' the constraint by name in SYS.OBJECTS. Trace: on an empty database the table is created
      ' and, with no TB_VENDAS_PK yet, the key on (NRO_VENDA, DTA_HRA_VENDA, COD_LOJA) is added.
      ' On a second run the table exists, every column check finds its column, and the key already
      ' exists, so nothing changes. The ADD CONSTRAINT fails at execution if existing rows share
      ' the same three values.
      Vendas += "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_VENDAS_PK')" & vbNewLine &
                "BEGIN" & vbNewLine &
                "	  ALTER TABLE TB_VENDAS" & vbNewLine &
                "		ADD CONSTRAINT TB_VENDAS_PK PRIMARY KEY (NRO_VENDA, " & vbNewLine &
                "						                             DTA_HRA_VENDA, " & vbNewLine &
                "							                          COD_LOJA) " & vbNewLine &
                "		" & vbNewLine &
                "END" & vbNewLine
    Catch ex As Exception
      ' On any exception the caller gets an empty string instead of a partial script, so an empty
      ' result has to be treated as "no script".
      Vendas = String.Empty
    End Try
  End Function

  ''' <summary>
  ''' Public, unlike the two script builders, and returns only query text without running it.
  ''' </summary>
  Public Shared Function Verifica_Tabela() As String
    Try
      ' COUNT(*) over SYS.TABLES counts the user tables of whatever database the query runs in, as
      ' a single row with a single column named TABELA. A result of 0 means that database has no
      ' user tables yet.
      Verifica_Tabela = "SELECT COUNT(*) AS TABELA FROM SYS.TABLES"
    Catch ex As Exception
      ' Same convention as the other builders: any exception yields an empty string.
      Verifica_Tabela = String.Empty
    End Try
  End Function

  ''' <summary>
  ''' Returns the TB_VIA_APLICACAO script, built like Vendas in three ordered pieces (create, ELSE
  ''' column checks, key). The pieces must stay in this order for the IF...ELSE to parse. Like
  ''' Vendas, it is Private and only produces text.
  ''' </summary>
  Private Shared Function Via_Aplicacao() As String
    Try
      ' Create path. COD_TB_VIA_APLICACAO is NOT NULL with DEFAULT '' because it is the only key
      ' column. It holds at most 2 characters and the description at most 20. Unlike TB_VENDAS,
      ' DTA_ULT_ALTERACAO has no default here, so inserts that omit it store NULL.
      Via_Aplicacao = "IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_VIA_APLICACAO')" & vbNewLine &
                      "BEGIN" & vbNewLine &
                      "		CREATE TABLE TB_VIA_APLICACAO(" & vbNewLine &
                      "					COD_TB_VIA_APLICACAO VARCHAR(2) NOT NULL DEFAULT ''," & vbNewLine &
                      "					DSC_TB_VIA_APLICACAO VARCHAR(20)," & vbNewLine &
                      "					DTA_ULT_ALTERACAO DATETIME)" & vbNewLine &
                      "END" & vbNewLine

      ' Runs only when the table already exists and adds whichever of the three columns is
      ' missing, looked up by name and by this table's OBJECT_ID. If the key column has to be
      ' added to a table that already has rows, each of those rows gets '' from the DEFAULT. With
      ' more than one such row, the key statement that follows fails on the duplicate values.
      Via_Aplicacao += "ELSE" & vbNewLine &
                       "BEGIN" & vbNewLine &
                       "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                       "								 WHERE NAME = 'COD_TB_VIA_APLICACAO' AND " & vbNewLine &
                       "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VIA_APLICACAO'))" & vbNewLine &
                       "		BEGIN" & vbNewLine &
                       "			   ALTER TABLE TB_VIA_APLICACAO" & vbNewLine &
                       "				  ADD COD_TB_VIA_APLICACAO VARCHAR(2) NOT NULL DEFAULT ''" & vbNewLine &
                       "		END" & vbNewLine &
                       "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                       "								 WHERE NAME = 'DSC_TB_VIA_APLICACAO' AND " & vbNewLine &
                       "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VIA_APLICACAO'))" & vbNewLine &
                       "		BEGIN" & vbNewLine &
                       "			   ALTER TABLE TB_VIA_APLICACAO" & vbNewLine &
                       "				  ADD DSC_TB_VIA_APLICACAO VARCHAR(20)" & vbNewLine &
                       "		END" & vbNewLine &
                       "		IF NOT EXISTS ( SELECT NAME FROM SYS.COLUMNS " & vbNewLine &
                       "								 WHERE NAME = 'DTA_ULT_ALTERACAO' AND " & vbNewLine &
                       "								 OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_VIA_APLICACAO'))" & vbNewLine &
                       "		BEGIN" & vbNewLine &
                       "			   ALTER TABLE TB_VIA_APLICACAO" & vbNewLine &
                       "				  ADD DTA_ULT_ALTERACAO DATETIME" & vbNewLine &
                       "		END" & vbNewLine &
                       "END" & vbNewLine

      ' Runs after either branch and adds the single-column key only when no object named
      ' TB_VIA_APLICACAO_PK exists, so a repeat run leaves an existing key alone. Creating the key
      ' rejects duplicate or empty-duplicate codes already in the table.
      Via_Aplicacao += "IF NOT EXISTS ( SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_VIA_APLICACAO_PK')" & vbNewLine &
                       "BEGIN" & vbNewLine &
                       "		ALTER TABLE TB_VIA_APLICACAO" & vbNewLine &
                       "			ADD CONSTRAINT TB_VIA_APLICACAO_PK PRIMARY KEY (COD_TB_VIA_APLICACAO)" & vbNewLine &
                       "END" & vbNewLine
    Catch ex As Exception
      ' Returns an empty string on any exception, matching the other builders, so callers check
      ' for empty before running the text.
      Via_Aplicacao = String.Empty
    End Try
  End Function

End Class
