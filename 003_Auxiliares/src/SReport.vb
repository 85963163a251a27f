Imports System.Runtime.InteropServices

Public Class SReport

    ''' <summary>
    ''' Native entry point in DNReport.dll; all four strings are passed as ANSI BSTRs with the
    ''' stdcall convention.
    ''' </summary>
    <DllImportAttribute("DNReport.dll", EntryPoint:="SHPDLLReport", CharSet:=CharSet.Ansi, SetLastError:=False,
        CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function SHPDLLReport(
        <MarshalAsAttribute(UnmanagedType.AnsiBStr)> ByVal pRPF As String,
        <MarshalAsAttribute(UnmanagedType.AnsiBStr)> ByVal sFile As String,
        <MarshalAsAttribute(UnmanagedType.AnsiBStr)> ByVal sDirOut As String,
        <MarshalAsAttribute(UnmanagedType.AnsiBStr)> ByVal sPreview As String
        ) As Integer
    End Function

    ''' <summary>
    ''' The same entry point with plain ANSI strings, for Mono, which cannot marshal AnsiBStr.
    ''' </summary>
    <DllImportAttribute("DNReport.dll", EntryPoint:="SHPDLLReport", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.StdCall)>
    Private Shared Function SHPDLLReportMono(ByVal pRPF As String, ByVal sFile As String, ByVal sDirOut As String, ByVal sPreview As String) As Integer
    End Function

    ''' <summary>
    ''' Impressão do relatório
    ''' </summary>
    ''' <param name="pRPF">Template do relatório (*.rpf)</param>
    ''' <param name="sFile">Arquivo de dados (csv ou xml)</param>
    ''' <param name="opcRel">Opção de relatório</param>
    ''' <param name="oTela">Tela que controlará a execução do programa e que chamou o método</param>
    ''' <returns>Status de erro da impressão</returns>
    Public Shared Function Imprimir(ByVal pRPF As String, ByVal sFile As String, ByVal opcRel As String, ByRef oTela As IWin32Window) As Boolean
        'Atribui um diretório como default caso não tenha sido setado nenhum diretório no arquivo INI
        Dim sReportPath As String = "Report\"
        ' Returns True only when the native call returns nonzero; an exception shows an error box
        ' and returns False.
        Dim oWarning As New SMessages
        Try
            'Rotina que permite pegar o caminho da pasta que conterá os relatórios
            Publicas.objINI.VarIni("Report", "Dir Report", sReportPath, Publicas.sWinDir & "Clien.ini", "R")
            Publicas.objAUX.AjeitaPath(sReportPath, "\")

            'Execução do relatório
            If Type.GetType("Mono.Runtime") Is Nothing Then
                Imprimir = SHPDLLReport(pRPF, sFile, sReportPath, opcRel) <> 0
            Else
                Imprimir = SHPDLLReportMono(pRPF, sFile, sReportPath, opcRel) <> 0
            End If

            'Tratamento de erro
        Catch ex As Exception
            oWarning.SvMsgBox("Erro na Aplicação", ex.Message, MessageBoxIcon.Error, DialogResult.OK.ToString() & ";", "&Ok", oTela, DialogResult.None, ContentAlignment.MiddleCenter)
        End Try

    End Function


    ''' <summary>
    ''' Envia uma impressão para gerenciamento do cliente
    ''' </summary>
    ''' <param name="sMSG">Mensagem exibida</param>
    ''' <param name="pRPF">Template do relatório (*.rpf)</param>
    ''' <param name="sFile">Arquivo de dados</param>
    ''' <returns>Status da impressão</returns>
    Public Shared Function EnvImp(ByVal sMSG As String, ByVal pRPF As String, ByVal sFile As String, ByVal oTela As IWin32Window, Optional ByVal sCodloja As String = "") As Boolean
        ' Repeats the choice dialog until Cancel, so the user can preview, print and save in turn;
        ' the result of the last action is returned, or False when none was run.
        Dim cCaption As String = String.Empty
        Dim objMSG As SMessages = New SMessages
        Dim iTipoMSG As DialogResult
        iTipoMSG = Nothing

        iTipoMSG = DialogResult.Yes
        cCaption = "Atenção"

        If sCodloja <> String.Empty Then
            cCaption = cCaption & " - Loja: " & sCodloja
        End If

        ' oTela must be a Form; the cast runs outside the Try, so any other window type throws to
        ' the caller.
        If oTela IsNot Nothing Then
            'Evita qualquer outra interação com a janela principal
            CType(oTela, Form).Enabled = False
        End If

        Try
            'Exibe a caixa de messagem
            While iTipoMSG <> DialogResult.Cancel

                ' Passing iTipoMSG as the default preselects the last chosen option, Yes
                ' (Visualizar) the first time. Closing the box from its title bar also yields
                ' Cancel and ends the loop.
                iTipoMSG = objMSG.SvMsgBox(cCaption, sMSG, MessageBoxIcon.Question _
                                                      , DialogResult.Yes.ToString & ";" & _
                                                        DialogResult.No.ToString & ";" & _
                                                        DialogResult.OK.ToString & ";" & _
                                                        DialogResult.Cancel.ToString & ";" _
                                                      , "&Visualizar;&Imprimir;&Arquivo;&Cancelar;" _
                                                      , oTela _
                                                      , iTipoMSG _
                                                      , Drawing.ContentAlignment.MiddleCenter)

                'Selecionou alguma opção
                Select Case iTipoMSG
                    Case DialogResult.Yes 'Preview
                        ' "4", "2" and "9" are passed to the native engine for preview, print and
                        ' file output.
                        EnvImp = Imprimir(pRPF, sFile, "4", oTela)
                    Case DialogResult.No 'Imprimir
                        EnvImp = Imprimir(pRPF, sFile, "2", oTela)
                    Case DialogResult.OK 'Arquivo
                        EnvImp = Imprimir(pRPF, sFile, "9", oTela)
                End Select
            End While

        Catch ex As Exception
            'nada a fazer

        Finally
            'Libera usuário para interação com a janela principal
            If oTela IsNot Nothing Then
                ' Runs in Finally so the main window is re-enabled even after an exception.
                CType(oTela, Form).Enabled = True
            End If
        End Try
    End Function

End Class
