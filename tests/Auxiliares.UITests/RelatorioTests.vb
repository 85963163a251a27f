Imports System.IO
Imports Auxiliares
Imports Xunit

''' <summary>
''' SReport hands the template, the data file, the folder set in Clien.ini and the chosen
''' option to the report engine (DNReport.dll, the stand-in of stubs/DNReport, preloaded by env.sh).
''' </summary>
Public Class RelatorioTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new class instance for each test, so each test gets its own temporary folder
    ''' and files never collide between tests.
    ''' </summary>
    Private ReadOnly sPasta As String = Path.Combine(Path.GetTempPath(), "auxrel_" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Captured at construction so that Dispose can restore the shared Publicas.sWinDir, which the
    ''' constructor overwrites.
    ''' </summary>
    Private ReadOnly sWinDirAntes As String = Publicas.sWinDir

    Public Sub New()
        Directory.CreateDirectory(sPasta)
        ' Points sWinDir at the temporary folder so the code reads the Clien.ini written next,
        ' whose Dir Report key names the saida subfolder that the first test reads back.
        Publicas.sWinDir = sPasta & "/"
        File.WriteAllText(Path.Combine(sPasta, "Clien.ini"), "[Report]" & vbLf & "Dir Report=" & Path.Combine(sPasta, "saida") & vbLf)
        File.WriteAllText(Path.Combine(sPasta, "vendas.rpf"), "modelo")
        ' Lines end with vbLf only, because the first test checks that the output ends with
        ' exactly this text.
        File.WriteAllText(Path.Combine(sPasta, "vendas.csv"), "cupom;valor" & vbLf & "101;12,50" & vbLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Publicas.sWinDir = sWinDirAntes
        ' Deletes recursively so that the saida folder the report creates goes too.
        Directory.Delete(sPasta, True)
    End Sub

    <Fact>
    Public Sub EnvImp_ArquivoGravaNaPastaDoIni_CancelarEncerra()
        NaTela(
            Sub()
                Dim sTitulo As String = Nothing
                Dim bTelaTravada As Boolean
                Using frmPrincipal As New Form
                    ' The first action handles the first dialog by recording its title and whether
                    ' the main form is disabled, then clicking btn_2. The second dialog is
                    ' answered with Alt+C.
                    Conduzir(Of FormMessage)(
                        Sub(frm)
                            sTitulo = frm.Text
                            bTelaTravada = Not frmPrincipal.Enabled
                            Clicar(Achar(frm, "btn_2"))
                        End Sub,
                        Sub(frm) Teclar("alt+c"))

                    Assert.True(SReport.EnvImp("Relatório de vendas", Path.Combine(sPasta, "vendas.rpf"), Path.Combine(sPasta, "vendas.csv"), frmPrincipal, "01"))
                    Assert.True(frmPrincipal.Enabled)
                End Using
                ' The values are captured inside the callback and checked only after EnvImp has
                ' returned.
                Assert.Equal("Atenção - Loja: 01", sTitulo)
                Assert.True(bTelaTravada)
                ' The data file vendas.csv yields saida/vendas.txt, which names the template and
                ' ends with the data copied unchanged.
                Dim sSaida = File.ReadAllText(Path.Combine(sPasta, "saida", "vendas.txt"))
                Assert.Contains("vendas.rpf", sSaida)
                Assert.EndsWith("cupom;valor" & vbLf & "101;12,50" & vbLf, sSaida)
            End Sub)
    End Sub

    <Fact>
    Public Sub Imprimir_ModeloAusenteOuOpcaoDesconhecida_Falso()
        ' A missing template gives False with option 9, and an existing template with option 7
        ' also gives False.
        Assert.False(SReport.Imprimir(Path.Combine(sPasta, "nada.rpf"), Path.Combine(sPasta, "vendas.csv"), "9", Nothing))
        Assert.False(SReport.Imprimir(Path.Combine(sPasta, "vendas.rpf"), Path.Combine(sPasta, "vendas.csv"), "7", Nothing))
        Assert.True(SReport.Imprimir(Path.Combine(sPasta, "vendas.rpf"), Path.Combine(sPasta, "vendas.csv"), "2", Nothing))
        ' Option 2 succeeds without creating the saida folder named in Clien.ini.
        Assert.False(Directory.Exists(Path.Combine(sPasta, "saida")))
    End Sub

End Class
