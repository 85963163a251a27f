''' <summary>
''' Empty dialog that SMessages.SvMsgBox fills at run time. imglstMSG holds the system icons under
''' the MessageBoxIcon names (aliases included); ibtnDef is the TabIndex of the default button.
''' </summary>
Public Class FormMessage
    Inherits Form

    Friend imglstMSG As ImageList
    Friend ibtnDef As Integer = 0

    Public Sub New()
        imglstMSG = New ImageList
        With imglstMSG
            .ColorDepth = ColorDepth.Depth32Bit
            .ImageSize = New Size(32, 32)
            For Each sNome As String In {"Error", "Hand", "Stop"}
                .Images.Add(sNome, SystemIcons.Error)
            Next
            For Each sNome As String In {"Information", "Asterisk"}
                .Images.Add(sNome, SystemIcons.Information)
            Next
            For Each sNome As String In {"Warning", "Exclamation"}
                .Images.Add(sNome, SystemIcons.Warning)
            Next
            .Images.Add("Question", SystemIcons.Question)
        End With
    End Sub

    Private Sub FormMessage_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        For Each oCtl As Control In Me.Controls
            If TypeOf oCtl Is Button AndAlso oCtl.TabIndex = ibtnDef Then
                Me.AcceptButton = DirectCast(oCtl, Button)
                oCtl.Focus()
                Exit For
            End If
        Next
    End Sub

    Protected Overrides Sub Dispose(ByVal bDisposing As Boolean)
        If bDisposing AndAlso imglstMSG IsNot Nothing Then imglstMSG.Dispose()
        MyBase.Dispose(bDisposing)
    End Sub

End Class
