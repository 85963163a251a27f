Imports System.Diagnostics
Imports Xunit

' Windows Forms and the local servers are shared: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the dialogs as a user does: waits, from the dialog's own message loop, for each new form
''' of a type to show, then types on the X server's keyboard or clicks its mouse (xdotool).
''' </summary>
Public Module Tela

    Private ReadOnly m_filaTela As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly m_thrTela As Threading.Thread = fncIniciarTela()

    ''' <summary>
    ''' Windows Forms wants its windows on one STA thread: every test body that opens one runs on
    ''' that thread, and its failure is thrown back here.
    ''' </summary>
    Public Sub NaTela(ByVal acao As Action)
        Dim exErro As Exception = Nothing
        Using oFim As New Threading.ManualResetEventSlim
            m_filaTela.Add(Sub()
                               Try
                                   acao()
                               Catch ex As Exception
                                   exErro = ex
                               End Try
                               oFim.Set()
                           End Sub)
            oFim.Wait()
        End Using
        If exErro IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(exErro).Throw()
    End Sub

    Private Function fncIniciarTela() As Threading.Thread
        Dim thr As New Threading.Thread(Sub()
                                            For Each acao In m_filaTela.GetConsumingEnumerable
                                                acao()
                                            Next
                                        End Sub) With {.IsBackground = True}
        thr.SetApartmentState(Threading.ApartmentState.STA)
        thr.Start()
        Return thr
    End Function

    ''' <summary>
    ''' Runs the actions, in turn, on each new visible form of type T. After 15 s without one, every
    ''' open form is closed so a test fails instead of hanging.
    ''' </summary>
    Public Sub Conduzir(Of T As Form)(ParamArray acoes() As Action(Of T))
        Conduzir(Of T)(Function(frm) True, acoes)
    End Sub

    Public Sub Conduzir(Of T As Form)(ByVal bEsse As Func(Of T, Boolean), ParamArray acoes() As Action(Of T))
        Dim oTimer As New Timer With {.Interval = 200}
        Dim lstVistos As New List(Of Form)
        Dim iAcao As Integer = 0
        Dim iVoltas As Integer = 0
        AddHandler oTimer.Tick,
            Sub()
                iVoltas += 1
                For Each frm As Form In Application.OpenForms
                    If TypeOf frm Is T AndAlso frm.Visible AndAlso Not lstVistos.Contains(frm) AndAlso bEsse(DirectCast(frm, T)) Then
                        lstVistos.Add(frm)
                        iVoltas = 0
                        iAcao += 1
                        If iAcao >= acoes.Length Then oTimer.Stop()
                        acoes(iAcao - 1)(DirectCast(frm, T))
                        Return
                    End If
                Next
                If iVoltas > 75 Then
                    oTimer.Stop()
                    For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
                        frm.Close()
                    Next
                End If
            End Sub
        oTimer.Start()
    End Sub

    ''' <summary>
    ''' Keys of the X server's keyboard to the focused window, as xdotool names them ("Return", "alt+n").
    ''' </summary>
    Public Sub Teclar(ByVal sTeclas As String)
        Xdotool("key --delay 80 " & sTeclas)
    End Sub

    ''' <summary>
    ''' A click (or double click) of the mouse at the point pt of ctl.
    ''' </summary>
    Public Sub Clicar(ByVal ctl As Control, Optional ByVal pt As Point? = Nothing, Optional ByVal iCliques As Integer = 1)
        Dim ptTela As Point = ctl.PointToScreen(If(pt, New Point(ctl.Width \ 2, ctl.Height \ 2)))
        Xdotool(String.Format("mousemove {0} {1} click --repeat {2} --delay 80 1", ptTela.X, ptTela.Y, iCliques))
    End Sub

    Private Sub Xdotool(ByVal sArgs As String)
        Application.DoEvents()
        Using oProc As Process = Process.Start(New ProcessStartInfo("xdotool", sArgs) With {.UseShellExecute = False})
            oProc.WaitForExit(5000)
        End Using
    End Sub

    ''' <summary>
    ''' The control named sNome on frm, at any depth.
    ''' </summary>
    Public Function Achar(ByVal frm As Control, ByVal sNome As String) As Control
        Return frm.Controls.Find(sNome, True).FirstOrDefault
    End Function

End Module
