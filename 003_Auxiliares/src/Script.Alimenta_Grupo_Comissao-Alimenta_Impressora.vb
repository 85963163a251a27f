' Builds T-SQL seed scripts as strings for a set of lookup tables, each function returning one
' batch that the caller is expected to run against SQL Server. No function touches the database
' itself; each concatenates fixed statements separated by vbNewLine and returns them, so the
' functions share no state and can be called in any order. The commission-group, product-group and
' printer scripts insert a row only when its key is missing, so rerunning them adds nothing and
' leaves edited rows alone, while the ICMS script inserts or overwrites by year. Only the printer
' script depends on the caller, which must bind a @CODLOJA parameter when executing it.
Partial Public Class Script

    ''' <summary>
    ''' Returns a script that seeds five commission groups, G1 through G5, in a single batch. Each
    ''' group has its own IF NOT EXISTS guard, so a partially seeded table gets only the missing
    ''' codes; for example, if only G2 exists, G1, G3, G4 and G5 are inserted and G2 keeps whatever
    ''' description it already has.
    ''' </summary>
    Public Shared Function Alimenta_Grupo_Comissao() As String
        ' The guard tests only the code, not the description, so changing a description here has
        ' no effect on databases where that code is already present.
        Dim sSql As String = " IF NOT EXISTS (SELECT COD_GRUPO_COMISSAO FROM TB_GRUPO_COMISSAO WHERE COD_GRUPO_COMISSAO = 'G1') " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		INSERT INTO TB_GRUPO_COMISSAO( " & vbNewLine
        sSql &= " 					COD_GRUPO_COMISSAO, " & vbNewLine
        sSql &= " 					DSC_GRUPO_COMISSAO, " & vbNewLine
        sSql &= " 					DTA_ULT_ALTERACAO) " & vbNewLine
        sSql &= " 					VALUES( " & vbNewLine
        sSql &= " 					'G1', " & vbNewLine
        sSql &= " 					'VENDEDOR NÍVEL 1', " & vbNewLine
        ' GETDATE() stamps the server time at insert; rows that already exist keep their previous
        ' DTA_ULT_ALTERACAO because the whole block is skipped for them.
        sSql &= " 					GETDATE()) " & vbNewLine
        sSql &= " END " & vbNewLine
        ' Each code repeats the same guard-then-insert pattern; to add a group, copy a full block
        ' from IF to END, since an unbalanced BEGIN or END makes SQL Server reject the whole batch
        ' and none of the groups would be inserted.
        sSql &= " IF NOT EXISTS (SELECT COD_GRUPO_COMISSAO FROM TB_GRUPO_COMISSAO WHERE COD_GRUPO_COMISSAO = 'G2') " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		INSERT INTO TB_GRUPO_COMISSAO( " & vbNewLine
        sSql &= " 					COD_GRUPO_COMISSAO, " & vbNewLine
        sSql &= " 					DSC_GRUPO_COMISSAO, " & vbNewLine
        sSql &= " 					DTA_ULT_ALTERACAO) " & vbNewLine
        sSql &= " 					VALUES( " & vbNewLine
        sSql &= " 					'G2', " & vbNewLine
        sSql &= " 					'VENDEDOR NÍVEL 2', " & vbNewLine
        sSql &= " 					GETDATE()) " & vbNewLine
        sSql &= " END " & vbNewLine
        sSql &= " IF NOT EXISTS (SELECT COD_GRUPO_COMISSAO FROM TB_GRUPO_COMISSAO WHERE COD_GRUPO_COMISSAO = 'G3') " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		INSERT INTO TB_GRUPO_COMISSAO( " & vbNewLine
        sSql &= " 					COD_GRUPO_COMISSAO, " & vbNewLine
        sSql &= " 					DSC_GRUPO_COMISSAO, " & vbNewLine
        sSql &= " 					DTA_ULT_ALTERACAO) " & vbNewLine
        sSql &= " 					VALUES( " & vbNewLine
        sSql &= " 					'G3', " & vbNewLine
        sSql &= " 					'CAIXAS', " & vbNewLine
        sSql &= " 					GETDATE()) " & vbNewLine
        sSql &= " END " & vbNewLine
        sSql &= " IF NOT EXISTS (SELECT COD_GRUPO_COMISSAO FROM TB_GRUPO_COMISSAO WHERE COD_GRUPO_COMISSAO = 'G4') " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		INSERT INTO TB_GRUPO_COMISSAO( " & vbNewLine
        sSql &= " 					COD_GRUPO_COMISSAO, " & vbNewLine
        sSql &= " 					DSC_GRUPO_COMISSAO, " & vbNewLine
        sSql &= " 					DTA_ULT_ALTERACAO) " & vbNewLine
        sSql &= " 					VALUES( " & vbNewLine
        sSql &= " 					'G4', " & vbNewLine
        sSql &= " 					'CHEFIA', " & vbNewLine
        sSql &= " 					GETDATE()) " & vbNewLine
        sSql &= " END " & vbNewLine
        sSql &= " IF NOT EXISTS (SELECT COD_GRUPO_COMISSAO FROM TB_GRUPO_COMISSAO WHERE COD_GRUPO_COMISSAO = 'G5') " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		INSERT INTO TB_GRUPO_COMISSAO( " & vbNewLine
        sSql &= " 					COD_GRUPO_COMISSAO, " & vbNewLine
        sSql &= " 					DSC_GRUPO_COMISSAO, " & vbNewLine
        sSql &= " 					DTA_ULT_ALTERACAO) " & vbNewLine
        sSql &= " 					VALUES( " & vbNewLine
        sSql &= " 					'G5', " & vbNewLine
        sSql &= " 					'APOIO', " & vbNewLine
        sSql &= " 					GETDATE()) " & vbNewLine
        sSql &= " END " & vbNewLine

        ' The returned text ends with a line break after END, so concatenating it with another
        ' script keeps the keywords apart.
        Return sSql
    End Function

    ''' <summary>
    ''' Returns a script that seeds the three product groups NE, OU and PO with the same
    ''' insert-if-missing pattern as the commission groups; existing codes are not updated, so their
    ''' descriptions stay as stored.
    ''' </summary>
    Public Shared Function Alimenta_Grupo_Produto() As String
        Dim sSql As String = " IF NOT EXISTS(SELECT COD_GRUPO_PRODUTO FROM TB_GRUPO_PRODUTO WHERE COD_GRUPO_PRODUTO = 'NE') " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " INSERT INTO TB_GRUPO_PRODUTO ( " & vbNewLine
        sSql &= " 			COD_GRUPO_PRODUTO,  " & vbNewLine
        sSql &= " 			DSC_GRUPO_PRODUTO, " & vbNewLine
        sSql &= " 			DTA_ULT_ALTERACAO)  " & vbNewLine
        sSql &= " 			VALUES (  " & vbNewLine
        sSql &= " 			'NE', " & vbNewLine
        sSql &= " 			'LISTA NEGATIVA', " & vbNewLine
        sSql &= " 			GETDATE()) " & vbNewLine
        sSql &= " END " & vbNewLine
        sSql &= " IF NOT EXISTS(SELECT COD_GRUPO_PRODUTO FROM TB_GRUPO_PRODUTO WHERE COD_GRUPO_PRODUTO = 'OU') " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " INSERT INTO TB_GRUPO_PRODUTO ( " & vbNewLine
        sSql &= " 			COD_GRUPO_PRODUTO,  " & vbNewLine
        sSql &= " 			DSC_GRUPO_PRODUTO, " & vbNewLine
        sSql &= " 			DTA_ULT_ALTERACAO)  " & vbNewLine
        sSql &= " 			VALUES ( " & vbNewLine
        sSql &= " 			'OU', " & vbNewLine
        sSql &= " 			'LISTA NEUTRA', " & vbNewLine
        sSql &= " 			GETDATE()) " & vbNewLine
        sSql &= " END " & vbNewLine
        sSql &= " IF NOT EXISTS(SELECT COD_GRUPO_PRODUTO FROM TB_GRUPO_PRODUTO WHERE COD_GRUPO_PRODUTO = 'PO') " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " INSERT INTO TB_GRUPO_PRODUTO ( " & vbNewLine
        sSql &= " 			COD_GRUPO_PRODUTO,  " & vbNewLine
        sSql &= " 			DSC_GRUPO_PRODUTO, " & vbNewLine
        sSql &= " 			DTA_ULT_ALTERACAO)  " & vbNewLine
        sSql &= " 			VALUES ( " & vbNewLine
        sSql &= " 			'PO', " & vbNewLine
        sSql &= " 			'LISTA POSITIVA', " & vbNewLine
        sSql &= " 			GETDATE()) " & vbNewLine
        sSql &= " END " & vbNewLine

        Return sSql
    End Function


    ''' <summary>
    ''' Returns a script that makes TB_ICMS hold fixed PER_DESTINO and PER_ORIGEM values for 2015
    ''' through 2019. Unlike the other seeds, each year is an upsert: a missing year is inserted and
    ''' an existing one is overwritten, so any manual change to these five years is reverted each
    ''' time the script runs. In every year the two percentages add up to 100, with PER_DESTINO
    ''' rising by 20 per year: 20/80 in 2015, 40/60 in 2016, up to 100/0 in 2019.
    ''' </summary>
    Public Shared Function Alimenta_ICMS() As String
        Dim sSql As String = " IF NOT EXISTS(SELECT NRO_ANO FROM TB_ICMS WHERE NRO_ANO = '2015') " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		INSERT INTO TB_ICMS( " & vbNewLine
        sSql &= " 					NRO_ANO,  " & vbNewLine
        sSql &= " 					PER_DESTINO, " & vbNewLine
        sSql &= " 					PER_ORIGEM) " & vbNewLine
        sSql &= " 					VALUES( " & vbNewLine
        sSql &= " 					2015, " & vbNewLine
        sSql &= " 					20, " & vbNewLine
        sSql &= " 					80) " & vbNewLine
        sSql &= " END " & vbNewLine
        ' The ELSE branch runs only when the year already exists and sets both percentages, so the
        ' row ends with the same values whichever branch executes.
        sSql &= " ELSE " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		UPDATE TB_ICMS SET  " & vbNewLine
        sSql &= " 				PER_DESTINO = 20, " & vbNewLine
        sSql &= " 				PER_ORIGEM = 80 " & vbNewLine
        sSql &= " 				WHERE " & vbNewLine
        ' The WHERE limits the update to one year; without it every row in TB_ICMS would receive
        ' the 2015 percentages.
        sSql &= " 				NRO_ANO = 2015 " & vbNewLine
        sSql &= " END " & vbNewLine

        sSql &= " IF NOT EXISTS(SELECT NRO_ANO FROM TB_ICMS WHERE NRO_ANO = '2016') " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		INSERT INTO TB_ICMS( " & vbNewLine
        sSql &= " 					NRO_ANO,  " & vbNewLine
        sSql &= " 					PER_DESTINO, " & vbNewLine
        sSql &= " 					PER_ORIGEM) " & vbNewLine
        sSql &= " 					VALUES( " & vbNewLine
        sSql &= " 					2016, " & vbNewLine
        sSql &= " 					40, " & vbNewLine
        sSql &= " 					60) " & vbNewLine
        sSql &= " END " & vbNewLine
        sSql &= " ELSE " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		UPDATE TB_ICMS SET  " & vbNewLine
        sSql &= " 				PER_DESTINO = 40, " & vbNewLine
        sSql &= " 				PER_ORIGEM = 60 " & vbNewLine
        sSql &= " 				WHERE " & vbNewLine
        sSql &= " 				NRO_ANO = 2016 " & vbNewLine
        sSql &= " END " & vbNewLine

        sSql &= " IF NOT EXISTS(SELECT NRO_ANO FROM TB_ICMS WHERE NRO_ANO = '2017') " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		INSERT INTO TB_ICMS( " & vbNewLine
        sSql &= " 					NRO_ANO,  " & vbNewLine
        sSql &= " 					PER_DESTINO, " & vbNewLine
        sSql &= " 					PER_ORIGEM) " & vbNewLine
        sSql &= " 					VALUES( " & vbNewLine
        sSql &= " 					2017, " & vbNewLine
        sSql &= " 					60, " & vbNewLine
        sSql &= " 					40) " & vbNewLine
        sSql &= " END " & vbNewLine
        sSql &= " ELSE " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		UPDATE TB_ICMS SET  " & vbNewLine
        sSql &= " 				PER_DESTINO = 60, " & vbNewLine
        sSql &= " 				PER_ORIGEM = 40 " & vbNewLine
        sSql &= " 				WHERE " & vbNewLine
        sSql &= " 				NRO_ANO = 2017 " & vbNewLine
        sSql &= " END " & vbNewLine

        sSql &= " IF NOT EXISTS(SELECT NRO_ANO FROM TB_ICMS WHERE NRO_ANO = '2018') " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		INSERT INTO TB_ICMS( " & vbNewLine
        sSql &= " 					NRO_ANO,  " & vbNewLine
        sSql &= " 					PER_DESTINO, " & vbNewLine
        sSql &= " 					PER_ORIGEM) " & vbNewLine
        sSql &= " 					VALUES( " & vbNewLine
        sSql &= " 					2018, " & vbNewLine
        sSql &= " 					80, " & vbNewLine
        sSql &= " 					20) " & vbNewLine
        sSql &= " END " & vbNewLine
        sSql &= " ELSE " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		UPDATE TB_ICMS SET  " & vbNewLine
        sSql &= " 				PER_DESTINO = 80, " & vbNewLine
        sSql &= " 				PER_ORIGEM = 20 " & vbNewLine
        sSql &= " 				WHERE " & vbNewLine
        sSql &= " 				NRO_ANO = 2018 " & vbNewLine
        sSql &= " END " & vbNewLine

        ' 2019 is the last year seeded, with all of the percentage on PER_DESTINO and PER_ORIGEM
        ' at 0; years outside 2015 to 2019 are neither inserted nor changed by this script.
        sSql &= " IF NOT EXISTS(SELECT NRO_ANO FROM TB_ICMS WHERE NRO_ANO = '2019') " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		INSERT INTO TB_ICMS( " & vbNewLine
        sSql &= " 					NRO_ANO,  " & vbNewLine
        sSql &= " 					PER_DESTINO, " & vbNewLine
        sSql &= " 					PER_ORIGEM) " & vbNewLine
        sSql &= " 					VALUES( " & vbNewLine
        sSql &= " 					2019, " & vbNewLine
        sSql &= " 					100, " & vbNewLine
        sSql &= " 					0) " & vbNewLine
        sSql &= " END " & vbNewLine
        sSql &= " ELSE " & vbNewLine
        sSql &= " BEGIN " & vbNewLine
        sSql &= " 		UPDATE TB_ICMS SET  " & vbNewLine
        sSql &= " 				PER_DESTINO = 100, " & vbNewLine
        sSql &= " 				PER_ORIGEM = 0 " & vbNewLine
        sSql &= " 				WHERE " & vbNewLine
        sSql &= " 				NRO_ANO = 2019 " & vbNewLine
        sSql &= " END " & vbNewLine

        Return sSql
    End Function


    Public Shared Function Alimenta_Impressora() As String
        ' On any exception the function returns String.Empty instead of throwing, so callers
        ' receive an empty script rather than an error.
        Try
            'Impressoras Fiscais
            Dim sSql As String = " IF NOT EXISTS(SELECT COD_IMPRESSORAS_FISCAL FROM TB_IMPRESSORAS_FISCAL WHERE COD_IMPRESSORAS_FISCAL = '6' AND COD_LOJA = @CODLOJA) " & vbNewLine
            sSql &= " BEGIN " & vbNewLine
            sSql &= "	INSERT INTO TB_IMPRESSORAS_FISCAL( " & vbNewLine
            sSql &= "	COD_IMPRESSORAS_FISCAL, " & vbNewLine
            sSql &= "	DSC_IMPRESSORAS_FISCAL, " & vbNewLine
            sSql &= "	DSC_COMPLEMENTO, " & vbNewLine
            sSql &= "	DSC_AUXILIAR, " & vbNewLine
            sSql &= "	COD_LOJA, " & vbNewLine
            sSql &= "	DTA_ULT_ALTERACAO) " & vbNewLine
            sSql &= "	VALUES( " & vbNewLine
            sSql &= "	'6',  " & vbNewLine
            sSql &= "	'Pririro MP2000',  " & vbNewLine
            sSql &= "	'S',  " & vbNewLine
            ' DSC_AUXILIAR is a semicolon-separated value stored verbatim; this script does not
            ' read or split it, and codes '6' and '7' share the same text while 'T' and '0' differ
            ' only in the last field.
            sSql &= "	'9600;8;0;0;16393',  " & vbNewLine
            sSql &= "	@CODLOJA,  " & vbNewLine
            sSql &= "	GETDATE()) " & vbNewLine
            sSql &= " END " & vbNewLine

            ' From here the fragments start without a leading space; they still parse because the
            ' preceding fragment ends with vbNewLine, which keeps END and IF apart.
            sSql &= "IF NOT EXISTS(SELECT COD_IMPRESSORAS_FISCAL FROM TB_IMPRESSORAS_FISCAL WHERE COD_IMPRESSORAS_FISCAL = '7' AND COD_LOJA = @CODLOJA) " & vbNewLine
            sSql &= "BEGIN " & vbNewLine
            sSql &= "	INSERT INTO TB_IMPRESSORAS_FISCAL( " & vbNewLine
            sSql &= "	COD_IMPRESSORAS_FISCAL, " & vbNewLine
            sSql &= "	DSC_IMPRESSORAS_FISCAL, " & vbNewLine
            sSql &= "	DSC_COMPLEMENTO, " & vbNewLine
            sSql &= "	DSC_AUXILIAR, " & vbNewLine
            sSql &= "	COD_LOJA, " & vbNewLine
            sSql &= "	DTA_ULT_ALTERACAO) " & vbNewLine
            sSql &= "	VALUES( " & vbNewLine
            sSql &= "	'7',  " & vbNewLine
            sSql &= "	'Daruma FS600',  " & vbNewLine
            sSql &= "	'S',  " & vbNewLine
            sSql &= "	'9600;8;0;0;16393',  " & vbNewLine
            sSql &= "	@CODLOJA,  " & vbNewLine
            sSql &= "	GETDATE()) " & vbNewLine
            sSql &= "END " & vbNewLine

            ' Codes mix digits and letters ('6', '7', 'N', 'T', '0'), so they are written as
            ' quoted text and each must be quoted exactly as here for the guard to find it.
            sSql &= "IF NOT EXISTS(SELECT COD_IMPRESSORAS_FISCAL FROM TB_IMPRESSORAS_FISCAL WHERE COD_IMPRESSORAS_FISCAL = 'N' AND COD_LOJA = @CODLOJA) " & vbNewLine
            sSql &= "BEGIN " & vbNewLine
            sSql &= "	INSERT INTO TB_IMPRESSORAS_FISCAL( " & vbNewLine
            sSql &= "	COD_IMPRESSORAS_FISCAL, " & vbNewLine
            sSql &= "	DSC_IMPRESSORAS_FISCAL, " & vbNewLine
            sSql &= "	DSC_COMPLEMENTO, " & vbNewLine
            sSql &= "	DSC_AUXILIAR, " & vbNewLine
            sSql &= "	COD_LOJA, " & vbNewLine
            sSql &= "	DTA_ULT_ALTERACAO) " & vbNewLine
            sSql &= "	VALUES( " & vbNewLine
            sSql &= "	'N',  " & vbNewLine
            sSql &= "	'Nota Fiscal',  " & vbNewLine
            ' Code 'N' is the only entry given empty literals instead of 'S' and a semicolon
            ' value; these store zero-length strings, not NULL, so a filter using IS NULL will not
            ' match this row.
            sSql &= "	'',  " & vbNewLine
            sSql &= "	'',  " & vbNewLine
            sSql &= "	@CODLOJA,  " & vbNewLine
            sSql &= "	GETDATE()) " & vbNewLine
            sSql &= "END " & vbNewLine

            sSql &= "IF NOT EXISTS(SELECT COD_IMPRESSORAS_FISCAL FROM TB_IMPRESSORAS_FISCAL WHERE COD_IMPRESSORAS_FISCAL = 'T' AND COD_LOJA = @CODLOJA) " & vbNewLine
            sSql &= "BEGIN " & vbNewLine
            sSql &= "	INSERT INTO TB_IMPRESSORAS_FISCAL( " & vbNewLine
            sSql &= "	COD_IMPRESSORAS_FISCAL, " & vbNewLine
            sSql &= "	DSC_IMPRESSORAS_FISCAL, " & vbNewLine
            sSql &= "	DSC_COMPLEMENTO, " & vbNewLine
            sSql &= "	DSC_AUXILIAR, " & vbNewLine
            sSql &= "	COD_LOJA, " & vbNewLine
            sSql &= "	DTA_ULT_ALTERACAO) " & vbNewLine
            sSql &= "	VALUES( " & vbNewLine
            sSql &= "	'T',  " & vbNewLine
            sSql &= "	'Sweda 99',  " & vbNewLine
            sSql &= "	'S',  " & vbNewLine
            sSql &= "	'9600;8;0;0;8209',  " & vbNewLine
            sSql &= "	@CODLOJA,  " & vbNewLine
            sSql &= "	GETDATE()) " & vbNewLine
            sSql &= "END " & vbNewLine

            sSql &= "IF NOT EXISTS(SELECT COD_IMPRESSORAS_FISCAL FROM TB_IMPRESSORAS_FISCAL WHERE COD_IMPRESSORAS_FISCAL = '0' AND COD_LOJA = @CODLOJA) " & vbNewLine
            sSql &= "BEGIN " & vbNewLine
            sSql &= "	INSERT INTO TB_IMPRESSORAS_FISCAL( " & vbNewLine
            sSql &= "	COD_IMPRESSORAS_FISCAL, " & vbNewLine
            sSql &= "	DSC_IMPRESSORAS_FISCAL, " & vbNewLine
            sSql &= "	DSC_COMPLEMENTO, " & vbNewLine
            sSql &= "	DSC_AUXILIAR, " & vbNewLine
            sSql &= "	COD_LOJA, " & vbNewLine
            sSql &= "	DTA_ULT_ALTERACAO) " & vbNewLine
            sSql &= "	VALUES( " & vbNewLine
            sSql &= "	'0',  " & vbNewLine
            ' In both VB and T-SQL string literals the backslash is an ordinary character, so the
            ' description is stored with the backslash as written.
            sSql &= "	'NFCE \ SAT',  " & vbNewLine
            sSql &= "	'S',  " & vbNewLine
            sSql &= "	'9600;8;0;0;1',  " & vbNewLine
            sSql &= "	@CODLOJA,  " & vbNewLine
            sSql &= "	GETDATE()) " & vbNewLine
            sSql &= "END " & vbNewLine

            ' Returns the five blocks as one batch; each block is independent, so if some codes
            ' already exist for the store only the missing ones are inserted.
            Return sSql
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

End Class
