' Builds seed-data T-SQL scripts as strings for three lookup tables: TB_CFOP, TB_CLASSIFICACAO and
' TB_CONSULTA_CHEQUE. None of the functions touches a database; each only returns text for a
' caller to execute. Each script carries its own guard, so running it against an already populated
' database inserts nothing more, and the same text can be run again safely. The CFOP and cheque
' scripts check that the whole table is empty, while the classification script checks for one key.
' The functions share no state and do not use each other's output.
Partial Public Class Script

    ''' <summary>
    ''' Returns a single IF ... BEGIN ... END batch that inserts twenty CFOP rows only when TB_CFOP
    ''' has no rows at all. The guard is all-or-nothing: if the table already holds even one row,
    ''' say only '1102', the whole block is skipped and the other nineteen codes are not added, so
    ''' this script never completes a partly filled table.
    ''' </summary>
    Public Shared Function Alimenta_CFOP() As String

        ' Any exception raised while the text is being assembled is caught here, so the caller
        ' gets an empty string instead of an exception.
        Try
            ' The inserts follow a fixed pattern. Codes beginning with 1 or 2 get FLAG_CFOP 'E'
            ' and codes beginning with 5 or 6 get 'S', ten of each; for example, '1102' gets 'E'
            ' and '5102' gets 'S'. TIP_CFOP is one of C, T, D, O or V. Each 2xxx or 6xxx code
            ' keeps the TIP_CFOP of the code one thousand lower: '2102' copies 'C' from '1102',
            ' and '6910' copies 'O' from '5910'. Statements are separated only by line breaks,
            ' with no semicolons, which SQL Server accepts inside one batch.
            Return "IF ((SELECT COUNT(*) FROM TB_CFOP) = 0 )" & vbNewLine & _
"BEGIN " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'1102',  " & vbNewLine & _
"		'COMPRAS',  " & vbNewLine & _
"		'C',  " & vbNewLine & _
"		'E') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'1152',  " & vbNewLine & _
"		'TRANSFERENCIA',  " & vbNewLine & _
"		'T',  " & vbNewLine & _
"		'E') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'1202',  " & vbNewLine & _
"		'DEVOLUÇÃO',  " & vbNewLine & _
"		'D',  " & vbNewLine & _
"		'E') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'1917',  " & vbNewLine & _
"		'COMPRA CONSIGNAÇÃO',  " & vbNewLine & _
"		'C',  " & vbNewLine & _
"		'E') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'1949',  " & vbNewLine & _
"		'OUTRAS ENTRADA',  " & vbNewLine & _
"		'O',  " & vbNewLine & _
"		'E') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'2102',  " & vbNewLine & _
"		'COMPRA (F)',  " & vbNewLine & _
"		'C',  " & vbNewLine & _
"		'E') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'2152',  " & vbNewLine & _
"		'TRANSFERENCIA (F)',  " & vbNewLine & _
"		'T',  " & vbNewLine & _
"		'E') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'2202',  " & vbNewLine & _
"		'DEVOLUÇÃO ENTRADA (F)',  " & vbNewLine & _
"		'D',  " & vbNewLine & _
"		'E') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'2917',  " & vbNewLine & _
"		'COMPRA CONSIGNAÇÃO (F)',  " & vbNewLine & _
"		'C',  " & vbNewLine & _
"		'E') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'2949',  " & vbNewLine & _
"		'OUTRAS ENTRADA (F)',  " & vbNewLine & _
"		'O',  " & vbNewLine & _
"		'E') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'5102',  " & vbNewLine & _
"		'VENDA',  " & vbNewLine & _
"		'V',  " & vbNewLine & _
"		'S') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'5152',  " & vbNewLine & _
"		'TRANSFERENCIA',  " & vbNewLine & _
"		'T',  " & vbNewLine & _
"		'S') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'5202',  " & vbNewLine & _
"		'DEVOLUÇÃO',  " & vbNewLine & _
"		'D',  " & vbNewLine & _
"		'S') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'5918',  " & vbNewLine & _
"		'DEVOLUÇÃO CONSIGNAÇÃO',  " & vbNewLine & _
"		'C',  " & vbNewLine & _
"		'S') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'5910',  " & vbNewLine & _
"		'BRINDE',  " & vbNewLine & _
"		'O',  " & vbNewLine & _
"		'S') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'6102',  " & vbNewLine & _
"		'VENDA (F)',  " & vbNewLine & _
"		'V',  " & vbNewLine & _
"		'S') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'6152',  " & vbNewLine & _
"		'TRANSFERENCIA (F)',  " & vbNewLine & _
"		'T',  " & vbNewLine & _
"		'S') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'6202',  " & vbNewLine & _
"		'DEVOLUÇÃO (F)',  " & vbNewLine & _
"		'D',  " & vbNewLine & _
"		'S') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'6918',  " & vbNewLine & _
"		'DEVOLUÇÃO CONSIGNAÇÃO (F)',  " & vbNewLine & _
"		'C',  " & vbNewLine & _
"		'S') " & vbNewLine & _
" " & vbNewLine & _
"		INSERT INTO TB_CFOP( " & vbNewLine & _
"		COD_CFOP,  " & vbNewLine & _
"		DSC_CFOP,  " & vbNewLine & _
"		TIP_CFOP,  " & vbNewLine & _
"		FLAG_CFOP) " & vbNewLine & _
"		VALUES ( " & vbNewLine & _
"		'6910',  " & vbNewLine & _
"		'BRINDE (F)',  " & vbNewLine & _
"		'O',  " & vbNewLine & _
"		'S') " & vbNewLine & _
"END" & vbNewLine

        Catch ex As Exception
            ' Failure is reported only through this empty result, so a caller that must tell a
            ' failed build from a real script has to test for String.Empty before executing.
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Unlike the other two scripts, this one has no Try block and checks for the single key 'ZZ'
    ''' rather than for an empty table. It therefore adds that row even when other classifications
    ''' already exist, and rerunning it never creates a second 'ZZ' row.
    ''' </summary>
    Public Shared Function Alimenta_Classificacao() As String

        ' GETDATE() runs on the server when the script executes. DTA_ULT_ALTERACAO therefore
        ' records the database server's clock at execution time, not the moment this string was
        ' built on the client. The description is stored as the quoted text '00000000', not as a
        ' number.
        Return " IF NOT EXISTS(SELECT COD_CLASSIFICACAO FROM TB_CLASSIFICACAO WHERE COD_CLASSIFICACAO = 'ZZ') " & vbNewLine & _
            " BEGIN " & vbNewLine & _
            "       INSERT INTO TB_CLASSIFICACAO ( " & vbNewLine & _
            "                   COD_CLASSIFICACAO, " & vbNewLine & _
            "                   DSC_CLASSIFICACAO, " & vbNewLine & _
            "                   DTA_ULT_ALTERACAO) " & vbNewLine & _
            "                   VALUES( " & vbNewLine & _
            "                   'ZZ', " & vbNewLine & _
            "                   '00000000', " & vbNewLine & _
            "                   GETDATE()) " & vbNewLine & _
            " END " & vbNewLine

    End Function

    ''' <summary>
    ''' Returns a batch that fills TB_CONSULTA_CHEQUE with nine rows, using the same all-or-nothing
    ''' guard as Alimenta_CFOP. A table that already holds any row, even one with an unrelated code,
    ''' receives none of these.
    ''' </summary>
    Public Shared Function Alimenta_Consulta_Cheque() As String

        ' As in Alimenta_CFOP, an exception while building the text is caught below instead of
        ' reaching the caller.
        Try
            ' Every row is inserted with status_consulta_cheque 'I', so all nine entries start in
            ' the same state, and any later change of status is left to code outside this script.
            ' The two-letter values in cod_consulta_cheque identify the entries: CE, CB, CQ, CP,
            ' P2, CO, IC, SP and TF. A code added to this list reaches only databases whose table
            ' is still empty when the script runs. Keywords here are lower case, unlike the other
            ' scripts, which makes no difference to SQL Server.
            Return " IF (SELECT COUNT(*) FROM TB_CONSULTA_CHEQUE) = 0 " & vbNewLine & _
        " BEGIN " & vbNewLine & _
        "        insert into tb_consulta_cheque " & vbNewLine & _
        "        (cod_consulta_cheque,dsc_consulta_cheque,status_consulta_cheque) " & vbNewLine & _
        "                 values " & vbNewLine & _
        "        ('CE','ChecjExpress','I') " & vbNewLine & _
        " " & vbNewLine & _
        "        insert into tb_consulta_cheque " & vbNewLine & _
        "        (cod_consulta_cheque,dsc_consulta_cheque,status_consulta_cheque) " & vbNewLine & _
        "                  values " & vbNewLine & _
        "        ('CB','Cheque BOM','I') " & vbNewLine & _
        " " & vbNewLine & _
        "        insert into tb_consulta_cheque " & vbNewLine & _
        "        (cod_consulta_cheque,dsc_consulta_cheque,status_consulta_cheque) " & vbNewLine & _
        "                values " & vbNewLine & _
        "        ('CQ','Cheque Quente','I') " & vbNewLine & _
        " " & vbNewLine & _
        "        insert into tb_consulta_cheque " & vbNewLine & _
        "        (cod_consulta_cheque,dsc_consulta_cheque,status_consulta_cheque) " & vbNewLine & _
        "                  values " & vbNewLine & _
        "        ('CP','ChequePre','I') " & vbNewLine & _
        " " & vbNewLine & _
        "        insert into tb_consulta_cheque " & vbNewLine & _
        "        (cod_consulta_cheque,dsc_consulta_cheque,status_consulta_cheque) " & vbNewLine & _
        "                  values " & vbNewLine & _
        "        ('P2','ChequePre V2','I') " & vbNewLine & _
        " " & vbNewLine & _
        "        insert into tb_consulta_cheque " & vbNewLine & _
        "        (cod_consulta_cheque,dsc_consulta_cheque,status_consulta_cheque) " & vbNewLine & _
        "                  values " & vbNewLine & _
        "        ('CO','Consulta','I') " & vbNewLine & _
        " " & vbNewLine & _
        "        insert into tb_consulta_cheque " & vbNewLine & _
        "        (cod_consulta_cheque,dsc_consulta_cheque,status_consulta_cheque) " & vbNewLine & _
        "                  values " & vbNewLine & _
        "        ('IC','InfoCheck','I') " & vbNewLine & _
        " " & vbNewLine & _
        "        insert into tb_consulta_cheque " & vbNewLine & _
        "        (cod_consulta_cheque,dsc_consulta_cheque,status_consulta_cheque) " & vbNewLine & _
        "                  values " & vbNewLine & _
        "        ('SP','SPConsult','I') " & vbNewLine & _
        " " & vbNewLine & _
        "        insert into tb_consulta_cheque " & vbNewLine & _
        "        (cod_consulta_cheque,dsc_consulta_cheque,status_consulta_cheque) " & vbNewLine & _
        "                  values " & vbNewLine & _
        "        ('TF','Tef','I') " & vbNewLine & _
        " END " & vbNewLine

        Catch ex As Exception
            ' Same convention as Alimenta_CFOP: the exception is discarded and an empty string is
            ' returned in place of the script.
            Return String.Empty
        End Try


    End Function

End Class
