' Builds the SQL Server script that brings the TB_TITULO_FINANCEIRO table to its expected shape,
' as one text batch returned by a private shared function of Script. The batch either creates the
' table with every column or, when the table already exists, adds each missing column one by one,
' so it can be run on an empty database or on an older one. Its second half adds the composite
' primary key, which relies on the first half having created all five key columns as NOT NULL. The
' function only assembles and returns text; it runs nothing against a database itself.
Partial Public Class Script

   ''' <summary>
   ''' Returns the whole T-SQL batch as a single string made from two concatenations: the table and
   ''' column part first, then the primary key part appended to it. If anything throws while
   ''' building, it returns an empty string instead of passing the exception on. Because every
   ''' statement is guarded by an existence check against the system catalog, running the returned
   ''' batch again on a table that is already up to date changes nothing.
   ''' </summary>
   Private Shared Function Titulo_Financeiro() As String 'Campos Tabela Financeiro
      Dim Query As String
      Try
         ' On the first branch the table is missing, so CREATE TABLE declares every column at
         ' once, and the five key columns are NOT NULL there. On the ELSE branch each column is
         ' looked up in SYS.COLUMNS by name, scoped to the table's OBJECT_ID, and added only when
         ' absent. Columns that must be NOT NULL are added with a DEFAULT (an empty string,
         ' GETDATE() or 0), because SQL Server cannot add a NOT NULL column without a default to a
         ' table that already has rows. For example, adding COD_LOJA to a table with 10 rows fills
         ' all 10 with the empty-string default. NRO_AUTORIZACAO has an extra case: when it
         ' already exists and its MAX_LENGTH is below 50, it is widened to VARCHAR(50). A
         ' VARCHAR(30) column reports 30, so it is altered, and a VARCHAR(50) column is left as it
         ' is.
         Query = "IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO')" & vbNewLine &
         "BEGIN" & vbNewLine &
         "	 CREATE TABLE TB_TITULO_FINANCEIRO(" & vbNewLine &
         "				  NRO_TITULO_FINANCEIRO VARCHAR(15) NOT NULL, " & vbNewLine &
         "				  COD_RELACIONADO VARCHAR(10) NOT NULL, " & vbNewLine &
         "				  COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine &
         "				  DTA_TITULO_FINANCEIRO DATETIME NOT NULL, " & vbNewLine &
         "				  DTA_VENCIMENTO DATETIME, " & vbNewLine &
         "				  DTA_PAGAMENTO DATETIME, " & vbNewLine &
         "				  STS_TITULO_FINANCEIRO VARCHAR(1), " & vbNewLine &
         "				  COD_CAIXA VARCHAR(5), " & vbNewLine &
         "				  DSC_OBSERVACAO VARCHAR(100), " & vbNewLine &
         "				  VLR_PAGAMENTO DECIMAL(12,4), " & vbNewLine &
         "				  VLR_DESCONTO DECIMAL(12,4), " & vbNewLine &
         "				  COD_PLANO_CONTAS VARCHAR(3), " & vbNewLine &
         "				  NRO_TITULO_GERADO VARCHAR(15), " & vbNewLine &
         "				  VLR_TITULO DECIMAL(12,4), " & vbNewLine &
         "				  VLR_JUROS DECIMAL(12,4), " & vbNewLine &
         "				  VLR_ACRESCIMO DECIMAL(12,4), " & vbNewLine &
         "				  VLR_ENCARGOS DECIMAL(12,4), " & vbNewLine &
         "				  COD_ESTADO_TITULO CHAR(1), " & vbNewLine &
         "				  NRO_TITULO_BANCARIO VARCHAR(15), " & vbNewLine &
         "				  NRO_PEDIDO VARCHAR(15), " & vbNewLine &
         "				  VLR_PEDIDO DECIMAL(12,4), " & vbNewLine &
         "				  FLG_DATA_FIXA VARCHAR(1), " & vbNewLine &
         "				  DTA_PAGAMENTO_ANTERIOR DATETIME, " & vbNewLine &
         "				  DTA_EMISSAO DATETIME, " & vbNewLine &
         "				  NRO_CGCPF VARCHAR(15), " & vbNewLine &
         "				  COD_BANCO VARCHAR(4), " & vbNewLine &
         "				  NRO_DOCUMENTO_PAGO VARCHAR(20), " & vbNewLine &
         "				  NRO_PARCELA INT, " & vbNewLine &
         "				  NRO_PARCELA_ATUAL INT NOT NULL, " & vbNewLine &
         "				  NRO_PERIODO INT, " & vbNewLine &
         "				  FLG_CTA VARCHAR(1), " & vbNewLine &
         "				  FLG_SERVICO VARCHAR(2), " & vbNewLine &
         "				  COD_SALDO VARCHAR(2), " & vbNewLine &
         "				  COD_BAIXA VARCHAR(3), " & vbNewLine &
         "				  NRO_PAGAMENTO VARCHAR(7), " & vbNewLine &
         "				  DTA_HRA_MOVIMENTACAO DATETIME, " & vbNewLine &
         "				  IDE_SEQFIS INT, " & vbNewLine &
         "				  FLG_TITULO_FINANCEIRO VARCHAR(2), " & vbNewLine &
         "				  NRO_AGENCIA VARCHAR(4), " & vbNewLine &
         "				  NRO_CHEQUE VARCHAR(20), " & vbNewLine &
         "				  NRO_CONTA VARCHAR(20), " & vbNewLine &
         "				  NRO_AUTORIZACAO VARCHAR(50), " & vbNewLine &
         "				  NRO_PRACA VARCHAR(3), " & vbNewLine &
         "				  COD_TIPO_DOCUMENTO VARCHAR(5), " & vbNewLine &
         "				  NRO_DOCUMENTO VARCHAR(25), " & vbNewLine &
         "				  DDD_TELEFONE VARCHAR(3), " & vbNewLine &
         "				  NRO_TELEFONE VARCHAR(15), " & vbNewLine &
         "				  DSC_CARTAO VARCHAR(30), " & vbNewLine &
         "				  NRO_CONTROLE VARCHAR(20), " & vbNewLine &
         "				  COD_MOTIVO_ESTORNO VARCHAR(3), " & vbNewLine &
         "              FLG_PAGAMENTO VARCHAR(2), " & vbNewLine &
         "              FLG_CARTAO VARCHAR(5)) " & vbNewLine &
         "END" & vbNewLine &
         "ELSE" & vbNewLine &
         "BEGIN" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PLANO_CONTAS' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD COD_PLANO_CONTAS VARCHAR(3) NULL" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_TITULO_FINANCEIRO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_TITULO_FINANCEIRO VARCHAR(15) NOT NULL DEFAULT ('')" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_RELACIONADO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD COD_RELACIONADO VARCHAR(10) NOT NULL DEFAULT ('')" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('')" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_TITULO_FINANCEIRO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD DTA_TITULO_FINANCEIRO DATETIME NOT NULL DEFAULT (GETDATE())" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_VENCIMENTO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD DTA_VENCIMENTO DATETIME" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_PAGAMENTO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD DTA_PAGAMENTO DATETIME" & vbNewLine &
         "				  " & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_TITULO_FINANCEIRO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD STS_TITULO_FINANCEIRO VARCHAR(1)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CAIXA' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD COD_CAIXA VARCHAR(5)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_OBSERVACAO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD DSC_OBSERVACAO VARCHAR(100)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_PAGAMENTO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD VLR_PAGAMENTO DECIMAL(12,4)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_DESCONTO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD  VLR_DESCONTO DECIMAL(12,4)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_TITULO_GERADO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_TITULO_GERADO VARCHAR(15)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_TITULO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD VLR_TITULO DECIMAL(12,4)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_JUROS' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD VLR_JUROS DECIMAL(12,4)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_ACRESCIMO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD VLR_ACRESCIMO DECIMAL(12,4)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_ENCARGOS' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD VLR_ENCARGOS DECIMAL(12,4)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_ESTADO_TITULO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD COD_ESTADO_TITULO CHAR(1)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_TITULO_BANCARIO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_TITULO_BANCARIO VARCHAR(15)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_PEDIDO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_PEDIDO VARCHAR(15)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_PEDIDO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD VLR_PEDIDO DECIMAL(12,4)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_DATA_FIXA' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD FLG_DATA_FIXA VARCHAR(1)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_PAGAMENTO_ANTERIOR' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD DTA_PAGAMENTO_ANTERIOR DATETIME" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_EMISSAO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD DTA_EMISSAO DATETIME" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CGCPF' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_CGCPF VARCHAR(15)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_BANCO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD COD_BANCO VARCHAR(4)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_DOCUMENTO_PAGO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_DOCUMENTO_PAGO VARCHAR(20)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_PARCELA' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_PARCELA INT" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_PARCELA_ATUAL' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_PARCELA_ATUAL INT NOT NULL DEFAULT (0)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_PERIODO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_PERIODO INT" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_CTA' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD FLG_CTA VARCHAR(1)	" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_PAGAMENTO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD FLG_PAGAMENTO VARCHAR(2)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_SERVICO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD FLG_SERVICO VARCHAR(2)	" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_SALDO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD COD_SALDO VARCHAR(2)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_BAIXA' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD COD_BAIXA VARCHAR(3)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_PAGAMENTO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_PAGAMENTO VARCHAR(7)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_HRA_MOVIMENTACAO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD DTA_HRA_MOVIMENTACAO DATETIME" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_SEQFIS' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD IDE_SEQFIS INT" & vbNewLine &
         "				  " & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_TITULO_FINANCEIRO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD FLG_TITULO_FINANCEIRO VARCHAR(2)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_AGENCIA' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_AGENCIA VARCHAR(4)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CHEQUE' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_CHEQUE VARCHAR(20)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CONTA' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_CONTA VARCHAR(20)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_AUTORIZACAO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD  NRO_AUTORIZACAO VARCHAR(50)" & vbNewLine &
         "		END" & vbNewLine &
         "      ELSE" & vbNewLine &
         "      BEGIN" & vbNewLine &
         "         IF(SELECT  MAX_LENGTH FROM SYS.COLUMNS " & vbNewLine &
         "            WHERE NAME = 'NRO_AUTORIZACAO' AND OBJECT_ID = " & vbNewLine &
         "            (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO')) < 50" & vbNewLine &
         "         BEGIN" & vbNewLine &
         "            ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "            ALTER COLUMN NRO_AUTORIZACAO VARCHAR(50)" & vbNewLine &
         "         END" & vbNewLine &
         "      END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_PRACA' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_PRACA VARCHAR(3)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_DOCUMENTO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD COD_TIPO_DOCUMENTO VARCHAR(5)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_DOCUMENTO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_DOCUMENTO VARCHAR(25)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DDD_TELEFONE' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD DDD_TELEFONE VARCHAR(3)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_TELEFONE' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_TELEFONE VARCHAR(15)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_CARTAO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD DSC_CARTAO VARCHAR(30)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CONTROLE' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD NRO_CONTROLE VARCHAR(20)" & vbNewLine &
         "		END" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_MOTIVO_ESTORNO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD COD_MOTIVO_ESTORNO VARCHAR(3)" & vbNewLine &
         "		END" & vbNewLine &
         "		" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_PAGAMENTO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD FLG_PAGAMENTO VARCHAR(2)" & vbNewLine &
         "		END" & vbNewLine &
         "		" & vbNewLine &
         "		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_CARTAO' AND OBJECT_ID = " & vbNewLine &
         "							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_TITULO_FINANCEIRO'))" & vbNewLine &
         "		BEGIN" & vbNewLine &
         "			 ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "				ADD FLG_CARTAO VARCHAR(5)" & vbNewLine &
         "		END" & vbNewLine &
         "		" & vbNewLine &
         " END" & vbNewLine
         ' Appended after the column section so that, by the time this part runs,
         ' NRO_TITULO_FINANCEIRO, COD_RELACIONADO, COD_LOJA, DTA_TITULO_FINANCEIRO and
         ' NRO_PARCELA_ATUAL all exist and are NOT NULL. SQL Server requires both before these
         ' columns can form a primary key. The check looks up the constraint name in SYS.OBJECTS,
         ' so the key is added only once. Rows already in the table must be unique on these five
         ' columns, or the ALTER fails. This is most likely on an old table whose key columns were
         ' just added with the same default in every row.
         Query &= "IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_TITULO_FINANCEIRO_PK')" & vbNewLine &
         "BEGIN" & vbNewLine &
         "		ALTER TABLE TB_TITULO_FINANCEIRO" & vbNewLine &
         "			ADD CONSTRAINT TB_TITULO_FINANCEIRO_PK PRIMARY KEY (NRO_TITULO_FINANCEIRO," & vbNewLine &
         "																COD_RELACIONADO," & vbNewLine &
         "																COD_LOJA," & vbNewLine &
         "																DTA_TITULO_FINANCEIRO," & vbNewLine &
         "                                               NRO_PARCELA_ATUAL)" & vbNewLine &
         "END" & vbNewLine
      Catch ex As Exception
         ' Any exception while the text is built ends here, and the caller receives an empty
         ' string instead of a script, so nothing is reported beyond that.
         Query = String.Empty
      End Try

      ' Returns either the full create-or-update batch followed by the primary key block, or the
      ' empty string set in the Catch.
      Return Query
   End Function

End Class
