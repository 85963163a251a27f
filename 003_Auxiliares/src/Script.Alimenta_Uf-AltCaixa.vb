Partial Public Class Script

    ''' <summary>
    ''' Builds an insert-or-update block for each of the 27 states, keyed by UF. The blocks are
    ''' independent, so states can be added or reordered freely.
    ''' </summary>
    Public Shared Function Alimenta_Uf() As String

        ' The function name doubles as its result variable. The AC block assigns it, and each
        ' later block appends with +=, so the returned text is all 27 blocks joined in source
        ' order. Nothing runs against the database here; the caller decides when and where the SQL
        ' executes. The vbTab, vbCrLf and padding spaces only lay the script out for a human
        ' reader, because T-SQL ignores whitespace between tokens.
        Try

            ' A new state gets UF, DSC_UF and COD_UF. An existing state has only COD_UF rewritten,
            ' so this script never changes a DSC_UF already in the table. Running it twice leaves
            ' the same rows.
            Alimenta_Uf = " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'AC') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & " INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & "     (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & "     ('AC',  'ACRE', '12') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '12' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'AC' " & vbCrLf & _
                              " END " & vbCrLf

            ' Each block emits 13 CRLF-terminated lines: IF, BEGIN, INSERT, the column list, the
            ' values, END, ELSE, BEGIN, UPDATE, the SET value, WHERE, the key and END. The full
            ' result therefore has 27 × 13 = 351 lines. The indentation inside this block differs
            ' from the AC block, but that changes layout only, not meaning.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'AL') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('AL',  'ALAGOAS', '27') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '27' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'AL' " & vbCrLf & _
                              " END " & vbCrLf

            ' The code appears twice in each block, once in VALUES and once in the UPDATE, and
            ' here both are '13'. If only one of them is changed, a fresh database and an upgraded
            ' one end up with different COD_UF values for the same state.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'AM') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('AM',  'AMAZONAS', '13') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '13' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'AM' " & vbCrLf & _
                              " END " & vbCrLf

            ' The accented name is a plain literal with no N prefix, so SQL Server converts it
            ' through the database's code page before storing it in DSC_UF. Because the ELSE
            ' branch skips DSC_UF, editing this spelling only affects databases that do not yet
            ' hold an AP row.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'AP') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & " INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & "     (UF,  DSC_UF, COD_UF ) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & "     ('AP',  'AMAPÁ', '16') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '16' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'AP' " & vbCrLf & _
                              " END " & vbCrLf

            ' On an empty TB_UF, NOT EXISTS is true, so one row ('BA', 'BAHIA', '29') is inserted.
            ' On a table that already holds BA with COD_UF '99', the ELSE branch runs and sets
            ' COD_UF to '29', leaving DSC_UF as it was.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'BA') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('BA',  'BAHIA', '29')  " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '29' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'BA' " & vbCrLf & _
                              " END " & vbCrLf

            ' After one run on an empty table there are 27 rows. A second run takes the ELSE
            ' branch for all 27 states and writes the same codes back, so both the row count and
            ' the values stay as they were.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'CE') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('CE',  'CEARÁ','23') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '23' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'CE' " & vbCrLf & _
                              " END " & vbCrLf

            ' There is no GO separator between blocks, so the whole string is one batch that a
            ' caller can send in a single command. GO is a client-tool keyword, not T-SQL, so
            ' adding it would break execution through an ordinary command object.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'DF') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('DF',  'DISTRITO FEDERAL','53')  " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '53' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'DF' " & vbCrLf & _
                              " END " & vbCrLf

            ' Every value is a literal written into the string, and nothing is concatenated from a
            ' parameter or a variable. Each call therefore returns exactly the same text, and the
            ' output can be compared or logged without depending on any runtime input.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'ES') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('ES',  'ESPIRITO SANTO','32') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '32' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'ES' " & vbCrLf & _
                              " END " & vbCrLf

            ' To add a state, copy a block and change the key in three places: the EXISTS test,
            ' the VALUES list and the UPDATE's WHERE. Then change the code in two places: VALUES
            ' and SET. If the WHERE change is missed, the update silently rewrites another state's
            ' code on every run.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'GO') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('GO',  'GOIÁS','52') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '52' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'GO' " & vbCrLf & _
                              " END " & vbCrLf

            ' The SELECT inside EXISTS returns no data to the caller. SQL Server only checks
            ' whether any row with UF = 'MA' is present, so the selected column does not matter.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'MA') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('MA',  'MARANHÃO', '21')  " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '21' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'MA' " & vbCrLf & _
                              " END " & vbCrLf

            ' The UF = 'MG' test follows the column's collation. Under a case-insensitive
            ' collation, a row stored as 'mg' counts as present, so it receives the ELSE update
            ' instead of a second MG row being inserted.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'MG') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('MG',  'MINAS GERAIS', '31')  " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '31' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'MG' " & vbCrLf & _
                              " END " & vbCrLf

            ' The Catch below guards only the VB string building. Errors raised when the server
            ' later executes this SQL, such as a constraint or type violation on an insert,
            ' surface wherever the caller runs the text, not in this function.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'MS') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('MS',  'MATO GROSSO DO SUL', '50') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '50' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'MS' " & vbCrLf & _
                              " END " & vbCrLf

            ' The ELSE branch issues its UPDATE even when COD_UF already equals '51'. Each rerun
            ' therefore still performs one write per existing state; the outcome is the same, and
            ' only the work is repeated.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'MT') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('MT',  'MATO GROSSO', '51') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '51' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'MT' " & vbCrLf & _
                              " END " & vbCrLf

            ' IF ... ELSE makes the INSERT and the UPDATE mutually exclusive, so on each run
            ' exactly one of them executes for PA, never both and never neither.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'PA') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('PA',  'PARÁ', '15') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '15' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'PA' " & vbCrLf & _
                              " END " & vbCrLf

            ' Each state's SQL is self-contained between its IF and its final END, so deleting a
            ' block removes only that state's insert or update. Rows already in TB_UF are left
            ' untouched by such a deletion, because nothing in this script deletes rows.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'PB') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('PB',  'PARAÍBA', '25')  " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '25' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'PB' " & vbCrLf & _
                              " END " & vbCrLf

            ' Trailing spaces inside literals such as "VALUES  " end up in the returned string but
            ' mean nothing to the SQL parser. Trimming or adding them does not change what the
            ' script does.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'PE') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('PE',  'PERNAMBUCO', '26')  " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '26' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'PE' " & vbCrLf & _
                              " END " & vbCrLf

            ' The WHERE on UF is the only filter on the UPDATE. If TB_UF held two PI rows, both
            ' would receive COD_UF '22', and the INSERT branch would not run because the EXISTS
            ' test is already true.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'PI') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('PI',  'PIAUÍ', '22') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '22' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'PI' " & vbCrLf & _
                              " END " & vbCrLf

            ' Nothing in this text opens a transaction. A block that fails when the server runs it
            ' does not undo the rows that earlier blocks already inserted or updated, unless the
            ' caller wraps the batch in its own transaction.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'PR') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('PR',  'PARANA', '41') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '41' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'PR' " & vbCrLf & _
                              " END " & vbCrLf

            ' The blocks are joined with += on an immutable String, so each append builds a new
            ' string holding everything so far. With 27 fixed blocks, this cost is bounded and
            ' paid once per call.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'RJ') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('RJ',  'RIO DE JANEIRO', '33') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '33' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'RJ' " & vbCrLf & _
                              " END " & vbCrLf

            ' Each value sits inside single quotes, following T-SQL rules. A name that itself
            ' contained an apostrophe would need it written as two apostrophes to keep the block
            ' parseable.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'RN') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('RN', 'RIO GRANDE DO NORTE', '24') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '24' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'RN' " & vbCrLf & _
                              " END " & vbCrLf

            ' The EXISTS test and the UPDATE both filter on UF alone, and COD_UF is never part of
            ' the lookup. A row whose code is wrong is therefore still found and corrected to
            ' '11'.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'RO') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('RO',  'RONDONIA', '11') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '11' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'RO' " & vbCrLf & _
                              " END " & vbCrLf

            ' If RR already exists with COD_UF '14', the ELSE branch still runs and writes '14'
            ' over '14'. SQL Server reports one affected row even though the stored value did not
            ' change.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'RR') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('RR',  'RORAIMA', '14') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '14' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'RR' " & vbCrLf & _
                              " END " & vbCrLf

            ' Every block's INSERT names its three columns explicitly, so other columns of TB_UF
            ' take their default or NULL. A NOT NULL column without a default would make the
            ' insert fail on any database that lacks the row.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'RS') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('RS',  'RIO GRANDE DO SUL', '43') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '43' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'RS' " & vbCrLf & _
                              " END " & vbCrLf

            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'SC') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF,  DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('SC','SANTA CATARINA', '42') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '42' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'SC' " & vbCrLf & _
                              " END " & vbCrLf

            ' The column list here is indented with three spaces instead of four. The indentation
            ' is cosmetic and may differ between blocks without changing the SQL.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'SE') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "   (UF, DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "   ('SE', 'SERGIPE', '28')  " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '28' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'SE' " & vbCrLf & _
                              " END " & vbCrLf

            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'SP') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF, DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('SP', 'SÃO PAULO', '35') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '35' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'SP' " & vbCrLf & _
                              " END " & vbCrLf

            ' This last block also ends in vbCrLf, so the returned text finishes with a line
            ' break. Any SQL a caller appends after it starts on a fresh line.
            Alimenta_Uf += " IF NOT EXISTS (SELECT UF FROM TB_UF WHERE UF = 'TO') " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "INSERT INTO TB_UF  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    (UF, DSC_UF, COD_UF) VALUES  " & vbCrLf & _
                              " " & vbTab & vbTab & vbTab & "    ('TO', 'TOCANTINS', '17') " & vbCrLf & _
                              " END " & vbCrLf & _
                              " ELSE " & vbCrLf & _
                              " BEGIN " & vbCrLf & _
                              " " & vbTab & vbTab & "UPDATE TB_UF SET " & vbCrLf & _
                              " " & vbTab & vbTab & "COD_UF = '17' " & vbCrLf & _
                              " " & vbTab & vbTab & "WHERE  " & vbCrLf & _
                              " " & vbTab & vbTab & "UF = 'TO' " & vbCrLf & _
                              " END " & vbCrLf

        Catch Exception As Exception
            ' On any exception the caller gets an empty string and no part of the script.
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Seeds seven units of measure.
    ''' </summary>
    Public Shared Function Alimenta_Unidade() As String
        ' The whole seed is a single assignment, not a chain of +=. On an empty TB_UNIDADE,
        ' COUNT(*) is 0, so all seven rows go in, from BL through UN. If even one row of any code
        ' exists, COUNT(*) is at least 1 and the entire BEGIN...END is skipped. After a successful
        ' run the count is at least 7, so a rerun inserts nothing. The lone " " lines only
        ' separate the inserts visually.
        Try

            ' The guard is on the whole table, not on each code. If TB_UNIDADE holds any row at
            ' all, none of the seven are inserted, even ones that are missing.
            Alimenta_Unidade = "IF ((SELECT COUNT(*) FROM TB_UNIDADE) = 0) " & vbCrLf & _
                              "BEGIN " & vbCrLf & _
                              vbTab & vbTab & "INSERT INTO TB_UNIDADE( " & vbCrLf & _
                              vbTab & vbTab & "COD_UNIDADE,  " & vbCrLf & _
                              vbTab & vbTab & "DSC_UNIDADE) VALUES( " & vbCrLf & _
                              vbTab & vbTab & "'BL',  " & vbCrLf & _
                              vbTab & vbTab & "'BLISTER') " & vbCrLf & _
                              " " & vbCrLf & _
                              vbTab & vbTab & "INSERT INTO TB_UNIDADE( " & vbCrLf & _
                              vbTab & vbTab & "COD_UNIDADE,  " & vbCrLf & _
                              vbTab & vbTab & "DSC_UNIDADE) VALUES( " & vbCrLf & _
                              vbTab & vbTab & "'CX',  " & vbCrLf & _
                              vbTab & vbTab & "'CAIXA') " & vbCrLf & _
                              " " & vbCrLf & _
                              vbTab & vbTab & "INSERT INTO TB_UNIDADE( " & vbCrLf & _
                              vbTab & vbTab & "COD_UNIDADE,  " & vbCrLf & _
                              vbTab & vbTab & "DSC_UNIDADE) VALUES( " & vbCrLf & _
                              vbTab & vbTab & "'LT',  " & vbCrLf & _
                              vbTab & vbTab & "'LITRO') " & vbCrLf & _
                              " " & vbCrLf & _
                              vbTab & vbTab & "INSERT INTO TB_UNIDADE( " & vbCrLf & _
                              vbTab & vbTab & "COD_UNIDADE,  " & vbCrLf & _
                              vbTab & vbTab & "DSC_UNIDADE) VALUES( " & vbCrLf & _
                              vbTab & vbTab & "'MT',  " & vbCrLf & _
                              vbTab & vbTab & "'METRO') " & vbCrLf & _
                              " " & vbCrLf & _
                              vbTab & vbTab & "INSERT INTO TB_UNIDADE( " & vbCrLf & _
                              vbTab & vbTab & "COD_UNIDADE,  " & vbCrLf & _
                              vbTab & vbTab & "DSC_UNIDADE) VALUES( " & vbCrLf & _
                              vbTab & vbTab & "'PC',  " & vbCrLf & _
                              vbTab & vbTab & "'PACOTE') " & vbCrLf & _
                              " " & vbCrLf & _
                              vbTab & vbTab & "INSERT INTO TB_UNIDADE( " & vbCrLf & _
                              vbTab & vbTab & "COD_UNIDADE,  " & vbCrLf & _
                              vbTab & vbTab & "DSC_UNIDADE) VALUES( " & vbCrLf & _
                              vbTab & vbTab & "'KG',  " & vbCrLf & _
                              vbTab & vbTab & "'QUILOGRAMA') " & vbCrLf & _
                              " " & vbCrLf & _
                              vbTab & vbTab & "INSERT INTO TB_UNIDADE( " & vbCrLf & _
                              vbTab & vbTab & "COD_UNIDADE,  " & vbCrLf & _
                              vbTab & vbTab & "DSC_UNIDADE) VALUES( " & vbCrLf & _
                              vbTab & vbTab & "'UN',  " & vbCrLf & _
                              vbTab & vbTab & "'UNIDADE') " & vbCrLf & _
                              "END " & vbCrLf

        Catch Exception As Exception

            ' Every successful call returns the same non-empty text beginning with "IF". An empty
            ' result from this function can only come from this Catch, so callers can compare
            ' against String.Empty to detect a failed build.
            Return String.Empty

        End Try
    End Function

    ''' <summary>
    ''' Creates the master user ADMIN when the system has none.
    ''' </summary>
    Public Shared Function Alimenta_Usuario() As String
        ' If the table has any row with MASTER = 'S', the insert is skipped. Otherwise a row coded
        ' ADMIN is added, described MASTER, with ST_REG 'A' and MASTER 'S'. That new row makes the
        ' test true, so later runs insert nothing. Because the inserted row always carries MASTER
        ' 'S', running the script twice never yields two master rows from this block.
        Try

            ' The test is on the MASTER flag, not on the code ADMIN. Any row with MASTER = 'S'
            ' stops the insert, and an existing non-master row coded ADMIN does not. GETDATE()
            ' stamps the time the server runs the script, not the time the string was built.
            Alimenta_Usuario = " IF NOT EXISTS (SELECT COD_USUARIO_SISTEMA FROM TB_USUARIO_SISTEMA WHERE MASTER = 'S') " & vbCrLf & _
                                " BEGIN " & vbCrLf & _
                                vbTab & vbTab & "INSERT INTO TB_USUARIO_SISTEMA( " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "COD_USUARIO_SISTEMA, " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "DSC_USUARIO_SISTEMA, " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "CD_SENHA, " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "ST_REG, " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "COD_FABRICANTE, " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "MASTER, " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "DTA_ULT_ALTERACAO) " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "VALUES( " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "'ADMIN', " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "'MASTER', " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "'VSZ^Y', " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "'A', " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "'', " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "'S', " & vbCrLf & _
                                vbTab & vbTab & vbTab & vbTab & vbTab & "GETDATE()) " & vbCrLf & _
                                " END " & vbCrLf

        Catch Exception As Exception

            ' A successful build always returns text beginning with " IF NOT EXISTS". String.Empty
            ' is therefore only returned when building the string threw, and the caller receives
            ' no partial insert.
            Return String.Empty

        End Try
    End Function

    ''' <summary>
    ''' Adds an INDETERMINADO placeholder row to TB_ATRIBUTO_1, TB_ATRIBUTO_2, TB_LINHA_PRODUTO and
    ''' TB_FABRICANTE.
    ''' </summary>
    Public Shared Function Alimenta_Web() As String

        ' The first block assigns the result and the next three append with +=, giving four
        ' independent IF blocks in this order: TB_ATRIBUTO_1, TB_ATRIBUTO_2, TB_LINHA_PRODUTO,
        ' TB_FABRICANTE. Each test looks for a row whose code is a zero-length string. Under SQL
        ' Server's padded comparison, a code made only of spaces also matches and blocks the
        ' insert.
        Try

            ' Each insert has its own existence test, so a rerun adds no second placeholder. A
            ' table that already has one is skipped while the others still get theirs.
            Alimenta_Web = "IF NOT EXISTS (SELECT COD_ATRIBUTO_1 FROM TB_ATRIBUTO_1 WHERE COD_ATRIBUTO_1 = '') " & vbCrLf & _
                           "BEGIN " & vbCrLf & _
                           vbTab & "INSERT INTO TB_ATRIBUTO_1(" & vbCrLf & _
                           vbTab & "COD_ATRIBUTO_1,  " & vbCrLf & _
                           vbTab & "DSC_ATRIBUTO_1,  " & vbCrLf & _
                           vbTab & "DTA_ULT_ALTERACAO,  " & vbCrLf & _
                           vbTab & "ORDEM_REL) " & vbCrLf & _
                           vbTab & "VALUES( " & vbCrLf & _
                           vbTab & "'',  " & vbCrLf & _
                           vbTab & "'INDETERMINADO',  " & vbCrLf & _
                           vbTab & "GETDATE(),  " & vbCrLf & _
                           vbTab & "NULL) " & vbCrLf & _
                           "END " & vbCrLf

            ' ORDEM_REL is set to NULL explicitly, as in the TB_ATRIBUTO_1 block. The placeholder
            ' therefore stores no report order even if the column defines a default, because an
            ' explicit NULL overrides a default.
            Alimenta_Web += "IF NOT EXISTS (SELECT COD_ATRIBUTO_2 FROM TB_ATRIBUTO_2 WHERE COD_ATRIBUTO_2 = '') " & vbCrLf & _
                            "BEGIN " & vbCrLf & _
                            vbTab & "INSERT INTO TB_ATRIBUTO_2( " & vbCrLf & _
                            vbTab & "COD_ATRIBUTO_2,  " & vbCrLf & _
                            vbTab & "DSC_ATRIBUTO_2,  " & vbCrLf & _
                            vbTab & "DTA_ULT_ALTERACAO,  " & vbCrLf & _
                            vbTab & "ORDEM_REL) " & vbCrLf & _
                            vbTab & "VALUES( " & vbCrLf & _
                            vbTab & "'',  " & vbCrLf & _
                            vbTab & "'INDETERMINADO',  " & vbCrLf & _
                            vbTab & "GETDATE(),  " & vbCrLf & _
                            vbTab & "NULL) " & vbCrLf & _
                            "END " & vbCrLf

            ' This block lists three columns only and has no ORDEM_REL. Every other column in
            ' TB_LINHA_PRODUTO takes its default or NULL, so a NOT NULL column without a default
            ' would make this insert fail when the server runs it.
            Alimenta_Web += "IF NOT EXISTS (SELECT COD_LINHA_PRODUTO FROM TB_LINHA_PRODUTO WHERE COD_LINHA_PRODUTO = '') " & vbCrLf & _
                            "BEGIN " & vbCrLf & _
                            vbTab & "INSERT INTO TB_LINHA_PRODUTO( " & vbCrLf & _
                            vbTab & "COD_LINHA_PRODUTO,  " & vbCrLf & _
                            vbTab & "DSC_LINHA_PRODUTO,  " & vbCrLf & _
                            vbTab & "DTA_ULT_ALTERACAO)" & vbCrLf & _
                            vbTab & "VALUES( " & vbCrLf & _
                            vbTab & "'',  " & vbCrLf & _
                            vbTab & "'INDETERMINADO',  " & vbCrLf & _
                            vbTab & "GETDATE()) " & vbCrLf & _
                            "END " & vbCrLf

            ' Unlike the other three, the manufacturer placeholder also sets STATUS_FABRICANTE to
            ' 'A' and fills both DSC_FANTASIA and DSC_RAZAO.
            Alimenta_Web += "IF NOT EXISTS (SELECT COD_FABRICANTE FROM TB_FABRICANTE WHERE COD_FABRICANTE = '') " & vbCrLf & _
                            "BEGIN " & vbCrLf & _
                            vbTab & "INSERT INTO TB_FABRICANTE(" & vbCrLf & _
                            vbTab & "COD_FABRICANTE,  " & vbCrLf & _
                            vbTab & "DSC_FANTASIA,  " & vbCrLf & _
                            vbTab & "DSC_RAZAO,  " & vbCrLf & _
                            vbTab & "DTA_ULT_ALTERACAO, " & vbCrLf & _
                            "   STATUS_FABRICANTE) " & vbCrLf & _
                            vbTab & "VALUES( " & vbCrLf & _
                            vbTab & "'',  " & vbCrLf & _
                            vbTab & "'INDETERMINADO',  " & vbCrLf & _
                            vbTab & "'INDETERMINADO',  " & vbCrLf & _
                            vbTab & "GETDATE(), " & vbCrLf & _
                            "   'A') " & vbCrLf & _
                            "END " & vbCrLf

        Catch Exception As Exception

            ' As in the other seeders, a failure while building returns String.Empty and drops any
            ' blocks already appended. The caller never receives a subset of the four
            ' placeholders.
            Return String.Empty

        End Try
    End Function

    ''' <summary>
    ''' Builds one schema-change script by joining the Alt pieces in the fixed order below.
    ''' </summary>
    Public Shared Function Alteracao() As String

        ' Pieces are called and appended strictly in source order, so their SQL runs in that same
        ' order within the single batch. If any called function throws, control jumps to the Catch
        ' and everything built so far is discarded.
        Try

            ' Starting from String.Empty lets every later line append with +=, including the
            ' DECLARE, which has to come first in the text so the variables exist before any piece
            ' uses them.
            Alteracao = String.Empty

            ' This is declared once, at the head, because all pieces are joined into a single
            ' batch where a variable name can be declared only once. A piece that declared one of
            ' these names again would make the whole batch fail.
            Alteracao += " DECLARE @ESTRANGEIRO AS VARCHAR(max), @SQL NVARCHAR(MAX), @COMANDO NVARCHAR(MAX), @COUNT INT " & vbCrLf

            ' AltForeignKey's text directly follows the DECLARE. It and every later piece
            ' therefore run in a batch where @ESTRANGEIRO, @SQL, @COMANDO and @COUNT already exist
            ' and must not be declared again.
            Alteracao += AltForeignKey()

            ' AltPrimaryKey comes second, before table-specific pieces such as AltCaixa and
            ' AltBanco. Those pieces test and drop constraints by name, so they see the schema as
            ' the first two pieces left it.
            Alteracao += AltPrimaryKey()

            ' AltCaixa reads the column count of TB_CAIXA_PK and the byte length of NRO_MOVCAIXA
            ' at the moment its text runs in the batch, which is after AltForeignKey and
            ' AltPrimaryKey. Moving it within this list changes which schema state those tests
            ' observe.
            Alteracao += AltCaixa()

            Alteracao += AltClassificacao()

            Alteracao += AltProdEstoque()

            Alteracao += AltLayout()

            Alteracao += AltTributacao()

            Alteracao += AltNotaProduto()

            Alteracao += AltLinhaProduto()

            Alteracao += AltPromocao()

            Alteracao += AltPedido()

            Alteracao += AltNota()

            ' AltCartao is appended before AltBanco, which later in the same batch drops
            ' TB_CARTOES_TB_BANCO_FK. AltCartao's statements therefore run while that foreign key
            ' may still be present.
            Alteracao += AltCartao()

            Alteracao += AltTransLoja()

            Alteracao += AltEndereco()

            Alteracao += AltConsumidorPrinc()

            Alteracao += AltOrigem()

            Alteracao += AltPagamento()

            Alteracao += AltCofins()

            Alteracao += AltPis()

            Alteracao += AltLinhaPadrao()

            Alteracao += AltInventario()

            Alteracao += AltMovimentacao()

            Alteracao += AltItensMovimentacao()

            Alteracao += AltInterEstadual()

            Alteracao += AltTituloFinanceiro()

            ' Within its own text, AltBanco drops TB_CARTOES_TB_BANCO_FK and
            ' TB_DADOS_BANCO_TB_BANCO_FK before TB_BANCO_PK. Its place after AltCartao means those
            ' drops happen later in the batch than AltCartao's statements.
            Alteracao += AltBanco()

            Alteracao += AltOcorrencia()

            Alteracao += AltLote()

            Alteracao += AltDadosVenda()

            ' AltAcessos drops TB_ACESSOS.ID_USUARIO if it exists. Every piece appended after it,
            ' down to AltUsuario at the end, runs in a batch where that column is already gone.
            Alteracao += AltAcessos()

            Alteracao += AltTituloVenda()

            Alteracao += AltFabricante()

            Alteracao += AltCep()

            Alteracao += AltCfop()

            Alteracao += AltMetas()

            Alteracao += AltGrupoComissao()

            Alteracao += AltItensComissao()

            Alteracao += AltCliente()

            Alteracao += AltControlado()

            Alteracao += AltPlanoConta()

            Alteracao += AltImposto()

            Alteracao += AltUnidadeMedida()

            Alteracao += AltEntrega()

            Alteracao += AltOrcamento()

            Alteracao += AltPBM()

            Alteracao += AltEcf()

            Alteracao += Alt_ECOMC()

            Alteracao += Alt_ECOMD()

            Alteracao += AlteCommerce()

            Alteracao += AlteCommerce_Config()

            Alteracao += AlteCommerce_Venda()

            Alteracao += AltOperacao()

            Alteracao += AltDadosEcf()

            Alteracao += AltItensReceita()

            Alteracao += AltIcmsRelacionado()

            Alteracao += AltDeletado()

            Alteracao += AltNumeroSeq()

            Alteracao += AltConfiguracao()

            Alteracao += AltKit()

            ' AltBrindePremio first drops the foreign key and the primary key of TB_BRINDE_PREMIO,
            ' then makes COD_BRINDE_PREMIO NOT NULL. Within its text, the column change therefore
            ' happens only after both constraints have been dropped.
            Alteracao += AltBrindePremio()

            ' AltUsuario is last, so its statements run after every other piece in the batch. No
            ' separator is added between pieces, so each shown piece's trailing vbCrLf and leading
            ' space are what keep its final END apart from the next piece's first keyword.
            Alteracao += AltUsuario()

        Catch Exception As Exception

            ' On any exception the caller gets an empty string instead of a partial script.
            Return String.Empty

        End Try

    End Function

    ''' <summary>
    ''' Removes ID_USUARIO from TB_ACESSOS.
    ''' </summary>
    Private Shared Function AltAcessos() As String

        ' Both the table and the column are checked first, so a database that lacks either, or was
        ' already altered, raises no error. Dropping the column discards whatever data it held.
        AltAcessos = " IF EXISTS(SELECT NAME FROM sys.tables WHERE name = 'TB_ACESSOS') AND " & vbCrLf & _
                     "   EXISTS(SELECT NAME FROM sys.columns WHERE name = 'ID_USUARIO' AND  " & vbCrLf & _
                     vbTab & vbTab & vbTab & vbTab & vbTab & "  OBJECT_ID = (SELECT OBJECT_ID FROM sys.tables WHERE name = 'TB_ACESSOS')) " & vbCrLf & _
                     " BEGIN " & vbCrLf & _
                     vbTab & vbTab & "ALTER TABLE TB_ACESSOS " & vbCrLf & _
                     vbTab & vbTab & vbTab & "DROP COLUMN ID_USUARIO " & vbCrLf & _
                     " END " & vbCrLf

    End Function

    ''' <summary>
    ''' Removes the TB_BANCO primary key together with the two foreign keys named after it.
    ''' </summary>
    Private Shared Function AltBanco() As String

        ' SQL Server will not drop a primary key while a foreign key still references it, so the
        ' foreign keys are dropped first. Each one is dropped only if present. Once TB_BANCO_PK is
        ' gone the outer test is false, so reruns do nothing. Any other foreign key still
        ' referencing TB_BANCO_PK makes the final DROP fail.
        AltBanco = " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_BANCO_PK') " & vbCrLf & _
                   " BEGIN " & vbCrLf & _
                   " " & vbTab & " IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_CARTOES_TB_BANCO_FK') " & vbCrLf & _
                   vbTab & "    BEGIN " & vbCrLf & _
                   vbTab & vbTab & "      ALTER TABLE TB_CARTOES " & vbCrLf & _
                   vbTab & vbTab & vbTab & vbTab & "      DROP CONSTRAINT TB_CARTOES_TB_BANCO_FK " & vbCrLf & _
                   vbTab & "    END " & vbCrLf & _
                   vbTab & "    IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_DADOS_BANCO_TB_BANCO_FK') " & vbCrLf & _
                   vbTab & "    BEGIN " & vbCrLf & _
                   vbTab & vbTab & "       ALTER TABLE TB_DADOS_BANCO " & vbCrLf & _
                   vbTab & vbTab & vbTab & vbTab & "      DROP CONSTRAINT TB_DADOS_BANCO_TB_BANCO_FK " & vbCrLf & _
                   vbTab & "    END " & vbCrLf & _
                   vbTab & "    ALTER TABLE TB_BANCO " & vbCrLf & _
                   vbTab & vbTab & "      DROP CONSTRAINT TB_BANCO_PK " & vbCrLf & _
                   " END " & vbCrLf

    End Function

    ''' <summary>
    ''' Drops the keys of TB_BRINDE_PREMIO and makes COD_BRINDE_PREMIO mandatory.
    ''' </summary>
    Private Shared Function AltBrindePremio() As String

        ' Each constraint is dropped only if it exists. A database where one of them was already
        ' removed still has the other one dropped.
        AltBrindePremio = " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_BRINDE_PREMIO') " & vbCrLf & _
                          " BEGIN " & vbCrLf & _
                          " " & vbTab & vbTab & "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_BRINDE_PREMIO_TB_BRINDE_FK') " & vbCrLf & _
                          " " & vbTab & vbTab & "BEGIN " & vbCrLf & _
                          " " & vbTab & vbTab & vbTab & " ALTER TABLE TB_BRINDE_PREMIO " & vbCrLf & _
                          " " & vbTab & vbTab & vbTab & vbTab & "DROP CONSTRAINT TB_BRINDE_PREMIO_TB_BRINDE_FK " & vbCrLf & _
                          " " & vbTab & vbTab & "END " & vbCrLf & _
                          "  " & vbCrLf & _
                          " " & vbTab & vbTab & "IF EXISTS(SELECT NAME FROM SYS.OBJECTS WHERE NAME = 'TB_BRINDE_PREMIO_PK') " & vbCrLf & _
                          " " & vbTab & vbTab & "BEGIN " & vbCrLf & _
                          " " & vbTab & vbTab & vbTab & " ALTER TABLE TB_BRINDE_PREMIO " & vbCrLf & _
                          " " & vbTab & vbTab & vbTab & vbTab & "DROP CONSTRAINT TB_BRINDE_PREMIO_PK " & vbCrLf & _
                          " " & vbTab & vbTab & "END " & vbCrLf & _
                          " END " & vbCrLf

        ' This runs only while the column still allows NULL, so it takes effect at most once. The
        ' ALTER fails if any row holds NULL in COD_BRINDE_PREMIO or a value longer than 3
        ' characters.
        AltBrindePremio += " IF EXISTS(SELECT NAME FROM SYS.COLUMNS WHERE NAME = 'COD_BRINDE_PREMIO' AND " & vbCrLf & _
                           " " & vbTab & vbTab & vbTab & vbTab & "OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BRINDE_PREMIO')) " & vbCrLf & _
                           " BEGIN " & vbCrLf & _
                           " " & vbTab & vbTab & "IF (SELECT IS_NULLABLE FROM SYS.COLUMNS WHERE NAME = 'COD_BRINDE_PREMIO' AND " & vbCrLf & _
                           " " & vbTab & vbTab & vbTab & vbTab & "   OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_BRINDE_PREMIO')) = 1  " & vbCrLf & _
                           " " & vbTab & vbTab & "BEGIN " & vbCrLf & _
                           " " & vbTab & vbTab & vbTab & " ALTER TABLE TB_BRINDE_PREMIO " & vbCrLf & _
                           " " & vbTab & vbTab & vbTab & vbTab & "ALTER COLUMN COD_BRINDE_PREMIO VARCHAR(3) NOT NULL " & vbCrLf & _
                           " " & vbTab & vbTab & "END " & vbCrLf & _
                           " END " & vbCrLf

    End Function

    ''' <summary>
    ''' Reshapes the TB_CAIXA primary key and widens NRO_MOVCAIXA. Each part checks the current
    ''' schema first, so the script can run on a database that was already altered.
    ''' </summary>
    Private Shared Function AltCaixa() As String

        ' Three key columns means TB_CAIXA_PK still has its older shape. The block turns it into a
        ' four-column key, after which the count is 4, so running the script again skips this
        ' block. If the constraint does not exist the count is 0 and nothing here runs.
        AltCaixa = " IF (SELECT COUNT(*) FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE WHERE CONSTRAINT_NAME  = 'TB_CAIXA_PK') = 3 " & vbCrLf & _
                   " BEGIN " & vbCrLf & _
                   " " & vbTab & "ALTER TABLE TB_CAIXA " & vbCrLf & _
                   " " & vbTab & vbTab & "ALTER COLUMN COD_MEIO_PAGAMENTO DECIMAL(2,0) NOT NULL " & vbCrLf & _
                   "  " & vbCrLf & _
                   " " & vbTab & "ALTER TABLE TB_CAIXA " & vbCrLf & _
                   " " & vbTab & vbTab & "DROP CONSTRAINT TB_CAIXA_PK " & vbCrLf & _
                   "  " & vbCrLf & _
                   " " & vbTab & "ALTER TABLE TB_CAIXA " & vbCrLf & _
                   " " & vbTab & vbTab & "ADD CONSTRAINT TB_CAIXA_PK PRIMARY KEY (COD_LOJA,DTA_HRA_VENDA, TIPO_MOVCAIXA, COD_MEIO_PAGAMENTO) " & vbCrLf & _
                   " END " & vbCrLf

        ' MAX_LENGTH is in bytes. A VARCHAR(7) column reports 7 and is widened to 15, while a
        ' column already at VARCHAR(15) reports 15 and is left alone. An NVARCHAR(7) column would
        ' report 14 and would not match.
        AltCaixa += " IF EXISTS(SELECT NAME FROM SYS.TABLES WHERE NAME = 'TB_CAIXA') " & vbCrLf & _
                    " BEGIN " & vbCrLf & _
                    " " & vbTab & vbTab & "IF (SELECT MAX_LENGTH FROM SYS.COLUMNS WHERE NAME = 'NRO_MOVCAIXA' AND  " & vbCrLf & _
                    " " & vbTab & vbTab & vbTab & vbTab & "OBJECT_ID = (SELECT OBJECT_ID FROM SYS.TABLES WHERE NAME = 'TB_CAIXA')) = 7  " & vbCrLf & _
                    " " & vbTab & vbTab & "BEGIN " & vbCrLf & _
                    " " & vbTab & vbTab & vbTab & vbTab & "ALTER TABLE TB_CAIXA " & vbCrLf & _
                    " " & vbTab & vbTab & vbTab & vbTab & vbTab & "ALTER COLUMN NRO_MOVCAIXA VARCHAR(15) " & vbCrLf & _
                    " " & vbTab & vbTab & "END " & vbCrLf & _
                    " END " & vbCrLf

    End Function

End Class
