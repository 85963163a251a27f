Imports Auxiliares
Imports Xunit

''' <summary>
''' Job 6: the message boxes and the pick-list dialogs open with what they were given and return
''' the choice made with the keyboard or the mouse.
''' </summary>
Public Class DialogosTests

    <Fact>
    Public Sub SvMsgBox_MostraTextoIconeEBotoes_EnterDaOPadrao_CliqueDaOutro()
        Dim oMsg As New SMessages
        Dim sTexto As String = Nothing
        Dim asBotoes As String() = Nothing
        Dim bIcone As Boolean
        Conduzir(Of FormMessage)(
            Sub(frm)
                sTexto = Achar(frm, "lblMensagem").Text
                bIcone = DirectCast(Achar(frm, "picIcon"), PictureBox).Image IsNot Nothing
                asBotoes = frm.Controls.OfType(Of Button).OrderBy(Function(b) b.TabIndex).Select(Function(b) b.Text).ToArray
                Teclar("{ENTER}")
            End Sub,
            Sub(frm) Clicar(Achar(frm, "btn_2")))

        Dim dlgEnter = oMsg.SvMsgBox("Título", "Gravar o cupom?", MessageBoxIcon.Question, "Yes;No;Cancel", "Sim;&Não;Cancelar", Nothing, DialogResult.No)
        Dim dlgClique = oMsg.SvMsgBox("Título", "Gravar o cupom?", MessageBoxIcon.Warning, "Yes;No;Cancel", "Sim;&Não;Cancelar", Nothing, DialogResult.No)

        Assert.Equal("Gravar o cupom?", sTexto)
        Assert.True(bIcone)
        Assert.Equal({"&Sim", "&Não", "&Cancelar"}, asBotoes)
        Assert.Equal(DialogResult.No, dlgEnter)
        Assert.Equal(DialogResult.Cancel, dlgClique)
    End Sub

End Class
