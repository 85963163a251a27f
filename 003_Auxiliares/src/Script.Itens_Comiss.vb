' Builds, as one text, a T-SQL script that brings the TB_ITENS_COMISSAO table to its expected
' shape on SQL Server, whatever state it is in. When sys.tables has no entry for the table, the
' script creates the whole table. Otherwise it checks sys.columns for each expected column and
' adds only the missing ones. A second part then adds the six-column primary key if no object
' named TB_ITENS_COMISSAO_PK exists. Every step has an existence test, so the same script can run
' against a new or an already updated database, and a repeat run changes nothing.
Partial Public Class Script

    ''' <summary>
    ''' Only builds and returns the text: nothing here opens a connection or runs the script, so the
    ''' caller owns execution and any transaction around it. It is Private Shared and keeps no
    ''' state, so only other members of Script can reach it and every call returns the same string.
    ''' </summary>
    Private Shared Function Itens_Comissão() As String

        ' Collects the script in two steps: the table and column part is assigned first and the
        ' key part is appended after it, which puts every column the key names ahead of the
        ' constraint in the text.
        Dim SQL As String

        ' The CREATE branch and the ALTER branch must list the same columns with the same types,
        ' because a database runs only one of them; a column added to one list and not the other
        ' leaves new and old installs with different tables. Each column test matches on name
        ' alone, so an existing column keeps its current type even if the type written here
        ' changes. NOT NULL columns get a DEFAULT when added (empty text, 0, or GETDATE() for
        ' DTA_MOVIMENTACAO) because existing rows need a value; the other columns are added as
        ' nullable and stay NULL in old rows.
        SQL = " IF NOT EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO') " & vbNewLine & _
            " BEGIN " & vbNewLine & _
            " 		CREATE TABLE TB_ITENS_COMISSAO( " & vbNewLine & _
            " 						COD_LOJA VARCHAR(10) NOT NULL, " & vbNewLine & _
            " 						NRO_MOVIMENTACAO VARCHAR(15) NOT NULL, " & vbNewLine & _
            " 						DTA_MOVIMENTACAO DATETIME NOT NULL, " & vbNewLine & _
            " 						COD_PRODUTO VARCHAR(14) NOT NULL, " & vbNewLine & _
            " 						FLG_MOVIMENTACAO VARCHAR(2)NOT NULL,  " & vbNewLine & _
            " 						IDE_SEQFIS INT NOT NULL, " & vbNewLine & _
            " 						FLG_PRODUTO_QUANTIDADE VARCHAR(2), " & vbNewLine & _
            " 						FLG_TAXA_CARTAO VARCHAR(2), " & vbNewLine & _
            " 						FLG_CARTAO VARCHAR(2), " & vbNewLine & _
            " 						NRO_DIAS_CARTAO INT, " & vbNewLine & _
            " 						COD_RESPONSAVEL VARCHAR(7), " & vbNewLine & _
            " 						PER_RESPONSAVEL DECIMAL(5,2), " & vbNewLine & _
            " 						FLG_SOBRE_PROMOCAO VARCHAR(100), " & vbNewLine & _
            " 						DSC_FORMA_PAGTO VARCHAR(50), " & vbNewLine & _
            " 						PER_MARGEM DECIMAL(5,2), " & vbNewLine & _
            " 						PER_DESCONTO DECIMAL(5,2), " & vbNewLine & _
            " 						PER_ENDERECO DECIMAL(5,2), " & vbNewLine & _
            "                  STS_COMISSAO VARCHAR(2), " & vbNewLine & _
            "                  DTA_ULT_ALTERACAO DATETIME) " & vbNewLine & _
            " END " & vbNewLine & _
            " ELSE " & vbNewLine & _
            " BEGIN " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_LOJA' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD COD_LOJA VARCHAR(10) NOT NULL DEFAULT ('') " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_MOVIMENTACAO' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD NRO_MOVIMENTACAO VARCHAR(15) NOT NULL DEFAULT ('') " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_MOVIMENTACAO' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD DTA_MOVIMENTACAO DATETIME NOT NULL DEFAULT (GETDATE()) " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_PRODUTO' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD COD_PRODUTO VARCHAR(14) NOT NULL DEFAULT ('') " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_MOVIMENTACAO' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD FLG_MOVIMENTACAO VARCHAR(2)NOT NULL DEFAULT ('') " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'IDE_SEQFIS' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD IDE_SEQFIS INT NOT NULL DEFAULT (0) " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_PRODUTO_QUANTIDADE' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD FLG_PRODUTO_QUANTIDADE VARCHAR(2) " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_TAXA_CARTAO' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD FLG_TAXA_CARTAO VARCHAR(2) " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_CARTAO' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD FLG_CARTAO VARCHAR(2) " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'NRO_DIAS_CARTAO' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD NRO_DIAS_CARTAO INT " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_RESPONSAVEL' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD COD_RESPONSAVEL VARCHAR(7) " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_RESPONSAVEL' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD PER_RESPONSAVEL DECIMAL(5,2) " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'FLG_SOBRE_PROMOCAO' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD FLG_SOBRE_PROMOCAO VARCHAR(100) " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DSC_FORMA_PAGTO' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD DSC_FORMA_PAGTO VARCHAR(50) " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_MARGEM' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD PER_MARGEM DECIMAL(5,2) " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_DESCONTO' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD PER_DESCONTO DECIMAL(5,2) " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'PER_ENDERECO' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD PER_ENDERECO DECIMAL(5,2) " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'STS_COMISSAO' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD STS_COMISSAO VARCHAR(2) " & vbNewLine & _
            " 		END " & vbNewLine & _
            " 		IF NOT EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'DTA_ULT_ALTERACAO' AND  " & vbNewLine & _
            " 							OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_ITENS_COMISSAO')) " & vbNewLine & _
            " 		BEGIN " & vbNewLine & _
            " 				ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 					ADD DTA_ULT_ALTERACAO DATETIME " & vbNewLine & _
            " 		END " & vbNewLine & _
            " END " & vbNewLine

        ' Adds the primary key over COD_LOJA, NRO_MOVIMENTACAO, DTA_MOVIMENTACAO, IDE_SEQFIS,
        ' FLG_MOVIMENTACAO and COD_PRODUTO, all declared NOT NULL above as a key requires. The
        ' test looks in sys.objects by the constraint's name, where SQL Server lists key
        ' constraints; it does not inspect which columns the table's current key uses. On an older
        ' table where a key column was just added with its default, rows can end up with equal key
        ' values: for example, two rows that differed only in COD_PRODUTO both get '', and then
        ' this ALTER fails.
        SQL += " IF NOT EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_ITENS_COMISSAO_PK') " & vbNewLine & _
            " BEGIN " & vbNewLine & _
            " 		ALTER TABLE TB_ITENS_COMISSAO " & vbNewLine & _
            " 			ADD CONSTRAINT TB_ITENS_COMISSAO_PK PRIMARY KEY (COD_LOJA,  " & vbNewLine & _
            " 															 NRO_MOVIMENTACAO,  " & vbNewLine & _
            " 															 DTA_MOVIMENTACAO,  " & vbNewLine & _
            " 															 IDE_SEQFIS,  " & vbNewLine & _
            " 															 FLG_MOVIMENTACAO,  " & vbNewLine & _
            " 															 COD_PRODUTO) " & vbNewLine & _
            " END " & vbNewLine

        ' Each fragment starts with a space and ends with vbNewLine, so keywords from neighbouring
        ' fragments never merge into one token when the whole text is sent as a single batch. The
        ' DECIMAL(5,2) percentage columns hold values from -999.99 to 999.99; a value such as
        ' 12.345 is stored rounded to two places as 12.35.
        Return SQL

    End Function

End Class
