' Builds T-SQL batches, returned as plain strings, that seed two lookup tables with fixed
' reference rows: the payment-method table and the module table. Neither method touches a
' database; each only joins literals, and running the text is up to the caller, which gets an
' empty string if building it throws. The payment-method script can be run again safely: it fills
' an empty table in one statement, and on a populated table it adds each missing code on its own
' and forces the billable flag on for codes 9 to 11. The module script acts only when its table
' has no rows at all, so running it again leaves existing data as it is.
Partial Public Class Script

    ''' <summary>
    ''' Returns one IF/ELSE batch for TB_MEIOS_PAGTO whose eleven rows are keyed by the text codes
    ''' '1' to '11'. Each row has a description, a FLAG_FATURAVEL of 'N' or 'S', and a two-letter
    ''' COD_WEB. The same eleven value tuples appear twice, once in the bulk insert and once in the
    ''' per-code inserts. A new or changed payment method must be edited in both places, or an empty
    ''' database and a populated one will end up with different rows. Codes are compared as quoted
    ''' text, so '10' must be written with quotes in every test and insert.
    ''' </summary>
    Public Shared Function Alimenta_MeioPagto() As String
        ' Assigning to the function name sets the return value. If anything in the block throws,
        ' the Catch below replaces it with an empty string instead of passing the exception on.
        Try
            ' The generated SQL branches on the row count. For an empty table, one INSERT fed by a
            ' UNION ALL chain adds all eleven rows, with code '4' getting a NULL COD_WEB.
            ' Otherwise each code gets its own IF NOT EXISTS test and is inserted only when
            ' absent, so a table holding just '1' and '2' gains '3' to '11'. For '9', '10' and
            ' '11', the ELSE of that test sets FLAG_FATURAVEL to 'S' on the existing row. Codes
            ' '1' to '8' keep whatever values they already have, flag included. Tabs and spaces
            ' only lay out the text. The '10' line lacks vbCrLf, but the spaces before '11' still
            ' separate the tokens.
            Alimenta_MeioPagto = "IF (SELECT COUNT(*) FROM TB_MEIOS_PAGTO) = 0  " & vbCrLf &
                                 "BEGIN " & vbCrLf &
                                       Chr(9) & "  INSERT INTO TB_MEIOS_PAGTO( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_MEIO_PAGTO,  " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  DSC_MEIO_PAGTO, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  FLAG_FATURAVEL, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_WEB) " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  (SELECT  " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '1','Dinheiro','N','DN' UNION ALL SELECT " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '2','Cheque','N','CH' UNION ALL SELECT " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '3','Cartão','N','CA' UNION ALL SELECT " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '4','Prazo','S',NULL UNION ALL SELECT " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '5','Outros','N','TK' UNION ALL SELECT " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '6','TEF','N','CR' UNION ALL SELECT " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '7','Cheque Consulta','N','CT' UNION ALL SELECT " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '8','Normal','N','NO' UNION ALL SELECT " & vbCrLf &
             "             '9','Conta Corrente','S','CC' UNION ALL SELECT " & vbCrLf &
             "             '10','Convênio','S','CN' UNION ALL SELECT " &
             "             '11','Crediário','S','RE') " & vbCrLf &
                                 "END " & vbCrLf &
                                 "ELSE " & vbCrLf &
                                 "BEGIN " & vbCrLf &
                                 Chr(9) & " IF NOT EXISTS ( SELECT COD_MEIO_PAGTO FROM TB_MEIOS_PAGTO WHERE COD_MEIO_PAGTO = '1') " & vbCrLf &
                                 Chr(9) & " BEGIN " & vbCrLf &
                                          Chr(9) & Chr(9) & "   INSERT INTO TB_MEIOS_PAGTO( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_MEIO_PAGTO,  " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  DSC_MEIO_PAGTO, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  FLAG_FATURAVEL, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_WEB) " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "VALUES( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '1','Dinheiro','N','DN') " & vbCrLf &
                                 Chr(9) & " END " & vbCrLf &
                                 Chr(9) & " IF NOT EXISTS ( SELECT COD_MEIO_PAGTO FROM TB_MEIOS_PAGTO WHERE COD_MEIO_PAGTO = '2') " & vbCrLf &
                                 Chr(9) & " BEGIN " & vbCrLf &
                                           Chr(9) & Chr(9) & "   INSERT INTO TB_MEIOS_PAGTO( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_MEIO_PAGTO,  " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  DSC_MEIO_PAGTO, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  FLAG_FATURAVEL, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_WEB) " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "VALUES( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '2','Cheque','N','CH') " & vbCrLf &
                                 Chr(9) & " END " & vbCrLf &
                                 Chr(9) & " IF NOT EXISTS ( SELECT COD_MEIO_PAGTO FROM TB_MEIOS_PAGTO WHERE COD_MEIO_PAGTO = '3') " & vbCrLf &
                                 Chr(9) & " BEGIN " & vbCrLf &
                                           Chr(9) & Chr(9) & "   INSERT INTO TB_MEIOS_PAGTO( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_MEIO_PAGTO,  " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  DSC_MEIO_PAGTO, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  FLAG_FATURAVEL, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_WEB) " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "VALUES( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '3','Cartão','N','CA') " & vbCrLf &
                                 Chr(9) & " END " & vbCrLf &
                                 Chr(9) & " IF NOT EXISTS ( SELECT COD_MEIO_PAGTO FROM TB_MEIOS_PAGTO WHERE COD_MEIO_PAGTO = '4') " & vbCrLf &
                                 Chr(9) & " BEGIN " & vbCrLf &
                                           Chr(9) & Chr(9) & "   INSERT INTO TB_MEIOS_PAGTO( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_MEIO_PAGTO,  " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  DSC_MEIO_PAGTO, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  FLAG_FATURAVEL, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_WEB) " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "VALUES( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '4','Prazo','S',NULL) " & vbCrLf &
                                 Chr(9) & " END " & vbCrLf &
                                 Chr(9) & " IF NOT EXISTS ( SELECT COD_MEIO_PAGTO FROM TB_MEIOS_PAGTO WHERE COD_MEIO_PAGTO = '5') " & vbCrLf &
                                 Chr(9) & " BEGIN " & vbCrLf &
                                           Chr(9) & Chr(9) & "   INSERT INTO TB_MEIOS_PAGTO( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_MEIO_PAGTO,  " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  DSC_MEIO_PAGTO, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  FLAG_FATURAVEL, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_WEB) " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "VALUES( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '5','Outros','N','TK') " & vbCrLf &
                                 Chr(9) & " END " & vbCrLf &
                                 Chr(9) & " IF NOT EXISTS ( SELECT COD_MEIO_PAGTO FROM TB_MEIOS_PAGTO WHERE COD_MEIO_PAGTO = '6') " & vbCrLf &
                                 Chr(9) & " BEGIN " & vbCrLf &
                                           Chr(9) & Chr(9) & "   INSERT INTO TB_MEIOS_PAGTO( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_MEIO_PAGTO,  " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  DSC_MEIO_PAGTO, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  FLAG_FATURAVEL, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_WEB) " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "VALUES( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '6','TEF','N','CR') " & vbCrLf &
                                 Chr(9) & " END " & vbCrLf &
                                 Chr(9) & " IF NOT EXISTS ( SELECT COD_MEIO_PAGTO FROM TB_MEIOS_PAGTO WHERE COD_MEIO_PAGTO = '7') " & vbCrLf &
                                 Chr(9) & " BEGIN " & vbCrLf &
                                           Chr(9) & Chr(9) & "   INSERT INTO TB_MEIOS_PAGTO( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_MEIO_PAGTO,  " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  DSC_MEIO_PAGTO, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  FLAG_FATURAVEL, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_WEB) " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "VALUES( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '7','Cheque Consulta','N','CT') " & vbCrLf &
                                 Chr(9) & " END " & vbCrLf &
                                 Chr(9) & " IF NOT EXISTS ( SELECT COD_MEIO_PAGTO FROM TB_MEIOS_PAGTO WHERE COD_MEIO_PAGTO = '8') " & vbCrLf &
                                 Chr(9) & " BEGIN " & vbCrLf &
                                           Chr(9) & Chr(9) & "   INSERT INTO TB_MEIOS_PAGTO( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_MEIO_PAGTO,  " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  DSC_MEIO_PAGTO, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  FLAG_FATURAVEL, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_WEB) " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "VALUES( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '8','Normal','N','NO') " & vbCrLf &
                                 Chr(9) & " END " & vbCrLf &
             Chr(9) & " IF NOT EXISTS ( SELECT COD_MEIO_PAGTO FROM TB_MEIOS_PAGTO WHERE COD_MEIO_PAGTO = '9') " & vbCrLf &
             Chr(9) & " BEGIN " & vbCrLf &
                          Chr(9) & Chr(9) & "   INSERT INTO TB_MEIOS_PAGTO( " & vbCrLf &
                                      Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_MEIO_PAGTO,  " & vbCrLf &
                                      Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  DSC_MEIO_PAGTO, " & vbCrLf &
                                      Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  FLAG_FATURAVEL, " & vbCrLf &
                                      Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_WEB) " & vbCrLf &
                                      Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "VALUES( " & vbCrLf &
                                      Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '9','Conta Corrente','S','CC') " & vbCrLf &
             Chr(9) & " END " & vbCrLf &
             "   ELSE " & vbCrLf &
             "   BEGIN " & vbCrLf &
             "        UPDATE TB_MEIOS_PAGTO SET " & vbCrLf &
             "        FLAG_FATURAVEL = 'S' " & vbCrLf &
             "        WHERE " & vbCrLf &
             "        COD_MEIO_PAGTO = '9' " & vbCrLf &
             "   END " & vbCrLf &
              Chr(9) & " IF NOT EXISTS ( SELECT COD_MEIO_PAGTO FROM TB_MEIOS_PAGTO WHERE COD_MEIO_PAGTO = '10') " & vbCrLf &
              Chr(9) & " BEGIN " & vbCrLf &
                           Chr(9) & Chr(9) & "   INSERT INTO TB_MEIOS_PAGTO( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_MEIO_PAGTO,  " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  DSC_MEIO_PAGTO, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  FLAG_FATURAVEL, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_WEB) " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "VALUES( " & vbCrLf &
               Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '10','Convênio','S','CN') " & vbCrLf &
              Chr(9) & " END " & vbCrLf &
              "   ELSE " & vbCrLf &
              "   BEGIN " & vbCrLf &
              "        UPDATE TB_MEIOS_PAGTO SET " & vbCrLf &
              "        FLAG_FATURAVEL = 'S' " & vbCrLf &
              "        WHERE " & vbCrLf &
              "        COD_MEIO_PAGTO = '10' " & vbCrLf &
              "   END " & vbCrLf &
              Chr(9) & " IF NOT EXISTS ( SELECT COD_MEIO_PAGTO FROM TB_MEIOS_PAGTO WHERE COD_MEIO_PAGTO = '11') " & vbCrLf &
              Chr(9) & " BEGIN " & vbCrLf &
                           Chr(9) & Chr(9) & "   INSERT INTO TB_MEIOS_PAGTO( " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_MEIO_PAGTO,  " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  DSC_MEIO_PAGTO, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  FLAG_FATURAVEL, " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  COD_WEB) " & vbCrLf &
                                       Chr(9) & Chr(9) & Chr(9) & Chr(9) & Chr(9) & "VALUES( " & vbCrLf &
               Chr(9) & Chr(9) & Chr(9) & Chr(9) & "  '11','Crediário','S','RE') " & vbCrLf &
              Chr(9) & " END " & vbCrLf &
              "   ELSE " & vbCrLf &
              "   BEGIN " & vbCrLf &
              "        UPDATE TB_MEIOS_PAGTO SET " & vbCrLf &
              "        FLAG_FATURAVEL = 'S' " & vbCrLf &
              "        WHERE " & vbCrLf &
              "        COD_MEIO_PAGTO = '11' " & vbCrLf &
              "   END " & vbCrLf &
              "END " & vbCrLf
        Catch ex As Exception
            ' Reached only if building the string throws. The exception is discarded, so callers
            ' see no error detail. They get an empty string where the script would be, and must
            ' check for it before sending the text to the server.
            Alimenta_MeioPagto = String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Returns a batch that fills TB_MODULOS with eleven modules, integer IDs 1 to 11 paired with
    ''' upper-case descriptions, but only when the table holds no rows at all. Unlike
    ''' Alimenta_MeioPagto, there is no per-row fallback. Once any module exists, running the script
    ''' again inserts nothing and updates nothing. A module added to this list therefore reaches
    ''' only databases whose module table is still empty, and a changed description here never
    ''' replaces one already stored.
    ''' </summary>
    Public Shared Function Alimenta_Modulos() As String

        ' As in Alimenta_MeioPagto, assigning to the function name supplies the return value, and
        ' any exception turns into an empty string.
        Try
            ' IF NOT EXISTS over a SELECT with no WHERE clause is true only for an empty table. A
            ' table with even one unrelated module skips the whole insert. The IDs are unquoted
            ' numbers here, unlike the quoted text codes of the payment table. Each Chr(9) is only
            ' a tab between the items of a SELECT list and leaves the inserted values unchanged.
            ' The batch ends at " End " with no trailing line break, so any text a caller appends
            ' directly after it would land on the same line.
            Alimenta_Modulos = " IF NOT EXISTS (SELECT ID_MODULO FROM TB_MODULOS) " & vbCrLf &
                               " BEGIN " & vbCrLf &
                               " INSERT INTO TB_MODULOS " & vbCrLf &
                               "     (ID_MODULO, DSC_MODULO) " & vbCrLf &
                                " select 1," & Chr(9) & "'CADASTRO DE DEPENDENTES' " & vbCrLf &
                                " Union ALL " & vbCrLf &
                                " select 2," & Chr(9) & "'ALTERAÇÃO DE DEPENDENTES' " & vbCrLf &
                                " Union ALL " & vbCrLf &
                                " select 3," & Chr(9) & "'ALTERAÇÃO DE LIMITE DE CRÉDITO' " & vbCrLf &
                                " Union ALL " & vbCrLf &
                                " select 4," & Chr(9) & "'CADASTRO DE DEP. DE DEPENDENTES' " & vbCrLf &
                                " Union ALL " & vbCrLf &
                                " select 5," & Chr(9) & "'VISUALIZAÇÃO DE RELATÓRIOS' " & vbCrLf &
                                " Union ALL " & vbCrLf &
                                " select 6," & Chr(9) & "'CADASTRO DE USUÁRIOS' " & vbCrLf &
                                " Union ALL " & vbCrLf &
                                " select 7," & Chr(9) & "'ACESSOS AOS USUÁRIOS' " & vbCrLf &
                                " Union ALL " & vbCrLf &
                                " select 8," & Chr(9) & "'PESQUISA DE DEPENDENTES' " & vbCrLf &
                                " Union ALL " & vbCrLf &
                                " select 9," & Chr(9) & "'ALTERAÇÃO DE DEP. DEPENDENTES' " & vbCrLf &
                                " Union ALL " & vbCrLf &
                                " select 10," & Chr(9) & "'PESQUISA DE USUÁRIOS' " & vbCrLf &
                                " Union ALL " & vbCrLf &
                                " select 11," & Chr(9) & "'ALTERAÇÃO DE USUÁRIOS' " & vbCrLf &
                                " End "

        Catch ex As Exception
            ' Same fallback as the payment-method builder: the exception is swallowed, and the
            ' caller gets an empty string instead of a partial script or an error.
            Alimenta_Modulos = String.Empty
        End Try

    End Function

End Class
