Partial Public Class Script


    ''' <summary>
    ''' Returns the whole script as one string with no GO separators, so it is sent and compiled as
    ''' a single batch. It takes no input and only builds text; running the script is left to the
    ''' caller. Every step is guarded by a catalog check. Once the table, all its columns and the
    ''' primary key exist, running the result again on the same database changes nothing. The string
    ''' is built in three appended pieces: create the table or add missing columns, close the ELSE
    ''' branch, then add the primary key.
    ''' </summary>
    Private Shared Function Orcamento() As String
        ' Builds the first piece: the CREATE TABLE branch for a new database, followed by the
        ' opening of the ELSE branch, which adds missing columns to an existing table. Only
        ' NRO_ORCAMENTO, DTA_ORCAMENTO and COD_LOJA are declared NOT NULL, and these are the three
        ' primary-key columns used later. When the ELSE branch adds NOT NULL columns, it gives
        ' each one a DEFAULT, so SQL Server can add them to a table that already has rows. For
        ' example, three existing rows missing COD_LOJA all receive '' there. Nullable columns are
        ' added without a default, so existing rows get NULL. Every fragment starts with a space,
        ' so tokens stay separated even where a vbNewLine is absent, as after NRO_DAV.
        Orcamento = " IF NOT EXISTS( SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS') " & vbNewLine &
                                                       "  BEGIN " & vbNewLine &
                                                       " 		CREATE TABLE TB_ORCAMENTOS( " & vbNewLine &
                                                       " 					 NRO_ORCAMENTO VARCHAR(15) NOT NULL,  " & vbNewLine &
                                                       " 					 DTA_ORCAMENTO DATETIME NOT NULL,  " & vbNewLine &
                                                       " 					 COD_LOJA VARCHAR(10) NOT NULL,  " & vbNewLine &
                                                       " 					 STS_ORCAMENTO VARCHAR(1) NOT NULL,  " & vbNewLine &
                                                       " 					 COD_ATENDENTE VARCHAR(5),    " & vbNewLine &
                                                       " 					 VLR_ORCAMENTO DECIMAL(12,4),  " & vbNewLine &
                                                       " 					 VLR_TROCA DECIMAL(12,4), " & vbNewLine &
                                                       " 					 VLR_FRETE DECIMAL(12,4), " & vbNewLine &
                                                       " 					 PER_DESCONTO DECIMAL(5,2), " & vbNewLine &
                                                       " 					 PER_SERVICO DECIMAL(5,2),   " & vbNewLine &
                                                       " 					 DTA_ULT_ALTERACAO DATETIME,  " & vbNewLine &
                                                       " 					 VLR_TROCO DECIMAL(18,3),  " & vbNewLine &
                                                       " 					 COD_ENTREGADOR VARCHAR(5),  " & vbNewLine &
                                                       " 					 COD_TERMINAL VARCHAR(5),  " & vbNewLine &
                                                       " 					 TIP_PAGAMENTO VARCHAR(5),  " & vbNewLine &
                                                       " 					 COD_CLIENTE VARCHAR(7),  " & vbNewLine &
                                                       " 					 COD_DEPENDENTE VARCHAR(15), " & vbNewLine &
                                                       "               DTA_DOWN DATETIME, " & vbNewLine &
                                                       "               COD_TIPO_DESCONTO VARCHAR(5), " & vbNewLine &
                                                       "               DSC_REFERENCIA VARCHAR(200), " & vbNewLine &
                                                       "               DSC_OBSERVACAO VARCHAR(500), " & vbNewLine &
                                                       "               DSC_VEICULO VARCHAR(100), " & vbNewLine &
                                                       "               DSC_ARQUIVO TEXT, " & vbNewLine &
                                                       "               NRO_PEDIDO VARCHAR(10), " & vbNewLine &
                                                       "               COD_PBM VARCHAR(2), " & vbNewLine &
                                                       "               NRO_AUTORIZACAO VARCHAR(50), " & vbNewLine &
                                                       "               PBM_AUX1 VARCHAR(50), " & vbNewLine &
                                                       "               PBM_AUX2 VARCHAR(50), " & vbNewLine &
                                                       "               NRO_GERADO VARCHAR(7), " & vbNewLine &
                                                       "               DSC_COMPROVANTE TEXT, " & vbNewLine &
                                                       "               DSC_MAQUINA VARCHAR(100), " & vbNewLine &
                                                       "               NRO_DAV VARCHAR(10), " &
                                                       "               COO INT, " & vbNewLine &
                                                       "               CCF INT, " & vbNewLine &
                                                       "               FLG_IMPRESSAO VARCHAR(1), " & vbNewLine &
                                                       "               NRO_CARTAO VARCHAR(30), " & vbNewLine &
                                                       "               FLG_EXPEDICAO VARCHAR(2), " & vbNewLine &
                                                       "               NRO_COMANDA VARCHAR(10))  " & vbNewLine &
                                                       "  END " & vbNewLine &
                                                       "  ELSE " & vbNewLine &
                                                       "  BEGIN " & vbNewLine &
                                                       " 		IF Not EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_ORCAMENTO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD NRO_ORCAMENTO VARCHAR(15) NOT NULL DEFAULT ('') " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ORCAMENTO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD DTA_ORCAMENTO DATETIME NOT NULL DEFAULT (GETDATE()) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_ORCAMENTO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD STS_ORCAMENTO VARCHAR(1) NOT NULL DEFAULT ('')  " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_ATENDENTE' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD COD_ATENDENTE VARCHAR(5)   " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_ORCAMENTO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD VLR_ORCAMENTO DECIMAL(12,4) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_TROCA' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD VLR_TROCA DECIMAL(12,4) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_FRETE' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD VLR_FRETE DECIMAL(12,4) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_DESCONTO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD PER_DESCONTO DECIMAL(5,2) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_SERVICO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD PER_SERVICO DECIMAL(5,2) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'VLR_TROCO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD VLR_TROCO DECIMAL(18,3) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_ENTREGADOR' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD COD_ENTREGADOR VARCHAR(5) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TERMINAL' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD COD_TERMINAL VARCHAR(5)  " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'TIP_PAGAMENTO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD TIP_PAGAMENTO VARCHAR(5) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_CLIENTE' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD COD_CLIENTE VARCHAR(7) " & vbNewLine &
                                                       " 					  " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_DEPENDENTE' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD COD_DEPENDENTE VARCHAR(15) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_DOWN' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD DTA_DOWN DATETIME " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_TIPO_DESCONTO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD COD_TIPO_DESCONTO VARCHAR(5) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_REFERENCIA' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD DSC_REFERENCIA VARCHAR(200) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_OBSERVACAO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD DSC_OBSERVACAO VARCHAR(500) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_VEICULO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD DSC_VEICULO VARCHAR(100) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_ARQUIVO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD DSC_ARQUIVO TEXT " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_PEDIDO' AND OBJECT_ID =  " & vbNewLine &
                                                       " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
                                                       " 	    BEGIN " & vbNewLine &
                                                       " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                                       " 					ADD NRO_PEDIDO VARCHAR(10) " & vbNewLine &
                                                       " 	    END " & vbNewLine &
                                                       "  " & vbNewLine

        ' This second piece continues the ELSE branch, which is still open when the first string
        ' ends. The " END " after the NRO_COMANDA block closes the BEGIN that follows ELSE.
        ' Deleting or moving that END leaves the BEGIN unmatched, and the whole batch then fails
        ' to compile. The three assignments form valid T-SQL only when appended in this order.
        ' Each IF NOT EXISTS block is independent of the others, so their order among themselves
        ' does not matter. ALTER TABLE ADD always appends the column at the end of the table,
        ' though. A patched table can therefore list its columns in a different order than a
        ' freshly created one, and anything reading columns by position sees that difference. Each
        ' type here must match the CREATE TABLE list: COD_PBM VARCHAR(2), COO and CCF INT,
        ' FLG_EXPEDICAO VARCHAR(2). Otherwise new and patched databases end up with different
        ' schemas.
        Orcamento = Orcamento & " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PBM' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD COD_PBM VARCHAR(2) " & vbNewLine &
        " 	    END " & vbNewLine &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_AUTORIZACAO' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD NRO_AUTORIZACAO VARCHAR(50) " & vbNewLine &
        " 	    END " & vbNewLine &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PBM_AUX1' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD PBM_AUX1 VARCHAR(50) " & vbNewLine &
        " 	    END " & vbNewLine &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PBM_AUX2' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD PBM_AUX2 VARCHAR(50) " & vbNewLine &
        " 	    END " & vbNewLine &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_GERADO' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD NRO_GERADO VARCHAR(7) " & vbNewLine &
        " 	    END " & vbNewLine &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_COMPROVANTE' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD DSC_COMPROVANTE TEXT " & vbNewLine &
        " 	    END " & vbNewLine &
        " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_MAQUINA' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD DSC_MAQUINA VARCHAR(100) " & vbNewLine &
        " 	    END " & vbNewLine &
        " 		 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_DAV' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD NRO_DAV VARCHAR(10) " & vbNewLine &
        " 	    END " & vbNewLine &
        " 		 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COO' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD COO INT " & vbNewLine &
        " 	    END " & vbNewLine &
        " 		 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'CCF' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD CCF INT " & vbNewLine &
        " 	    END " & vbNewLine &
        " 		 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_IMPRESSAO' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD FLG_IMPRESSAO VARCHAR(1) " & vbNewLine &
        " 	    END " & vbNewLine &
        " 		 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_CARTAO' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD NRO_CARTAO VARCHAR(30) " & vbNewLine &
        " 	    END " & vbNewLine &
        " 		 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_EXPEDICAO' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD FLG_EXPEDICAO VARCHAR(2) " & vbNewLine &
        " 	    END " & vbNewLine &
        " 		 IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_COMANDA' AND OBJECT_ID =  " & vbNewLine &
        " 							 (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS')) " & vbNewLine &
        " 	    BEGIN " & vbNewLine &
        " 				ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
        " 					ADD NRO_COMANDA VARCHAR(10) " & vbNewLine &
        " 	    END " & vbNewLine &
        "  " & vbNewLine &
        "  END " & vbNewLine &
        "  " & vbNewLine

        ' Appends the third piece as a separate statement after the IF/ELSE, so it runs whether
        ' the table was just created or patched. The sys.objects lookup matches the constraint
        ' name across the whole database, not only this table. Any object already named
        ' TB_ORCAMENTOS_PK therefore skips this step. The key requires all three columns to be NOT
        ' NULL and every (COD_LOJA, NRO_ORCAMENTO, DTA_ORCAMENTO) triple to be unique. For
        ' example, two rows that both received COD_LOJA '' and NRO_ORCAMENTO '' from the defaults,
        ' with equal dates, make ADD CONSTRAINT fail. It also fails if the table already has a
        ' primary key under another name, because a table can have only one.
        Orcamento = Orcamento & " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ORCAMENTOS') AND" & vbNewLine &
                                    "   NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ORCAMENTOS_PK') " & vbNewLine &
                                    "  BEGIN" & vbNewLine &
                                    "        ALTER TABLE TB_ORCAMENTOS " & vbNewLine &
                                    "  		   ADD CONSTRAINT TB_ORCAMENTOS_PK PRIMARY KEY (COD_LOJA,  " & vbNewLine &
                                    "  												               NRO_ORCAMENTO, " & vbNewLine &
                                    "  												               DTA_ORCAMENTO)  " & vbNewLine &
                                    " END " & vbNewLine

    End Function


End Class
