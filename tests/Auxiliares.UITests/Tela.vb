Imports System.Diagnostics
Imports Xunit

' Windows Forms and the local servers are shared: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the dialogs as a user does: waits, from the dialog's own message loop, for each new form
''' of a type to show, then types keys (SendKeys) or clicks the X server's mouse (xdotool) on it.
''' </summary>
Public Module Tela

    ''' <summary>
    ''' Runs the actions, in turn, on each new visible form of type T. After 15 s without one, every
    ''' open form is closed so a test fails instead of hanging.
    ''' </summary>
    Public Sub Conduzir(Of T As Form)(ParamArray acoes() As Action(Of T))
        Dim oTimer As New Timer With {.Interval = 200}
        Dim lstVistos As New List(Of Form)
        Dim iAcao As Integer = 0
        Dim iVoltas As Integer = 0
        AddHandler oTimer.Tick,
            Sub()
                iVoltas += 1
                For Each frm As Form In Application.OpenForms
                    If TypeOf frm Is T AndAlso frm.Visible AndAlso Not lstVistos.Contains(frm) Then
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
    ''' Keys to the focused control, in SendKeys notation.
    ''' </summary>
    Public Sub Teclar(ByVal sTeclas As String)
        SendKeys.SendWait(sTeclas)
    End Sub

    ''' <summary>
    ''' A click (or double click) of the mouse at the point pt of ctl.
    ''' </summary>
    Public Sub Clicar(ByVal ctl As Control, Optional ByVal pt As Point? = Nothing, Optional ByVal iCliques As Integer = 1)
        Dim ptTela As Point = ctl.PointToScreen(If(pt, New Point(ctl.Width \ 2, ctl.Height \ 2)))
        Application.DoEvents()
        Using oProc As Process = Process.Start(New ProcessStartInfo("xdotool", String.Format("mousemove --sync {0} {1} click --repeat {2} --delay 80 1", ptTela.X, ptTela.Y, iCliques)) With {.UseShellExecute = False})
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
