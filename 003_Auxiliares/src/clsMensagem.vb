' Shows a small window whose bold red text can blink, opened through ShowDialogAsync so that
' Mensagem returns before the window appears. Each Mensagem call first releases the previous
' window, then sets up the label and timer, positions a new form and opens it. Display updates the
' text from any thread, and the form refuses to close until ReleaseWindow sets bClose.
Imports System.Threading.Tasks
Imports System.Windows.Forms
Imports System.Runtime.CompilerServices

Public Class clsMensagem
    Public Delegate Sub _MSG(ByVal sMsg As String)

    Private oMensagem As Form = Nothing
    Public oMensagemTask As Task(Of DialogResult) = Nothing
    Private oLabel As Label = Nothing
    Private oTimerPisca As Timer = Nothing
    Private bClose As Boolean = False
    Private bonBotton As Boolean = False

    ''' <summary>
    ''' Cancels every close request until ReleaseWindow has set bClose.
    ''' </summary>
    Private Sub onFormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        If bClose = False Then
            e.Cancel = True
        End If
    End Sub
    Private Sub OnTimedEvent(source As Object, e As EventArgs)
        If _iPiscaTempo > 0 Then oLabel.Visible = Not oLabel.Visible
    End Sub
    ''' <summary>
    ''' Blink period in milliseconds, where zero or a negative value turns blinking off. For
    ''' example, 500 hides or shows the label every half second.
    ''' </summary>
    Private _iPiscaTempo As Integer = 500
    Private _wTela As Form
    Public Sub Mensagem(ByVal sTexto As String, Optional ByVal iTimerPiscante As Integer = 500, Optional ByVal wTela As Form = Nothing)
        ' ReleaseWindow is an Async Sub and is not awaited. It closes the old form and returns at
        ' its Await, so the fields below are reset while the old dialog may still be finishing.
        ReleaseWindow()
        oMensagem = Nothing
        oMensagemTask = Nothing
        oLabel = Nothing
        oTimerPisca = Nothing
        bClose = False
        bonBotton = False

        _iPiscaTempo = iTimerPiscante
        _wTela = wTela

        SetLabel()
        SetTimer()


        oMensagem = New Form
        bClose = False

        AddHandler oMensagem.FormClosing, AddressOf onFormClosing

        oMensagem.StartPosition = FormStartPosition.Manual

        oMensagem.Controls.Add(oLabel)

        oMensagem.ClientSize = New System.Drawing.Size(444, 50)
        oMensagem.ControlBox = False
        oMensagem.ShowIcon = False
        oMensagem.ShowInTaskbar = False
        oMensagem.FormBorderStyle = FormBorderStyle.FixedSingle

        oMensagem.Controls.SetChildIndex(oLabel, 0)
        oLabel.BringToFront()

        If _wTela IsNot Nothing Then
            If bonBotton Then
                ' Centers the message over the parent and places it 25 pixels above the parent's
                ' bottom edge. For example, a parent with Left 100 and Width 800 and a 460-wide
                ' message gives left 100 + 170 = 270.
                Dim left_center = CInt(_wTela.DesktopBounds.Left + ((_wTela.Width - oMensagem.Width) / 2))
                Dim Y As Integer = CInt(oMensagem.Width - oMensagem.ClientSize.Width)
                oMensagem.Location = New Point(left_center, CInt(_wTela.DesktopBounds.Top + _wTela.DesktopBounds.Height - oMensagem.Height - Y - 25))
            Else
                oMensagem.StartPosition = FormStartPosition.CenterParent
            End If

        Else
            oMensagem.StartPosition = FormStartPosition.CenterScreen
        End If

        If oMensagem.Visible = False Then
            ' ShowDialogAsync yields first, so the dialog opens once the message loop resumes, and
            ' Display below sets the text before the window appears.
            oMensagemTask = oMensagem.ShowDialogAsync()
        End If

        Display(sTexto)

    End Sub

    Public Sub Display(ByVal sTexto As String)
        ' Marshals the call to the form's thread through Invoke with the _MSG delegate. Refresh
        ' then repaints immediately, since the caller may be keeping the UI thread busy.
        If oMensagem.InvokeRequired = True Then
            Dim d As New _MSG(AddressOf Display)
            oMensagem.Invoke(d, New Object() {sTexto})
        Else
            oLabel.Text = sTexto
            oLabel.Refresh()
            oMensagem.Refresh()
        End If
    End Sub


    Public Sub SetLabel()
        If oLabel Is Nothing Then
            oLabel = New Label()
            oLabel.Dock = System.Windows.Forms.DockStyle.Fill
            oLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            oLabel.ForeColor = System.Drawing.Color.Red
            oLabel.Location = New System.Drawing.Point(0, 0)
            oLabel.Name = "LabelMensagem"
            oLabel.Size = New System.Drawing.Size(444, 50)
            oLabel.TabIndex = 0
            oLabel.Text = "__"
            oLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        End If
    End Sub
    Public Sub SetTimer()
        If oTimerPisca Is Nothing Then
            oTimerPisca = New Timer()
            AddHandler oTimerPisca.Tick, AddressOf OnTimedEvent
        End If
        ' Interval is set only when the timer is enabled, because a Timer rejects an interval
        ' below 1.
        oTimerPisca.Enabled = _iPiscaTempo > 0
        If oTimerPisca.Enabled Then oTimerPisca.Interval = _iPiscaTempo
    End Sub
    Public Async Sub ReleaseWindow()
        If oMensagem IsNot Nothing Then
            Dim oForm As Form = oMensagem
            bClose = True
            oTimerPisca.Enabled = False
            oMensagem.Close()
            Await oMensagemTask
            ' Mensagem may have assigned a new form before this continuation runs, so the field is
            ' cleared only if it still holds the form closed here.
            If oMensagem Is oForm Then oMensagem = Nothing
        End If
    End Sub
End Class
