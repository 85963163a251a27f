Imports System.Data.SqlClient
Imports Correios
Imports System.Net.Mail
Imports System.Management
Imports System.Linq

Partial Public Class Script

#Region "Scripts"

    ''' <summary>
    ''' Builds and returns, without running it, one T-SQL batch that seeds TB_CAMPOS with a fixed
    ''' catalogue of field definitions. Each row sits in its own IF NOT EXISTS ... BEGIN INSERT ...
    ''' END block, so the batch can be run again against the same database and adds only rows that
    ''' are still missing. The function only grows a single string through successive concatenations
    ''' and opens no connection, so the caller must send the returned text to SQL Server. Rows are
    ''' grouped by FLAG_CAMPO in the order 'F', 'PP', 'MC', 'MP', 'SC', 'SP', 'SR', 'EC', 'EP',
    ''' 'ER', and within each group IDE_CAMPO runs from 1 upward without gaps; the lone 'F' row uses
    ''' 0. Three block layouts appear, and they differ both in which columns the existence check
    ''' compares and in the order of the INSERT column list, so every VALUES list must stay aligned
    ''' with its own column list.
    ''' </summary>
    Public Shared Function Alimenta_Campos() As String

        ' Everything between here and the Catch only appends string literals. The function
        ' therefore ends in one of two ways: it returns the finished batch through the function
        ' name, or the Catch replaces whatever had been built with String.Empty. Either way the
        ' caller never receives a batch that stops partway through a block.
        Try
            ' This is the first assignment, so it starts the string; every later statement appends
            ' with Alimenta_Campos & .... The block seeds the single 'F' row. It is the only row
            ' with IDE_CAMPO 0 and QTA_CAMPO 1000, and its DSC_CAMPO_TABELA, DSC_TABELA and
            ' DSC_TABELA_AUXILIAR are all NULL. The check compares DSC_CAMPO, IDE_CAMPO and
            ' FLAG_CAMPO together. On a fresh table nothing matches and the row is inserted; on a
            ' second run all three values match and the INSERT is skipped. The literal stops after
            ' the DSC_CAMPO_TABELA value, and the next statement resumes the VALUES list.
            Alimenta_Campos = "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'CAMPO FIXO' AND  IDE_CAMPO = 0 AND  FLAG_CAMPO = 'F') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO,  " & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES( " & vbNewLine & _
                "		'CAMPO FIXO', " & vbNewLine & _
                "		NULL,"
            ' This statement continues the 'F' VALUES list. It opens with vbNewLine because the
            ' previous literal ended at 'NULL,' without one, so the seam yields exactly one line
            ' break. The remaining values map by position to DSC_TABELA, DSC_TABELA_AUXILIAR,
            ' FLAG_CAMPO, FLAG_TIPO, QTA_CAMPO, DTA_ULT_ALTERACAO and IDE_CAMPO. GETDATE() is part
            ' of the SQL text, so the timestamp is taken on the server when the batch runs, not
            ' when this string is built. END and a newline close the IF, so the next IF starts on
            ' its own line.
            Alimenta_Campos = Alimenta_Campos & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'F'," & vbNewLine & _
                "		'S', " & vbNewLine & _
                "		1000,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		0)" & vbNewLine & _
                "END" & vbNewLine
            ' This block opens the 'PP' group, IDE_CAMPO 1 to 13. PP rows 1 to 11 use the first
            ' layout: the check matches DSC_CAMPO, IDE_CAMPO and FLAG_CAMPO, and the INSERT lists
            ' DSC_CAMPO, DSC_CAMPO_TABELA, DSC_TABELA, DSC_TABELA_AUXILIAR, FLAG_CAMPO, FLAG_TIPO,
            ' QTA_CAMPO, DTA_ULT_ALTERACAO, IDE_CAMPO in that order. Because DSC_CAMPO is part of
            ' the key, consider renaming 'CÓDIGO DO PRODUTO' in both places while a database
            ' already holds the old PP row with IDE_CAMPO 1. That database would then get a second
            ' PP row with IDE_CAMPO 1. QTA_CAMPO 14 here equals the product-code rows of MP, SP
            ' and EP.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'CÓDIGO DO PRODUTO' AND  IDE_CAMPO =1 AND  FLAG_CAMPO = 'PP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES( " & vbNewLine & _
                "		'CÓDIGO DO PRODUTO', " & vbNewLine & _
                "		'COD_PRODUTO'," & vbNewLine & _
                "		'TB_PRODUTO_BASICO', " & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'PP'," & vbNewLine & _
                "		'S', " & vbNewLine & _
                "		14,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		1)" & vbNewLine & _
                "END" & vbNewLine

            ' PP row 2 maps to DSC_PRODUTO in TB_PRODUTO_BASICO with QTA_CAMPO 30. The block
            ' closes with ' END', and SQL Server ignores the leading space, so it behaves like the
            ' other blocks. The description 'DESCRIÇÃO DO PRODUTO' is written twice, once in the
            ' check and once in the VALUES. Both copies must stay character-for-character
            ' identical: the check compares exact text, so a mismatch would let every run insert
            ' another copy.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'DESCRIÇÃO DO PRODUTO' AND  IDE_CAMPO = 2 AND  FLAG_CAMPO = 'PP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES(" & vbNewLine & _
                "		'DESCRIÇÃO DO PRODUTO', " & vbNewLine & _
                "		'DSC_PRODUTO', " & vbNewLine & _
                "		'TB_PRODUTO_BASICO'," & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'PP', " & vbNewLine & _
                "		'S'," & vbNewLine & _
                "		30,    " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		2)" & vbNewLine & _
                " END" & vbNewLine
            ' PP row 3 is the first row whose source is TB_PRODUTO_ESTOQUE rather than
            ' TB_PRODUTO_BASICO, and the first with FLAG_TIPO 'D'. Its QTA_CAMPO is 6. The tabs
            ' after '3)' are inside the SQL text and are only whitespace. The value that matters
            ' is the 3 before the closing parenthesis, which must equal the IDE_CAMPO = 3 in the
            ' check so that later runs recognise the row and skip it.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'MARGEM DE VENDA' AND  IDE_CAMPO = 3 AND  FLAG_CAMPO = 'PP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES(" & vbNewLine & _
                "		'MARGEM DE VENDA', " & vbNewLine & _
                "		'PER_MARGEM', " & vbNewLine & _
                "		'TB_PRODUTO_ESTOQUE'," & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'PP', " & vbNewLine & _
                "		'D'," & vbNewLine & _
                "		6,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		3) 					" & vbNewLine & _
                "END" & vbNewLine
            ' PP row 4 reads VALOR_COMPRA from TB_PRODUTO_ESTOQUE with FLAG_TIPO 'D' and QTA_CAMPO
            ' 13; PP rows 5 and 11 use the same width of 13. As in every first-layout block, the
            ' next run detects the row only because the inserted DSC_CAMPO, IDE_CAMPO and
            ' FLAG_CAMPO are exactly the three values the IF NOT EXISTS tests.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'VALOR DE COMPRA' AND  IDE_CAMPO = 4 AND  FLAG_CAMPO = 'PP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES(" & vbNewLine & _
                "		'VALOR DE COMPRA', " & vbNewLine & _
                "		'VALOR_COMPRA', " & vbNewLine & _
                "		'TB_PRODUTO_ESTOQUE'," & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'PP', " & vbNewLine & _
                "		'D'," & vbNewLine & _
                "		13,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		4) 	" & vbNewLine & _
                "END" & vbNewLine
            ' PP row 5 mirrors row 4 for VALOR_VENDA, with the same table, FLAG_TIPO 'D' and
            ' QTA_CAMPO 13. It differs only in description, source column and IDE_CAMPO 5. Each
            ' IDE_CAMPO must stay distinct within the group. The first-layout check pairs
            ' IDE_CAMPO with the description, so two blocks with the same IDE_CAMPO and different
            ' descriptions would both insert, leaving duplicate numbers in the group.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'VALOR DE VENDA' AND  IDE_CAMPO = 5 AND  FLAG_CAMPO = 'PP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES(" & vbNewLine & _
                "		'VALOR DE VENDA', " & vbNewLine & _
                "		'VALOR_VENDA', " & vbNewLine & _
                "		'TB_PRODUTO_ESTOQUE'," & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'PP', " & vbNewLine & _
                "		'D'," & vbNewLine & _
                "		13,    " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		5) 	" & vbNewLine & _
                "END" & vbNewLine
            ' PP row 6 is the first row with a non-NULL DSC_TABELA_AUXILIAR. The code is read as
            ' COD_FABRICANTE from TB_PRODUTO_BASICO, and TB_FABRICANTE is stored alongside it as
            ' the auxiliary table. QTA_CAMPO is 7. The closing 'END' is followed by a tab before
            ' the newline, which SQL Server still parses as the end of the IF block.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'CÓDIGO DO FABRICANTE' AND  IDE_CAMPO = 6 AND  FLAG_CAMPO = 'PP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES(" & vbNewLine & _
                "		'CÓDIGO DO FABRICANTE', " & vbNewLine & _
                "		'COD_FABRICANTE', " & vbNewLine & _
                "		'TB_PRODUTO_BASICO'," & vbNewLine & _
                "		'TB_FABRICANTE', " & vbNewLine & _
                "		'PP', " & vbNewLine & _
                "		'S'," & vbNewLine & _
                "		7,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		6)" & vbNewLine & _
                "END 	" & vbNewLine
            ' PP row 7 stores DSC_FANTASIA with DSC_TABELA NULL and DSC_TABELA_AUXILIAR
            ' 'TB_FABRICANTE', the reverse of row 6's placement. Its QTA_CAMPO of 50 is the widest
            ' PP value after row 12's 100. Positions decide which column receives each value.
            ' Swapping the NULL and 'TB_FABRICANTE' here would put the table name into DSC_TABELA
            ' without any error from SQL Server.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'DESCRIÇÃO FABRICANTE' AND  IDE_CAMPO = 7 AND  FLAG_CAMPO = 'PP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES(" & vbNewLine & _
                "		'DESCRIÇÃO FABRICANTE', " & vbNewLine & _
                "		'DSC_FANTASIA', " & vbNewLine & _
                "		NULL," & vbNewLine & _
                "		'TB_FABRICANTE', " & vbNewLine & _
                "		'PP', " & vbNewLine & _
                "		'S'," & vbNewLine & _
                "		50,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		7)" & vbNewLine & _
                "END" & vbNewLine
            ' PP row 8 points at STATUS_PRODUTO in TB_PRODUTO_ESTOQUE with QTA_CAMPO 1, the
            ' smallest width in the group. The MP group later has its own 'STATUS DO PRODUTO' row
            ' with a different table and IDE_CAMPO. The two never satisfy each other's check,
            ' because FLAG_CAMPO is compared in every existence test.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'STATUS DO PRODUTO' AND  IDE_CAMPO = 8 AND  FLAG_CAMPO = 'PP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES(" & vbNewLine & _
                "		'STATUS DO PRODUTO', " & vbNewLine & _
                "		'STATUS_PRODUTO', " & vbNewLine & _
                "		'TB_PRODUTO_ESTOQUE'," & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'PP', " & vbNewLine & _
                "		'S'," & vbNewLine & _
                "		1,  " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		8)" & vbNewLine & _
                "END" & vbNewLine
            ' PP row 9 repeats the arrangement of row 6. The code column COD_LINHA_PRODUTO is read
            ' from TB_PRODUTO_BASICO, and TB_LINHA_PRODUTO is stored in DSC_TABELA_AUXILIAR, with
            ' QTA_CAMPO 2. Row 10 then names TB_LINHA_PRODUTO in the same auxiliary column for the
            ' line description.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'CÓDIGO LINHA' AND  IDE_CAMPO = 9 AND  FLAG_CAMPO = 'PP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES(" & vbNewLine & _
                "		'CÓDIGO LINHA', " & vbNewLine & _
                "		'COD_LINHA_PRODUTO', " & vbNewLine & _
                "		'TB_PRODUTO_BASICO'," & vbNewLine & _
                "		'TB_LINHA_PRODUTO', " & vbNewLine & _
                "		'PP', " & vbNewLine & _
                "		'S'," & vbNewLine & _
                "		2,  " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		9)" & vbNewLine & _
                "END" & vbNewLine
            ' PP row 10 is split across two VB statements. This literal stops after the NULL for
            ' DSC_TABELA, and the next statement restarts with vbNewLine. If values move between
            ' the two halves, the total must still equal the nine columns listed, because SQL
            ' Server rejects an INSERT whose VALUES count differs from its column list.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'DESCRIÇÃO DA LINHA' AND  IDE_CAMPO = 10 AND  FLAG_CAMPO = 'PP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES(" & vbNewLine & _
                "		'DESCRIÇÃO DA LINHA', " & vbNewLine & _
                "		'DSC_LINHA_PRODUTO', " & vbNewLine & _
                "		NULL,"
            ' This statement finishes PP row 10. Traced through the column list, the full row is:
            ' DSC_CAMPO 'DESCRIÇÃO DA LINHA', DSC_CAMPO_TABELA 'DSC_LINHA_PRODUTO', DSC_TABELA
            ' NULL, DSC_TABELA_AUXILIAR 'TB_LINHA_PRODUTO', FLAG_CAMPO 'PP', FLAG_TIPO 'S',
            ' QTA_CAMPO 40, DTA_ULT_ALTERACAO GETDATE() and IDE_CAMPO 10.
            Alimenta_Campos = Alimenta_Campos & vbNewLine & _
                "		'TB_LINHA_PRODUTO', " & vbNewLine & _
                "		'PP', " & vbNewLine & _
                "		'S'," & vbNewLine & _
                "		40,  " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		10)" & vbNewLine & _
                "END" & vbNewLine
            ' PP row 11 reads QTA_EMBALAGEM from TB_PRODUTO_ESTOQUE with FLAG_TIPO 'D' and
            ' QTA_CAMPO 13. It is the last first-layout block of the group. The two PP blocks
            ' after it use a different key and column order, so copying this block or the next one
            ' as a template gives a new row different duplicate behaviour.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'EMBALAGEM' AND  IDE_CAMPO = 11 AND  FLAG_CAMPO = 'PP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES(" & vbNewLine & _
                "		'EMBALAGEM', " & vbNewLine & _
                "		'QTA_EMBALAGEM', " & vbNewLine & _
                "		'TB_PRODUTO_ESTOQUE'," & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'PP', " & vbNewLine & _
                "		'D'," & vbNewLine & _
                "		13,  " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		11)" & vbNewLine & _
                "END" & vbNewLine
            ' PP row 12 uses the second layout. The check tests only IDE_CAMPO and FLAG_CAMPO, so
            ' any row with IDE_CAMPO 12 and 'PP' blocks the insert, whatever its description.
            ' Renaming 'SUBSTÂNCIA' therefore has no effect on a database that already ran the
            ' script. The column order also changes to DSC_CAMPO, FLAG_CAMPO, FLAG_TIPO,
            ' DSC_TABELA, DSC_CAMPO_TABELA, DSC_TABELA_AUXILIAR, QTA_CAMPO, IDE_CAMPO,
            ' DTA_ULT_ALTERACAO. As a result 'TB_PRODUTO_DETALHE' lands in DSC_TABELA and
            ' 'DSC_DETALHE' in DSC_CAMPO_TABELA, with QTA_CAMPO 100.
            Alimenta_Campos = Alimenta_Campos & _
                " IF NOT EXISTS(SELECT COD_CAMPO FROM TB_CAMPOS WHERE IDE_CAMPO = 12 AND FLAG_CAMPO = 'PP') " & vbNewLine & _
                " BEGIN " & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "					DSC_CAMPO,  " & vbNewLine & _
                "					FLAG_CAMPO, " & vbNewLine & _
                "					FLAG_TIPO, " & vbNewLine & _
                "					DSC_TABELA, " & vbNewLine & _
                "					DSC_CAMPO_TABELA, " & vbNewLine & _
                "					DSC_TABELA_AUXILIAR, " & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO, " & vbNewLine & _
                "             DTA_ULT_ALTERACAO) " & vbNewLine & _
                "					VALUES( " & vbNewLine & _
                "					'SUBSTÂNCIA', " & vbNewLine & _
                "					'PP', " & vbNewLine & _
                "					'S', " & vbNewLine & _
                "					'TB_PRODUTO_DETALHE', " & vbNewLine & _
                "					'DSC_DETALHE', " & vbNewLine & _
                "					NULL, " & vbNewLine & _
                "					100, " & vbNewLine & _
                "					12, " & vbNewLine & _
                "             GETDATE()) " & vbNewLine & _
                " END " & vbNewLine
            ' PP row 13 uses the same second layout and key as row 12, testing only IDE_CAMPO 13
            ' together with 'PP'. This literal stops after FLAG_TIPO 'S'. The statement below
            ' supplies the remaining six values and starts with a vbNewLine, so the seam gives one
            ' line break.
            Alimenta_Campos = Alimenta_Campos & _
                " IF NOT EXISTS(SELECT COD_CAMPO FROM TB_CAMPOS WHERE IDE_CAMPO = 13 AND FLAG_CAMPO = 'PP') " & vbNewLine & _
                " BEGIN " & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "					DSC_CAMPO,  " & vbNewLine & _
                "					FLAG_CAMPO, " & vbNewLine & _
                "					FLAG_TIPO, " & vbNewLine & _
                "					DSC_TABELA, " & vbNewLine & _
                "					DSC_CAMPO_TABELA, " & vbNewLine & _
                "					DSC_TABELA_AUXILIAR, " & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO, " & vbNewLine & _
                "             DTA_ULT_ALTERACAO) " & vbNewLine & _
                "					VALUES( " & vbNewLine & _
                "					'GRUPO DO PRODUTO', " & vbNewLine & _
                "					'PP', " & vbNewLine & _
                "					'S', "
            ' This statement completes PP row 13 in the second-layout order: DSC_TABELA
            ' 'TB_PRODUTO_BASICO', DSC_CAMPO_TABELA 'COD_GRUPO_PRODUTO', no auxiliary table,
            ' QTA_CAMPO 2 and IDE_CAMPO 13. GETDATE() comes last because DTA_ULT_ALTERACAO is the
            ' final column in this layout. This ends the PP group, whose IDE_CAMPO values run 1 to
            ' 13.
            Alimenta_Campos = Alimenta_Campos & vbNewLine & _
                "					'TB_PRODUTO_BASICO', " & vbNewLine & _
                "					'COD_GRUPO_PRODUTO', " & vbNewLine & _
                "					NULL, " & vbNewLine & _
                "					2, " & vbNewLine & _
                "					13, " & vbNewLine & _
                "             GETDATE()) " & vbNewLine & _
                " END " & vbNewLine

            ' This block opens the 'MC' group, IDE_CAMPO 1 to 8. Rows 1 to 7 read from TB_PROMOCAO
            ' and return to the first layout. 'CÓDIGO DA PROMOÇÃO' with IDE_CAMPO 1 also appears
            ' under 'MP', but the check includes FLAG_CAMPO. Inserting this MC row therefore does
            ' not stop the MP row further down the batch from being inserted, and the reverse is
            ' also true. QTA_CAMPO 7 equals the MP promotion-code row.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'CÓDIGO DA PROMOÇÃO' AND  IDE_CAMPO =1 AND  FLAG_CAMPO = 'MC') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES( " & vbNewLine & _
                "		'CÓDIGO DA PROMOÇÃO', " & vbNewLine & _
                "		'COD_PROMOCAO'," & vbNewLine & _
                "		'TB_PROMOCAO', " & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'MC'," & vbNewLine & _
                "		'S', " & vbNewLine & _
                "		7,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		1)" & vbNewLine & _
                "END" & vbNewLine
            ' MC row 2 maps to DSC_PROMOCAO with QTA_CAMPO 40. The description reads 'DESCRIÇAO DA
            ' PROMOÇÃO' in both the check and the VALUES. Both copies must keep exactly the same
            ' characters: the check compares exact text, and only a match keeps later runs from
            ' inserting again.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'DESCRIÇAO DA PROMOÇÃO' AND  IDE_CAMPO = 2 AND  FLAG_CAMPO = 'MC') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES( " & vbNewLine & _
                "		'DESCRIÇAO DA PROMOÇÃO', " & vbNewLine & _
                "		'DSC_PROMOCAO'," & vbNewLine & _
                "		'TB_PROMOCAO', " & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'MC'," & vbNewLine & _
                "		'S', " & vbNewLine & _
                "		40,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		2) " & vbNewLine & _
                "END" & vbNewLine
            ' MC row 3 is the first with FLAG_TIPO 'A', and its QTA_CAMPO is NULL rather than a
            ' number. Every 'A' or 'H' row in this script leaves QTA_CAMPO NULL. The column list
            ' still names QTA_CAMPO, so the NULL has to stay in the VALUES as a placeholder; that
            ' keeps GETDATE() and the IDE_CAMPO 3 in the last two positions.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'DATA DE INICIO' AND  IDE_CAMPO = 3 AND  FLAG_CAMPO = 'MC') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES( " & vbNewLine & _
                "		'DATA DE INICIO', " & vbNewLine & _
                "		'DTA_INIVAL'," & vbNewLine & _
                "		'TB_PROMOCAO', " & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'MC'," & vbNewLine & _
                "		'A', " & vbNewLine & _
                "		NULL,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		3) " & vbNewLine & _
                "END" & vbNewLine
            ' MC row 4 pairs with row 3: DTA_FIMVAL from TB_PROMOCAO, FLAG_TIPO 'A', QTA_CAMPO
            ' NULL, IDE_CAMPO 4. Apart from description, source column and IDE_CAMPO, all its
            ' values equal row 3's. Each of the two rows is recognised on later runs by its own
            ' description and number in the check.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'DATA FINAL' AND  IDE_CAMPO = 4 AND  FLAG_CAMPO = 'MC') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES( " & vbNewLine & _
                "		'DATA FINAL', " & vbNewLine & _
                "		'DTA_FIMVAL'," & vbNewLine & _
                "		'TB_PROMOCAO', " & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'MC'," & vbNewLine & _
                "		'A', " & vbNewLine & _
                "		NULL,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		4)" & vbNewLine & _
                "END" & vbNewLine
            ' MC row 5 maps to STATUS_PROMOCAO with FLAG_TIPO 'S' and QTA_CAMPO 1. Rows 6 and 7
            ' use the same width of 1, and those three rows complete the group's TB_PROMOCAO
            ' columns before the identifier row.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'STATUS DA PROMOÇÃO' AND  IDE_CAMPO = 5 AND  FLAG_CAMPO = 'MC') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES( " & vbNewLine & _
                "		'STATUS DA PROMOÇÃO', " & vbNewLine & _
                "		'STATUS_PROMOCAO'," & vbNewLine & _
                "		'TB_PROMOCAO', " & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'MC'," & vbNewLine & _
                "		'S', " & vbNewLine & _
                "		1,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		5) " & vbNewLine & _
                "END" & vbNewLine

            ' MC row 6 reads FLAG_PROMOCAO from TB_PROMOCAO with FLAG_TIPO 'S' and QTA_CAMPO 1, at
            ' IDE_CAMPO 6. The 'END ' has a trailing space before vbNewLine, and SQL Server still
            ' reads it as a plain END, so the next IF is unaffected.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'TIPO DE PROMOÇÃO' AND  IDE_CAMPO = 6 AND  FLAG_CAMPO = 'MC') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES( " & vbNewLine & _
                "		'TIPO DE PROMOÇÃO', " & vbNewLine & _
                "		'FLAG_PROMOCAO'," & vbNewLine & _
                "		'TB_PROMOCAO', " & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'MC'," & vbNewLine & _
                "		'S', " & vbNewLine & _
                "		1,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		6)" & vbNewLine & _
                "END " & vbNewLine
            ' MC row 7 reads FLAG_TABELA from TB_PROMOCAO with QTA_CAMPO 1. It is the last MC
            ' block in the first layout. The next block, IDE_CAMPO 8, changes both the existence
            ' key and the column list, so rows added after it should follow that block rather than
            ' this one.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'TIPO DE TABELA' AND  IDE_CAMPO = 7 AND  FLAG_CAMPO = 'MC') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES( " & vbNewLine & _
                "		'TIPO DE TABELA', " & vbNewLine & _
                "		'FLAG_TABELA'," & vbNewLine & _
                "		'TB_PROMOCAO', " & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'MC'," & vbNewLine & _
                "		'S', " & vbNewLine & _
                "		1,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		7)" & vbNewLine & _
                "END" & vbNewLine
            ' MC row 8 introduces the third layout, which all later groups use. The check matches
            ' FLAG_CAMPO, FLAG_TIPO and DSC_CAMPO and ignores IDE_CAMPO, so the same
            ' 'IDENTIFICADOR' text is seeded once for each of MC, MP, SC, SP, SR, EC, EP and ER.
            ' The column list leaves out DTA_ULT_ALTERACAO, so that column takes its default, or
            ' NULL if none is defined, as SQL Server does for any omitted column. This literal
            ' ends right after 'VALUES(' and a newline.
            Alimenta_Campos = Alimenta_Campos & _
                " IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'MC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'IDENTIFICADOR')" & vbNewLine & _
                " BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine
            ' This statement continues MC row 8 without a leading vbNewLine, since the previous
            ' literal already ended with one. The three NULLs fill DSC_TABELA, DSC_CAMPO_TABELA
            ' and DSC_TABELA_AUXILIAR, so the row names no source column; QTA_CAMPO is 4 and
            ' IDE_CAMPO 8. If FLAG_TIPO changes here without the check changing to match, the
            ' inserted row never satisfies the check, and every run adds another copy.
            Alimenta_Campos = Alimenta_Campos & _
                "					'IDENTIFICADOR'," & vbNewLine & _
                "					'MC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					8)" & vbNewLine & _
                " END" & vbNewLine
            ' This block opens the 'MP' group, IDE_CAMPO 1 to 5, back in the first layout. Its
            ' rows name TB_PROMO_PRODUTO as DSC_TABELA. Rows 1 and 2 also carry an auxiliary
            ' table: TB_PROMOCAO for the promotion code and TB_PRODUTO_BASICO for the product
            ' code. This literal stops after DSC_CAMPO_TABELA 'COD_PROMOCAO'.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'CÓDIGO DA PROMOÇÃO' AND  IDE_CAMPO = 1 AND  FLAG_CAMPO = 'MP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES( " & vbNewLine & _
                "		'CÓDIGO DA PROMOÇÃO', " & vbNewLine & _
                "		'COD_PROMOCAO',"
            ' This statement finishes MP row 1: DSC_TABELA 'TB_PROMO_PRODUTO', DSC_TABELA_AUXILIAR
            ' 'TB_PROMOCAO', FLAG_TIPO 'S', QTA_CAMPO 7 and IDE_CAMPO 1. The leading vbNewLine
            ' supplies the line break that the previous literal left out after 'COD_PROMOCAO',.
            Alimenta_Campos = Alimenta_Campos & vbNewLine & _
                "		'TB_PROMO_PRODUTO', " & vbNewLine & _
                "		'TB_PROMOCAO', " & vbNewLine & _
                "		'MP'," & vbNewLine & _
                "		'S', " & vbNewLine & _
                "		7,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		1)" & vbNewLine & _
                "END" & vbNewLine
            ' MP row 2 is keyed on 'CÓDIGO DO PRODUTO', IDE_CAMPO 2 and 'MP'. PP row 1 has the
            ' same description but IDE_CAMPO 1 and FLAG_CAMPO 'PP', and because both of those
            ' differ the two checks are independent. This literal breaks after 'COD_PRODUTO',.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'CÓDIGO DO PRODUTO' AND  IDE_CAMPO = 2 AND  FLAG_CAMPO = 'MP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO, " & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES( " & vbNewLine & _
                "		'CÓDIGO DO PRODUTO', " & vbNewLine & _
                "		'COD_PRODUTO',"
            ' This one VB statement spans two SQL blocks. It first closes MP row 2 with table
            ' TB_PROMO_PRODUTO, auxiliary table TB_PRODUTO_BASICO, QTA_CAMPO 14 and IDE_CAMPO 2.
            ' Then, after 'END ' and a newline, it opens MP row 3 for 'VALOR DO DESCONTO', keyed
            ' on IDE_CAMPO 3. Where the VB statements are split has no effect on the resulting
            ' text, as long as whitespace separates each END from the next IF. The row 3 literal
            ' stops after 'NRO_DESCONTO',.
            Alimenta_Campos = Alimenta_Campos & vbNewLine & _
                "		'TB_PROMO_PRODUTO', " & vbNewLine & _
                "		'TB_PRODUTO_BASICO', " & vbNewLine & _
                "		'MP'," & vbNewLine & _
                "		'S', " & vbNewLine & _
                "		14,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		2)" & vbNewLine & _
                "END " & vbNewLine & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'VALOR DO DESCONTO' AND  IDE_CAMPO = 3 AND  FLAG_CAMPO = 'MP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES( " & vbNewLine & _
                "		'VALOR DO DESCONTO', " & vbNewLine & _
                "		'NRO_DESCONTO',"
            ' This statement finishes MP row 3: NRO_DESCONTO in TB_PROMO_PRODUTO with no auxiliary
            ' table, FLAG_TIPO 'D', QTA_CAMPO 11 and IDE_CAMPO 3. The '3)' must match the
            ' IDE_CAMPO = 3 in the check, or later runs would fail to detect the row and insert it
            ' again.
            Alimenta_Campos = Alimenta_Campos & vbNewLine & _
                "		'TB_PROMO_PRODUTO', " & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'MP'," & vbNewLine & _
                "		'D', " & vbNewLine & _
                "		11,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		3) " & vbNewLine & _
                "END" & vbNewLine
            ' MP row 4 uses the same description and source column, 'STATUS DO PRODUTO' and
            ' STATUS_PRODUTO, as PP row 8. Here they sit under 'MP' with IDE_CAMPO 4 and
            ' DSC_TABELA TB_PROMO_PRODUTO. Because the first-layout key includes FLAG_CAMPO and
            ' IDE_CAMPO, the earlier PP row does not satisfy this check. This literal breaks after
            ' 'STATUS_PRODUTO',.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS(SELECT DSC_CAMPO FROM TB_CAMPOS  WHERE  DSC_CAMPO = 'STATUS DO PRODUTO' AND  IDE_CAMPO = 4 AND  FLAG_CAMPO = 'MP') " & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS( " & vbNewLine & _
                "		DSC_CAMPO, " & vbNewLine & _
                "		DSC_CAMPO_TABELA, " & vbNewLine & _
                "		DSC_TABELA," & vbNewLine & _
                "		DSC_TABELA_AUXILIAR," & vbNewLine & _
                "		FLAG_CAMPO," & vbNewLine & _
                "		FLAG_TIPO," & vbNewLine & _
                "		QTA_CAMPO," & vbNewLine & _
                "		DTA_ULT_ALTERACAO," & vbNewLine & _
                "		IDE_CAMPO )" & vbNewLine & _
                "		VALUES( " & vbNewLine & _
                "		'STATUS DO PRODUTO', " & vbNewLine & _
                "		'STATUS_PRODUTO',"
            ' This statement finishes MP row 4 with no auxiliary table, FLAG_TIPO 'S', QTA_CAMPO 1
            ' and IDE_CAMPO 4. The width of 1 equals PP row 8, which reads the same column name
            ' from TB_PRODUTO_ESTOQUE.
            Alimenta_Campos = Alimenta_Campos & vbNewLine & _
                "		'TB_PROMO_PRODUTO', " & vbNewLine & _
                "		NULL, " & vbNewLine & _
                "		'MP'," & vbNewLine & _
                "		'S', " & vbNewLine & _
                "		1,   " & vbNewLine & _
                "		GETDATE()," & vbNewLine & _
                "		4) " & vbNewLine & _
                "END" & vbNewLine
            ' MP row 5 is the group's identifier row, in the third layout and keyed on FLAG_CAMPO
            ' 'MP', FLAG_TIPO 'S' and the description. The MC identifier inserted earlier in the
            ' same batch has FLAG_CAMPO 'MC', so it does not satisfy this check, and on a fresh
            ' table this row is still inserted.
            Alimenta_Campos = Alimenta_Campos & _
                " IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'MP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'IDENTIFICADOR')" & vbNewLine & _
                " BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine
            ' These are the values for MP row 5: no source table or column, QTA_CAMPO 4 and
            ' IDE_CAMPO 5. No DTA_ULT_ALTERACAO appears because this layout's column list omits
            ' it. IDE_CAMPO 5 is the last number of the MP group; in MC the identifier row took 8.
            Alimenta_Campos = Alimenta_Campos & _
                "					'IDENTIFICADOR'," & vbNewLine & _
                "					'MP'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					5)" & vbNewLine & _
                " END" & vbNewLine
            ' This block opens the 'SC' group, IDE_CAMPO 1 to 13, written entirely in the third
            ' layout. Each check compares FLAG_CAMPO, FLAG_TIPO and DSC_CAMPO, and each INSERT
            ' omits DTA_ULT_ALTERACAO. Row 1 is 'NÚMERO DA LINHA' with FLAG_TIPO 'I' and QTA_CAMPO
            ' 4, and every later group starts with the same row under its own FLAG_CAMPO.
            ' IDE_CAMPO is not part of the key, so editing it here does not make the block run
            ' again where the row already exists.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'I' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'NÚMERO DA LINHA')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'NÚMERO DA LINHA'," & vbNewLine & _
                "					'SC'," & vbNewLine & _
                "					'I'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					1)" & vbNewLine & _
                "END" & vbNewLine
            ' SC row 2 names a source: NRO_CNPJ in TB_EMPRESAS, with QTA_CAMPO 14. In the
            ' third-layout column order DSC_TABELA comes before DSC_CAMPO_TABELA, so 'TB_EMPRESAS'
            ' comes before 'NRO_CNPJ' in the VALUES. The first layout lists those two columns in
            ' the opposite order.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'CNPJ CLIENTE')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'CNPJ CLIENTE'," & vbNewLine & _
                "					'SC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					'TB_EMPRESAS'," & vbNewLine & _
                "					'NRO_CNPJ'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					14," & vbNewLine & _
                "					2)" & vbNewLine & _
                "END" & vbNewLine
            ' SC row 3, 'DATA DA GERAÇÃO', has FLAG_TIPO 'A', NULL in all three table fields and
            ' NULL QTA_CAMPO. The FLAG_TIPO in the check and in the VALUES must agree. The check
            ' looks for 'A', so inserting any other FLAG_TIPO would leave it unsatisfied and the
            ' row would be added again on every run.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'A' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'DATA DA GERAÇÃO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'DATA DA GERAÇÃO'," & vbNewLine & _
                "					'SC'," & vbNewLine & _
                "					'A'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					3)" & vbNewLine & _
                "END" & vbNewLine
            ' SC row 4, 'HORA DO PEDIDO', is the first row with FLAG_TIPO 'H'. Like the 'A' rows,
            ' it leaves QTA_CAMPO NULL and names no source table. IDE_CAMPO 4 keeps the SC
            ' numbering consecutive.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'H' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'HORA DO PEDIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'HORA DO PEDIDO'," & vbNewLine & _
                "					'SC'," & vbNewLine & _
                "					'H'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4)" & vbNewLine & _
                "END" & vbNewLine
            ' SC row 5 maps 'NÚMERO DO PEDIDO' to NRO_PEDIDO in TB_PEDIDO with QTA_CAMPO 6. It is
            ' one of only two SC rows that name a source table; row 2 is the other. Both source
            ' fields are listed in third-layout order, table first.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'NÚMERO DO PEDIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'NÚMERO DO PEDIDO'," & vbNewLine & _
                "					'SC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					'TB_PEDIDO'," & vbNewLine & _
                "					'NRO_PEDIDO'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					6," & vbNewLine & _
                "					5)" & vbNewLine & _
                "END" & vbNewLine
            ' SC row 6, 'CÓDIGO NO FORNECEDOR', has no source table or column and QTA_CAMPO 4. SC
            ' rows 6 to 10, 12 and 13 all follow this pattern of three NULLs and a width of 4, and
            ' differ only in description and IDE_CAMPO.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'CÓDIGO NO FORNECEDOR')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'CÓDIGO NO FORNECEDOR'," & vbNewLine & _
                "					'SC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					6)" & vbNewLine & _
                "END" & vbNewLine
            ' SC row 7 uses the description 'PROMOÇÃO / TABELA / CONDIÇÃO', slashes and spaces
            ' included. The check compares the whole string, so the spacing around each slash is
            ' part of the key and must be identical in the check and the VALUES.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'PROMOÇÃO / TABELA / CONDIÇÃO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'PROMOÇÃO / TABELA / CONDIÇÃO'," & vbNewLine & _
                "					'SC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					7)" & vbNewLine & _
                "END" & vbNewLine
            ' SC row 8, 'PAGAMENTO / FATURAMENTO', has IDE_CAMPO 8 and QTA_CAMPO 4. IDE_CAMPO is
            ' outside the third-layout key, so two blocks in the same group could share a number
            ' and both insert. Only the literals in these blocks keep the numbering consecutive.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'PAGAMENTO / FATURAMENTO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'PAGAMENTO / FATURAMENTO'," & vbNewLine & _
                "					'SC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					8)" & vbNewLine & _
                "END" & vbNewLine
            ' SC row 9, 'VENCIMENTO / PAGAMENTO', has IDE_CAMPO 9. It shares the word PAGAMENTO
            ' with row 8, but the check compares the complete DSC_CAMPO with equality, so neither
            ' row satisfies the other's check.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'VENCIMENTO / PAGAMENTO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'VENCIMENTO / PAGAMENTO'," & vbNewLine & _
                "					'SC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					9)" & vbNewLine & _
                "END" & vbNewLine
            ' SC row 10, 'RETIRADA', has FLAG_TIPO 'S', QTA_CAMPO 4 and IDE_CAMPO 10. Each IF is
            ' evaluated on its own, so on a table that already has rows 1 to 9 this block and the
            ' later SC blocks still add just their own missing rows.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'RETIRADA')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'RETIRADA'," & vbNewLine & _
                "					'SC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					10)" & vbNewLine & _
                "END" & vbNewLine
            ' SC row 11, 'ESTADUAL \ INTERESTADUAL', has QTA_CAMPO 1. The backslash is an ordinary
            ' character both in a VB string and in a T-SQL literal, so the stored text contains it
            ' as written. In the VALUES, the space before the comma falls outside the quotes, so
            ' the inserted text equals the text the check looks for.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'ESTADUAL \ INTERESTADUAL')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'ESTADUAL \ INTERESTADUAL' ," & vbNewLine & _
                "					'SC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					1," & vbNewLine & _
                "					11)" & vbNewLine & _
                "END" & vbNewLine
            ' SC row 12 is the group's identifier row, keyed on 'SC', 'S' and the description.
            ' Unlike in MC and MP, it is not the last row of its group, since row 13 follows. This
            ' literal ends after 'VALUES(' and a newline.
            Alimenta_Campos = Alimenta_Campos & _
                " IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'IDENTIFICADOR')" & vbNewLine & _
                " BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine
            ' These are the values for SC row 12: no source, QTA_CAMPO 4 and IDE_CAMPO 12. The
            ' statement starts directly with the first value because the previous literal already
            ' ended on a newline.
            Alimenta_Campos = Alimenta_Campos & _
                "					'IDENTIFICADOR'," & vbNewLine & _
                "					'SC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					12)" & vbNewLine & _
                " END" & vbNewLine
            ' SC row 13, 'NÚMERO DO PEDIDO NO FORNECEDOR', closes the group at IDE_CAMPO 13. Its
            ' description begins with row 5's text 'NÚMERO DO PEDIDO', but the check uses equality
            ' rather than a prefix match, so neither row satisfies the other's check.
            Alimenta_Campos = Alimenta_Campos & _
                " IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'NÚMERO DO PEDIDO NO FORNECEDOR')" & vbNewLine & _
                " BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'NÚMERO DO PEDIDO NO FORNECEDOR'," & vbNewLine & _
                "					'SC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					13)" & vbNewLine & _
                " END" & vbNewLine
            ' This block opens the 'SP' group, IDE_CAMPO 1 to 7, in the third layout. It starts
            ' with 'NÚMERO DA LINHA', FLAG_TIPO 'I' and QTA_CAMPO 4. The SC row with the same
            ' description and FLAG_TIPO does not satisfy this check, because FLAG_CAMPO differs.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'I' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'NÚMERO DA LINHA')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'NÚMERO DA LINHA'," & vbNewLine & _
                "					'SP'," & vbNewLine & _
                "					'I'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					1)" & vbNewLine & _
                "END" & vbNewLine
            ' SP row 2 maps the product code to COD_PRODUTO in TB_PRODUTO_BASICO with QTA_CAMPO
            ' 14, the same table, column and width as PP row 1. It is written in third-layout
            ' order, with DSC_TABELA before DSC_CAMPO_TABELA.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'CÓDIGO DO PRODUTO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'CÓDIGO DO PRODUTO'," & vbNewLine & _
                "					'SP'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					'TB_PRODUTO_BASICO'," & vbNewLine & _
                "					'COD_PRODUTO'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					14," & vbNewLine & _
                "					2)" & vbNewLine & _
                "END" & vbNewLine
            ' SP row 3 reads COD_ALTERNATIVO from TB_CODIGO_ALTERNATIVO with QTA_CAMPO 20, the
            ' widest value in the SP group. Like every third-layout block, it leaves
            ' DTA_ULT_ALTERACAO out of the column list.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'CÓDIGO ALTERNATIVO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'CÓDIGO ALTERNATIVO'," & vbNewLine & _
                "					'SP'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					'TB_CODIGO_ALTERNATIVO'," & vbNewLine & _
                "					'COD_ALTERNATIVO'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					20," & vbNewLine & _
                "					3)" & vbNewLine & _
                "END" & vbNewLine
            ' SP row 4 is the group's only 'D' row: QTD_PEDIDO in TB_ITENS_MOVIMENTACAO with
            ' QTA_CAMPO 16. FLAG_TIPO is part of the key, so the 'D' in the check and the 'D' in
            ' the VALUES have to change together.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'QUANTIDADE PEDIDA')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'QUANTIDADE PEDIDA'," & vbNewLine & _
                "					'SP'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					'TB_ITENS_MOVIMENTACAO'," & vbNewLine & _
                "					'QTD_PEDIDO'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					16," & vbNewLine & _
                "					4)" & vbNewLine & _
                "END" & vbNewLine
            ' SP row 5 maps the product description to DSC_PRODUTO in TB_PRODUTO_BASICO with
            ' QTA_CAMPO 30, the same source and width as PP row 2. This SP block keys on FLAG_TIPO
            ' and the description, while PP row 2 keys on IDE_CAMPO and the description.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'DESCRIÇÃO DO PRODUTO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'DESCRIÇÃO DO PRODUTO'," & vbNewLine & _
                "					'SP'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					'TB_PRODUTO_BASICO'," & vbNewLine & _
                "					'DSC_PRODUTO'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					30," & vbNewLine & _
                "					5)" & vbNewLine & _
                "END" & vbNewLine
            ' SP row 6, 'FABRICANTE', takes DSC_FANTASIA from TB_FABRICANTE, places that table in
            ' DSC_TABELA, and uses QTA_CAMPO 14. PP row 7 names the same column but keeps
            ' TB_FABRICANTE in DSC_TABELA_AUXILIAR with QTA_CAMPO 50. The width is therefore
            ' recorded per row, not per source column.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'FABRICANTE')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'FABRICANTE'," & vbNewLine & _
                "					'SP'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					'TB_FABRICANTE'," & vbNewLine & _
                "					'DSC_FANTASIA'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					14," & vbNewLine & _
                "					6)" & vbNewLine & _
                "END" & vbNewLine
            ' SP row 7 is the group's identifier row and its last row, written as one VB
            ' statement, with QTA_CAMPO 4 and IDE_CAMPO 7. The leading spaces before IF, BEGIN and
            ' END are only whitespace to SQL Server.
            Alimenta_Campos = Alimenta_Campos & _
                " IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'IDENTIFICADOR')" & vbNewLine & _
                " BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'IDENTIFICADOR'," & vbNewLine & _
                "					'SP'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					7)" & vbNewLine & _
                " END" & vbNewLine
            ' This block opens the 'SR' group, IDE_CAMPO 1 to 12, in the third layout. No SR row
            ' names a source table or column, and every SR row has QTA_CAMPO 4. The rows differ
            ' only in description, FLAG_TIPO and IDE_CAMPO.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SR' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'I' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'NÚMERO DA LINHA')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'NÚMERO DA LINHA'," & vbNewLine & _
                "					'SR'," & vbNewLine & _
                "					'I'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					1)" & vbNewLine & _
                "END" & vbNewLine
            ' SR row 2, 'QUANTIDADE DE PRODUTO', has FLAG_TIPO 'D'. SR rows 2 to 8 are all 'D',
            ' and each check includes that 'D'. A row with the same description but another
            ' FLAG_TIPO would not stop these blocks from adding their own.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SR' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'QUANTIDADE DE PRODUTO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'QUANTIDADE DE PRODUTO'," & vbNewLine & _
                "					'SR'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					2)" & vbNewLine & _
                "END" & vbNewLine
            ' SR row 3, 'QUANTIDADE ITENS PEDIDO', has IDE_CAMPO 3. ER row 3 has the same
            ' description, FLAG_TIPO and number, so only FLAG_CAMPO separates the two in the key.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SR' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'QUANTIDADE ITENS PEDIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'QUANTIDADE ITENS PEDIDO'," & vbNewLine & _
                "					'SR'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					3)" & vbNewLine & _
                "END" & vbNewLine
            ' SR row 4, 'QUANTIDADE ITENS RECEBIDO', has IDE_CAMPO 4. Rows 3 and 4 differ only in
            ' the last word of the description, which is enough for the equality check to treat
            ' them as separate rows.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SR' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'QUANTIDADE ITENS RECEBIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'QUANTIDADE ITENS RECEBIDO'," & vbNewLine & _
                "					'SR'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					4)" & vbNewLine & _
                "END" & vbNewLine
            ' SR row 5, 'VALOR DO PEDIDO', has FLAG_TIPO 'D', QTA_CAMPO 4 and IDE_CAMPO 5. The
            ' same description and number recur as ER row 5, and the two rows are kept apart only
            ' by FLAG_CAMPO.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SR' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'VALOR DO PEDIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'VALOR DO PEDIDO'," & vbNewLine & _
                "					'SR'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					5)" & vbNewLine & _
                "END" & vbNewLine
            ' SR row 6, 'VALOR RECEBIDO', has IDE_CAMPO 6. Traced through the check: on a fresh
            ' table no row has FLAG_CAMPO 'SR', FLAG_TIPO 'D' and this description, so the INSERT
            ' runs. On the next run that exact triple is present and the block is skipped.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SR' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'VALOR RECEBIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'VALOR RECEBIDO'," & vbNewLine & _
                "					'SR'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					6)" & vbNewLine & _
                "END" & vbNewLine
            ' SR row 7, 'VALOR DESCONTO TOTAL', has IDE_CAMPO 7 and QTA_CAMPO 4, with the three
            ' source fields NULL. The ER group repeats this row at the same position.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SR' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'VALOR DESCONTO TOTAL')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'VALOR DESCONTO TOTAL'," & vbNewLine & _
                "					'SR'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					7)" & vbNewLine & _
                "END" & vbNewLine
            ' SR row 8, 'VALOR RETIDO', is the last 'D' row of the group. From row 9 onward the SR
            ' rows use FLAG_TIPO 'S', and each of those checks tests 'S' as well.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SR' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'VALOR RETIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'VALOR RETIDO'," & vbNewLine & _
                "					'SR'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					8)" & vbNewLine & _
                "END" & vbNewLine
            ' SR row 9, 'CÓDIGO DO MOTIVO', has FLAG_TIPO 'S' and IDE_CAMPO 9. Unlike the PP code
            ' rows, it has no source table, so DSC_TABELA, DSC_CAMPO_TABELA and
            ' DSC_TABELA_AUXILIAR are all NULL.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SR' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'CÓDIGO DO MOTIVO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'CÓDIGO DO MOTIVO'," & vbNewLine & _
                "					'SR'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					9)" & vbNewLine & _
                "END" & vbNewLine
            ' SR row 10, 'DESCRIÇÃO DO MOTIVO', follows row 9 with the same NULL source fields,
            ' FLAG_TIPO 'S' and QTA_CAMPO 4, at IDE_CAMPO 10.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SR' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'DESCRIÇÃO DO MOTIVO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'DESCRIÇÃO DO MOTIVO'," & vbNewLine & _
                "					'SR'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					10)" & vbNewLine & _
                "END" & vbNewLine
            ' SR row 11, 'NÚMERO DO PEDIDO', has no source and QTA_CAMPO 4. The SC and EC rows
            ' with the same description point at NRO_PEDIDO in TB_PEDIDO with width 6. Each check
            ' only sees its own FLAG_CAMPO, so these differing definitions exist side by side.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SR' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'NÚMERO DO PEDIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'NÚMERO DO PEDIDO'," & vbNewLine & _
                "					'SR'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					11)" & vbNewLine & _
                "END" & vbNewLine
            ' SR row 12 is the group's identifier row and its last row, at IDE_CAMPO 12, written
            ' as one VB statement. IF, BEGIN and END carry leading spaces, which SQL Server
            ' ignores.
            Alimenta_Campos = Alimenta_Campos & _
                " IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'SR' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'IDENTIFICADOR')" & vbNewLine & _
                " BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'IDENTIFICADOR'," & vbNewLine & _
                "					'SR'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					12)" & vbNewLine & _
                " END" & vbNewLine
            ' This block opens the 'EC' group, IDE_CAMPO 1 to 13. Its thirteen blocks repeat the
            ' SC group row for row, with the same descriptions, FLAG_TIPO, source fields,
            ' QTA_CAMPO and IDE_CAMPO, and only FLAG_CAMPO set to 'EC'. FLAG_CAMPO is in every
            ' check, so the SC rows inserted earlier in the batch do not satisfy these checks, and
            ' the two groups are seeded independently.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'I' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'NÚMERO DA LINHA')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'NÚMERO DA LINHA'," & vbNewLine & _
                "					'EC'," & vbNewLine & _
                "					'I'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					1)" & vbNewLine & _
                "END" & vbNewLine
            ' EC row 2 reads NRO_CNPJ from TB_EMPRESAS with QTA_CAMPO 14, as SC row 2 does. Each
            ' block inserts its own literal values, so a change to one of the two is not carried
            ' over to the other.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'CNPJ CLIENTE')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'CNPJ CLIENTE'," & vbNewLine & _
                "					'EC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					'TB_EMPRESAS'," & vbNewLine & _
                "					'NRO_CNPJ'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					14," & vbNewLine & _
                "					2)" & vbNewLine & _
                "END" & vbNewLine
            ' EC row 3, 'DATA DA GERAÇÃO', has FLAG_TIPO 'A'. QTA_CAMPO is NULL and must stay in
            ' the VALUES list, so that IDE_CAMPO 3 remains the eighth value to match the
            ' eight-column list of this layout.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'A' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'DATA DA GERAÇÃO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'DATA DA GERAÇÃO'," & vbNewLine & _
                "					'EC'," & vbNewLine & _
                "					'A'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					3)" & vbNewLine & _
                "END" & vbNewLine
            ' EC row 4, 'HORA DO PEDIDO', has FLAG_TIPO 'H', no source and NULL QTA_CAMPO, at
            ' IDE_CAMPO 4. The 'H' appears in both the check and the VALUES and must stay the same
            ' in both.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'H' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'HORA DO PEDIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'HORA DO PEDIDO'," & vbNewLine & _
                "					'EC'," & vbNewLine & _
                "					'H'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4)" & vbNewLine & _
                "END" & vbNewLine
            ' EC row 5, 'NÚMERO DO PEDIDO', reads NRO_PEDIDO from TB_PEDIDO with QTA_CAMPO 6. With
            ' row 2, it is one of the two EC rows that name a source table.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'NÚMERO DO PEDIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'NÚMERO DO PEDIDO'," & vbNewLine & _
                "					'EC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					'TB_PEDIDO'," & vbNewLine & _
                "					'NRO_PEDIDO'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					6," & vbNewLine & _
                "					5)" & vbNewLine & _
                "END" & vbNewLine
            ' EC row 6, 'CÓDIGO NO FORNECEDOR', has no source, QTA_CAMPO 4 and IDE_CAMPO 6. It
            ' matches SC row 6 apart from FLAG_CAMPO.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'CÓDIGO NO FORNECEDOR')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'CÓDIGO NO FORNECEDOR'," & vbNewLine & _
                "					'EC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					6)" & vbNewLine & _
                "END" & vbNewLine
            ' EC row 7, 'PROMOÇÃO / TABELA / CONDIÇÃO', has IDE_CAMPO 7. The description,
            ' including the spaces around the slashes, is identical in the check and the VALUES,
            ' which is what lets later runs find the row.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'PROMOÇÃO / TABELA / CONDIÇÃO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'PROMOÇÃO / TABELA / CONDIÇÃO'," & vbNewLine & _
                "					'EC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					7)" & vbNewLine & _
                "END" & vbNewLine
            ' EC row 8, 'PAGAMENTO / FATURAMENTO', has no source fields, QTA_CAMPO 4 and IDE_CAMPO
            ' 8. Its key is the triple 'EC', 'S' and this description.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'PAGAMENTO / FATURAMENTO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'PAGAMENTO / FATURAMENTO'," & vbNewLine & _
                "					'EC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					8)" & vbNewLine & _
                "END" & vbNewLine
            ' EC row 9, 'VENCIMENTO / PAGAMENTO', has IDE_CAMPO 9 and the same NULL source fields
            ' and width of 4 as rows 6 to 8.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'VENCIMENTO / PAGAMENTO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'VENCIMENTO / PAGAMENTO'," & vbNewLine & _
                "					'EC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					9)" & vbNewLine & _
                "END" & vbNewLine
            ' EC row 10, 'RETIRADA', has FLAG_TIPO 'S', QTA_CAMPO 4 and IDE_CAMPO 10, matching SC
            ' row 10 apart from FLAG_CAMPO.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'RETIRADA')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'RETIRADA'," & vbNewLine & _
                "					'EC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					10)" & vbNewLine & _
                "END" & vbNewLine
            ' EC row 11, 'ESTADUAL \ INTERESTADUAL', has QTA_CAMPO 1 and IDE_CAMPO 11. The
            ' backslash is stored literally, and the space before the comma in the VALUES lies
            ' outside the quotes, so the stored text matches the check.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'ESTADUAL \ INTERESTADUAL')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'ESTADUAL \ INTERESTADUAL' ," & vbNewLine & _
                "					'EC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					1," & vbNewLine & _
                "					11)" & vbNewLine & _
                "END" & vbNewLine
            ' EC row 12 is the group's identifier row at IDE_CAMPO 12. Row 13 still follows it, so
            ' here too the identifier row does not close the group.
            Alimenta_Campos = Alimenta_Campos & _
                " IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'IDENTIFICADOR')" & vbNewLine & _
                " BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'IDENTIFICADOR'," & vbNewLine & _
                "					'EC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					12)" & vbNewLine & _
                " END" & vbNewLine
            ' EC row 13, 'NÚMERO DO PEDIDO NO FORNECEDOR', closes the EC group at IDE_CAMPO 13,
            ' with no source and QTA_CAMPO 4, as in SC row 13.
            Alimenta_Campos = Alimenta_Campos & _
                " IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EC' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'NÚMERO DO PEDIDO NO FORNECEDOR')" & vbNewLine & _
                " BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'NÚMERO DO PEDIDO NO FORNECEDOR'," & vbNewLine & _
                "					'EC'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					13)" & vbNewLine & _
                " END" & vbNewLine
            ' This block opens the 'EP' group, IDE_CAMPO 1 to 11, in the third layout. It starts
            ' with the usual 'NÚMERO DA LINHA' row, FLAG_TIPO 'I' and QTA_CAMPO 4.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'I' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'NÚMERO DA LINHA')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'NÚMERO DA LINHA'," & vbNewLine & _
                "					'EP'," & vbNewLine & _
                "					'I'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					1)" & vbNewLine & _
                "END" & vbNewLine
            ' EP row 2, 'CÓDIGO DO PRODUTO', has QTA_CAMPO 14 like the other product-code rows.
            ' Its DSC_TABELA and DSC_CAMPO_TABELA are NULL, whereas SP row 2 names COD_PRODUTO in
            ' TB_PRODUTO_BASICO.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'CÓDIGO DO PRODUTO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'CÓDIGO DO PRODUTO'," & vbNewLine & _
                "					'EP'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					14," & vbNewLine & _
                "					2)" & vbNewLine & _
                "END" & vbNewLine
            ' EP row 3 points at COD_ALTERNATIVO in TB_CODIGO_ALTERNATIVO with QTA_CAMPO 20,
            ' matching SP row 3. It is the only EP row that names a source table.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'CÓDIGO ALTERNATIVO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'CÓDIGO ALTERNATIVO'," & vbNewLine & _
                "					'EP'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					'TB_CODIGO_ALTERNATIVO'," & vbNewLine & _
                "					'COD_ALTERNATIVO'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					20," & vbNewLine & _
                "					3)" & vbNewLine & _
                "END" & vbNewLine
            ' EP row 4, 'VALOR UNITÁRIO', has FLAG_TIPO 'D' and QTA_CAMPO 13, the widest value
            ' among the EP rows without a source, at IDE_CAMPO 4.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'VALOR UNITÁRIO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'VALOR UNITÁRIO'," & vbNewLine & _
                "					'EP'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					13," & vbNewLine & _
                "					4)" & vbNewLine & _
                "END" & vbNewLine
            ' EP row 5, 'QUANTIDADE PEDIDA', has FLAG_TIPO 'D' and QTA_CAMPO 4 with no source. SP
            ' row 4 has the same description and FLAG_TIPO but reads QTD_PEDIDO from
            ' TB_ITENS_MOVIMENTACAO with width 16. The two never satisfy each other's check,
            ' because FLAG_CAMPO differs.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'QUANTIDADE PEDIDA')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'QUANTIDADE PEDIDA'," & vbNewLine & _
                "					'EP'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					5)" & vbNewLine & _
                "END" & vbNewLine
            ' EP row 6, 'QUANTIDADE ATENDIDA', has FLAG_TIPO 'D', QTA_CAMPO 4 and IDE_CAMPO 6. Row
            ' 11 later uses the description 'QUANTIDADE NÃO ATENDIDA', and the equality check
            ' keeps the two apart.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'QUANTIDADE ATENDIDA')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'QUANTIDADE ATENDIDA'," & vbNewLine & _
                "					'EP'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					6)" & vbNewLine & _
                "END" & vbNewLine
            ' EP row 7 is the group's identifier row at IDE_CAMPO 7. Here it sits in the middle of
            ' the group, with rows 8 to 11 after it, so its number does not mark the end of the EP
            ' rows.
            Alimenta_Campos = Alimenta_Campos & _
                " IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'IDENTIFICADOR')" & vbNewLine & _
                " BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'IDENTIFICADOR'," & vbNewLine & _
                "					'EP'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					7)" & vbNewLine & _
                " END" & vbNewLine
            ' EP row 8, 'PERCENTUAL DE DESCONTO', has FLAG_TIPO 'D' and QTA_CAMPO 9, at IDE_CAMPO
            ' 8, with no source table or column.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'PERCENTUAL DE DESCONTO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'PERCENTUAL DE DESCONTO'," & vbNewLine & _
                "					'EP'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					9," & vbNewLine & _
                "					8)" & vbNewLine & _
                "END" & vbNewLine
            ' EP row 9 uses the description 'STATUS PRODUTO', without the 'DO' found in the PP and
            ' MP status rows, and has QTA_CAMPO 2. The check compares the exact text, so it must
            ' keep this spelling to match what the VALUES inserts.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'STATUS PRODUTO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'STATUS PRODUTO'," & vbNewLine & _
                "					'EP'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					2," & vbNewLine & _
                "					9)" & vbNewLine & _
                "END" & vbNewLine
            ' EP row 10, 'MOTIVO', has FLAG_TIPO 'S', QTA_CAMPO 2 and IDE_CAMPO 10. Like every EP
            ' row except row 3, it names no source.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'MOTIVO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'MOTIVO'," & vbNewLine & _
                "					'EP'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					2," & vbNewLine & _
                "					10)" & vbNewLine & _
                "END" & vbNewLine
            ' EP row 11, 'QUANTIDADE NÃO ATENDIDA', closes the EP group with FLAG_TIPO 'D',
            ' QTA_CAMPO 4 and IDE_CAMPO 11.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'EP' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'QUANTIDADE NÃO ATENDIDA')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'QUANTIDADE NÃO ATENDIDA'," & vbNewLine & _
                "					'EP'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					11)" & vbNewLine & _
                "END" & vbNewLine
            ' This block opens the 'ER' group, IDE_CAMPO 1 to 14, the last group in the batch. No
            ' ER row names a source table or column. Rows 3 to 12 repeat SR rows 3 to 12 apart
            ' from FLAG_CAMPO, and row 1 is the usual 'NÚMERO DA LINHA' with FLAG_TIPO 'I' and
            ' QTA_CAMPO 4.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'I' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'NÚMERO DA LINHA')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'NÚMERO DA LINHA'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'I'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					1)" & vbNewLine & _
                "END" & vbNewLine
            ' ER row 2, 'VALOR BRUTO', has FLAG_TIPO 'D' and QTA_CAMPO 13. It is the one ER row in
            ' positions 1 to 12 with a different description and width from the SR row at the same
            ' position, which is 'QUANTIDADE DE PRODUTO' with width 4.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'VALOR BRUTO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'VALOR BRUTO'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					13," & vbNewLine & _
                "					2)" & vbNewLine & _
                "END" & vbNewLine
            ' ER row 3, 'QUANTIDADE ITENS PEDIDO', has FLAG_TIPO 'D', QTA_CAMPO 4 and IDE_CAMPO 3.
            ' Its key is the triple 'ER', 'D' and this description.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'QUANTIDADE ITENS PEDIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'QUANTIDADE ITENS PEDIDO'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					3)" & vbNewLine & _
                "END" & vbNewLine
            ' ER row 4, 'QUANTIDADE ITENS RECEBIDO', has IDE_CAMPO 4, with the same NULL source
            ' fields and width of 4 as row 3.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'QUANTIDADE ITENS RECEBIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'QUANTIDADE ITENS RECEBIDO'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					4)" & vbNewLine & _
                "END" & vbNewLine
            ' ER row 5, 'VALOR DO PEDIDO', has FLAG_TIPO 'D', QTA_CAMPO 4 and IDE_CAMPO 5.
            ' Re-running the batch skips this block once a row with 'ER', 'D' and this exact
            ' description exists.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'VALOR DO PEDIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'VALOR DO PEDIDO'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					5)" & vbNewLine & _
                "END" & vbNewLine
            ' ER row 6, 'VALOR RECEBIDO', has IDE_CAMPO 6, no source and QTA_CAMPO 4.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'VALOR RECEBIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'VALOR RECEBIDO'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					6)" & vbNewLine & _
                "END" & vbNewLine
            ' ER row 7, 'VALOR DESCONTO TOTAL', has FLAG_TIPO 'D' and IDE_CAMPO 7, matching SR row
            ' 7 apart from FLAG_CAMPO.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'VALOR DESCONTO TOTAL')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'VALOR DESCONTO TOTAL'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					7)" & vbNewLine & _
                "END" & vbNewLine
            ' ER row 8, 'VALOR RETIDO', is the last of the consecutive 'D' rows before the 'S'
            ' rows 9 to 12. Each check's FLAG_TIPO literal follows that switch.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'VALOR RETIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'VALOR RETIDO'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					8)" & vbNewLine & _
                "END" & vbNewLine
            ' ER row 9, 'CÓDIGO DO MOTIVO', has FLAG_TIPO 'S', QTA_CAMPO 4 and IDE_CAMPO 9, with
            ' all three source fields NULL.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'CÓDIGO DO MOTIVO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'CÓDIGO DO MOTIVO'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					9)" & vbNewLine & _
                "END" & vbNewLine
            ' ER row 10, 'DESCRIÇÃO DO MOTIVO', has IDE_CAMPO 10 and the same FLAG_TIPO and width
            ' as row 9.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'DESCRIÇÃO DO MOTIVO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'DESCRIÇÃO DO MOTIVO'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					10)" & vbNewLine & _
                "END" & vbNewLine
            ' ER row 11, 'NÚMERO DO PEDIDO', has no source and QTA_CAMPO 4, like SR row 11 rather
            ' than the SC and EC rows of the same description.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'NÚMERO DO PEDIDO')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'NÚMERO DO PEDIDO'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					11)" & vbNewLine & _
                "END" & vbNewLine
            ' ER row 12 is the group's identifier row at IDE_CAMPO 12. Two 'D' rows still follow,
            ' so the identifier row is not the last ER row.
            Alimenta_Campos = Alimenta_Campos & _
                " IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'S' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'IDENTIFICADOR')" & vbNewLine & _
                " BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO, " & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'IDENTIFICADOR'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'S'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					12)" & vbNewLine & _
                " END" & vbNewLine
            ' ER row 13, 'LIMITE DISPONÍVEL', has FLAG_TIPO 'D' and QTA_CAMPO 4. It has no
            ' counterpart in the SR group and extends ER beyond SR's twelve rows.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'LIMITE DISPONÍVEL')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'LIMITE DISPONÍVEL'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					13)" & vbNewLine & _
                "END" & vbNewLine
            ' ER row 14, 'QUANTIDADE ITENS NÃO ATENDIDA', is the final block of the whole batch,
            ' with FLAG_TIPO 'D', QTA_CAMPO 4 and IDE_CAMPO 14. After its END and newline the
            ' string is complete, and execution falls through to return it.
            Alimenta_Campos = Alimenta_Campos & _
                "IF NOT EXISTS ( SELECT COD_CAMPO FROM TB_CAMPOS " & vbNewLine & _
                "								 WHERE " & vbNewLine & _
                "								 FLAG_CAMPO = 'ER' AND " & vbNewLine & _
                "								 FLAG_TIPO = 'D' AND " & vbNewLine & _
                "								 DSC_CAMPO = 'QUANTIDADE ITENS NÃO ATENDIDA')" & vbNewLine & _
                "BEGIN" & vbNewLine & _
                "		INSERT INTO TB_CAMPOS(" & vbNewLine & _
                "					DSC_CAMPO," & vbNewLine & _
                "					FLAG_CAMPO," & vbNewLine & _
                "					FLAG_TIPO," & vbNewLine & _
                "					DSC_TABELA," & vbNewLine & _
                "					DSC_CAMPO_TABELA," & vbNewLine & _
                "					DSC_TABELA_AUXILIAR," & vbNewLine & _
                "					QTA_CAMPO," & vbNewLine & _
                "					IDE_CAMPO)" & vbNewLine & _
                "						VALUES(" & vbNewLine & _
                "					'QUANTIDADE ITENS NÃO ATENDIDA'," & vbNewLine & _
                "					'ER'," & vbNewLine & _
                "					'D'," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					NULL," & vbNewLine & _
                "					4," & vbNewLine & _
                "					14)" & vbNewLine & _
                "END" & vbNewLine
        Catch ex As Exception
            ' Any exception raised while the string is being built discards the partial text and
            ' returns String.Empty. The exception is not rethrown, so the caller sees only the
            ' empty result and can test for it before sending anything to the database.
            Alimenta_Campos = String.Empty
        End Try

    End Function

#End Region

End Class
