''' <summary>
''' Modeless notice window ("Verificando CEP", ...) that Auxiliar.IniciaShow and VerificaCep show
''' while they work, and FechaShow closes.
''' </summary>
Public Class FrmShowAlert
    Inherits Form

    Friend WithEvents lblMSG As Label

    Public Sub New()
        lblMSG = New Label
        With lblMSG
            .Name = "lblMSG"
            .Dock = DockStyle.Fill
            .TextAlign = ContentAlignment.MiddleCenter
            .Font = New Font(.Font.FontFamily, 12, FontStyle.Bold)
        End With
        Me.Controls.Add(lblMSG)
        Me.Text = "Aguarde"
        Me.Size = New Size(350, 100)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ControlBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub

End Class
