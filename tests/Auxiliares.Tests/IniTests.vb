Imports System.IO
Imports Auxiliares
Imports Xunit

''' <summary>
''' VarInis: the profile API (kernel32 stand-in) and the managed old... twins.
''' </summary>
Public Class IniTests
    Inherits PastaTeste

    Private ReadOnly oINI As New VarInis

    <Fact>
    Public Sub VarIni_GravaLeLeOuCriaEApaga()
        Dim sIni As String = Arq("shp.ini")
        Dim sValor As String = "C:\SAT\XML\"

        ' "W" writes the value. With no mode, as in the next call, the value is read.
        Assert.True(oINI.VarIni("SAT", "Path XML", sValor, sIni, "W"))
        sValor = ""
        ' Section and key names match without regard to case.
        Assert.True(oINI.VarIni("sat", "PATH XML", sValor, sIni))
        Assert.Equal("C:\SAT\XML\", sValor)

        ' RW: a stored value wins, a missing key is created with the value given.
        sValor = "outro"
        ' With RW a stored value wins and is copied into sValor, and the value passed in is
        ' dropped.
        Assert.True(oINI.VarIni("SAT", "Path XML", sValor, sIni, "RW"))
        Assert.Equal("C:\SAT\XML\", sValor)
        sValor = "c:\tempsat\Req\"
        ' The key is missing, so RW writes the value given and returns True.
        Assert.True(oINI.VarIni("SAT", "Envio", sValor, sIni, "RW"))
        sValor = ""
        Assert.True(oINI.VarIniLerGravar("SAT", "Envio", sValor, sIni, ""))
        Assert.Equal("c:\tempsat\Req\", sValor)

        Assert.True(oINI.DelChave("SAT", "Path XML", sIni))
        sValor = "x"
        ' A missing key gives False and leaves sValor as it was.
        Assert.False(oINI.VarIni("SAT", "Path XML", sValor, sIni))
        Assert.Equal("x", sValor)

        Assert.True(oINI.DelSecao("SAT", sIni))
        ' Deleting the section also drops the keys left in it.
        Assert.DoesNotContain("Envio", File.ReadAllText(sIni))
    End Sub

    <Fact>
    Public Sub VarIni_SemChaveListaAsChavesDaSecao()
        Dim sIni As String = Arq("lista.ini")
        Dim sValor As String = "1"

        Assert.True(oINI.VarIni("SAT", "Porta", sValor, sIni, "W"))
        Assert.True(oINI.VarIni("SAT", "Modelo", sValor, sIni, "W"))
        sValor = ""
        ' With no key, the call returns every key of the section in the order written, each ended
        ' by a null character.
        Assert.True(oINI.VarIni("SAT", Nothing, sValor, sIni))
        Assert.Equal("Porta" & vbNullChar & "Modelo" & vbNullChar, sValor)
    End Sub

    <Fact>
    Public Sub VarIni_ErrosDevolvemFalsoSemMexerNoValor()
        Dim sIni As String = Arq("vazio.ini")
        Dim sValor As String = "padrao"

        ' A missing file gives False and leaves the value as it was.
        Assert.False(oINI.VarIni("SAT", "Envio", sValor, Arq("naoexiste.ini")))
        Assert.Equal("padrao", sValor)
        ' A section of only spaces, an empty file name, an empty key and an empty section are all
        ' refused with False.
        Assert.False(oINI.VarIni(" ", "Envio", sValor, sIni, "W"))
        Assert.False(oINI.VarIni("SAT", "Envio", sValor, "", "W"))
        Assert.False(oINI.DelChave("SAT", "", sIni))
        Assert.False(oINI.DelSecao("", sIni))

        ' RW with an empty value creates nothing.
        sValor = ""
        ' The key is missing and the value is empty, so RW has nothing to write, and the file is
        ' not even created.
        Assert.False(oINI.VarIni("SAT", "Assinatura", sValor, sIni, "RW"))
        Assert.False(File.Exists(sIni))
    End Sub

    <Fact>
    Public Sub VarIni_TextoAnsiEIgualNoValorChegamInteirosAosDoisLados()
        Dim sIni As String = Arq("intl.ini")
        ' The value holds pipes and a plus sign and ends in "==", so a reader that split at more
        ' than the first equals sign would lose part of it.
        Dim sQR As String = "35240312345678000190590001234560001234567890|20240305143000|10.00||MEUCIQD+abc=="
        Dim sNome As String = "João Ação"
        Dim sLido As String = ""

        Assert.True(oINI.VarIni("SAT", "QRCodeStr", sQR, sIni, "W"))
        Assert.True(oINI.VarIni("SAT", "Nome", sNome, sIni, "W"))

        ' The file holds Windows-1252 (ANSI) text, as on Windows.
        Assert.Contains("Nome=João Ação", File.ReadAllText(sIni, Text.Encoding.GetEncoding(1252)))

        Assert.True(oINI.VarIni("SAT", "QRCodeStr", sLido, sIni))
        Assert.Equal(sQR, sLido)
        ' The managed reader gets the same text as VarIni from the same file.
        Assert.True(oINI.oldVarInis("SAT", "QRCodeStr", sLido, sIni, "R"))
        Assert.Equal(sQR, sLido)
        ' The accented name is read back from the ANSI bytes unchanged.
        Assert.True(oINI.oldVarInis("SAT", "Nome", sLido, sIni, "R"))
        Assert.Equal(sNome, sLido)
    End Sub

    <Fact>
    Public Sub OldLerSecao_ListaChavesOuLinhasDaSecao()
        Dim sIni As String = Arq("pdv.ini")
        Dim alSecao As New ArrayList

        File.WriteAllText(sIni, "[Outra]" & vbCrLf & "x=1" & vbCrLf & "[PDV]" & vbCrLf & "; comentario" & vbCrLf &
                          "Porta = COM1" & vbCrLf & "Modelo=SAT" & vbCrLf & vbCrLf & "[Fim]" & vbCrLf & "y=2" & vbCrLf)

        ' With False only the key names come back, trimmed of the spaces around "=". The comment
        ' and blank lines are skipped, the section name matches without regard to case, and
        ' reading stops at the next section.
        Assert.True(oINI.oldLerSecao("pdv", alSecao, sIni, False))
        Assert.Equal(New Object() {"Porta", "Modelo"}, alSecao.ToArray())
        ' By default the lines come back whole, spaces included.
        Assert.True(oINI.oldLerSecao("PDV", alSecao, sIni))
        Assert.Equal(New Object() {"Porta = COM1", "Modelo=SAT"}, alSecao.ToArray())

        ' A missing section and a missing file both give False.
        Assert.False(oINI.oldLerSecao("Nenhuma", alSecao, sIni))
        Assert.False(oINI.oldLerSecao("PDV", alSecao, Arq("naoexiste.ini")))
    End Sub

    <Fact>
    Public Sub OldVarInis_GravaNumNomeSemPastaEApagaChaveESecao()
        Directory.SetCurrentDirectory(sPasta)
        Dim sValor As String = "1"

        ' A bare name is a file in the current folder.
        Assert.False(oINI.oldVarInis("SAT Geral", "Descarregar Objeto", sValor, "ssintg.ini", "W"))
        sValor = "2"
        Assert.False(oINI.oldVarInis("SAT Geral", "Path XML", sValor, "ssintg.ini", "W"))
        sValor = "3"
        ' Writing a key that already exists replaces its value and returns True.
        Assert.True(oINI.oldVarInis("SAT Geral", "Path XML", sValor, "ssintg.ini", "W"))
        ' The file has one header, keys in the order added, no spaces around "=" and CR LF
        ' endings.
        Assert.Equal("[SAT Geral]" & vbCrLf & "Descarregar Objeto=1" & vbCrLf & "Path XML=3" & vbCrLf,
                     File.ReadAllText(Arq("ssintg.ini")))

        ' RW reads a stored key and leaves it as it is.
        sValor = "9"
        ' Names match without regard to case, and the stored value wins over the one passed.
        Assert.True(oINI.oldVarInis("sat geral", "path xml", sValor, "ssintg.ini", "RW"))
        Assert.Equal("3", sValor)

        Assert.True(oINI.oldDelChave("SAT Geral", "Path XML", "ssintg.ini"))
        ' Once the key is deleted, reading it gives False.
        Assert.False(oINI.oldVarInis("SAT Geral", "Path XML", sValor, "ssintg.ini", "R"))
        Assert.True(oINI.oldDelSecao("SAT Geral", "ssintg.ini"))
        ' Only whitespace is left once the section is deleted.
        Assert.Equal("", File.ReadAllText(Arq("ssintg.ini")).Trim())
        ' The section is gone, so a second delete gives False.
        Assert.False(oINI.oldDelSecao("SAT Geral", "ssintg.ini"))
    End Sub

End Class
