Imports System.IO
Imports System.IO.Compression
Imports Auxiliares
Imports Xunit

''' <summary>
''' Files, folders, zip and the debug log: SFiles and the file helpers of Auxiliar.
''' </summary>
Public Class ArquivoTests
    Inherits PastaTeste

    ''' <summary>
    ''' xUnit builds a new instance for each test, so these helpers start fresh every time, like the
    ''' temp folder from PastaTeste.
    ''' </summary>
    Private ReadOnly oFIL As New SFiles
    Private ReadOnly oAUX As New Auxiliar

    <Fact>
    Public Sub SFiles_CriaGravaELeLinhaALinha()
        Dim fsArq As FileStream = Nothing
        Dim sLinha As String = ""
        Dim bEof As Boolean

        ' The Resp subfolder is never made beforehand. Reading the file back through "Resp/" shows
        ' that the backslash name ends up in that subfolder.
        Assert.True(oFIL.CriarArquivo(Arq("Resp\INTPOS.001"), fsArq, 1000))
        ' The text mixes a CR LF with a bare LF and has no final line break. The reads below check
        ' that FGets splits on both endings and still returns the last line.
        Assert.True(oFIL.AddText(fsArq, "09|0" & vbCrLf & "30|João" & vbLf & "99|fim"))
        fsArq.Close()
        ' Skip(9) passes over "09|0", the CR LF and "30|" (4 + 2 + 3 bytes), so the four bytes
        ' compared are the start of the name, pinning the encoding AddText writes.
        Assert.Equal(New Byte() {&H4A, &H6F, &HE3, &H6F}, File.ReadAllBytes(Arq("Resp/INTPOS.001")).Skip(9).Take(4).ToArray())

        Assert.True(oFIL.AbrirArquivo(Arq("Resp\INTPOS.001"), fsArq, 1000, bEof))
        Assert.False(bEof)
        ' FGets returns the length of the line it read, without the line ending: here 4 for
        ' "09|0".
        Assert.Equal(4, oFIL.FGets(fsArq, sLinha, bEof))
        Assert.Equal("09|0", sLinha)
        oFIL.FGets(fsArq, sLinha, bEof)
        Assert.Equal("30|João", sLinha)
        oFIL.FGets(fsArq, sLinha, bEof)
        Assert.Equal("99|fim", sLinha)
        ' bEof turns True on the read that delivers the final, unterminated line, not on a later
        ' empty read.
        Assert.True(bEof)
        fsArq.Close()

        ' A missing file gives False instead of an exception.
        Assert.False(oFIL.AbrirArquivo(Arq("naoexiste.txt"), fsArq, 1000))
        Assert.True(oFIL.SalvarIni(Arq("x.ini"), "[A]" & vbCrLf))
        Assert.Equal("[A]" & vbCrLf, File.ReadAllText(Arq("x.ini")))
    End Sub

    <Fact>
    Public Sub Auxiliar_CaminhosEPastas()
        Dim sPath As String = Arq("Req")

        ' A path without a trailing separator gets a backslash, and the second call shows it is
        ' not added twice.
        oAUX.AjeitaPath(sPath)
        Assert.Equal(Arq("Req") & "\", sPath)
        oAUX.AjeitaPath(sPath)
        Assert.Equal(Arq("Req") & "\", sPath)
        sPath = "  "
        ' A path of whitespace alone trims to an empty path and gets no separator, even with "/"
        ' asked for.
        oAUX.AjeitaPath(sPath, "/")
        Assert.Equal("", sPath)

        ' One call makes both the SAT folder and the XML folder inside it.
        Assert.True(oAUX.SHCreateDir(Arq("SAT\XML")))
        Assert.True(Directory.Exists(Arq("SAT/XML")))

        ' Only the last extension is replaced. A name with no extension gets one, and its folder
        ' part is kept.
        Assert.Equal("CFe123.rsp", oAUX.ForceExt("CFe123.xml", "rsp"))
        Assert.Equal("CFe123.v2.rsp", oAUX.ForceExt("CFe123.v2.xml", "rsp"))
        Assert.Equal(".\SAT\XML\CFe123.rsp", oAUX.ForceExt(".\SAT\XML\CFe123", "rsp"))
        File.WriteAllText(Arq("a.txt"), "12345")
        Assert.Equal(5L, oAUX.GetFileSize(Arq("a.txt")))
    End Sub

    <Fact>
    Public Sub Auxiliar_CompactaEDescompacta()
        File.WriteAllText(Arq("venda.dat"), "linha 1" & vbCrLf & "linha 2" & vbCrLf)
        Directory.CreateDirectory(Arq("xml"))
        File.WriteAllText(Arq("xml/a.xml"), "<a/>")

        Assert.True(oAUX.Compactar(Arq("venda.dat"), Arq("dados.zip"), True))
        ' A file added again to an archive replaces its entry, byte for byte.
        Dim abFoto As Byte() = {0, 200, 13, 10, 255}
        File.WriteAllBytes(Arq("foto.bin"), {1})
        ' Passing False keeps the archive's earlier entries: the extraction below still finds
        ' venda.dat next to foto.bin.
        Assert.True(oAUX.Compactar(Arq("foto.bin"), Arq("dados.zip"), False))
        ' The bytes include 0, 255 and a CR LF pair, so any text or line-ending conversion in the
        ' second Compactar would change them.
        File.WriteAllBytes(Arq("foto.bin"), abFoto)
        Assert.True(oAUX.Compactar(Arq("foto.bin"), Arq("dados.zip"), False))
        ' A folder path ending in the separator zips the folder's files under names relative to
        ' it, so the entry is "a.xml" with no "xml/" prefix.
        Assert.True(oAUX.Compactar(Arq("xml") & Path.DirectorySeparatorChar, Arq("xml.zip"), False))
        Using oZip As ZipArchive = ZipFile.OpenRead(Arq("xml.zip"))
            Assert.Equal("a.xml", oZip.Entries.Single().FullName)
        End Using

        ' The saida folder does not exist beforehand.
        Assert.True(oAUX.descompactar(Arq("dados.zip"), Arq("saida")))
        Assert.Equal({"linha 1", "linha 2"}, File.ReadAllLines(Arq("saida/venda.dat")))
        Assert.Equal(abFoto, File.ReadAllBytes(Arq("saida/foto.bin")))

        Assert.Contains("Caminho de Arquivo Incorreto", Assert.Throws(Of Exception)(Function() oAUX.Compactar(Arq("naoexiste.dat"), Arq("d.zip"), True)).Message)
        ' A destination ending in a separator names a folder, not a zip file, and is refused with
        ' an exception.
        Assert.Contains("Arquivo de Destino Incorreto", Assert.Throws(Of Exception)(Function() oAUX.Compactar(Arq("venda.dat"), sPasta & Path.DirectorySeparatorChar, True)).Message)
        ' A missing archive also throws, rather than giving False.
        Assert.Throws(Of Exception)(Function() oAUX.descompactar(Arq("naoexiste.zip"), Arq("saida2")))
    End Sub

    <Fact>
    Public Sub SFiles_EliminaLogsAntesDaData()
        For Each sNome As String In {"log20240301.txt", "log20240304.txt", "log20240305.txt", "log20240309.txt"}
            File.WriteAllText(Arq(sNome), "x")
        Next

        ' The cutoff falls five days before the given day, on the day of the third file. The test
        ' expects the two older logs gone and the third kept, so only files dated strictly before
        ' the cutoff are removed.
        oFIL.EliminaLogs(Arq("log*.txt"), "2"c, "20240310", 5)

        Assert.Equal({"log20240305.txt", "log20240309.txt"},
                     Directory.GetFiles(sPasta).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s).ToArray())
    End Sub

    <Fact>
    Public Sub Auxiliar_DebugGravaSoComOnlineIniLigado()
        ' MONO_IOMAP reads the log's "c:\" as the folder "c:" of the current folder.
        Directory.SetCurrentDirectory(sPasta)
        ' The test folder is the current folder here, so the log's "c:\" path resolves into this
        ' "c:" folder.
        Directory.CreateDirectory(Arq("c:"))
        Dim dtEmpresa As New DataTable
        dtEmpresa.Columns.Add("DTA_FATURAMENTO", GetType(Date))
        ' The date on each log line comes from this row's DTA_FATURAMENTO; the pattern below
        ' expects it, followed by a clock time.
        Publicas.drEmpresa = dtEmpresa.Rows.Add(New Date(2024, 3, 5))

        ' The first call creates online.ini with Verifica=N and logs nothing.
        Assert.True(oAUX.Debug("primeira", "L", False))
        ' online.ini is looked for in the current folder, which is the test folder.
        Assert.Contains("Verifica=N", File.ReadAllText(Arq("online.ini")))
        Assert.False(File.Exists(Arq("c:/DebugLocal.cfg")))

        File.WriteAllText(Arq("online.ini"), "[Debug]" & vbCrLf & "Verifica=S" & vbCrLf)
        Assert.True(oAUX.Debug("segunda", "L", False))
        Assert.True(oAUX.Debug("terceira", "L", False))
        ' The second entry is appended on a new line that starts with whitespace, so earlier
        ' entries are kept.
        Assert.Matches("^20240305 \d\d:\d\d:\d\d => segunda\r\n\s+20240305 \d\d:\d\d:\d\d => terceira\r\n",
                       File.ReadAllText(Arq("c:/DebugLocal.cfg")))
    End Sub

End Class
