Imports System.ComponentModel
Imports System.IO
Imports Auxiliares
Imports Xunit

''' <summary>
''' The message boxes and the pick-list dialogs open with what they were given and return
''' the choice made with the keyboard or the mouse.
''' </summary>
Public Class DialogosTests

    ''' <summary>
    ''' The dialog lists only Dinheiro and Cartão de crédito. The member with an empty description
    ''' and the one with the much larger value are both left out.
    ''' </summary>
    Public Enum ePagamento
        <Description("Dinheiro")> Dinheiro = 1
        <Description("Cartão de crédito")> Cartao = 2
        <Description("")> Oculto = 3
        <Description("Cheque")> Cheque = 999999
    End Enum

    <Fact>
    Public Sub SvMsgBox_MostraTextoIconeEBotoes_EnterDaOPadrao_CliqueDaOutro()
        NaTela(
            Sub()
                Dim oMsg As New SMessages
                Dim sTexto As String = Nothing
                Dim asBotoes As String() = Nothing
                Dim bIcone As Boolean
                Conduzir(Of FormMessage)(
                    Sub(frm)
                        sTexto = Achar(frm, "lblMensagem").Text
                        bIcone = DirectCast(Achar(frm, "picIcon"), PictureBox).Image IsNot Nothing
                        ' Sorting by TabIndex reads the captions in tab order. A missing & is
                        ' added to each caption, and the one already in "&Não" is kept once.
                        asBotoes = frm.Controls.OfType(Of Button).OrderBy(Function(b) b.TabIndex).Select(Function(b) b.Text).ToArray
                        ' Return answers with the default given as the last argument, No, not with
                        ' the first button.
                        Teclar("Return")
                    End Sub,
                    Sub(frm) Clicar(Achar(frm, "btn_2")))

                ' The fourth argument names the results and the fifth their captions, paired by
                ' position.
                Dim dlgEnter = oMsg.SvMsgBox("Título", "Gravar o cupom?", MessageBoxIcon.Question, "Yes;No;Cancel", "Sim;&Não;Cancelar", Nothing, DialogResult.No)
                Dim dlgClique = oMsg.SvMsgBox("Título", "Gravar o cupom?", MessageBoxIcon.Warning, "Yes;No;Cancel", "Sim;&Não;Cancelar", Nothing, DialogResult.No)

                Assert.Equal("Gravar o cupom?", sTexto)
                Assert.True(bIcone)
                Assert.Equal({"&Sim", "&Não", "&Cancelar"}, asBotoes)
                Assert.Equal(DialogResult.No, dlgEnter)
                Assert.Equal(DialogResult.Cancel, dlgClique)
            End Sub)
    End Sub

    <Fact>
    Public Sub SvMsgBox_BotaoDesconhecido_LancaErroSemAbrir()
        NaTela(
            Sub()
                ' No form action is set up, because an unknown button name throws before any form
                ' is shown.
                Dim ex = Assert.Throws(Of Exception)(Sub() Call New SMessages().SvMsgBox("T", "M", MessageBoxIcon.None, "Talvez", "Talvez", Nothing))
                Assert.StartsWith("Erro SvMsgBox", ex.Message)
                ' MsgDefault returns None for a name that is not a button.
                Assert.Equal(DialogResult.None, SMessages.MsgDefault("F1"))
            End Sub)
    End Sub

    <Fact>
    Public Sub FormMsgCheckBox_CliqueMarcaESim_TecladoCancela()
        NaTela(
            Sub()
                Dim sTexto As String = Nothing
                Conduzir(Of FormMsgCheckBox)(
                    Sub(frm)
                        sTexto = frm.RichTextBoxMensagem.Text
                        ' The click goes 6 pixels in from the left, on the box itself, to tick it
                        ' before Button1 answers Yes.
                        Clicar(frm.CheckBoxMensagem, New Point(6, frm.CheckBoxMensagem.Height \ 2))
                        Clicar(frm.Button1)
                    End Sub,
                    Sub(frm) Teclar("Tab space"))

                Using frm As New FormMsgCheckBox
                    frm.RichTextBoxMensagem.Text = "Há notas pendentes."
                    frm.CheckBoxMensagem.Text = "Não mostrar de novo"
                    Assert.Equal(DialogResult.Yes, frm.ShowDialog())
                    Assert.True(frm.CheckBoxMensagem.Checked)
                End Using
                Using frm As New FormMsgCheckBox
                    Assert.Equal(DialogResult.Cancel, frm.ShowDialog())
                    Assert.False(frm.CheckBoxMensagem.Checked)
                End Using
                Assert.Equal("Há notas pendentes.", sTexto)
            End Sub)
    End Sub

    <Fact>
    Public Sub ClsMensagem_NaoFechaPeloUsuario_SoPorReleaseWindow()
        NaTela(
            Sub()
                Dim oMsg As New clsMensagem
                Dim sTexto As String = Nothing
                Dim bAbertaAposAltF4 As Boolean
                Using frmPrincipal As New Form
                    AddHandler frmPrincipal.Shown, Sub() oMsg.Mensagem("Aguarde a impressão", 0, frmPrincipal)
                    ' The predicate picks out the message window, because a plain Form type would
                    ' also match frmPrincipal.
                    Conduzir(Of Form)(Function(frm) Achar(frm, "LabelMensagem") IsNot Nothing,
                        Sub(frm)
                            sTexto = Achar(frm, "LabelMensagem").Text
                            Teclar("alt+F4")
                            ' About 300 ms of message pumping lets the Alt+F4 request be handled
                            ' before Visible is read.
                            For i = 1 To 10 : Application.DoEvents() : Threading.Thread.Sleep(30) : Next
                            bAbertaAposAltF4 = frm.Visible
                            oMsg.ReleaseWindow()
                            frmPrincipal.Close()
                        End Sub)
                    frmPrincipal.ShowDialog()
                End Using

                Assert.Equal("Aguarde a impressão", sTexto)
                Assert.True(bAbertaAposAltF4)
                ' The window runs on a task, which completes once ReleaseWindow has closed it.
                Assert.True(oMsg.oMensagemTask.IsCompleted)
            End Sub)
    End Sub

    <Fact>
    Public Sub IniciaShow_MostraEReusa_FechaShowFecha()
        NaTela(
            Sub()
                Dim oMsg As FrmShowAlert = Nothing
                ' The form variable is passed by reference, so a Nothing variable comes back
                ' holding a new visible form.
                Auxiliar.IniciaShow(oMsg, "Verificando", Nothing)
                Dim oPrimeira = oMsg
                Assert.True(oMsg.Visible)
                Assert.Equal("Verificando", Achar(oMsg, "lblMSG").Text)

                ' A second call with the same variable reuses that instance and only changes the
                ' text.
                Auxiliar.IniciaShow(oMsg, "Gravando", Nothing, 0, True)
                Assert.Same(oPrimeira, oMsg)
                Assert.Equal("Gravando", Achar(oMsg, "lblMSG").Text)

                ' FechaShow disposes the form but leaves the variable pointing at it.
                Auxiliar.FechaShow(oMsg)
                Assert.True(oMsg.IsDisposed)

                ' With the disposed form and 50 as the fourth argument, the variable comes back as
                ' Nothing instead of a new form.
                Auxiliar.IniciaShow(oMsg, "Pronto", Nothing, 50)
                Assert.Null(oMsg)
            End Sub)
    End Sub

    <Fact>
    Public Sub FormSelecionar_Dicionario_EnterDaALinhaEscolhida_EscCancela()
        NaTela(
            Sub()
                Dim asLinhas As String() = Nothing
                Conduzir(Of FormSelecionar)(
                    Sub(frm)
                        Dim dgv = DirectCast(Achar(frm, "dgvSelecao"), DataGridView)
                        asLinhas = dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("descricao").Value)).ToArray
                        Teclar("Down Return")
                    End Sub,
                    Sub(frm) Teclar("Escape"))

                Using frm As New FormSelecionar
                    ' The entry with an empty description is not listed. Sorting by description
                    ' puts Cartão, Cheque and Dinheiro in that order.
                    frm.ListaObject = New Dictionary(Of Integer, String) From {{3, "Cheque"}, {1, "Dinheiro"}, {2, "Cartão"}, {4, ""}}
                    frm.Ordenar = FormSelecionar.enumOrdenar.Descricao
                    frm.ShowDialog()
                    Assert.Equal({"Cartão", "Cheque", "Dinheiro"}, asLinhas)
                    ' Down moves from Cartão to Cheque, so Return returns key 3 and its
                    ' description.
                    Assert.Equal(3, frm.CodigoLista)
                    Assert.Equal("Cheque", frm.DescricaoLista)
                End Using
                Using frm As New FormSelecionar
                    frm.ListaObject = New Dictionary(Of Integer, String) From {{1, "Dinheiro"}}
                    frm.ShowDialog()
                    ' Escape leaves CodigoLista at -1.
                    Assert.Equal(-1, frm.CodigoLista)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub FormSelecionar_Enum_DuploCliqueDaALinha()
        NaTela(
            Sub()
                Dim asLinhas As String() = Nothing
                Conduzir(Of FormSelecionar)(
                    Sub(frm)
                        Dim dgv = DirectCast(Achar(frm, "dgvSelecao"), DataGridView)
                        asLinhas = dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("descricao").Value)).ToArray
                        ' Column 1 of row 1 is the description of the second listed member, and
                        ' the double click chooses it.
                        Dim rc = dgv.GetCellDisplayRectangle(1, 1, False)
                        Clicar(dgv, New Point(rc.X + rc.Width \ 2, rc.Y + rc.Height \ 2), 2)
                    End Sub)

                Using frm As New FormSelecionar
                    frm.ListaEnum = GetType(ePagamento)
                    frm.ShowDialog()
                    Assert.Equal({"Dinheiro", "Cartão de crédito"}, asLinhas)
                    Assert.Equal(2, frm.CodigoLista)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub MyOpenFolderDialog_EnterEscolheAPastaInicial_EscDesiste()
        NaTela(
            Sub()
                ' A unique folder under the temp path avoids clashes between runs. It is deleted
                ' in Finally even when an assertion fails.
                Dim sInicial As String = Path.Combine(Path.GetTempPath(), "auxui_" & Guid.NewGuid().ToString("N"))
                Directory.CreateDirectory(sInicial)
                Try
                    ' Return accepts the initial folder. Escape, on the second call, gives False
                    ' and resets sPasta to an empty string.
                    Conduzir(Of Form)(Sub(frm) Teclar("Return"), Sub(frm) Teclar("Escape"))
                    Dim sPasta As String = Nothing
                    Assert.True(New Auxiliar().MyOpenFolderDialog(Nothing, sInicial, sPasta))
                    Assert.Equal(sInicial, sPasta)
                    Assert.False(New Auxiliar().MyOpenFolderDialog(Nothing, sInicial, sPasta))
                    Assert.Equal("", sPasta)
                Finally
                    Directory.Delete(sInicial)
                End Try
            End Sub)
    End Sub

End Class
