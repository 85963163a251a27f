' Builds one T-SQL batch that seeds TB_ETIQUETAS with 38 fixed label definitions and returns it as
' text, without opening a connection or running anything itself. Each definition is a
' self-contained IF NOT EXISTS block keyed on NRO_ETIQUETA, so a row is inserted only when its
' code is absent, and rerunning the batch adds nothing new. Blocks 006 and 011 also carry an ELSE
' branch that rewrites FLG_BARRA on a row that already exists. The blocks share no variables, so
' their order does not change the outcome. Any exception while the string is built yields
' String.Empty instead of a partial batch.
Imports System.Data.SqlClient
Imports System.Web
Imports System.Windows
Imports System.Web.Script.Serialization
Imports System.IO.Compression
Imports System.ServiceProcess

Partial Public Class Script

#Region "Script EBS"

    ''' <summary>
    ''' Shared and parameterless: every call returns the same text, built from literals only, with
    ''' no input from the caller and no database access. Whoever calls it must run the returned
    ''' batch against a database that has TB_ETIQUETAS with the eight columns named in every INSERT.
    ''' The batch contains no GO separators, so it can be sent as one command text. Only the
    ''' timestamp in DTA_ULT_ALTERACAO varies between runs, because GETDATE() is evaluated by the
    ''' server when the batch executes, not when this string is assembled.
    ''' </summary>
    Public Shared Function Alimenta_Etiqueta() As String
        ' The guarded region covers the whole concatenation, so an exception at any step skips
        ' every later block and falls through to the Catch below. The caller then gets an empty
        ' result, never a string cut off in the middle of a statement.
        Try
            ' Block for code '001', and the template every later block follows: test for the key,
            ' then INSERT with the eight columns in a fixed order that the VALUES list must match
            ' position by position. Text columns and FLG_ETIQUETA are quoted literals,
            ' QTD_ETIQUETAS is an unquoted integer, and DTA_ULT_ALTERACAO takes GETDATE(). Each
            ' fragment ends with Chr(13) & Chr(10), a CR LF pair, so the batch reads as separate
            ' lines. Values here: '26MM X 16MM', 'WINDOWS', empty observation, flag '0', quantity
            ' 5, FLG_BARRA 'N'.
            Dim script As String = " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '001') " & Chr(13) & Chr(10) &
                                   " BEGIN " & Chr(13) & Chr(10) &
                                   " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                                   " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                                   " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                                   " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                                   " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                                   " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                                   " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                                   "                FLG_BARRA, " & Chr(13) & Chr(10) &
                                   " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                                   " 					 VALUES( " & Chr(13) & Chr(10) &
                                   " 					 '001', " & Chr(13) & Chr(10) &
                                   " 					 '26MM X 16MM', " & Chr(13) & Chr(10) &
                                   " 					 'WINDOWS', " & Chr(13) & Chr(10) &
                                   " 					 '', " & Chr(13) & Chr(10) &
                                   " 					 '0', " & Chr(13) & Chr(10) &
                                   " 					 5, " & Chr(13) & Chr(10) &
                                   "                'N', " & Chr(13) & Chr(10) &
                                   " 					 GETDATE()) " & Chr(13) & Chr(10) &
                                   " END " & Chr(13) & Chr(10)

            ' Code '002' is appended with &= to the same string, so the batch grows block by block
            ' in source order. It pairs 'IMPRESSORA PPLA' with FLG_ETIQUETA '1'. Every block in
            ' this method uses that same pairing, just as 'WINDOWS' always goes with '0' and
            ' 'IMPRESSORA PPLB' with '2'. If a new block is added, keeping printer text and flag
            ' consistent preserves that pattern. Size '34MM X 23MM', quantity 3, FLG_BARRA 'S'.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '002') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "               FLG_BARRA, " & Chr(13) & Chr(10) &
                      " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      " 					 VALUES( " & Chr(13) & Chr(10) &
                      " 					 '002', " & Chr(13) & Chr(10) &
                      " 					 '34MM X 23MM', " & Chr(13) & Chr(10) &
                      " 					 'IMPRESSORA PPLA', " & Chr(13) & Chr(10) &
                      " 					 '', " & Chr(13) & Chr(10) &
                      " 					 '1', " & Chr(13) & Chr(10) &
                      " 					 3, " & Chr(13) & Chr(10) &
                      "               'S', " & Chr(13) & Chr(10) &
                      " 					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '003' has the same size text, '104MM X 30MM', as codes 005 to 007, but it is
            ' written for PPLA with flag '1' rather than PPLB. It is also one of only two blocks
            ' with a non-empty DSC_OBSERVACAO, here 'COM GAP'. Because the value is a quoted T-SQL
            ' literal, any apostrophe added to an observation or size must be doubled inside the
            ' string. Otherwise it ends the literal early and the whole batch fails to parse.
            ' Quantity 1, FLG_BARRA 'N'.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '003') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "               FLG_BARRA, " & Chr(13) & Chr(10) &
                      " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      " 					 VALUES( " & Chr(13) & Chr(10) &
                      " 					 '003', " & Chr(13) & Chr(10) &
                      " 					 '104MM X 30MM', " & Chr(13) & Chr(10) &
                      " 					 'IMPRESSORA PPLA', " & Chr(13) & Chr(10) &
                      " 					 'COM GAP', " & Chr(13) & Chr(10) &
                      " 					 '1', " & Chr(13) & Chr(10) &
                      " 					 1, " & Chr(13) & Chr(10) &
                      "               'N', " & Chr(13) & Chr(10) &
                      " 					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '004' reuses the WINDOWS and flag '0' pairing of 001, with size '50MM X 38MM'
            ' and quantity 5. It differs from 001 in FLG_BARRA, which is 'S' here. Like most
            ' blocks, it has no ELSE branch. If an existing database already holds '004' with
            ' other values, running this batch leaves that row exactly as it is. Editing a value
            ' here therefore reaches only databases where the code is still missing.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '004') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "               FLG_BARRA, " & Chr(13) & Chr(10) &
                      " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      " 					 VALUES( " & Chr(13) & Chr(10) &
                      " 					 '004', " & Chr(13) & Chr(10) &
                      " 					 '50MM X 38MM', " & Chr(13) & Chr(10) &
                      " 					 'WINDOWS', " & Chr(13) & Chr(10) &
                      " 					 '', " & Chr(13) & Chr(10) &
                      " 					 '0', " & Chr(13) & Chr(10) &
                      " 					 5, " & Chr(13) & Chr(10) &
                      "               'S', " & Chr(13) & Chr(10) &
                      " 					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '005' opens the PPLB group: 'IMPRESSORA PPLB', flag '2', size '104MM X 30MM',
            ' quantity 1, FLG_BARRA 'S'. The indentation inside these literals differs from the
            ' blocks above, with tabs and runs of spaces, but T-SQL treats all of it as
            ' whitespace. What matters is that each keyword and value stays separated by at least
            ' one space, tab or CR LF, so fragments can be reformatted freely as long as tokens
            ' never run together.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '005') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      "		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      "					               NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      "					               DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      "					               DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      "					               DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      "					               FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      "					               QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "					               FLG_BARRA, " & Chr(13) & Chr(10) &
                      "					               DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      "					                  VALUES( " & Chr(13) & Chr(10) &
                      "					               '005', " & Chr(13) & Chr(10) &
                      "					               '104MM X 30MM', " & Chr(13) & Chr(10) &
                      "					               'IMPRESSORA PPLB', " & Chr(13) & Chr(10) &
                      "					               '', " & Chr(13) & Chr(10) &
                      "					               '2', " & Chr(13) & Chr(10) &
                      "					               1, " & Chr(13) & Chr(10) &
                      "					               'S', " & Chr(13) & Chr(10) &
                      "					               GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '006' has the same size, printer, flag and quantity as 005 and 007 but inserts
            ' FLG_BARRA 'N', and it is the first block with an ELSE. Worked cases: on an empty
            ' table the IF is true, and the row is inserted with 'N'. Where '006' already exists
            ' with FLG_BARRA 'S', the IF is false and the UPDATE sets it to 'N'. Only FLG_BARRA
            ' changes in that case, and DTA_ULT_ALTERACAO keeps its old value. Either path ends
            ' with 'N', so rerunning the batch is harmless.
            script &= " IF NOT EXISTS(SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '006') " & Chr(13) & Chr(10) &
                      " BEGIN" & Chr(13) & Chr(10) &
                      " " & Chr(13) & Chr(10) &
                      "		INSERT INTO TB_ETIQUETAS(" & Chr(13) & Chr(10) &
                      "					NRO_ETIQUETA," & Chr(13) & Chr(10) &
                      "					DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      "					DSC_IMPRESSORA," & Chr(13) & Chr(10) &
                      "					DSC_OBSERVACAO," & Chr(13) & Chr(10) &
                      "					FLG_ETIQUETA," & Chr(13) & Chr(10) &
                      "					QTD_ETIQUETAS," & Chr(13) & Chr(10) &
                      "					FLG_BARRA," & Chr(13) & Chr(10) &
                      "					DTA_ULT_ALTERACAO)" & Chr(13) & Chr(10) &
                      "					VALUES(" & Chr(13) & Chr(10) &
                      "					'006'," & Chr(13) & Chr(10) &
                      "					'104MM X 30MM'," & Chr(13) & Chr(10) &
                      "					'IMPRESSORA PPLB'," & Chr(13) & Chr(10) &
                      "					''," & Chr(13) & Chr(10) &
                      "					'2'," & Chr(13) & Chr(10) &
                      "					1," & Chr(13) & Chr(10) &
                      "					'N'," & Chr(13) & Chr(10) &
                      "					GETDATE())" & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10) &
                      " ELSE " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      "        UPDATE TB_ETIQUETAS SET " & Chr(13) & Chr(10) &
                      "        FLG_BARRA = 'N' " & Chr(13) & Chr(10) &
                      "        WHERE " & Chr(13) & Chr(10) &
                      "        NRO_ETIQUETA = '006' " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '007' repeats 005 exactly apart from its key: PPLB, flag '2', size '104MM X
            ' 30MM', quantity 1, FLG_BARRA 'S'. It has no ELSE, so unlike 006 it does not force
            ' FLG_BARRA on an existing row. A database that already holds '007' with 'N' keeps 'N'
            ' after this batch runs. To make such a value binding on existing rows, add an ELSE
            ' UPDATE like the one in 006 or 011.
            script &= " IF NOT EXISTS(SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '007')" & Chr(13) & Chr(10) &
                      " BEGIN" & Chr(13) & Chr(10) &
                      " " & Chr(13) & Chr(10) &
                      "		INSERT INTO TB_ETIQUETAS(" & Chr(13) & Chr(10) &
                      "					NRO_ETIQUETA," & Chr(13) & Chr(10) &
                      "					DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      "					DSC_IMPRESSORA," & Chr(13) & Chr(10) &
                      "					DSC_OBSERVACAO," & Chr(13) & Chr(10) &
                      "					FLG_ETIQUETA," & Chr(13) & Chr(10) &
                      "					QTD_ETIQUETAS," & Chr(13) & Chr(10) &
                      "					FLG_BARRA," & Chr(13) & Chr(10) &
                      "					DTA_ULT_ALTERACAO)" & Chr(13) & Chr(10) &
                      "					VALUES(" & Chr(13) & Chr(10) &
                      "					'007'," & Chr(13) & Chr(10) &
                      "					'104MM X 30MM'," & Chr(13) & Chr(10) &
                      "					'IMPRESSORA PPLB'," & Chr(13) & Chr(10) &
                      "					''," & Chr(13) & Chr(10) &
                      "					'2'," & Chr(13) & Chr(10) &
                      "					1," & Chr(13) & Chr(10) &
                      "					'S'," & Chr(13) & Chr(10) &
                      "					GETDATE())" & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '008' is a smaller PPLB label: '33MM X 23MM', flag '2', quantity 3, FLG_BARRA
            ' 'S'. Its size text is close to, but not the same as, the '34MM X 23MM' of 002.
            ' Nothing in this method parses DSC_TAMANHO; it is stored verbatim as written. After
            ' this block the codes jump to 011, and this method touches no row whose code lies
            ' between them.
            script &= " IF NOT EXISTS(SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '008')" & Chr(13) & Chr(10) &
                      " BEGIN" & Chr(13) & Chr(10) &
                      " " & Chr(13) & Chr(10) &
                      "		INSERT INTO TB_ETIQUETAS(" & Chr(13) & Chr(10) &
                      "					NRO_ETIQUETA," & Chr(13) & Chr(10) &
                      "					DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      "					DSC_IMPRESSORA," & Chr(13) & Chr(10) &
                      "					DSC_OBSERVACAO," & Chr(13) & Chr(10) &
                      "					FLG_ETIQUETA," & Chr(13) & Chr(10) &
                      "					QTD_ETIQUETAS," & Chr(13) & Chr(10) &
                      "					FLG_BARRA," & Chr(13) & Chr(10) &
                      "					DTA_ULT_ALTERACAO)" & Chr(13) & Chr(10) &
                      "					VALUES(" & Chr(13) & Chr(10) &
                      "					'008'," & Chr(13) & Chr(10) &
                      "					'33MM X 23MM'," & Chr(13) & Chr(10) &
                      "					'IMPRESSORA PPLB'," & Chr(13) & Chr(10) &
                      "					''," & Chr(13) & Chr(10) &
                      "					'2'," & Chr(13) & Chr(10) &
                      "					3," & Chr(13) & Chr(10) &
                      "					'S'," & Chr(13) & Chr(10) &
                      "					GETDATE())" & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '011' is the second block with an ELSE and mirrors 006 with the opposite value.
            ' A new row gets FLG_BARRA 'S'. If '011' already exists with 'N', the IF is false and
            ' the UPDATE sets it to 'S'. All other columns, including DTA_ULT_ALTERACAO, stay
            ' unchanged on that path. Inserted values: '50MM X 75MM', PPLB, flag '2', quantity 2.
            ' The UPDATE is filtered by NRO_ETIQUETA alone, so it affects every row carrying that
            ' code.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '011') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      "		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      "					 NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      "					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      "					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      "					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      "					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      "					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "					 FLG_BARRA, " & Chr(13) & Chr(10) &
                      "					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      "					 VALUES( " & Chr(13) & Chr(10) &
                      "					 '011', " & Chr(13) & Chr(10) &
                      "					 '50MM X 75MM', " & Chr(13) & Chr(10) &
                      "					 'IMPRESSORA PPLB', " & Chr(13) & Chr(10) &
                      "					 '', " & Chr(13) & Chr(10) &
                      "					 '2', " & Chr(13) & Chr(10) &
                      "					 2, " & Chr(13) & Chr(10) &
                      "					 'S', " & Chr(13) & Chr(10) &
                      "					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10) &
                      " ELSE " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      "        UPDATE TB_ETIQUETAS SET " & Chr(13) & Chr(10) &
                      "           FLG_BARRA = 'S' " & Chr(13) & Chr(10) &
                      "        WHERE " & Chr(13) & Chr(10) &
                      "        NRO_ETIQUETA = '011'" & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '012' follows 011 in printer, flag, quantity and FLG_BARRA: PPLB, '2', 2, 'S'.
            ' Its size is '100MM X 75MM' instead of '50MM X 75MM'. It has no ELSE, so an existing
            ' '012' row keeps whatever FLG_BARRA it already has. The blank line inside BEGIN is
            ' harmless whitespace.
            script &= " IF NOT EXISTS(SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '012')" & Chr(13) & Chr(10) &
                      " BEGIN" & Chr(13) & Chr(10) &
                      " " & Chr(13) & Chr(10) &
                      "		INSERT INTO TB_ETIQUETAS(" & Chr(13) & Chr(10) &
                      "					NRO_ETIQUETA," & Chr(13) & Chr(10) &
                      "					DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      "					DSC_IMPRESSORA," & Chr(13) & Chr(10) &
                      "					DSC_OBSERVACAO," & Chr(13) & Chr(10) &
                      "					FLG_ETIQUETA," & Chr(13) & Chr(10) &
                      "					QTD_ETIQUETAS," & Chr(13) & Chr(10) &
                      "					FLG_BARRA," & Chr(13) & Chr(10) &
                      "					DTA_ULT_ALTERACAO)" & Chr(13) & Chr(10) &
                      "					VALUES(" & Chr(13) & Chr(10) &
                      "					'012'," & Chr(13) & Chr(10) &
                      "					'100MM X 75MM'," & Chr(13) & Chr(10) &
                      "					'IMPRESSORA PPLB'," & Chr(13) & Chr(10) &
                      "					''," & Chr(13) & Chr(10) &
                      "					'2'," & Chr(13) & Chr(10) &
                      "					2," & Chr(13) & Chr(10) &
                      "					'S'," & Chr(13) & Chr(10) &
                      "					GETDATE())" & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '013' carries the same values as 001: '26MM X 16MM', WINDOWS, empty
            ' observation, flag '0', quantity 5, FLG_BARRA 'N'. Because the existence test looks
            ' only at NRO_ETIQUETA, identical column values under different codes never block one
            ' another. Both rows are inserted on a fresh table. Changing one of the two blocks
            ' does not update the other.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '013') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "                 FLG_BARRA, " & Chr(13) & Chr(10) &
                      " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      " 					 VALUES( " & Chr(13) & Chr(10) &
                      " 					 '013', " & Chr(13) & Chr(10) &
                      " 					 '26MM X 16MM', " & Chr(13) & Chr(10) &
                      " 					 'WINDOWS', " & Chr(13) & Chr(10) &
                      " 					 '', " & Chr(13) & Chr(10) &
                      " 					 '0', " & Chr(13) & Chr(10) &
                      " 					 5, " & Chr(13) & Chr(10) &
                      "                 'N', " & Chr(13) & Chr(10) &
                      " 					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '014' uses size '26MM X 15MM', one millimetre off the '26MM X 16MM' of 001 and
            ' 013. Otherwise it keeps the same WINDOWS setup: flag '0', quantity 5, FLG_BARRA 'N'.
            ' The value is plain text, so the two sizes are distinct strings to any code that
            ' compares DSC_TAMANHO.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '014') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "                 FLG_BARRA, " & Chr(13) & Chr(10) &
                      " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      " 					 VALUES( " & Chr(13) & Chr(10) &
                      " 					 '014', " & Chr(13) & Chr(10) &
                      " 					 '26MM X 15MM', " & Chr(13) & Chr(10) &
                      " 					 'WINDOWS', " & Chr(13) & Chr(10) &
                      " 					 '', " & Chr(13) & Chr(10) &
                      " 					 '0', " & Chr(13) & Chr(10) &
                      " 					 5, " & Chr(13) & Chr(10) &
                      "                 'N', " & Chr(13) & Chr(10) &
                      " 					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '015' duplicates 014 in every inserted column except the key. Size '26MM X
            ' 15MM', WINDOWS, flag '0', quantity 5, FLG_BARRA 'N'. As with every block, the
            ' DTA_ULT_ALTERACAO of this row is the server time at which the batch ran. It does not
            ' mark when this entry was added to the method.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '015') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "                 FLG_BARRA, " & Chr(13) & Chr(10) &
                      " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      " 					 VALUES( " & Chr(13) & Chr(10) &
                      " 					 '015', " & Chr(13) & Chr(10) &
                      " 					 '26MM X 15MM', " & Chr(13) & Chr(10) &
                      " 					 'WINDOWS', " & Chr(13) & Chr(10) &
                      " 					 '', " & Chr(13) & Chr(10) &
                      " 					 '0', " & Chr(13) & Chr(10) &
                      " 					 5, " & Chr(13) & Chr(10) &
                      "                 'N', " & Chr(13) & Chr(10) &
                      " 					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '016' starts a pair of wide WINDOWS labels: '89MM X 24MM', flag '0', quantity
            ' 3, FLG_BARRA 'N'. QTD_ETIQUETAS is written without quotes, unlike FLG_ETIQUETA, so
            ' the literal reaches the column as a numeric value. Quoting it, or quoting the flag
            ' differently, changes the literal type that SQL Server has to convert.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '016') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "                 FLG_BARRA, " & Chr(13) & Chr(10) &
                      " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      " 					 VALUES( " & Chr(13) & Chr(10) &
                      " 					 '016', " & Chr(13) & Chr(10) &
                      " 					 '89MM X 24MM', " & Chr(13) & Chr(10) &
                      " 					 'WINDOWS', " & Chr(13) & Chr(10) &
                      " 					 '', " & Chr(13) & Chr(10) &
                      " 					 '0', " & Chr(13) & Chr(10) &
                      " 					 3, " & Chr(13) & Chr(10) &
                      "                 'N', " & Chr(13) & Chr(10) &
                      " 					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '017' repeats 016 in every column except the key: '89MM X 24MM', WINDOWS, flag
            ' '0', quantity 3, FLG_BARRA 'N'. Each block stands alone, so deleting or reordering
            ' this one does not affect 016 or any other block. It only decides whether '017' is
            ' seeded at all.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '017') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "                 FLG_BARRA, " & Chr(13) & Chr(10) &
                      " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      " 					 VALUES( " & Chr(13) & Chr(10) &
                      " 					 '017', " & Chr(13) & Chr(10) &
                      " 					 '89MM X 24MM', " & Chr(13) & Chr(10) &
                      " 					 'WINDOWS', " & Chr(13) & Chr(10) &
                      " 					 '', " & Chr(13) & Chr(10) &
                      " 					 '0', " & Chr(13) & Chr(10) &
                      " 					 3, " & Chr(13) & Chr(10) &
                      "                 'N', " & Chr(13) & Chr(10) &
                      " 					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '018' introduces size '44MM X 13MM' with quantity 4 under WINDOWS, flag '0',
            ' FLG_BARRA 'N'. Codes 030 and 031 later repeat the same values, so three keys in this
            ' batch describe identical rows. Any lookup by size or printer alone would therefore
            ' return more than one match.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '018') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "                 FLG_BARRA, " & Chr(13) & Chr(10) &
                      " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      " 					 VALUES( " & Chr(13) & Chr(10) &
                      " 					 '018', " & Chr(13) & Chr(10) &
                      " 					 '44MM X 13MM', " & Chr(13) & Chr(10) &
                      " 					 'WINDOWS', " & Chr(13) & Chr(10) &
                      " 					 '', " & Chr(13) & Chr(10) &
                      " 					 '0', " & Chr(13) & Chr(10) &
                      " 					 4, " & Chr(13) & Chr(10) &
                      "                 'N', " & Chr(13) & Chr(10) &
                      " 					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '019' returns to PPLA with flag '1': size '33MM X 18MM', quantity 3, FLG_BARRA
            ' 'N'. The fragment spacing here matches the 001 to 004 style. Its indentation has no
            ' effect on the SQL, because each value is separated from the next by commas and
            ' whitespace.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '019') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "               FLG_BARRA, " & Chr(13) & Chr(10) &
                      " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      " 					 VALUES( " & Chr(13) & Chr(10) &
                      " 					 '019', " & Chr(13) & Chr(10) &
                      " 					 '33MM X 18MM', " & Chr(13) & Chr(10) &
                      " 					 'IMPRESSORA PPLA', " & Chr(13) & Chr(10) &
                      " 					 '', " & Chr(13) & Chr(10) &
                      " 					 '1', " & Chr(13) & Chr(10) &
                      " 					 3, " & Chr(13) & Chr(10) &
                      "               'N', " & Chr(13) & Chr(10) &
                      " 					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '020' is a PPLB label, '50MM X 39MM', with flag '2', quantity 2 and FLG_BARRA
            ' 'N'. Code 021 has the same size, printer, flag and quantity but FLG_BARRA 'S'. The
            ' two rows differ only in that flag, and neither block has an ELSE to enforce it on an
            ' existing row.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '020') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "               FLG_BARRA, " & Chr(13) & Chr(10) &
                      " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      " 					 VALUES( " & Chr(13) & Chr(10) &
                      " 					 '020', " & Chr(13) & Chr(10) &
                      " 					 '50MM X 39MM', " & Chr(13) & Chr(10) &
                      " 					 'IMPRESSORA PPLB', " & Chr(13) & Chr(10) &
                      " 					 '', " & Chr(13) & Chr(10) &
                      " 					 '2', " & Chr(13) & Chr(10) &
                      " 					 2, " & Chr(13) & Chr(10) &
                      "               'N', " & Chr(13) & Chr(10) &
                      " 					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '021' is the 'S' twin of 020: '50MM X 39MM', PPLB, flag '2', quantity 2,
            ' FLG_BARRA 'S'. Since NOT EXISTS compares the literal '021', a row stored as '21'
            ' without the leading zero would not match. That row would then stand next to a newly
            ' inserted '021' unless the table rejects it.
            script &= " IF NOT EXISTS(SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '021')" & Chr(13) & Chr(10) &
                      " BEGIN" & Chr(13) & Chr(10) &
                      " " & Chr(13) & Chr(10) &
                      "		INSERT INTO TB_ETIQUETAS(" & Chr(13) & Chr(10) &
                      "					NRO_ETIQUETA," & Chr(13) & Chr(10) &
                      "					DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      "					DSC_IMPRESSORA," & Chr(13) & Chr(10) &
                      "					DSC_OBSERVACAO," & Chr(13) & Chr(10) &
                      "					FLG_ETIQUETA," & Chr(13) & Chr(10) &
                      "					QTD_ETIQUETAS," & Chr(13) & Chr(10) &
                      "					FLG_BARRA," & Chr(13) & Chr(10) &
                      "					DTA_ULT_ALTERACAO)" & Chr(13) & Chr(10) &
                      "					VALUES(" & Chr(13) & Chr(10) &
                      "					'021'," & Chr(13) & Chr(10) &
                      "					'50MM X 39MM'," & Chr(13) & Chr(10) &
                      "					'IMPRESSORA PPLB'," & Chr(13) & Chr(10) &
                      "					''," & Chr(13) & Chr(10) &
                      "					'2'," & Chr(13) & Chr(10) &
                      "					2," & Chr(13) & Chr(10) &
                      "					'S'," & Chr(13) & Chr(10) &
                      "					GETDATE())" & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '030' repeats 018: '44MM X 13MM', WINDOWS, flag '0', quantity 4, FLG_BARRA 'N'.
            ' From here the numbering runs in steps of one up to 048. This method does not touch
            ' any code between 021 and 030.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '030') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "                 FLG_BARRA, " & Chr(13) & Chr(10) &
                      " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      " 					 VALUES( " & Chr(13) & Chr(10) &
                      " 					 '030', " & Chr(13) & Chr(10) &
                      " 					 '44MM X 13MM', " & Chr(13) & Chr(10) &
                      " 					 'WINDOWS', " & Chr(13) & Chr(10) &
                      " 					 '', " & Chr(13) & Chr(10) &
                      " 					 '0', " & Chr(13) & Chr(10) &
                      " 					 4, " & Chr(13) & Chr(10) &
                      "                 'N', " & Chr(13) & Chr(10) &
                      " 					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '031' is the third row with 018's values: '44MM X 13MM', WINDOWS, flag '0',
            ' quantity 4, FLG_BARRA 'N'. Its FLG_BARRA fragment is indented differently from the
            ' neighbouring lines, which has no effect on the parsed SQL.
            script &= " IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '031') " & Chr(13) & Chr(10) &
                      " BEGIN " & Chr(13) & Chr(10) &
                      " 		INSERT INTO TB_ETIQUETAS( " & Chr(13) & Chr(10) &
                      " 					NRO_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 DSC_TAMANHO, " & Chr(13) & Chr(10) &
                      " 					 DSC_IMPRESSORA, " & Chr(13) & Chr(10) &
                      " 					 DSC_OBSERVACAO, " & Chr(13) & Chr(10) &
                      " 					 FLG_ETIQUETA, " & Chr(13) & Chr(10) &
                      " 					 QTD_ETIQUETAS, " & Chr(13) & Chr(10) &
                      "                 FLG_BARRA, " & Chr(13) & Chr(10) &
                      " 					 DTA_ULT_ALTERACAO) " & Chr(13) & Chr(10) &
                      " 					 VALUES( " & Chr(13) & Chr(10) &
                      " 					 '031', " & Chr(13) & Chr(10) &
                      " 					 '44MM X 13MM', " & Chr(13) & Chr(10) &
                      " 					 'WINDOWS', " & Chr(13) & Chr(10) &
                      " 					 '', " & Chr(13) & Chr(10) &
                      " 					 '0', " & Chr(13) & Chr(10) &
                      " 					 4, " & Chr(13) & Chr(10) &
                      "               'N', " & Chr(13) & Chr(10) &
                      " 					 GETDATE()) " & Chr(13) & Chr(10) &
                      " END " & Chr(13) & Chr(10)

            ' Code '032' begins the next run of blocks, whose first fragment has no leading space.
            ' That is safe only because the previous block ended with CR LF, which separates its
            ' END from this IF. If the CR LF pairs were ever removed, a separating space would
            ' have to be added here. Values: '64MM X 28MM', WINDOWS, flag '0', quantity 3,
            ' FLG_BARRA 'N'.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '032')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                                FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '032',  " & Chr(13) & Chr(10) &
                      "                					 '64MM X 28MM',  " & Chr(13) & Chr(10) &
                      "                					 'WINDOWS',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '0',  " & Chr(13) & Chr(10) &
                      "                					 3,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '033' is identical to 032 apart from the key: '64MM X 28MM', WINDOWS, flag '0',
            ' quantity 3, FLG_BARRA 'N'. Its trailing double spaces and wide indentation are
            ' whitespace inside the batch and change nothing.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '033')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                                FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '033',  " & Chr(13) & Chr(10) &
                      "                					 '64MM X 28MM',  " & Chr(13) & Chr(10) &
                      "                					 'WINDOWS',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '0',  " & Chr(13) & Chr(10) &
                      "                					 3,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '034' is the third row sharing 032's values: '64MM X 28MM', WINDOWS, flag '0',
            ' quantity 3, FLG_BARRA 'N'. Together, 032 to 034 are inserted as three separate rows
            ' on a fresh table, one per key.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '034')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                                FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '034',  " & Chr(13) & Chr(10) &
                      "                					 '64MM X 28MM',  " & Chr(13) & Chr(10) &
                      "                					 'WINDOWS',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '0',  " & Chr(13) & Chr(10) &
                      "                					 3,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '035' starts a WINDOWS group at '150MM X 61MM' with quantity 1, flag '0' and
            ' FLG_BARRA 'N'. Quantity 1 is the smallest QTD_ETIQUETAS used anywhere in this batch.
            ' The largest is 6, for code 042.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '035')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                                FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '035',  " & Chr(13) & Chr(10) &
                      "                					 '150MM X 61MM',  " & Chr(13) & Chr(10) &
                      "                					 'WINDOWS',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '0',  " & Chr(13) & Chr(10) &
                      "                					 1,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '036' repeats 035: '150MM X 61MM', WINDOWS, flag '0', quantity 1, FLG_BARRA
            ' 'N'. Only NRO_ETIQUETA separates the two rows, and the existence check for this
            ' block ignores 035 entirely.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '036')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                                FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '036',  " & Chr(13) & Chr(10) &
                      "                					 '150MM X 61MM',  " & Chr(13) & Chr(10) &
                      "                					 'WINDOWS',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '0',  " & Chr(13) & Chr(10) &
                      "                					 1,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '037' is the last of the three '150MM X 61MM' WINDOWS rows: flag '0', quantity
            ' 1, FLG_BARRA 'N'. Like its neighbours, it has no ELSE, so a row already present
            ' under '037' is left untouched.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '037')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                                FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '037',  " & Chr(13) & Chr(10) &
                      "                					 '150MM X 61MM',  " & Chr(13) & Chr(10) &
                      "                					 'WINDOWS',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '0',  " & Chr(13) & Chr(10) &
                      "                					 1,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '038' begins the largest size in the batch, '195MM X 82MM', under WINDOWS with
            ' flag '0', quantity 1 and FLG_BARRA 'N'. The size text stays the same length as it
            ' travels, whatever the width of DSC_TAMANHO. Whether a longer value fits depends on
            ' the column definition in the database, not on anything checked here.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '038')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                                FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '038',  " & Chr(13) & Chr(10) &
                      "                					 '195MM X 82MM',  " & Chr(13) & Chr(10) &
                      "                					 'WINDOWS',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '0',  " & Chr(13) & Chr(10) &
                      "                					 1,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '039' repeats 038: '195MM X 82MM', WINDOWS, flag '0', quantity 1, FLG_BARRA
            ' 'N'. On a table that already has '038' but not '039', only this block inserts a row,
            ' because each IF checks its own key.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '039')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                                FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '039',  " & Chr(13) & Chr(10) &
                      "                					 '195MM X 82MM',  " & Chr(13) & Chr(10) &
                      "                					 'WINDOWS',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '0',  " & Chr(13) & Chr(10) &
                      "                					 1,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '040' is the third '195MM X 82MM' WINDOWS row: flag '0', quantity 1, FLG_BARRA
            ' 'N'. After a full run on an empty table, codes 038, 039 and 040 exist with the same
            ' descriptive values and timestamps taken within a single batch execution.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '040')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                                FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '040',  " & Chr(13) & Chr(10) &
                      "                					 '195MM X 82MM',  " & Chr(13) & Chr(10) &
                      "                					 'WINDOWS',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '0',  " & Chr(13) & Chr(10) &
                      "                					 1,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '041' is a WINDOWS label at '42MM X 32MM' with quantity 4, flag '0' and
            ' FLG_BARRA 'N'. It shares quantity 4 with 018, 030 and 031 but has a different size
            ' text, so no other row duplicates it.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '041')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                                FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '041',  " & Chr(13) & Chr(10) &
                      "                					 '42MM X 32MM',  " & Chr(13) & Chr(10) &
                      "                					 'WINDOWS',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '0',  " & Chr(13) & Chr(10) &
                      "                					 4,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '042' is the only block with quantity 6: size '30MM X 33MM', WINDOWS, flag '0',
            ' FLG_BARRA 'N'. Because QTD_ETIQUETAS is an unquoted numeric literal, changing it
            ' means editing the digit only, without adding quotes.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '042')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                                FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '042',  " & Chr(13) & Chr(10) &
                      "                					 '30MM X 33MM',  " & Chr(13) & Chr(10) &
                      "                					 'WINDOWS',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '0',  " & Chr(13) & Chr(10) &
                      "                					 6,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '043' opens a PPLA run at '100MM X 34MM' with flag '1', quantity 1 and
            ' FLG_BARRA 'N'. Codes 044 to 046 repeat these values exactly. That gives four keys
            ' with the same description, each inserted or skipped on its own.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '043')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                                FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '043',  " & Chr(13) & Chr(10) &
                      "                					 '100MM X 34MM',  " & Chr(13) & Chr(10) &
                      "                					 'IMPRESSORA PPLA',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '1',  " & Chr(13) & Chr(10) &
                      "                					 1,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '044' repeats 043: '100MM X 34MM', PPLA, flag '1', quantity 1, FLG_BARRA 'N'.
            ' Its FLG_BARRA fragment is indented two spaces less than in 043, a difference the SQL
            ' parser ignores.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '044')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                              FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '044',  " & Chr(13) & Chr(10) &
                      "                					 '100MM X 34MM',  " & Chr(13) & Chr(10) &
                      "                					 'IMPRESSORA PPLA',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '1',  " & Chr(13) & Chr(10) &
                      "                					 1,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '045' is the third '100MM X 34MM' PPLA row: flag '1', quantity 1, FLG_BARRA
            ' 'N'. No block after this one refers back to it, so it can be removed without
            ' changing any other row the batch seeds.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '045')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                              FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '045',  " & Chr(13) & Chr(10) &
                      "                					 '100MM X 34MM',  " & Chr(13) & Chr(10) &
                      "                					 'IMPRESSORA PPLA',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '1',  " & Chr(13) & Chr(10) &
                      "                					 1,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '046' completes the four identical PPLA rows, '100MM X 34MM', flag '1',
            ' quantity 1, FLG_BARRA 'N'. On a database holding only 043, rerunning the batch
            ' inserts 044, 045 and 046 and leaves 043 as it was.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '046')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                                FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '046',  " & Chr(13) & Chr(10) &
                      "                					 '100MM X 34MM',  " & Chr(13) & Chr(10) &
                      "                					 'IMPRESSORA PPLA',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '1',  " & Chr(13) & Chr(10) &
                      "                					 1,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '047' keeps PPLA, flag '1', quantity 1 and FLG_BARRA 'N' but changes the size
            ' to '100MM X 50MM'. It is the second block, after 003, with a non-empty observation:
            ' 'F10 RECEITA'. That text is stored exactly as written, inside a single-quoted
            ' literal.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '047')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					 NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                              FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '047',  " & Chr(13) & Chr(10) &
                      "                					 '100MM X 50MM',  " & Chr(13) & Chr(10) &
                      "                					 'IMPRESSORA PPLA',  " & Chr(13) & Chr(10) &
                      "                					 'F10 RECEITA',  " & Chr(13) & Chr(10) &
                      "                					 '1',  " & Chr(13) & Chr(10) &
                      "                					 1,  " & Chr(13) & Chr(10) &
                      "                              'N',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Code '048' is the final block: '49MM X 30MM', PPLB, flag '2', quantity 2, FLG_BARRA
            ' 'S'. Its closing END is followed by CR LF like every other block, so a block
            ' appended after it can start with or without a leading space.
            script &= "IF NOT EXISTS (SELECT NRO_ETIQUETA FROM TB_ETIQUETAS WHERE NRO_ETIQUETA = '048')  " & Chr(13) & Chr(10) &
                      "                BEGIN  " & Chr(13) & Chr(10) &
                      "                		INSERT INTO TB_ETIQUETAS(  " & Chr(13) & Chr(10) &
                      "                					 NRO_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_TAMANHO,  " & Chr(13) & Chr(10) &
                      "                					 DSC_IMPRESSORA,  " & Chr(13) & Chr(10) &
                      "                					 DSC_OBSERVACAO,  " & Chr(13) & Chr(10) &
                      "                					 FLG_ETIQUETA,  " & Chr(13) & Chr(10) &
                      "                					 QTD_ETIQUETAS,  " & Chr(13) & Chr(10) &
                      "                              FLG_BARRA,  " & Chr(13) & Chr(10) &
                      "                					 DTA_ULT_ALTERACAO)  " & Chr(13) & Chr(10) &
                      "                					 VALUES(  " & Chr(13) & Chr(10) &
                      "                					 '048',  " & Chr(13) & Chr(10) &
                      "                					 '49MM X 30MM',  " & Chr(13) & Chr(10) &
                      "                					 'IMPRESSORA PPLB',  " & Chr(13) & Chr(10) &
                      "                					 '',  " & Chr(13) & Chr(10) &
                      "                					 '2',  " & Chr(13) & Chr(10) &
                      "                					 2,  " & Chr(13) & Chr(10) &
                      "                              'S',  " & Chr(13) & Chr(10) &
                      "                					 GETDATE())  " & Chr(13) & Chr(10) &
                      "                END  " & Chr(13) & Chr(10)

            ' Returns the full batch of 38 blocks, in source order. The method never executes the
            ' text itself; running it, and choosing the connection and transaction, is left to the
            ' caller.
            Return script
        Catch ex As Exception
            ' On any exception during concatenation, the method returns String.Empty and discards
            ' the exception. A caller that sends the result straight to the database therefore
            ' seeds no rows for that call rather than a partial set.
            Return String.Empty
        End Try
    End Function

#End Region

End Class
