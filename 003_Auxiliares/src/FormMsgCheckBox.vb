''' <summary>
''' Shows a resizable, read-only alert message with a check box and two buttons, and returns
''' DialogResult.Yes from Button1 or Cancel from Button2. The close box is disabled through the
''' window class style. A minimize request calls Publicas.objAUX.MostrarDesktop instead of
''' minimizing the form, so the buttons are what end the dialog.
''' </summary>
Public Class FormMsgCheckBox

    Public Sub New()

        ' Esta chamada é solicitada pelo designer.
        InitializeComponent()

        ' Adicione qualquer inicialização depois da chamada InitializeComponent().
        Me.KeyPreview = True

        Me.ControlBox = True
        Me.ShowIcon = False
        Me.MinimizeBox = True
        Me.MaximizeBox = True
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Alerta"
        ' Read after InitializeComponent, so the designer size becomes the smallest size the user
        ' can drag the form down to.
        Me.MinimumSize = New Size(Me.Width, Me.Height)
        RichTextBoxMensagem.ReadOnly = True 'Permitr ler apenas
        RichTextBoxMensagem.BackColor = Color.White
        RichTextBoxMensagem.Font = New Font("Arial", 9, FontStyle.Bold)
        RichTextBoxMensagem.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom Or AnchorStyles.Top
        CheckBoxMensagem.Anchor = AnchorStyles.Left Or AnchorStyles.Bottom
        ' With only Bottom anchored, the buttons follow the bottom edge and keep their relative
        ' horizontal position as the form widens.
        Button1.Anchor = AnchorStyles.Bottom
        Button2.Anchor = AnchorStyles.Bottom
    End Sub
    Protected Overrides Sub WndProc(ByRef m As Message)
        Const WM_SYSCOMMAND As Integer = &H112
        Const SC_MINIMIZE As Integer = &HF020
        Select Case m.Msg

            Case WM_SYSCOMMAND
                'Intercept System Commands
                Select Case m.WParam.ToInt32()
                    Case SC_MINIMIZE
                        'Intercept Minimize!
                        Publicas.objAUX.MostrarDesktop()
                        ' Returning without calling the base handler is what keeps the form from
                        ' actually minimizing.
                        Exit Sub 'Do not send to base class
                End Select
        End Select

        MyBase.WndProc(m)
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As CreateParams
        Get
            Const CS_NOCLOSE As Integer = &H200
            Dim cp As CreateParams = MyBase.CreateParams
            ' CS_NOCLOSE disables the close button and the Close entry of the system menu.
            cp.ClassStyle = cp.ClassStyle Or CS_NOCLOSE
            Return cp
        End Get
    End Property

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
