''' <summary>
''' Builds a message box at run time on a FormMessage, with one button per DialogResult in the
''' caller's list. ttSHPMSG is shared across instances, so only one such box can be built at a time.
''' </summary>
Public Class SMessages
    'Native Code
    'Funcão original copiada do misto
    Shared ttSHPMSG As FormMessage = Nothing

    Friend WithEvents btnForms As Button

    ''' <summary>
    ''' sCaptionBotoes needs at least as many entries as sBotoes, and each caption at least one
    ''' character, since Substring(0, 1) is read.
    ''' </summary>
    Private Function MyMsgBox(ByVal sCaption As String, ByVal sMessage As String, ByVal pctIcone As MessageBoxIcon, ByVal sBotoes As List(Of DialogResult), ByVal sCaptionBotoes As List(Of String), ByVal dlgBtnDefault As DialogResult, oTextAlign As ContentAlignment, ByRef oTela As IWin32Window) As DialogResult
        Dim i, l As Integer
        ' ibtnTabIndex is used as the running x position of the next control.
        Dim ibtnTabIndex, ix, ipicLeftEndPos, ibtnLeftEndPos As Integer
        Dim lblMensagem As Label
        Dim picIcon As PictureBox
        Dim btn() As Button = Nothing

        'Instanciação dos objetos
        lblMensagem = New Label
        picIcon = New PictureBox

        'Parâmetros default
        ibtnTabIndex = 5
        ipicLeftEndPos = 0
        ibtnLeftEndPos = 0
        i = 1
        btnForms = New Button

        'Testa se a mensagem tem ícone - Separa o botão do ícone
        'Insere o ícone no form

        If pctIcone <> MessageBoxIcon.None Then
            picIcon.TabIndex = i
            i = i + 1
            With picIcon
                .AutoSize = True
                .Name = "picIcon"
                .Location = New Point(ibtnTabIndex, 5)
                .Size = New Size(32, 32)
                .SizeMode = PictureBoxSizeMode.AutoSize
                ' The image list is looked up by the enum name, so it must hold an image under
                ' that key.
                .Image = ttSHPMSG.imglstMSG.Images.Item(pctIcone.ToString)
                ' The label starts 10 pixels right of the image; with 32-pixel images it sits at x
                ' 47.
                ibtnTabIndex = ibtnTabIndex + ttSHPMSG.imglstMSG.ImageSize.Width + 10
            End With
            ttSHPMSG.Controls.Add(picIcon)
        Else
            ' A zero height lets the label alone decide where the button row starts.
            picIcon.Height = 0
        End If

        'Insere o texto no form
        lblMensagem.TabIndex = i
        i = i + 1
        With lblMensagem
            .AutoSize = True
            .TextAlign = oTextAlign
            .Name = "lblMensagem"
            .Text = sMessage
            .Location = New Point(ibtnTabIndex, 5)
            ttSHPMSG.Controls.Add(lblMensagem)
        End With

        ' Buttons go 10 pixels below the icon or 15 below the label, whichever is taller.
        If picIcon.Height > lblMensagem.Height Then
            ipicLeftEndPos = picIcon.Height + 10
        Else
            ipicLeftEndPos = lblMensagem.Height + 15
        End If

        ReDim Preserve btn(sBotoes.Count - 1)
        'Iterações para a criação dos botões
        For ix = 0 To (sBotoes.Count - 1)
            btn(ix) = New Button
            btnForms.Controls.CopyTo(btn, ix)
            With btn(ix)
                .TabIndex = i
                'Validação do botão default
                If sBotoes.Item(ix) = dlgBtnDefault Then ttSHPMSG.ibtnDef = .TabIndex
                i = i + 1
                .DialogResult = sBotoes.Item(ix)
                .AutoSize = True
                .Name = "btn_" & ix.ToString
                .Location = New Point(ibtnTabIndex, ipicLeftEndPos)
                .Size = New Size(67, 23)
                ' A leading & is added when missing so every caption gets an access key.
                If sCaptionBotoes.Item(ix).Substring(0, 1) = "&" Then
                    .Text = sCaptionBotoes.Item(ix)
                Else
                    .Text = "&" & sCaptionBotoes.Item(ix)
                End If
            End With

            ttSHPMSG.Controls.Add(btn(ix))

            If ix <= (sBotoes.Count - 1) Then
                ' ibtnLeftEndPos sums each button width plus a 4-pixel gap, giving the width of
                ' the button row.
                ibtnLeftEndPos = ibtnLeftEndPos + (btn(ix).Width + 4)
                ibtnTabIndex = btn(ix).Right + 4
            End If
        Next

        'Efetua o acerto de posição dos botões
        If lblMensagem.Width > ibtnLeftEndPos Then
            ' When the label is wider, the row is centred under it; a label at 47 and 300 wide
            ' with a 142-pixel row starts at 47 + 79 = 126.
            ibtnTabIndex = lblMensagem.Left + ((lblMensagem.Width - ibtnLeftEndPos) / 2)
            For ix = 0 To (sBotoes.Count - 1)
                With btn(ix)
                    .Location = New Point(ibtnTabIndex, .Top)
                End With
                ibtnTabIndex = btn(ix).Right + 4
            Next
        End If

        'PARAMETRIZAÇÃO DO FORM - Tem que setar o objeto antes para não esquecer o primeiro parâmetro da função
        With ttSHPMSG
            ' Size is zeroed and AutoSize set so the form grows to fit the controls already added.
            .Height = 0
            .Width = 0
            .AutoSize = True
            .Name = "frmMSG2"
            .AcceptButton = Nothing
            .KeyPreview = False
            .Text = sCaption
            .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            .MaximizeBox = False
            .MinimizeBox = False
        End With

        With lblMensagem
            If lblMensagem.Width > ibtnLeftEndPos Then
                ibtnLeftEndPos = lblMensagem.Width
            End If
            l = .Height
            .AutoSize = True
            .Size = New Size(ibtnLeftEndPos, l)
            .Refresh()
        End With

        With ttSHPMSG
            ibtnLeftEndPos = .Height
            l = .Width
            .AutoSize = True

            .Height = ibtnLeftEndPos + 10
        End With

        'Exibe o form
        MyMsgBox = ttSHPMSG.ShowDialog(oTela)
    End Function

    ''' <summary>
    ''' Mensagem padrão para confirmação de abandono e gravação (usado em coberturas)
    ''' </summary>
    ''' <param name="sTipo">F12 (Confirmação de gravação) F9 (Confirmação de Abandono)</param>
    Public Shared Function MsgDefault(ByVal sTipo As String) As DialogResult
        ' Both prompts preselect No; any other sTipo returns DialogResult.None.
        Select Case sTipo
            Case "F12"
                'Mensagem de confirmação de gravação
                'Complementar existente do CASE WorkStation já que difere...
                MsgDefault = MessageBox.Show("Confirma Alterações?", "Atenção", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            Case "F9"
                'Mensagem de confirmação do abandono de alterações
                MsgDefault = MessageBox.Show("Confirma Abandono?", "Atenção", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

        End Select
    End Function

    'FGC_MsgBox -> SvMsgBox

    ''' <summary>
    ''' Rotina que emite uma mensagem para o usuário
    ''' </summary>
    ''' <param name="sCaption">Caption da mensagem</param>
    ''' <param name="sMessage">Texto da mensagem</param>
    ''' <param name="pctIcone">Ícone associado</param>
    ''' <param name="sBotoes">Botões com respectivos dialogResults</param>
    ''' <param name="sCaptionBotoes">Descritivo dos botões</param>
    ''' <returns>DialogResult</returns>
    ''' <remarks>Copiado da WorkStation</remarks>
    Public Function SvMsgBox(ByVal sCaption As String,
                             ByVal sMessage As String,
                             ByVal pctIcone As System.Windows.Forms.MessageBoxIcon,
                             ByVal sBotoes As String,
                             ByVal sCaptionBotoes As String,
                             ByRef oTela As IWin32Window,
                             Optional ByVal dlgBtnDefault As DialogResult = DialogResult.None,
                             Optional oTextAlign As System.Drawing.ContentAlignment = Drawing.ContentAlignment.MiddleCenter) As DialogResult

        Dim sSTR As New SStrings

        'dialog results disponíveis para este formulário
        Dim dialogResults As New List(Of DialogResult)
        Dim sCaptions As New List(Of String)
        Dim inx As Integer
        Try
            inx = 0
            'Instanciação do formulário
            ttSHPMSG = New FormMessage

            'Ajeita o caption de mensagens para associar os botões
            If Right(sBotoes, 1) <> ";" Then sBotoes = sBotoes + ";"
            If Right(sCaptionBotoes, 1) <> ";" Then sCaptionBotoes = sCaptionBotoes + ";"

            ' The trailing semicolon makes Occurs equal the item count: "Yes;No" becomes "Yes;No;"
            ' and gives two buttons. Each item must be a DialogResult name or Enum.Parse throws.
            For inx = 1 To sSTR.Occurs(sBotoes, ";")
                dialogResults.Add(System.Enum.Parse(GetType(DialogResult), sSTR.RetString(sBotoes, ";", inx)))
            Next
            For inx = 1 To sSTR.Occurs(sCaptionBotoes, ";")
                sCaptions.Add(sSTR.RetString(sCaptionBotoes, ";", inx))
            Next

            'Resultado da caixa de diálogo escolhido pelo usuário
            SvMsgBox = MyMsgBox(sCaption, sMessage, pctIcone, dialogResults, sCaptions, dlgBtnDefault, oTextAlign, oTela)

            'Libera os objetos
            If ttSHPMSG IsNot Nothing Then
                ' Released after the dialog closes, so the next call builds a fresh form.
                ttSHPMSG.Dispose()
                ttSHPMSG = Nothing
            End If
        Catch ex As Exception
            'Quem chamou a rotina deve estar ciente do que está fazendo... não iremos dar tratamento
            Throw New Exception("Erro SvMsgBox" & vbNewLine & ex.Message)

        End Try

    End Function
End Class
