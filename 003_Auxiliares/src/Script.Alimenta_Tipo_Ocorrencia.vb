Partial Public Class Script
    ''' <summary>
    ''' Returns one T-SQL batch that makes sure every event-log category code in TB_TIPO_OCORRENCIA
    ''' exists with its current description. Each block touches only its own code, so running the
    ''' script again never adds duplicate rows. A repeat run only moves DTA_ULT_ALTERACAO to the
    ''' time of that run. Codes not listed here are never deleted or changed. No transaction wraps
    ''' the blocks, so if one statement fails, rows written by earlier blocks stay in place.
    ''' </summary>
    Public Shared Function Alimenta_Tipo_Ocorrencia() As String
        ' Nothing inside the Try reads input or touches the database. The batch is only built
        ' here, and the caller runs it later. Any SQL error therefore appears when the caller
        ' executes the text, not in this method.
        Try
            ' All text is built by plain concatenation with no parameters. Every code and
            ' description is a SQL string literal typed into the source. A description containing
            ' an apostrophe must have it doubled ('') or the literal breaks and the whole batch
            ' fails to parse.
            Dim Script As String
            ' Each code uses the same three-part pattern: check for the row, INSERT it if absent,
            ' otherwise UPDATE it. The description text appears twice, once in the INSERT and once
            ' in the UPDATE. Both copies must be edited together, or a new database ends up with
            ' different wording from an upgraded one.
            Script = " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'A')=0) " & vbNewLine
            ' Inside this method the name Script refers to the local String, not to the enclosing
            ' class, so every += below appends to the batch text. Strings in .NET cannot be
            ' changed in place. Each += therefore builds a new String from the old text plus the
            ' fragment, and only the last one is returned. The IF on the previous fragment
            ' controls just the one statement that follows it, and this BEGIN starts that
            ' statement. Any extra statement added before the matching END runs only when the code
            ' is absent.
            Script += " BEGIN " & vbNewLine
            ' Because the three columns are named, the values are matched to this list by
            ' position, not by the order of columns in the table. Any other column of
            ' TB_TIPO_OCORRENCIA gets its default or NULL, so this INSERT needs every such column
            ' to accept one of them. The table and these three columns must already exist when the
            ' caller runs the batch. If they don't, the server raises the error at that point, not
            ' here.
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            ' The closing parenthesis ends a list of exactly three names. The VALUES row below
            ' must supply exactly three items, or the server rejects the statement because the
            ' counts differ.
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            ' The values are taken in list order: code, then description, then timestamp. Swap the
            ' first two literals and the statement still parses. If the column widths allow, it
            ' would then store 'FECHAMENTO A PRAZO' as the code and 'A' as the description. On the
            ' next run the check for 'A' would find no row and insert yet another one.
            Script += "		VALUES( " & vbNewLine
            ' Every fragment ends in vbNewLine, a carriage return plus line feed, so the text of
            ' adjacent fragments never runs together into one token, such as END followed by IF.
            ' The spaces before the break are ignored by the parser. The comma separates this
            ' value from the next. Only the last item in the list, GETDATE(), has no comma after
            ' it.
            Script += "		'A',  " & vbNewLine
            Script += "		'FECHAMENTO A PRAZO',  " & vbNewLine
            ' GETDATE() is evaluated on the database server, so DTA_ULT_ALTERACAO records server
            ' local time, not the time on the machine that built the script.
            Script += "		GETDATE()) " & vbNewLine
            ' This END closes the INSERT branch. ELSE has to follow it directly to pair with the
            ' IF above. Any statement placed between them would end the IF statement first and
            ' leave the ELSE without an IF, so the batch would not parse.
            Script += " END " & vbNewLine
            ' The ELSE branch runs only when the row already exists. It rewrites the description
            ' so older databases pick up the current wording, and it stamps the change time.
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            ' The UPDATE sets only the description and the timestamp. COD_TIPO_OCORRENCIA is never
            ' written in this branch, so the key the row was found by stays the same and the next
            ' run's check still finds it.
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            ' This text must match the INSERT above exactly. Otherwise the row's wording depends
            ' on whether it was created or refreshed.
            Script += "     DSC_TIPO_OCORRENCIA = 'FECHAMENTO A PRAZO', " & vbNewLine
            ' Both columns change in one statement, so a reader never sees the new wording with
            ' the old timestamp, or the reverse. GETDATE() is evaluated once for the statement, so
            ' every row this UPDATE touches gets the same value.
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            ' This WHERE limits the UPDATE to code 'A'. Without it, the statement would give every
            ' row in the table the description 'FECHAMENTO A PRAZO', including codes this script
            ' never names. The later blocks would put back the text for their own codes only.
            Script += "     COD_TIPO_OCORRENCIA = 'A' " & vbNewLine
            ' This END closes the ELSE branch and completes the statement for code 'A'. Nothing
            ' carries over to the next block: no variable, temporary table or transaction links
            ' them.
            Script += " END " & vbNewLine
            ' Two-character codes such as A1, B1 and P1 are separate rows from A, B and P. The
            ' WHERE compares the full literal, so 'A' never matches 'A1'.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'A1')=0) " & vbNewLine
            ' Traced on an empty table: COUNT(*) for 'A1' is 0, so this branch inserts ('A1',
            ' 'TABELAS AUXILIARES', server time). On the next run the count is 1 and the ELSE
            ' branch runs instead. Either way the table ends with one row for 'A1'.
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'A1',  " & vbNewLine
            Script += "		'TABELAS AUXILIARES',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            ' This UPDATE runs on every run after the first. A description edited by hand in the
            ' database for 'A1' is therefore replaced by this text the next time the script runs.
            Script += "     DSC_TIPO_OCORRENCIA = 'TABELAS AUXILIARES', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'A1' " & vbNewLine
            Script += " END " & vbNewLine
            ' The blocks do not depend on one another and can run in any order. A new code can be
            ' added anywhere in the sequence as long as its check, INSERT and UPDATE all use the
            ' same literal.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'B')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'B',  " & vbNewLine
            ' The quotes are SQL delimiters and are not part of the value, so the column receives
            ' the six characters CNVSQL. Description text is stored exactly as typed, in upper
            ' case, with no lookup or expansion.
            Script += "		'CNVSQL',  " & vbNewLine
            ' The space before GETDATE() here and in the 'B1' block is whitespace inside the
            ' VALUES list and changes nothing.
            Script += "		 GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'CNVSQL', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'B' " & vbNewLine
            Script += " END " & vbNewLine
            ' COUNT(*) is only compared with 0. If the table ever held two rows with code 'B1',
            ' the count would be 2 and the ELSE branch would run. The UPDATE's WHERE would then
            ' rewrite both rows. The script never removes the extra row, so the duplicate stays,
            ' with the current text and timestamp.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'B1')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'B1',  " & vbNewLine
            Script += "		'NOTAS AVULSA',  " & vbNewLine
            Script += "		 GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'NOTAS AVULSA', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'B1' " & vbNewLine
            Script += " END " & vbNewLine
            ' Whether 'C' also matches a stored lower-case 'c' depends on the collation of
            ' COD_TIPO_OCORRENCIA, not on anything in this text. Under a case-insensitive
            ' collation, the check and the UPDATE treat the two as the same code. Under a
            ' case-sensitive one, they are different rows.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'C')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'C',  " & vbNewLine
            Script += "		'CADASTRO DE CLIENTE',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'CADASTRO DE CLIENTE', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'C' " & vbNewLine
            Script += " END " & vbNewLine
            ' The parentheses around the subquery let its single COUNT value be compared with 0 in
            ' the IF condition. SQL Server parses the whole batch before it runs any of it. A
            ' missing parenthesis or quote in any fragment therefore stops every block, including
            ' those for codes 'A' to 'C' before this one, from writing anything.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'D')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'D',  " & vbNewLine
            Script += "		'PEDIDOS',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'PEDIDOS', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'D' " & vbNewLine
            Script += " END " & vbNewLine
            ' GETDATE() is evaluated separately for each statement. Rows written by different
            ' blocks in the same run can carry timestamps a few milliseconds apart. Code that
            ' looks for the rows changed by one run should not expect every code to share the same
            ' DTA_ULT_ALTERACAO.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'E')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'E',  " & vbNewLine
            Script += "		'CADASTRO DE LOJA',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'CADASTRO DE LOJA', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'E' " & vbNewLine
            Script += " END " & vbNewLine
            ' Each code is checked on its own. Traced on a table that holds 'A' to 'E' but not
            ' 'F': those earlier blocks take their ELSE branches and this block takes the INSERT
            ' branch. The run ends with exactly one row per code in both groups.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'F')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'F',  " & vbNewLine
            Script += "		'CADASTRO DE FABRICANTE',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'CADASTRO DE FABRICANTE', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'F' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'G')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'G',  " & vbNewLine
            ' These literals have no N prefix, so accented characters such as Ç, Ã and Á are kept
            ' only as far as the database's code page supports them.
            Script += "		'RECEPÇÃO',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            ' The VB String holds 'RECEPÇÃO' as Unicode. The text is narrowed only when the server
            ' reads the literal as non-Unicode text in the database's default collation. The same
            ' script can therefore store different characters for this code on two databases whose
            ' default collations differ.
            Script += "     DSC_TIPO_OCORRENCIA = 'RECEPÇÃO', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'G' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'H')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'H',  " & vbNewLine
            ' The same encoding rule applies to every accented description in the batch: codes
            ' 'G', 'H', 'I', 'J', 'R' and '1'. None of their literals has an N prefix.
            Script += "		'PREÇO COMUNICAÇÃO',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'PREÇO COMUNICAÇÃO', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'H' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'I')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'I',  " & vbNewLine
            Script += "		'COMPRA MANUTENÇÃO',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'COMPRA MANUTENÇÃO', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'I' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'J')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'J',  " & vbNewLine
            Script += "		'CONCILIAÇÃO',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'CONCILIAÇÃO', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'J' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'K')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'K',  " & vbNewLine
            ' The hyphen in 'CHECK-OUT' sits inside the quotes, so the server reads it as a
            ' character of the text, not as a minus sign. Inside these single-quoted literals only
            ' the apostrophe has a special meaning.
            Script += "		'CHECK-OUT',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'CHECK-OUT', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'K' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'L')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'L',  " & vbNewLine
            ' Traced for a mistyped edit: if the check read 'L' but the INSERT wrote 'l', a
            ' case-sensitive collation would keep the check from finding the inserted row. Every
            ' run would then add another 'l' row, and the UPDATE for 'L' would never run.
            Script += "		'LIMPEZA DE OCORRENCIA',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'LIMPEZA DE OCORRENCIA', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'L' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'M')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'M',  " & vbNewLine
            ' Some descriptions are typed without accents, such as this one and the one for 'O'
            ' below. The script stores exactly the characters typed. Adding an accent later is a
            ' wording change that the ELSE branch carries to existing databases on their next run.
            Script += "		'PROMOCAO',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'PROMOCAO', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'M' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'N')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'N',  " & vbNewLine
            Script += "		'ESTOQUE ONLINE',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'ESTOQUE ONLINE', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'N' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'O')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'O',  " & vbNewLine
            Script += "		'ESTOQUE MOVIMENTACAO',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'ESTOQUE MOVIMENTACAO', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'O' " & vbNewLine
            Script += " END " & vbNewLine
            ' The check looks only at the code, never at the description. Whatever
            ' DSC_TIPO_OCORRENCIA holds for 'P' before the run, even NULL or an empty string, the
            ' ELSE branch replaces it with 'CADASTRO DE PRODUTO'.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'P')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'P',  " & vbNewLine
            Script += "		'CADASTRO DE PRODUTO',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'CADASTRO DE PRODUTO', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'P' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'P1')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'P1',  " & vbNewLine
            Script += "		'RENTABILIDADE',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'RENTABILIDADE', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'P1' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'Q')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'Q',  " & vbNewLine
            Script += "		'LIBERAR CAIXA',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'LIBERAR CAIXA', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'Q' " & vbNewLine
            Script += " END " & vbNewLine
            ' The batch does not turn on SET NOCOUNT, so each INSERT or UPDATE that runs sends its
            ' row count to the client. For the letter codes, one run produces one such count per
            ' code: 1 for a single row, more if duplicates exist.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'R')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'R',  " & vbNewLine
            Script += "		'CREDIÁRIO',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'CREDIÁRIO', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'R' " & vbNewLine
            Script += " END " & vbNewLine
            ' 'SHPDN' here and 'SHPUP' for code 'U' are stored as typed. The script does not
            ' interpret description text, so these values reach the column unchanged.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'S')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'S',  " & vbNewLine
            Script += "		'SHPDN',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'SHPDN', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'S' " & vbNewLine
            Script += " END " & vbNewLine
            ' The login that runs the batch needs SELECT, INSERT and UPDATE rights on
            ' TB_TIPO_OCORRENCIA. A database that already has every code still needs UPDATE
            ' rights, because each ELSE branch always writes.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'T')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'T',  " & vbNewLine
            Script += "		'TERMINAL',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'TERMINAL', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'T' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'U')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'U',  " & vbNewLine
            Script += "		'SHPUP',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'SHPUP', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'U' " & vbNewLine
            Script += " END " & vbNewLine
            ' Traced for a database where 'V' was written by an earlier run: the check returns 1,
            ' and the UPDATE writes the same 'CONTROLADO' text and replaces DTA_ULT_ALTERACAO with
            ' this run's server time. That column therefore shows when the script last ran, not
            ' when the wording last actually changed.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'V')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += "		COD_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DSC_TIPO_OCORRENCIA,  " & vbNewLine
            Script += "		DTA_ULT_ALTERACAO)" & vbNewLine
            Script += "		VALUES( " & vbNewLine
            Script += "		'V',  " & vbNewLine
            Script += "		'CONTROLADO',  " & vbNewLine
            Script += "		GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'CONTROLADO', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'V' " & vbNewLine
            Script += " END " & vbNewLine
            ' From here the indentation inside the string literals changes. Whitespace has no
            ' effect in T-SQL, so these blocks behave the same as the ones above.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'W')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "      INSERT INTO TB_TIPO_OCORRENCIA ( " & vbNewLine
            Script += "      COD_TIPO_OCORRENCIA," & vbNewLine
            Script += "      DSC_TIPO_OCORRENCIA," & vbNewLine
            Script += "      DTA_ULT_ALTERACAO) " & vbNewLine
            Script += "      VALUES (" & vbNewLine
            Script += "      'W', " & vbNewLine
            Script += "      'SEVENSHOPWEB'," & vbNewLine
            Script += "      GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'SEVENSHOPWEB', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'W' " & vbNewLine
            Script += " END " & vbNewLine
            ' Traced on a table that already has 'W' but not 'X': the 'W' block updates its row,
            ' and this check counts only rows equal to 'X'. It finds 0, so 'X' is inserted. The
            ' presence of neighbouring codes never affects another code's branch.
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'X')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "      INSERT INTO TB_TIPO_OCORRENCIA ( " & vbNewLine
            Script += "      COD_TIPO_OCORRENCIA," & vbNewLine
            Script += "      DSC_TIPO_OCORRENCIA," & vbNewLine
            Script += "      DTA_ULT_ALTERACAO) " & vbNewLine
            Script += "      VALUES (" & vbNewLine
            Script += "      'X', " & vbNewLine
            Script += "      'INVENTARIO'," & vbNewLine
            Script += "      GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'INVENTARIO', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'X' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'Y')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "      INSERT INTO TB_TIPO_OCORRENCIA ( " & vbNewLine
            Script += "      COD_TIPO_OCORRENCIA," & vbNewLine
            Script += "      DSC_TIPO_OCORRENCIA," & vbNewLine
            Script += "      DTA_ULT_ALTERACAO) " & vbNewLine
            Script += "      VALUES (" & vbNewLine
            Script += "      'Y', " & vbNewLine
            Script += "      'ATENDIMENTO'," & vbNewLine
            Script += "      GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'ATENDIMENTO', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'Y' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF ((SELECT COUNT(*) FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = 'Z')=0) " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "      INSERT INTO TB_TIPO_OCORRENCIA ( " & vbNewLine
            Script += "      COD_TIPO_OCORRENCIA," & vbNewLine
            Script += "      DSC_TIPO_OCORRENCIA," & vbNewLine
            Script += "      DTA_ULT_ALTERACAO) " & vbNewLine
            Script += "      VALUES (" & vbNewLine
            Script += "      'Z', " & vbNewLine
            Script += "      'RESTAURACAO'," & vbNewLine
            Script += "      GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " ELSE " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "     UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "     DSC_TIPO_OCORRENCIA = 'RESTAURACAO', " & vbNewLine
            Script += "     DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "     WHERE " & vbNewLine
            Script += "     COD_TIPO_OCORRENCIA = 'Z' " & vbNewLine
            Script += " END " & vbNewLine
            ' NOT EXISTS here and COUNT(*)=0 above select the same branch for the same table
            ' contents. Either form gives the insert-if-absent behaviour.
            Script += " IF NOT EXISTS (SELECT COD_TIPO_OCORRENCIA FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = '0') " & vbNewLine
            Script += " BEGIN " & vbNewLine
            ' The INSERT in this BEGIN runs only when the subquery returns no row. EXISTS tests
            ' only whether any row comes back, so the column named in that SELECT has no effect on
            ' the outcome. It could list any column without changing which branch runs.
            Script += " 		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += " 					COD_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DSC_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DTA_ULT_ALTERACAO) " & vbNewLine
            Script += " 					VALUES( " & vbNewLine
            Script += " 					'0', " & vbNewLine
            Script += " 					'LIMPEZA NO BANCO', " & vbNewLine
            Script += " 					GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            ' This block has no ELSE, so the UPDATE runs every time, including straight after the
            ' INSERT. On a freshly inserted row it writes the same description again and a new
            ' GETDATE(). The end state matches the IF/ELSE blocks above: one row per code with the
            ' current text and the run time.
            Script += " BEGIN " & vbNewLine
            ' This BEGIN...END is not attached to the IF. T-SQL lets an IF control only the one
            ' statement or block right after it, and here that is the INSERT block closed by the
            ' previous END. This block is a separate statement that runs whether or not the INSERT
            ' did.
            Script += "       UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "       DSC_TIPO_OCORRENCIA = 'LIMPEZA NO BANCO', " & vbNewLine
            Script += "       DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "       WHERE " & vbNewLine
            ' Traced on a table without '0': the INSERT adds one row, and this WHERE then finds
            ' that row, because the batch sees its own earlier write, and rewrites it. The client
            ' receives two row counts for this code. On a table that already has '0', the INSERT
            ' is skipped and only this UPDATE reports a count.
            Script += "       COD_TIPO_OCORRENCIA = '0' " & vbNewLine
            Script += " END " & vbNewLine
            ' The digit codes are quoted strings like the letter codes, so '1' is compared as
            ' text, not as a number.
            Script += " IF NOT EXISTS (SELECT COD_TIPO_OCORRENCIA FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = '1') " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += " 		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += " 					COD_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DSC_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DTA_ULT_ALTERACAO) " & vbNewLine
            Script += " 					VALUES( " & vbNewLine
            Script += " 					'1', " & vbNewLine
            Script += " 					'PREÇO AUTOMATICO', " & vbNewLine
            Script += " 					GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            ' As with code '0', the UPDATE runs whether or not the INSERT just ran. Keeping its
            ' description equal to the INSERT text keeps both paths consistent.
            Script += " BEGIN " & vbNewLine
            Script += "       UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "       DSC_TIPO_OCORRENCIA = 'PREÇO AUTOMATICO', " & vbNewLine
            Script += "       DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "       WHERE " & vbNewLine
            Script += "       COD_TIPO_OCORRENCIA = '1' " & vbNewLine
            Script += " END " & vbNewLine
            ' Rewriting a digit block in the IF/ELSE form used for the letter codes would give the
            ' same end state: one row for '2' with this description and the run time. The only
            ' observable difference is one statement fewer, and one row count fewer, on the run
            ' that first creates the row.
            Script += " IF NOT EXISTS (SELECT COD_TIPO_OCORRENCIA FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = '2') " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += " 		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += " 					COD_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DSC_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DTA_ULT_ALTERACAO) " & vbNewLine
            Script += " 					VALUES( " & vbNewLine
            Script += " 					'2', " & vbNewLine
            Script += " 					'BACKUP', " & vbNewLine
            Script += " 					GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "       UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "       DSC_TIPO_OCORRENCIA = 'BACKUP', " & vbNewLine
            Script += "       DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "       WHERE " & vbNewLine
            Script += "       COD_TIPO_OCORRENCIA = '2' " & vbNewLine
            Script += " END " & vbNewLine
            ' Each digit block keeps its description in two places, the INSERT and the
            ' unconditional UPDATE. The UPDATE always runs last, so after any run the row holds
            ' the UPDATE's text. A different INSERT text would exist only between those two
            ' statements.
            Script += " IF NOT EXISTS (SELECT COD_TIPO_OCORRENCIA FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = '3') " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += " 		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += " 					COD_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DSC_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DTA_ULT_ALTERACAO) " & vbNewLine
            Script += " 					VALUES( " & vbNewLine
            Script += " 					'3', " & vbNewLine
            Script += " 					'RESTAUROU BACKUP', " & vbNewLine
            Script += " 					GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "       UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "       DSC_TIPO_OCORRENCIA = 'RESTAUROU BACKUP', " & vbNewLine
            Script += "       DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "       WHERE " & vbNewLine
            Script += "       COD_TIPO_OCORRENCIA = '3' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF NOT EXISTS (SELECT COD_TIPO_OCORRENCIA FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = '4') " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += " 		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += " 					COD_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DSC_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DTA_ULT_ALTERACAO) " & vbNewLine
            Script += " 					VALUES( " & vbNewLine
            Script += " 					'4', " & vbNewLine
            Script += " 					'FECHAMENTO DIARIO', " & vbNewLine
            Script += " 					GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "       UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "       DSC_TIPO_OCORRENCIA = 'FECHAMENTO DIARIO', " & vbNewLine
            Script += "       DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "       WHERE " & vbNewLine
            Script += "       COD_TIPO_OCORRENCIA = '4' " & vbNewLine
            Script += " END " & vbNewLine
            ' The column and value layout here matches the letter blocks: code, description, then
            ' timestamp, in that order in both the list and VALUES. A new digit block copied from
            ' this one needs its code changed in three places: the NOT EXISTS check, the VALUES
            ' row and the UPDATE's WHERE.
            Script += " IF NOT EXISTS (SELECT COD_TIPO_OCORRENCIA FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = '5') " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += " 		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += " 					COD_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DSC_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DTA_ULT_ALTERACAO) " & vbNewLine
            Script += " 					VALUES( " & vbNewLine
            Script += " 					'5', " & vbNewLine
            Script += " 					'PONTO', " & vbNewLine
            Script += " 					GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "       UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "       DSC_TIPO_OCORRENCIA = 'PONTO', " & vbNewLine
            Script += "       DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "       WHERE " & vbNewLine
            Script += "       COD_TIPO_OCORRENCIA = '5' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF NOT EXISTS (SELECT COD_TIPO_OCORRENCIA FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = '6') " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += " 		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += " 					COD_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DSC_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DTA_ULT_ALTERACAO) " & vbNewLine
            Script += " 					VALUES( " & vbNewLine
            Script += " 					'6', " & vbNewLine
            Script += " 					'SISTEMA', " & vbNewLine
            Script += " 					GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "       UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "       DSC_TIPO_OCORRENCIA = 'SISTEMA', " & vbNewLine
            Script += "       DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "       WHERE " & vbNewLine
            Script += "       COD_TIPO_OCORRENCIA = '6' " & vbNewLine
            Script += " END " & vbNewLine
            Script += " IF NOT EXISTS (SELECT COD_TIPO_OCORRENCIA FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = '7') " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += " 		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += " 					COD_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DSC_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DTA_ULT_ALTERACAO) " & vbNewLine
            Script += " 					VALUES( " & vbNewLine
            Script += " 					'7', " & vbNewLine
            Script += " 					'CAIXA', " & vbNewLine
            Script += " 					GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "       UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "       DSC_TIPO_OCORRENCIA = 'CAIXA', " & vbNewLine
            Script += "       DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "       WHERE " & vbNewLine
            Script += "       COD_TIPO_OCORRENCIA = '7' " & vbNewLine
            Script += " END " & vbNewLine
            ' Traced for a database that already has '8' with an older description: NOT EXISTS is
            ' false, so the INSERT is skipped, and the UPDATE below sets 'ESCRITORIO' and this
            ' run's time. The result matches what the ELSE branch of a letter block does for an
            ' existing code.
            Script += " IF NOT EXISTS (SELECT COD_TIPO_OCORRENCIA FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = '8') " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += " 		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += " 					COD_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DSC_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DTA_ULT_ALTERACAO) " & vbNewLine
            Script += " 					VALUES( " & vbNewLine
            Script += " 					'8', " & vbNewLine
            Script += " 					'ESCRITORIO', " & vbNewLine
            Script += " 					GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "       UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "       DSC_TIPO_OCORRENCIA = 'ESCRITORIO', " & vbNewLine
            Script += "       DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "       WHERE " & vbNewLine
            Script += "       COD_TIPO_OCORRENCIA = '8' " & vbNewLine
            Script += " END " & vbNewLine
            ' This is the last block. The batch has no GO separators, so the caller receives it
            ' and runs it as one batch.
            Script += " IF NOT EXISTS (SELECT COD_TIPO_OCORRENCIA FROM TB_TIPO_OCORRENCIA WHERE COD_TIPO_OCORRENCIA = '9') " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += " 		INSERT INTO TB_TIPO_OCORRENCIA( " & vbNewLine
            Script += " 					COD_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DSC_TIPO_OCORRENCIA, " & vbNewLine
            Script += " 					DTA_ULT_ALTERACAO) " & vbNewLine
            Script += " 					VALUES( " & vbNewLine
            Script += " 					'9', " & vbNewLine
            Script += " 					'OPERACAO FISCAL', " & vbNewLine
            Script += " 					GETDATE()) " & vbNewLine
            Script += " END " & vbNewLine
            Script += " BEGIN " & vbNewLine
            Script += "       UPDATE TB_TIPO_OCORRENCIA SET " & vbNewLine
            Script += "       DSC_TIPO_OCORRENCIA = 'OPERACAO FISCAL', " & vbNewLine
            Script += "       DTA_ULT_ALTERACAO = GETDATE() " & vbNewLine
            Script += "       WHERE " & vbNewLine
            Script += "       COD_TIPO_OCORRENCIA = '9' " & vbNewLine
            ' With this END the batch covers 39 codes: the 26 letters A to Z, the three
            ' two-character codes A1, B1 and P1, and the ten digits 0 to 9. A new block appended
            ' after this line is still part of the returned text, because the Return statement
            ' reads Script only after every += has run.
            Script += " END " & vbNewLine
            ' The string is returned whole. The caller sends the entire text to the server; it is
            ' not split statement by statement.
            Return Script
        Catch ex As Exception
            ' Any exception gives the caller an empty string instead of a partial script. An empty
            ' result therefore means no statements at all, never some of the codes.
            Return String.Empty
        End Try

    End Function

End Class
