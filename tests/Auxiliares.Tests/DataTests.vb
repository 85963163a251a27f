Imports System.Globalization
Imports Auxiliares
Imports Xunit

''' <summary>
''' Data: conversions between DateTime and the dd/MM/yyyy and yyyyMMdd texts, differences, names.
''' </summary>
Public Class DataTests

    Private ReadOnly oData As New Data
    ''' <summary>
    ''' Hours, minutes and seconds are all non-zero, so the time part of each format shows in full.
    ''' </summary>
    Private ReadOnly dData As New DateTime(2024, 3, 5, 14, 30, 7)

    <Fact>
    Public Sub Data_ConverteNosDoisSentidos()
        ' DToC with True cuts the year to two digits. DToH keeps hours and minutes and drops the
        ' seconds.
        Assert.Equal("20240305", oData.DToS(dData))
        Assert.Equal("05/03/2024", oData.DToC(dData))
        Assert.Equal("05/03/24", oData.DToC(dData, True))
        Assert.Equal("05/03/2024 14:30:07", oData.DToCT(dData))
        Assert.Equal("20240305 14:30:07", oData.DToST(dData))
        Assert.Equal("2024-03-05", oData.DToM(dData))
        Assert.Equal("14:30", oData.DToH(dData))

        ' The text-to-date readers give midnight when the text holds no time.
        Assert.Equal(dData.Date, oData.SToD("20240305"))
        Assert.Equal(dData, oData.SToDT("20240305 14:30:07"))
        Assert.Equal("05/03/2024", oData.SToC("20240305"))
        Assert.Equal("2024-03-05", oData.SToM("20240305"))
        ' SToST takes the fourteen digits run together and puts in the space and the colons.
        Assert.Equal("20240305 14:30:07", oData.SToST("20240305143007"))
        ' NToS reorders day-first digits into year, month, day.
        Assert.Equal("20240305", oData.NToS("05032024"))
        Assert.Equal(dData.Date, oData.CToD("05/03/2024"))
        Assert.Equal(dData, oData.CToDT("05/03/2024 14:30:07"))
        ' Day and month without leading zeros are accepted and come out padded.
        Assert.Equal("20240305", oData.CToS("5/3/2024"))
        Assert.Equal("20240305 14:30:07", oData.CToST("05/03/2024 14:30:07"))

        ' True and 'D' turn a date into a three-character code, and False and 'M' turn that code
        ' back into the same date.
        Assert.Equal("OCP", oData.ConvFox(True, "25/12/2024"))
        Assert.Equal("25/12/2024", oData.ConvFox(False, "OCP"))
        Assert.Equal("O35", oData.ConvData("05/03/2024", "D"c))
        Assert.Equal("05/03/2024", oData.ConvData("O35", "M"c))

        ' Each call puts the program's culture back as it was.
        Assert.Equal("pt-BR", CultureInfo.CurrentCulture.Name)
        ' The default ToString follows pt-BR: day first and a 24-hour clock.
        Assert.Equal("05/03/2024 14:30:07", dData.ToString())
    End Sub

    <Fact>
    Public Sub CultureChange_VoltaDeixaACulturaDoChamador()
        Dim oCultura As CultureInfo = CultureInfo.CurrentCulture
        ' The long pattern is kept so the test can check that the calls leave it untouched.
        Dim sLongo As String = oCultura.DateTimeFormat.LongDatePattern

        oData.DToS(dData)
        oData.DToST(dData)
        Assert.Equal(dData.Date, oData.SToD("20240305"))

        Assert.Equal(sLongo, CultureInfo.CurrentCulture.DateTimeFormat.LongDatePattern)
        Assert.Equal("dd/MM/yyyy", CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern)
        Assert.Equal("05/03/2024 14:30:07", dData.ToString())
        ' CDate reads the text day-first, so the culture still works for parsing.
        Assert.Equal(New DateTime(2024, 3, 5), CDate("05/03/2024"))
        Assert.Equal("março", dData.ToString("MMMM"))
        ' The caller's own CultureInfo object is back in place, not just an equal copy.
        Assert.Same(oCultura, CultureInfo.CurrentCulture)

        ' "B" gives the currency the American separators and "C" gives back the ones before.
        Threading.Thread.CurrentThread.CurrentCulture = CType(oCultura.Clone(), CultureInfo)
        Try
            Assert.True(oData.CultureChange("B"c))
            ' The currency uses a dot for decimals and no group separator. The plain number below
            ' still uses the comma, so only the currency format changes.
            Assert.EndsWith(" 1234.50", 1234.5.ToString("C"))
            Assert.Equal("1,5", 1.5.ToString())
            Assert.True(oData.CultureChange("C"c))
            Assert.Equal(1234.5.ToString("C", oCultura), 1234.5.ToString("C"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = oCultura
        End Try
    End Sub

    <Fact>
    Public Sub Data_DiferencasEDiasEMeses()
        ' DifData counts days from the first date to the second, and the count is negative when
        ' the second comes first.
        Assert.Equal(4, oData.DifData("20240301", "20240305"))
        Assert.Equal(-4, oData.DifData(dData, dData.AddDays(-4)))
        ' 'N' gives the full name, 'C' the short one with its accent and 'R' three letters. The
        ' "A;U;" option gives upper case without the accented letter.
        Assert.Equal("Terça-Feira", oData.DiaDaSemana("N"c, dData))
        Assert.Equal("Terça", oData.DiaDaSemana("C"c, dData))
        Assert.Equal("Ter", oData.DiaDaSemana("R"c, dData))
        Assert.Equal("TERCA-FEIRA", oData.DiaDaSemana("N"c, dData, "A;U;"))
        Assert.Equal("Março", oData.NomeMes(3))
        ' Months outside 1 to 12 give an empty name.
        Assert.Equal("", oData.NomeMes(13))
        ' 3665 seconds is 3600 + 60 + 5, that is 1 h 1 min 5 s. Hours are not padded, while
        ' minutes and seconds take two digits.
        Assert.Equal("1:01:05", New Auxiliar().SecondsToHMs(3665))
    End Sub

    <Fact>
    Public Sub Data_DataInvalidaDaOValorVazio()
        Dim sData As String = "31/02/2024"

        ' Day 31 does not exist in February, so the text is refused.
        Assert.False(oData.ValidaData(sData))
        ' Invalid text gives DateTime.MinValue or an empty string instead of throwing.
        Assert.Equal(DateTime.MinValue, oData.CToD("31/02/2024"))
        Assert.Equal(DateTime.MinValue, oData.CToDT("abc"))
        Assert.Equal("", oData.CToS("abc"))
        Assert.Equal("", oData.CToST(""))
        ' Month 13 and a text that holds only the year both fail the same way.
        Assert.Equal(DateTime.MinValue, oData.SToD("20241340"))
        Assert.Equal(DateTime.MinValue, oData.SToDT("2024"))
        Assert.False(New Auxiliar().TestData("31/02/2024"))
        ' The test year is a leap year, so February 29 passes.
        Assert.True(New Auxiliar().TestData("29/02/2024"))
    End Sub

End Class
