Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports Auxiliares
Imports Xunit

''' <summary>
''' Local servers for the network tests, all on the loopback only: HTTP (python3 http.server), FTP
''' (python3-pyftpdlib; port 21 under the name ftp.vendor.example, which the hosts file points at
''' 127.0.0.1), SMTP into a maildir (python3-aiosmtpd), and the postal-code SOAP service the
''' Correios stand-in calls, answered here from a two-entry table.
''' </summary>
Public Class Servidores
    Implements IDisposable

    Public Const cstPython As String = "python3"
    ''' <summary>
    ''' Each fixture gets its own folder, which holds the served files, the FTP root and the mail
    ''' box, and Dispose deletes it.
    ''' </summary>
    Public ReadOnly sPasta As String = Path.Combine(Path.GetTempPath(), "auxrede_" & Guid.NewGuid().ToString("N"))
    Public ReadOnly iHttp, iFtp, iSmtp, iCep As Integer
    ''' <summary>
    ''' The started server processes are kept so that Dispose can stop them.
    ''' </summary>
    Private ReadOnly lstProc As New List(Of Process)
    Private ReadOnly oCep As New HttpListener

    Public Sub New()
        ' The "www" folder is served over HTTP, "ftp" is the FTP root with the version file, and
        ' tmp/new/cur is the maildir layout that the SMTP handler writes into.
        For Each sSub In {"www", "ftp/Versao/ClienteOnLine/Ver30", "mail/tmp", "mail/new", "mail/cur"}
            Directory.CreateDirectory(Path.Combine(sPasta, sSub))
        Next
        File.WriteAllText(Path.Combine(sPasta, "www", "setup.txt"), "versão 2")
        ' The content of this file is the date the version check reads, and the expected True and
        ' False results of VerificaVersao depend on it.
        File.WriteAllText(Path.Combine(sPasta, "ftp", "Versao", "ClienteOnLine", "Ver30", "Versao30.txt"), "13/01/2022")
        ' HTTP, SMTP and the postal-code listener get free ports. FTP stays on port 21, because
        ' FtpFile is called here with a bare host and no port.
        iHttp = PortaLivre() : iSmtp = PortaLivre() : iCep = PortaLivre() : iFtp = 21
        Iniciar("-m http.server " & iHttp & " --bind 127.0.0.1 --directory " & Path.Combine(sPasta, "www"), iHttp)
        Iniciar("-m pyftpdlib -i 127.0.0.1 -p " & iFtp & " -w -u <FTP_USER> -P <FTP_PASSWORD> -d " & Path.Combine(sPasta, "ftp"), iFtp)
        Iniciar("-m aiosmtpd -n -l 127.0.0.1:" & iSmtp & " -c aiosmtpd.handlers.Mailbox " & Path.Combine(sPasta, "mail"), iSmtp)
        ' HttpListener prefixes must end with a slash. The same address is set in the environment
        ' variable below.
        oCep.Prefixes.Add("http://127.0.0.1:" & iCep & "/AtendeCliente/")
        oCep.Start()
        ' A background thread does not keep the test process alive after the run.
        Dim thr As New Threading.Thread(AddressOf AtenderCep) With {.IsBackground = True}
        thr.Start()
        Environment.SetEnvironmentVariable("CORREIOS_URL", "http://127.0.0.1:" & iCep & "/AtendeCliente/")
    End Sub

    Private Shared Function PortaLivre() As Integer
        ' Binding to port 0 lets the system choose a free port. The listener is stopped straight
        ' away so that a server can take the port.
        Dim oSock As New TcpListener(IPAddress.Loopback, 0)
        oSock.Start()
        PortaLivre = DirectCast(oSock.LocalEndpoint, IPEndPoint).Port
        oSock.Stop()
    End Function

    Private Sub Iniciar(ByVal sArgs As String, ByVal iPorta As Integer)
        Dim oInfo As New ProcessStartInfo(cstPython, sArgs) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Dim oProc As Process = Process.Start(oInfo)
        ' Both redirected streams are read asynchronously so that the child process does not block
        ' on a full pipe.
        oProc.BeginOutputReadLine() : oProc.BeginErrorReadLine()
        lstProc.Add(oProc)
        ' The loop polls up to 100 times, 100 ms apart, about ten seconds in all. A successful
        ' connection means the server is listening, and returning inside Using closes the probe
        ' client.
        For i = 1 To 100
            Try
                Using oCli As New TcpClient("127.0.0.1", iPorta)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        ' If the port never opens, the fixture fails here instead of letting every test time out.
        Throw New Exception("servidor não subiu: " & sArgs)
    End Sub

    ''' <summary>
    ''' consultaCEP: the address of a known postal code, else a SOAP fault.
    ''' </summary>
    Private Sub AtenderCep()
        Dim dicEnderecos As New Dictionary(Of String, String) From {
            {"01001000", "<cep>01001000</cep><end>Praça da Sé</end><bairro>Sé</bairro><cidade>São Paulo</cidade><uf>sp</uf>"}}
        Do While oCep.IsListening
            Dim oCtx As HttpListenerContext
            Try
                ' GetContext throws once Dispose stops the listener, and the thread then leaves
                ' the loop.
                oCtx = oCep.GetContext()
            Catch ex As Exception
                Return
            End Try
            Dim sPedido = New StreamReader(oCtx.Request.InputStream, Encoding.UTF8).ReadToEnd()
            ' The first <cep> element of the request body is taken, and the lazy match stops at
            ' the first closing tag.
            Dim sCep = Text.RegularExpressions.Regex.Match(sPedido, "<cep>(.*?)</cep>").Groups(1).Value
            Dim sCorpo As String
            If dicEnderecos.ContainsKey(sCep) Then
                sCorpo = "<ns2:consultaCEPResponse xmlns:ns2=""http://cliente.bean.master.sigep.bsb.correios.com.br/""><return>" & dicEnderecos(sCep) & "</return></ns2:consultaCEPResponse>"
            Else
                ' An unknown code is answered with HTTP 500 and a SOAP fault whose faultstring the
                ' lookup test expects to see as the error text.
                oCtx.Response.StatusCode = 500
                sCorpo = "<soap:Fault><faultcode>soap:Server</faultcode><faultstring>CEP NAO ENCONTRADO</faultstring></soap:Fault>"
            End If
            Dim abResp = Encoding.UTF8.GetBytes("<soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" & sCorpo & "</soap:Body></soap:Envelope>")
            oCtx.Response.ContentType = "text/xml; charset=utf-8"
            oCtx.Response.OutputStream.Write(abResp, 0, abResp.Length)
            oCtx.Response.Close()
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The listener is stopped first so that AtenderCep returns. Each process is then killed
        ' and given up to 5 s to exit, which releases its files before the folder is deleted
        ' recursively.
        oCep.Stop()
        For Each oProc In lstProc
            If Not oProc.HasExited Then oProc.Kill()
            oProc.WaitForExit(5000)
        Next
        Directory.Delete(sPasta, True)
    End Sub
End Class

''' <summary>
''' HTTP downloads, FTP up and down and the version check, e-mail and the postal-code
''' lookup, each against its local server.
''' </summary>
Public Class RedeTests
    Implements IClassFixture(Of Servidores)

    Private ReadOnly oSrv As Servidores

    Public Sub New(ByVal oServidores As Servidores)
        ' xUnit builds one Servidores for the whole class, passes it to every test instance and
        ' disposes it after the last test.
        oSrv = oServidores
    End Sub

    Private Function Local(ByVal sNome As String) As String
        ' Local files go in a "local" subfolder that the fixture does not create, and some tests
        ' create it themselves.
        Return Path.Combine(oSrv.sPasta, "local", sNome)
    End Function

    <Fact>
    Public Sub DownLoad_BaixaPorHttp_404DaFalsoOuErro()
        Dim sUrl = "http://127.0.0.1:" & oSrv.iHttp & "/"
        ' A successful download returns True and writes the served content.
        Assert.True(Auxiliar.DownLoadSetup(sUrl & "setup.txt", Local("setup.txt")))
        Assert.Equal("versão 2", File.ReadAllText(Local("setup.txt")))
        Assert.True(Auxiliar.DownLoadArquivoAsync(New WebClient, sUrl & "setup.txt", Local("async.txt")).Result)
        Assert.Equal("versão 2", File.ReadAllText(Local("async.txt")))

        Assert.False(Auxiliar.DownLoadSetup(sUrl & "falta.txt", Local("setup.txt")))
        ' A 404 returns False and leaves no local file behind.
        Assert.False(File.Exists(Local("setup.txt")))
        ' The async variant throws instead. Reading Result wraps the error in an
        ' AggregateException whose inner message starts with the method name.
        Dim ex = Assert.Throws(Of AggregateException)(Function() Auxiliar.DownLoadArquivoAsync(New WebClient, sUrl & "falta.txt", Local("async.txt")).Result)
        Assert.StartsWith("DownLoadArquivoAsync:", ex.InnerException.Message)
    End Sub

    <Fact>
    Public Sub FtpFile_EnviaEBaixa_VerificaVersaoLeADataDoServidor()
        ' The FTP host name must resolve only to loopback, so the check that relies on it never
        ' reaches a real server.
        Assert.All(Dns.GetHostAddresses("ftp.vendor.example"), Sub(ip) Assert.True(IPAddress.IsLoopback(ip), "ftp.vendor.example must point at 127.0.0.1 (hosts file)"))
        Directory.CreateDirectory(Local(""))
        File.WriteAllText(Local("cupom.xml"), "<CFe/>")
        Assert.True(Auxiliar.FtpFile("A", "127.0.0.1", "<FTP_USER>", "<FTP_PASSWORD>", Local("cupom.xml"), True))
        Assert.Equal("<CFe/>", File.ReadAllText(Path.Combine(oSrv.sPasta, "ftp", "cupom.xml")))
        File.Delete(Local("cupom.xml"))
        Assert.True(Auxiliar.FtpFile("B", "ftp://127.0.0.1/", "<FTP_USER>", "<FTP_PASSWORD>", Local("cupom.xml"), True))
        Assert.Equal("<CFe/>", File.ReadAllText(Local("cupom.xml")))

        ' The check returns True when the given date is earlier than the one on the server and
        ' False when they are equal.
        Assert.True(Auxiliar.VerificaVersao("C", "13/01/2021"))
        Assert.False(Auxiliar.VerificaVersao("C", "13/01/2022"))
    End Sub

    <Fact>
    Public Sub FtpFile_ArquivoAusente_AvisaEApagaOLocal()
        NaTela(
            Sub()
                Dim sAviso As String = Nothing
                ' The message box shown for the missing remote file is captured by its title and
                ' closed with Return.
                Conduzir(Of Form)(Sub(frm)
                                      sAviso = frm.Text
                                      Teclar("Return")
                                  End Sub)
                Assert.False(Auxiliar.FtpFile("B", "127.0.0.1", "<FTP_USER>", "<FTP_PASSWORD>", Local("falta.xml"), True))
                Assert.Equal("Erro FtpFile ftp", sAviso)
                ' A failed download also removes the local file it had started.
                Assert.False(File.Exists(Local("falta.xml")))
            End Sub)
    End Sub

    <Fact>
    Public Sub EnviarEmail_EntregaAoSmtp_SemSenhaNaoEnvia_SemServidorLanca()
        Dim arrPara As New ArrayList From {"gerente@loja.example"}
        Directory.CreateDirectory(Local(""))
        File.WriteAllText(Local("fechamento.csv"), "caixa;total")
        Assert.True(New Auxiliar().EnviarEmail("Fechamento do caixa", "<b>Total</b>", arrPara, "caixa@loja.example", "segredo", "127.0.0.1", Local("fechamento.csv"), oSrv.iSmtp))
        ' Single requires exactly one delivered message. The subject, the recipient and the
        ' attachment name are all in the raw mail text.
        Dim sMsg = File.ReadAllText(Directory.GetFiles(Path.Combine(oSrv.sPasta, "mail", "new")).Single)
        Assert.Contains("Subject: Fechamento do caixa", sMsg)
        Assert.Contains("gerente@loja.example", sMsg)
        Assert.Contains("fechamento.csv", sMsg)

        ' An empty password returns False, and the check that follows shows that nothing reached
        ' the mail box.
        Assert.False(New Auxiliar().EnviarEmail("x", "x", arrPara, "caixa@loja.example", "", "127.0.0.1", "", oSrv.iSmtp))
        Assert.Single(Directory.GetFiles(Path.Combine(oSrv.sPasta, "mail", "new")))
        ' A port next to the postal-code listener is used as one with no SMTP server, and the
        ' resulting failure surfaces as an exception whose message starts with EnviaEmail.
        Dim ex = Assert.Throws(Of Exception)(Function() New Auxiliar().EnviarEmail("x", "x", arrPara, "caixa@loja.example", "s", "127.0.0.1", "", oSrv.iCep + 1))
        Assert.StartsWith("EnviaEmail", ex.Message)
    End Sub

    <Fact>
    Public Sub VerificaCep_DevolveOEnderecoSemAcento_CepDesconhecidoDaErro()
        NaTela(
            Sub()
                Dim oAux As New Auxiliar
                ' The code is passed with spaces around it. The result is trimmed, uppercased and
                ' stripped of accents, and sErro stays Nothing on success.
                Dim oCep = oAux.VerificaCep(Nothing, " 01001000 ")
                Assert.Equal({"01001000", "PRACA DA SE", "SE", "SAO PAULO", "SP", Nothing}, {oCep.sCep, oCep.sRua, oCep.sBairro, oCep.sCidade, oCep.sUf, oCep.sErro})
                ' The fault's faultstring comes back as sErro.
                Assert.Equal("CEP NAO ENCONTRADO", oAux.VerificaCep(Nothing, "99999999").sErro)
                ' No FrmShowAlert may remain visible after the lookups.
                Assert.Empty(Application.OpenForms.Cast(Of Form).Where(Function(f) TypeOf f Is FrmShowAlert AndAlso f.Visible))
            End Sub)
    End Sub

End Class
