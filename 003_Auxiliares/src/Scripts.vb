' Builds one T-SQL batch that seeds default ABC curve rows in TB_CURVAS for a single store,
' without touching rows that already exist. The only method, Alimenta_Curva, appends twenty IF NOT
' EXISTS/INSERT blocks, ten per IDE_ABC group ('V' and 'Q'), and returns the joined text. Nothing
' runs here: the caller must execute the string and bind @CODLOJA, which every block uses for both
' the existence check and the insert. Rerunning the batch is harmless because existing rows are
' skipped, so their PER_ABC values are never reset.
Imports System.Text
Partial Public Class Script

#Region "Ajustes"

#Region "Configurações"

#Region "Curva"
    ''' <summary>
    ''' Returns the seeding script as one string, or String.Empty if building it raises an
    ''' exception. Classes A to J are written for each group, and the percentages in each group add
    ''' up to 100 (50 + 30 + 20 + 0 × 7).
    ''' </summary>
    Public Shared Function Alimenta_Curva() As String
        ' Any exception inside this block is swallowed by the Catch below, so a caller only sees
        ' the empty return value and no error.
        Try

            ' Each Append adds one self-contained block, so the order of blocks does not affect
            ' the result.
            Dim _sql As New StringBuilder

            ' Group 'V', class A, defaults to 50. The row's key for the existence check is IDE_ABC
            ' + FLG_ABC + COD_LOJA, so a row already present for this store, whatever its PER_ABC,
            ' stops the insert.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'V' AND 
							   FLG_ABC = 'A' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'V',
						'A',
						50,
						@CODLOJA,
						GETDATE())
END
")
            ' Class B of group 'V' gets 30. The line break before each closing quote ends the
            ' literal after END, so the next IF starts on its own line in the batch.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'V' AND 
							   FLG_ABC = 'B' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'V',
						'B',
						30,
						@CODLOJA,
						GETDATE())
END
")
            ' Class C of group 'V' gets 20, which completes the 100 for this group with A and B.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'V' AND 
							   FLG_ABC = 'C' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'V',
						'C',
						20,
						@CODLOJA,
						GETDATE())
END
")

            ' Classes D to J of group 'V' are created with PER_ABC 0, so the rows exist for later
            ' editing but add nothing to the total.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'V' AND 
							   FLG_ABC = 'D' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'V',
						'D',
						0,
						@CODLOJA,
						GETDATE())
END
")

            ' Same pattern as class D: the row is inserted only if (V, E, store) is missing.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'V' AND 
							   FLG_ABC = 'E' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'V',
						'E',
						0,
						@CODLOJA,
						GETDATE())
END
")

            ' Class F of group 'V', seeded at 0.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'V' AND 
							   FLG_ABC = 'F' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'V',
						'F',
						0,
						@CODLOJA,
						GETDATE())
END
")

            ' Class G of group 'V', seeded at 0.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'V' AND 
							   FLG_ABC = 'G' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'V',
						'G',
						0,
						@CODLOJA,
						GETDATE())
END
")

            ' Class H of group 'V', seeded at 0.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'V' AND 
							   FLG_ABC = 'H' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'V',
						'H',
						0,
						@CODLOJA,
						GETDATE())
END
")

            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'V' AND 
							   FLG_ABC = 'I' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'V',
						'I',
						0,
						@CODLOJA,
						GETDATE())
END
")

            ' Class J is the last class of group 'V'. The 'Q' group below repeats the same ten
            ' classes and the same percentages under IDE_ABC 'Q'.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'V' AND 
							   FLG_ABC = 'J' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'V',
						'J',
						0,
						@CODLOJA,
						GETDATE())
END
")
            '--- Ressuprimento 
            '-- limites de corte para quantidades
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'Q' AND 
							   FLG_ABC = 'A' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'Q',
						'A',
						50,
						@CODLOJA,
						GETDATE())
END
")
            ' Class B of group 'Q' gets 30. 'Q' rows are checked separately from 'V' rows, so a
            ' store can have one group seeded and the other still missing.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'Q' AND 
							   FLG_ABC = 'B' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'Q',
						'B',
						30,
						@CODLOJA,
						GETDATE())
END
")
            ' Class C of group 'Q' gets 20, which completes the 100 for this group.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'Q' AND 
							   FLG_ABC = 'C' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'Q',
						'C',
						20,
						@CODLOJA,
						GETDATE())
END
")

            ' From class D on, group 'Q' rows are seeded at 0, as in group 'V'.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'Q' AND 
							   FLG_ABC = 'D' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'Q',
						'D',
						0,
						@CODLOJA,
						GETDATE())
END
")

            ' Class E of group 'Q', seeded at 0.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'Q' AND 
							   FLG_ABC = 'E' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'Q',
						'E',
						0,
						@CODLOJA,
						GETDATE())
END
")

            ' Class F of group 'Q', seeded at 0.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'Q' AND 
							   FLG_ABC = 'F' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'Q',
						'F',
						0,
						@CODLOJA,
						GETDATE())
END
")

            ' Class G of group 'Q', seeded at 0.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'Q' AND 
							   FLG_ABC = 'G' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'Q',
						'G',
						0,
						@CODLOJA,
						GETDATE())
END
")

            ' Class H of group 'Q', seeded at 0.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'Q' AND 
							   FLG_ABC = 'H' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'Q',
						'H',
						0,
						@CODLOJA,
						GETDATE())
END
")

            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'Q' AND 
							   FLG_ABC = 'I' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'Q',
						'I',
						0,
						@CODLOJA,
						GETDATE())
END
")

            ' Last block of the batch. GETDATE() stamps DTA_ULT_ALTERACAO only on rows this batch
            ' inserts.
            _sql.Append("IF NOT EXISTS ( SELECT IDE_ABC FROM TB_CURVAS 
							   WHERE 
							   IDE_ABC = 'Q' AND 
							   FLG_ABC = 'J' AND 
							   COD_LOJA = @CODLOJA)
BEGIN
		INSERT INTO TB_CURVAS (
						IDE_ABC,
						FLG_ABC,
						PER_ABC,
						COD_LOJA,
						DTA_ULT_ALTERACAO)
						VALUES(
						'Q',
						'J',
						0,
						@CODLOJA,
						GETDATE())
END
")

            ' The batch holds only @CODLOJA as a parameter, so one execution seeds exactly one
            ' store.
            Return _sql.ToString
        Catch ex As Exception
            ' An empty string here means no script was built, not that the store already has its
            ' rows.
            Return String.Empty
        End Try
    End Function
#End Region


#End Region

#End Region

End Class
