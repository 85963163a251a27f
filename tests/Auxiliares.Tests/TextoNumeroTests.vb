Imports System.Windows.Forms
Imports Auxiliares
Imports Xunit

''' <summary>
''' Text, numbers and validation: SStrings, Extensoes, FormatVal and the helpers of Auxiliar.
''' </summary>
Public Class TextoNumeroTests

    ''' <summary>
    ''' xUnit builds a new instance of the test class for every test, so these helpers start fresh
    ''' for each test.
    ''' </summary>
    Private ReadOnly oSTR As New SStrings
    Private ReadOnly oAUX As New Auxiliar

    <Fact>
    Public Sub SStrings_CamposMascarasEAspas()
        ' RetString counts fields from 1, so field 2 of "00|Venda|10,00" is "Venda". There are
        ' overloads for a Char separator and a String separator.
        Assert.Equal("Venda", oSTR.RetString("00|Venda|10,00", "|"c, 2))
        ' A trailing separator does not shift the count, so field 3 is still "10,00".
        Assert.Equal("10,00", oSTR.RetString("00|Venda|10,00|", "|", 3))
        ' Asking for a field past the last one gives an empty string rather than an error.
        Assert.Equal("", oSTR.RetString("a;b", ";", 5))
        ' The overload that takes a prefix returns the whole field that starts with it, prefix
        ' included.
        Assert.Equal("nm=x", oSTR.RetString("id=5;nm=x", ";", "nm="))
        ' RemString counts from zero: index 1 removes "b", the second field. RetString counts from
        ' 1.
        Assert.Equal("a;c;d", oSTR.RemString("a;b;c;d", ";", 1))
        ' Occurs counts the separators themselves, the trailing one included, so there are three.
        Assert.Equal(3, oSTR.Occurs("Yes;No;Cancel;", ";"))
        ' CObj selects the Object overload, which counts the two-character separator "::" as one
        ' unit: twice.
        Assert.Equal(2, oSTR.Occurs("a::b::", CObj("::")))
        ' At gives the 1-based position of the second ';' in "a;b;c", which is 4.
        Assert.Equal(4, oSTR.At(";"c, "a;b;c", 2))
        ' InList trims spaces around each item, so " B " matches "B". The next line shows that the
        ' match is case-sensitive.
        Assert.True(oSTR.InList("B", "A; B ;C"))
        Assert.False(oSTR.InList("b", "A; B ;C"))
        Assert.True(oSTR.InList("C", "A; B ;C"))
        ' A list with no separator at all still matches its single item.
        Assert.True(oSTR.InList("A", "A"))

        Assert.Equal("007", oSTR.PadL("7", 3, "0"c))
        Assert.Equal("ab..", oSTR.PadR("ab", 4, "."c))
        ' Stuff replaces 2 characters starting at 1-based position 3, so "cd" becomes "X".
        Assert.Equal("abXef", oSTR.Stuff("abcdef", 3, 2, "X"))
        ' Each character of the second argument maps to the replacement, so both '-' and '/'
        ' become '_'.
        Assert.Equal("a_b_c", oSTR.ChrTran("a-b/c", "-/", "_"))
        Assert.Equal("12345-678", oSTR.TransF("12345678", "99999-999"))
        ' In numeric mode the digits fill the mask from the right. "123456" in "999.999,99" uses
        ' six slots, and the unused leading slots and their separator are dropped: "1.234,56".
        Assert.Equal("1.234,56", oSTR.MyFormat("123456", "999.999,99", SStrings.TTipoString.tpNumerico))
        ' The mask is chosen by length: 14 digits get the company-register mask and 11 digits get
        ' the personal one.
        Assert.Equal("12.345.678/0001-95", oSTR.FormatCnpjCpf("12345678000195"))
        Assert.Equal("111.444.777-35", oSTR.FormatCnpjCpf("11144477735"))

        Assert.Equal("Acao Indio", oSTR.SemAcento("Ação Índio"))
        Assert.Equal("'D x'", oSTR.QuotedStr("D x", True))
        ' A Nothing input gives an empty string, not a pair of empty quotes.
        Assert.Equal("", oSTR.QuotedStr(Nothing, True))
        ' With False, double quotes around the text are removed.
        Assert.Equal("abc", oSTR.RetQuotedStr("""abc""", False))
        Assert.Equal("", oSTR.RetQuotedStr("", True))
        ' The decimal part is padded to 2 places, the comma is dropped and the result is
        ' left-filled to 8. "1234,5" gives "123450" and then "00123450".
        Assert.Equal("00123450", oSTR.SetPoint("1234,5", 2, 8, "0"c))

        ' ToProper keeps connectives such as "da" and "para" lowercase, keeps accents, and
        ' lowercases the letter after a digit ("2A" becomes "2a").
        Assert.Equal("José da Silva para 2a", Extensoes.ToProper("JOSÉ DA SILVA PARA 2A"))
        Assert.Equal("Acao C", oAUX.TiraAcento("Ação Ç"))
        ' Each parenthesis becomes a space, which gives two spaces, and Ç becomes C.
        Assert.Equal("Cafe  C", oAUX.TiraCaracter("Cafe()Ç"))
    End Sub

    <Fact>
    Public Sub Auxiliar_NumerosTextoParaValor()
        Assert.Equal(12, oAUX.SHPStrToInt("12"))
        ' A decimal text is truncated, not rounded, so "12,7" gives 12.
        Assert.Equal(12, oAUX.SHPStrToInt("12,7"))
        ' Empty and non-numeric text give 0 instead of throwing.
        Assert.Equal(0, oAUX.SHPStrToInt(""))
        Assert.Equal(0, oAUX.SHPStrToInt("abc"))
        ' A comma and a dot are both accepted as the decimal separator.
        Assert.Equal(1.5, oAUX.SHPStrToFloat("1,5"))
        Assert.Equal(1.5, oAUX.SHPStrToFloat("1.5"))
        Assert.Equal(0.0, oAUX.SHPStrToFloat(""))
        Assert.Equal(0.0, oAUX.SHPStrToFloat("x"))
        ' This value does not fit in Int32, so it needs the Int64 variant.
        Assert.Equal(1234567890123L, oAUX.SHPStrToInt64("1234567890123"))

        Assert.True(oAUX.TestNumero("12,5"))
        Assert.False(oAUX.TestNumero("1a"))
        Assert.False(oAUX.TestNumero(""))
        ' The "N" mode accepts a minus sign and a dot decimal. The "C" mode rejects letters and
        ' returns False for Nothing.
        Assert.True(oAUX.TestNumero("-12.5", "N"c))
        Assert.False(oAUX.TestNumero("12a", "C"c))
        Assert.False(oAUX.TestNumero(Nothing, "C"c))

        ' The third decimal is dropped rather than rounded up. Arred rounds 2.345 up to 2.35, and
        ' Trunca cuts 2.349 to 2.34.
        Assert.Equal("10,55", oAUX.FormatDec("10,555", 2))
        Assert.Equal(2.35D, oAUX.Arred(2.345D, 2))
        Assert.Equal(2.34D, oAUX.Trunca(2.349D, 2))
        ' Each hex digit becomes four bits: A is 1010 and 5 is 0101.
        Assert.Equal("10100101", oAUX.Hexa_Bin("A5"))
        ' 1011 is 8 + 2 + 1 = 11. A digit other than 0 or 1 makes BinToDec return -2.
        Assert.Equal(11, oAUX.BinToDec("1011"))
        Assert.Equal(-2, oAUX.BinToDec("12"))
    End Sub

    <Fact>
    Public Sub Auxiliar_DigitosVerificadores()
        Assert.True(Auxiliar.ValidaEAN("7891000315507"))
        ' Changing only the last digit breaks the check digit.
        Assert.False(Auxiliar.ValidaEAN("7891000315508"))
        ' A letter O in place of a zero fails, as does a code of the wrong length on the next
        ' line.
        Assert.False(Auxiliar.ValidaEAN("78910003155O7"))
        Assert.False(Auxiliar.ValidaEAN("12345"))
        ' Both the 11-digit and the 14-digit register numbers are checked. Changing the final
        ' check digit fails each one.
        Assert.True(oAUX.ValidCGCPF("11144477735"))
        Assert.False(oAUX.ValidCGCPF("11144477734"))
        Assert.True(oAUX.ValidCGCPF("11222333000181"))
        Assert.False(oAUX.ValidCGCPF("11222333000180"))
        Assert.False(oAUX.ValidCGCPF("123"))
        ' Mod10 returns only the check digit.
        Assert.Equal("3", oAUX.Mod10("7992739871"))
        ' Mod11 returns the input with its check digit appended.
        Assert.Equal("12343", oAUX.Mod11("1234"))
    End Sub

    <Fact>
    Public Sub Auxiliar_ValorPorExtenso()
        ' The input uses a dot as the decimal separator. Thousands are followed by a comma, cents
        ' are joined with E, and fifty is spelled CINCOENTA.
        Assert.Equal("UM MIL, DUZENTOS E TRINTA E QUATRO REAIS E CINCOENTA E SEIS CENTAVOS", oAUX.Extenso("1234.56"))
        ' One takes the singular REAL. Exact millions take DE REAIS, and a bare hundred is CEM
        ' while 101 starts with CENTO E.
        Assert.Equal("UM REAL", oAUX.Extenso("1"))
        Assert.Equal("DOIS MILHÕES DE REAIS", oAUX.Extenso("2000000"))
        Assert.Equal("CEM REAIS", oAUX.Extenso("100"))
        Assert.Equal("CENTO E UM REAIS", oAUX.Extenso("101"))
    End Sub

    <Fact>
    Public Sub FormatVal_DigitosEntramPelaDireita()
        ' Valor updates this string through its argument, one key press at a time.
        Dim sValor As String = ""

        For Each cTecla As Char In "53"
            FormatVal.Valor(New KeyPressEventArgs(cTecla), sValor, 10)
        Next
        ' Digits enter from the right: 5 gives 0,05 and then 3 shifts it to 0,53.
        Assert.Equal("0,53", sValor)
        For Each cTecla As Char In "1234"
            FormatVal.Valor(New KeyPressEventArgs(cTecla), sValor, 10)
        Next
        ' Further digits keep shifting left, and a thousands dot appears once there are more than
        ' three integer digits.
        Assert.Equal("5.312,34", sValor)
        ' Backspace, character 8, removes the last digit and shifts the value right: 5.312,34
        ' becomes 531,23.
        FormatVal.Valor(New KeyPressEventArgs(ChrW(8)), sValor, 10)
        Assert.Equal("531,23", sValor)

        ' A letter is dropped and leaves the value as it was.
        Dim eTecla As New KeyPressEventArgs("x"c)
        FormatVal.Valor(eTecla, sValor, 10)
        Assert.Equal("531,23", sValor)
        ' The rejected key is cleared to character 0 so the control does not insert it.
        Assert.Equal(ChrW(0), eTecla.KeyChar)
    End Sub

    <Fact>
    Public Sub FormatVal_CaixaDeTexto_DigitoEntraNoCursorEMenosTrocaOSinal()
        Dim txtValor As New TextBox With {.Text = "12,00"}
        ' The caret sits between "1" and "2", so the digit goes in there and the caret moves past
        ' it to position 2.
        txtValor.SelectionStart = 1
        FormatVal.Valor(New KeyPressEventArgs("5"c), txtValor, False)
        Assert.Equal("152,00", txtValor.Text)
        Assert.Equal(2, txtValor.SelectionStart)

        ' The comma is the decimal separator whatever the machine's culture.
        Dim oCultura = Threading.Thread.CurrentThread.CurrentCulture
        ' en-US uses a dot for decimals. The original culture is restored in Finally so that later
        ' code on this thread keeps its own culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        Try
            FormatVal.Valor(New KeyPressEventArgs("-"c), txtValor, False)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oCultura
        End Try
        ' A minus key adds the sign in front of the value.
        Assert.Equal("-152,00", txtValor.Text)
    End Sub

End Class
