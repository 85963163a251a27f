Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text
Imports System.Windows.Forms

''' <summary>
''' Gathers general-purpose helpers into one class. It holds enumerations of numeric codes grouped
''' by module, plus helpers for number and string conversion, check digits (EAN, 11- and 14-digit
''' document numbers, modulo 10 and modulo 11), amounts in words, JSON building and JSON-to-XML
''' conversion, HTTP/FTP transfer, zip files, e-mail and Win32 window calls. Several helpers chain
''' together: SHPStrToInt and SHPStrToInt64 go through FormatDec, which uses Trunca, MyTrunc and
''' DivDecimal; Mod10 uses SomaByte; Extenso feeds three-digit groups to ExtensoMil. Waiting
''' messages follow a fixed order: IniciaShow or VerificaCep opens a FrmShowAlert, and FechaShow or
''' FechaShowAndNull closes it. Instance members read sSetPoint, which is captured from the current
''' culture when the object is built, and some members depend on objSTR, objINI, drEmpresa and Data,
''' which are declared outside this class.
''' </summary>
Public Class Auxiliar
    ''' <summary>
    ''' The values 360, 363, 365 and 366 coincide with members of Cadastro, so a stored number alone
    ''' does not tell which of these enums produced it.
    ''' </summary>
    Public Enum ModuloCadastro
        Tabelas_Auxiliares = 360
        Fabricante = 363
        Banco = 365
        Curva = 366
    End Enum

    ''' <summary>
    ''' 487 (PSICOTROPICO) also appears in ModuloProduto, ModuloEstoque, Controlados, Estoque and
    ''' ESPECIAIS, so comparisons made by number treat all of them as the same code.
    ''' </summary>
    Public Enum Cadastro
        PRODUTOS = 360
        CLIENTES = 361
        MALA_DIRETA = 362
        FABRICANTE_FORNECEDOR = 363
        TABELAS_ALTERNATIVAS = 364
        BANCOS = 365
        CURVAS = 366
        CONFIGURAÇÃO_DE_ETIQUETAS = 367
        PADRÃO_DE_SELEÇÃO = 368
        SOMENTE_ATIVAÇÃO = 369
        LIMPEZA_CLIENTE = 370
        PSICOTROPICO = 487
    End Enum

    ''' <summary>
    ''' Members are not declared in numeric order; each value is explicit, so reordering the lines
    ''' does not change any code.
    ''' </summary>
    Public Enum ModuloProduto
        Cadastro = 410
        Padrão_de_Seleção = 404
        Dados_Fiscais = 401
        Preço_Automático = 411
        Promoção = 407
        Rentabilidade = 408
        Somente_Ativação = 409
        Preço_Comunicação = 412
        Histórico = 402
        AlteraLinha = 614
        Controlado = 487
        ValorVendaZerado = 615

    End Enum

    ''' <summary>
    ''' 420 to 423 are also used by PREÇOS, so a value cast to the wrong enum still matches a member
    ''' name.
    ''' </summary>
    Public Enum ModuloCliente
        Cliente = 420
        Fechamento = 421
        CnpjBranco = 616
        Desconto = 601
        Arquivo_Magnetico = 422
        Limpeza_Cliente = 423

    End Enum

    Public Enum ModuloCompras
        Pedido = 460
        Transferência = 461
        Recepção = 463
        Condicao = 465
        Manutenção = 462
        Comunicação = 464
        Altera_Quantidade_Recepcao = 467
    End Enum

    ''' <summary>
    ''' 380 to 383 and 390 coincide with Estoque members, and 403 here is distinct from
    ''' Estoque.IMPRIME (385).
    ''' </summary>
    Public Enum ModuloEstoque
        Movimentação = 380
        Conciliação = 381
        Inventário = 382
        Manutenção_de_Nota = 383

        Fechamento_de_Inventario = 390
        Controlado = 487
        Imprime = 403
    End Enum

    ''' <summary>
    ''' These three values match Estoque.MOVIMENTAÇÃO_DE_ENTRADA, MOVIMENTAÇÃO_DE_SAÍDA and
    ''' TRANSFERENCIA.
    ''' </summary>
    Public Enum FuncMovimentacao
        Entrada = 386
        saida = 387
        Transferencia = 388
    End Enum

    ''' <summary>
    ''' 482 and 486 coincide with ESPECIAIS.ESTOQUE and ESPECIAIS.SINTEGRA.
    ''' </summary>
    Public Enum ModuloConfiguracao
        Lojas = 488
        DadosTerminal = 486
        Parâmetros = 482
        Banco_de_Dados = 485
        SHPUP = 490
        SHPDN = 491
    End Enum

    Public Enum Gerencia
        Relatorios = 618
    End Enum

    Public Enum ModuloOperacao
        Terminal = 323
    End Enum

    ''' <summary>
    ''' TERMINAIS (323) has the same value as ModuloOperacao.Terminal.
    ''' </summary>
    Public Enum Operacao
        FECHAMENTO = 320
        BACKUP = 321
        REORGANIZAÇÃO = 322
        TERMINAIS = 323
        TEF = 324
        RESTAURAÇÃO = 325
        PARÂMETROS = 326
        LIMPEZA = 327
    End Enum

    Public Enum Controlados
        Farmaceutico = 487
    End Enum

    Public Enum Checkout
        POSIÇÃO = 340
        CANCELAMENTO = 341
        QUITAÇÃO = 342
        SANGRIA = 343
        DEVOLUÇÃO = 344
        CANCELAMENTO_DE_ITEM = 345
        ABERTURA_DE_GAVETA = 346
        ABANDONAR_VENDA = 347
        ALTERAR_VENDEDOR = 348
        DÉBITOS_VENCIDOS = 349
        UTILIZAR_F2_TABELA = 350
        CADASTRAR_CLIENTE = 351
        CADASTRAR_DEPENDENTE = 352
        ACERTO_DE_CAIXA = 353
        VENDA_SEM_ESTOQUE = 354
        ALTERAR_PAGAMENTO = 355
        LIMITE_SUPERADO = 356
    End Enum

    Public Enum Estoque
        MOVIMENTAÇÃO = 380
        CATÁLOGO = 381
        INVENTÁRIO = 382
        PRODUTO = 383
        RECEPÇÃO = 384
        IMPRIME = 385
        MOVIMENTAÇÃO_DE_ENTRADA = 386
        MOVIMENTAÇÃO_DE_SAÍDA = 387
        TRANSFERENCIA = 388
        MANUTENCAO = 389
        FECHAMENTO_DE_INVENTARIO = 390
        PSICOTROPICO = 487
    End Enum

    ''' <summary>
    ''' 465 is IMPRIME here but Condicao in ModuloCompras, so code-based checks cannot tell the two
    ''' apart.
    ''' </summary>
    Public Enum COMPRAS
        COMPRAS_AUTOMÁTICO = 460
        REPOSIÇÃO = 461
        MANUTENÇÃO = 462
        RECEPÇÃO = 463
        COMUNICAÇÃO = 464
        IMPRIME = 465
        EXCLUSÃO_DE_PEDIDOS = 466
        ALTERA_QUANTIDADE_NA_RECEPCAO = 467
        DIFERENCA_DE_VALOR = 611
        TRANSFERENCIA_LOJAS = 999

    End Enum

    Public Enum PREÇOS
        PREÇO_AUTOMÁTICO = 420
        PREÇO_MANUAL = 421
        PROMOÇÃO = 422
        GERAÇÃO_DE_PROMOÇÃO = 423
        IMPRIME = 424
        COMUNICAÇÃO = 425
        PREÇO_DE_DISTRIBUIDORES = 426
    End Enum

    Public Enum FINANCEIRO
        CONTAS_À_PAGAR = 500
        CONTAS_À_RECEBER = 501
        RELATÓRIOS = 502
        DEMONSTRATIVO = 503
        QUITAÇÃO_GERAL = 504
        QUITAÇÃO_MANUAL = 505
        ALTERAR_VENCIMENTO = 506
        ALTERAR_PARCELAS = 507
        ALTERAR_VALOR = 508
        ESTORNO = 509
        ARQUIVO_MAGNÉTICO = 510
        CONTAS_BANCÁRIAS = 511
    End Enum

    Public Enum COMUNICAÇÃO
        COMUNICAÇÃO = 440
    End Enum

    Public Enum TIRATEIMA
        TIRA_TEIMA = 520
    End Enum

    Public Enum PONTO
        MANUTENÇÃO = 540
        LIMPEZA = 541
        RELATÓRIO = 542
    End Enum

    Public Enum ATENDIMENTO
        ATENDIMENTO = 560
        TELEVENDAS = 561
        UTILIZAR_F2_TABELA = 562
        ALTERAR_VENDEDOR = 563
        CADASTRAR_CLIENTE = 564
        CADASTRAR_DEPENDENTE = 565
        ABANDONAR_ORÇAMENTO = 566
        EFETUAR_TROCAS = 567
        LIBERAR_VENDA_CUSTO = 568
        CANCELAMENTO_DE_ITEM = 569
    End Enum

    Public Enum ESPECIAIS
        RELATÓRIOS_ESPECIAIS = 480
        RELATÓRIOS_MENSAIS = 481
        ESTOQUE = 482
        RENTABILIDADE = 483
        LUCRATIVIDADE = 484
        SINTEGRA = 486
        PSICOTROPICO = 487
    End Enum

    ''' <summary>
    ''' MÓDULO_DE_GERÊNCIA is declared between 303 and 304 but carries 314; members keep their
    ''' explicit values whatever their position.
    ''' </summary>
    Public Enum Modulos
        MÓDULO_DE_OPERAÇÃO = 300
        MÓDULO_DE_CHECKOUT = 301
        MÓDULO_DE_CADASTRO = 302
        MÓDULO_DE_ESTOQUE = 303

        MÓDULO_DE_GERÊNCIA = 314
        MÓDULO_DE_PRODUTO = 304
        MÓDULO_CLIENTE = 305
        MÓDULO_DE_COMUNICAÇÃO = 306
        MÓDULO_DE_COMPRAS = 307
        MÓDULO_DE_CONFIGURACAO = 308
        MÓDULO_FINANCEIRO = 309
        MÓDULO_TIRATEIMA = 310
        MÓDULO_PONTO = 311
        MÓDULO_ATENDIMENTO = 312
        MODULO_EXPEDICAO = 313
    End Enum


    ''' <summary>
    ''' Numbering starts at 1, so a variable of this type left at its default of 0 matches no named
    ''' member.
    ''' </summary>
    Public Enum tipoClienteEnum
        Normal = 1
        Crediario = 2
        ContaCorrente = 3
        Convenio = 4
        Pbm = 5
        ConvenioOnline = 6
    End Enum

    ''' <summary>
    ''' Local is 0, which is the value any unassigned TipoConexao variable holds.
    ''' </summary>
    Public Enum TipoConexao
        Local = 0
        Online = 1
    End Enum

    ''' <summary>
    ''' Read once when the instance is created, so a later culture change in the thread does not
    ''' reach SHPStrToInt or SHPStrToFloat on an existing instance.
    ''' </summary>
    Private sSetPoint As String = System.Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
    Private sSetPointMilhar As String = System.Globalization.NumberFormatInfo.CurrentInfo.NumberGroupSeparator

    ''' <summary>
    ''' Starts at 1, so the default value 0 means no member is selected.
    ''' </summary>
    Public Enum Fidelidade

        ElloMais = 1
        BrPoupa = 2

    End Enum

    Public Enum Integracao
        YANDEH = 1
    End Enum
    ''' <summary>
    ''' Fixed separators used by FormatDec, independent of the current culture; the comma is always
    ''' read as a decimal point there.
    ''' </summary>
    Private Const DecimalSeparator As Char = "."
    Private Const ThousandSeparator As Char = ","
    Public Const sData As String = "13/01/2021"
    Public Const sData2 As String = "13/01/21"
    Public Const sVer As String = "VERSÃO 1.0"
    Public lsPAF As New List(Of String) From
    {
        "SC"
    }

    Public _sURL As String = "http://vendor.example/sistema/login.aspx"
    ''' <summary>
    ''' Atributo responsável por guardar o tempo de término de leitura.
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared _iTimer As Int32

    ''' <summary>
    ''' Result of VerificaCep; sErro is empty on success and holds the exception message on failure.
    ''' </summary>
    Public Structure CEP
        Public sCep As String
        Public sRua As String
        Public sBairro As String
        Public sUf As String
        Public sCidade As String
        Public sErro As String
    End Structure

    ''' <summary>
    ''' Downloads sSite into sSalva synchronously and returns True only when the call finishes
    ''' without an exception; empty arguments return False without touching the disk.
    ''' </summary>
    Public Shared Function DownLoadSetup(ByVal sSite As String, ByVal sSalva As String) As Boolean
        Dim webClient As New WebClient()
        Dim sDir As New String(String.Empty)

        Try
            ' Set first so that every early exit, including the skipped If block, returns False.
            DownLoadSetup = False

            If sSite <> String.Empty AndAlso sSalva <> String.Empty Then

                ' The old file is removed before the download starts, so a failed download leaves
                ' no file at sSalva.
                If File.Exists(sSalva) Then
                    File.Delete(sSalva)
                End If

                sDir = Path.GetDirectoryName(sSalva)
                ' Path.GetDirectoryName gives the folder part; creating it first keeps
                ' DownloadFile from failing on a missing folder.
                If Not System.IO.Directory.Exists(sDir) Then System.IO.Directory.CreateDirectory(sDir)

                webClient.DownloadFile(sSite, sSalva)

                DownLoadSetup = True
            End If

        Catch ex As Exception
            DownLoadSetup = False
        Finally
            ' Runs on success, on failure and on empty input, so the WebClient is released in
            ' every case.
            webClient.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Same steps as DownLoadSetup, but awaits DownloadFileTaskAsync on a WebClient supplied and
    ''' kept by the caller, which is not disposed here; the result is whether the file exists after
    ''' the await.
    ''' </summary>
    Public Shared Async Function DownLoadArquivoAsync(ByVal oDown As WebClient, ByVal sSite As String, ByVal sSalva As String) As System.Threading.Tasks.Task(Of Boolean)
        Dim sDir As New String(String.Empty)
        Dim bRet As Boolean
        Dim oTask As System.Threading.Tasks.Task

        Try
            bRet = False

            If sSite <> String.Empty AndAlso sSalva <> String.Empty Then

                If File.Exists(sSalva) Then
                    File.Delete(sSalva)
                End If

                sDir = Path.GetDirectoryName(sSalva)
                If Not System.IO.Directory.Exists(sDir) Then
                    System.IO.Directory.CreateDirectory(sDir)
                End If

                ' New Uri throws on a malformed address, which reaches the Catch and comes back
                ' wrapped.
                oTask = oDown.DownloadFileTaskAsync(New System.Uri(sSite), sSalva)
                Await oTask
                ' Success is judged by the file on disk, not by the task alone.
                bRet = File.Exists(sSalva)
            End If
            Return bRet
        Catch ex As Exception
            ' Rethrows as a plain Exception, so callers cannot catch WebException by type; only
            ' the message, with this prefix, survives.
            Throw New Exception("DownLoadArquivoAsync: " & vbCrLf & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Looks up a postal code through oCorreio.consultaCEP while a FrmShowAlert shows a waiting
    ''' message on wTela; text fields come back upper-cased, and street, district and city also pass
    ''' through objSTR.SemAcento.
    ''' </summary>
    Public Function VerificaCep(ByVal wTela As System.Windows.Forms.IWin32Window, ByVal sCep As String) As CEP
        Dim oMsg As FrmShowAlert = New FrmShowAlert
        Dim oCorreio As Correios.CorreiosApi = New Correios.CorreiosApi()
        Dim oEndereco As Correios.CorreiosServiceReference.enderecoERP = New Correios.CorreiosServiceReference.enderecoERP()

        Try
            ' The result is created before the lookup so the Catch can write sErro into it.
            VerificaCep = New CEP
            oMsg.lblMSG.Text = "Verificando CEP"
            ' Show and Refresh paint the message before the blocking lookup starts; without
            ' Refresh the form could stay blank until the call returns.
            oMsg.Show(wTela)
            oMsg.Refresh()

            oEndereco = oCorreio.consultaCEP(sCep.Trim)

            VerificaCep.sCep = oEndereco.cep
            VerificaCep.sRua = objSTR.SemAcento(oEndereco.end.ToString.ToUpper)
            VerificaCep.sBairro = objSTR.SemAcento(oEndereco.bairro.ToString.ToUpper)
            VerificaCep.sCidade = objSTR.SemAcento(oEndereco.cidade.ToString.ToUpper)
            ' The state is only upper-cased, not passed through SemAcento like the other text
            ' fields.
            VerificaCep.sUf = oEndereco.uf.ToString.ToUpper

        Catch ex As Exception
            ' Fields already filled before the failure keep their values, so callers must test
            ' sErro rather than look for empty fields.
            VerificaCep.sErro = ex.Message
        Finally
            ' Runs in every path, so the waiting form is closed even when the lookup throws.
            FechaShow(oMsg)
        End Try
    End Function

    ''' <summary>
    ''' Shows sMensagem in a FrmShowAlert held by the caller's variable; a positive iMiliSegundos
    ''' waits that long and then closes and releases the form, zero leaves it open for a later
    ''' FechaShow.
    ''' </summary>
    Public Shared Sub IniciaShow(ByRef oMsg As FrmShowAlert, ByVal sMensagem As String, _
                               ByVal oTela As System.Windows.Forms.IWin32Window, _
                               Optional ByVal iMiliSegundos As Int32 = 0, _
                               Optional bUnicaTelas As Boolean = False)
        Dim iSleep As Int32 = 0
        Dim bExec As Boolean


        Try

            ' A negative value still sleeps for its absolute value but, failing the test below,
            ' leaves the form open: -500 waits half a second and keeps it on screen.
            iSleep = Math.Abs(iMiliSegundos)
            ' bExec is True when bUnicaTelas is False, so a new form is created on every call;
            ' with bUnicaTelas True an existing form is reused and only its text changes.
            bExec = (Not bUnicaTelas OrElse (bUnicaTelas AndAlso oMsg Is Nothing))

            If bExec Then  'SE ABRIR A TELA
                oMsg = New FrmShowAlert
            End If

            With oMsg
                .lblMSG.Text = sMensagem
                If bExec Then 'SE ABRIR A TELA 
                    ' Only a newly created form is shown; a reused one is already visible and just
                    ' gets the new text and repaint.
                    .Show(oTela)
                End If

                ' Both refreshes force a repaint now, because the thread may sleep or start
                ' blocking work right after this call.
                .Refresh()
                .lblMSG.Refresh()
            End With

            If iSleep > 0 Then
                System.Threading.Thread.Sleep(iSleep)  'MILISEGUNDOS
            End If

            ' The form is closed only for a positive value, and the caller's variable is set to
            ' Nothing through ByRef so a later bUnicaTelas call builds a new form.
            If iMiliSegundos > 0 Then
                oMsg.Close()
                oMsg.Dispose()
                oMsg = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Closes and disposes the form if one exists and sets the caller's variable to Nothing; a
    ''' Nothing argument does nothing.
    ''' </summary>
    Public Shared Sub FechaShowAndNull(ByRef oMsg As FrmShowAlert)
        If oMsg IsNot Nothing Then
            If oMsg.Visible Then
                oMsg.Close()
            End If

            oMsg.Dispose()
            oMsg.Refresh()
            oMsg = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Clears the text, lets pending window messages run through DoEvents so the blank label
    ''' paints, then closes and disposes; the caller's variable keeps its reference, and any
    ''' exception, including one from a Nothing form, is swallowed.
    ''' </summary>
    Public Shared Sub FechaShow(ByRef oMsg As FrmShowAlert)
        Try
            oMsg.lblMSG.Text = ""
            oMsg.Refresh()
            Application.DoEvents()
            oMsg.Close()
            oMsg.Dispose()
        Catch ex As System.InvalidOperationException

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sends a TAB keystroke to the active window, moving focus to the next control.
    ''' </summary>
    Public Shared Sub TabWindows()
        Try
            SendKeys.Send("{TAB}")
        Catch ex As Exception
            Throw New Exception("TabWindows" & vbCrLf & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Returns True when sEan is a digits-only EAN of 8, 12, 13 or 14 characters whose last digit
    ''' matches the weighted modulo-10 check.
    ''' </summary>
    Public Shared Function ValidaEAN(ByVal sEan As String) As Boolean
        Dim iMultEan(12) As Integer
        Dim iSoma, iDezena, iEan As Integer

        'EXPRESSÃO REGULAR - RETIRA TODO CARACTER NÃO NUMÉRICO
        If sEan <> System.Text.RegularExpressions.Regex.Replace(sEan, "[^0-9]", "") Then
            ' The regex strips every non-digit; if the result differs from the input, the code
            ' held spaces, letters or signs. An empty string passes this test but fails the length
            ' test below.
            Return False
        End If

        ' Left-padding every accepted length to 14 keeps the digit just before the check digit at
        ' an odd position from the right, so one fixed weight table serves all formats.
        Select Case sEan.Length
            Case 8 : sEan = "000000" & sEan
            Case 12 : sEan = "00" & sEan
            Case 13 : sEan = "0" & sEan
            Case 14
            Case Else : Return False
        End Select

        'ONDE A MULTIPLICAÇÃO DO PRIMEIRO DIAGITO ATÉ O ÚLTIMO
        'SE FOR MULTIPLICADO POR 1 OU 3 É SOMADO NUMA VARIÁVEL
        'O ÚLTIMO DIGITO É RETIRADO E COMPARADO COM A DEZENA
        'DA SOMA PARA SABER SE HOUVE REALMENTE UM ERRO 
        'NA LEITURA OU DIGITAÇÃO

        'ONDE A MULTIPLICAÇÃO DO PRIMEIRO DIAGITO ATÉ O ÚLTIMO
        'SE FOR MULTIPLICADO POR 1 OU 3, É SOMADO NUMA VARIÁVEL
        iMultEan(0) = Integer.Parse(sEan.Chars(0).ToString) * 3
        ' Weights alternate 3 and 1 from index 0 through 12. For 1234567890128, padded to
        ' 01234567890128, the products are 0,1,6,3,12,5,18,7,24,9,0,1,6 and sum to 92; (10 - 92
        ' Mod 10) Mod 10 is 8, which equals the last digit, so the code is valid.
        iMultEan(1) = Integer.Parse(sEan.Chars(1).ToString)
        iMultEan(2) = Integer.Parse(sEan.Chars(2).ToString) * 3
        iMultEan(3) = Integer.Parse(sEan.Chars(3).ToString)
        iMultEan(4) = Integer.Parse(sEan.Chars(4).ToString) * 3
        iMultEan(5) = Integer.Parse(sEan.Chars(5).ToString)
        iMultEan(6) = Integer.Parse(sEan.Chars(6).ToString) * 3
        iMultEan(7) = Integer.Parse(sEan.Chars(7).ToString)
        iMultEan(8) = Integer.Parse(sEan.Chars(8).ToString) * 3
        iMultEan(9) = Integer.Parse(sEan.Chars(9).ToString)
        iMultEan(10) = Integer.Parse(sEan.Chars(10).ToString) * 3
        iMultEan(11) = Integer.Parse(sEan.Chars(11).ToString)
        iMultEan(12) = Integer.Parse(sEan.Chars(12).ToString) * 3

        'COM ESSA INSTRUÇÃO, FAZ A SOMA DOS DIGITOS
        iSoma = iMultEan(0) + iMultEan(1) + iMultEan(2) + iMultEan(3) + _
                iMultEan(4) + iMultEan(5) + iMultEan(6) + iMultEan(7) + _
                iMultEan(8) + iMultEan(9) + iMultEan(10) + iMultEan(11) + iMultEan(12)

        'COM ESSA INSTRUÇÃO, PEGA A DEZENA SUPERIOR DA SOMA
        iDezena = (10 - (iSoma Mod 10)) Mod 10
        'ÚLTIMO DÍGITO DO CÓDIGO DE BARRA
        iEan = Integer.Parse(sEan.Chars(13).ToString)

        'TESTES PARA CONFERIR SE O EAN É VERDADEIRO 
        'OU SE HOUVE ALGUM ERRO NA DIGITAÇÃO OU LEITURA
        'COM ESSA INSTRUÇÃO, COMPARA-SE A DEZENA DA SOMA COM 
        'A FINALIZAÇÃO OU EAN
        If iDezena <> iEan Then
            ' The outer Mod 10 turns a sum already ending in 0 into check digit 0 instead of 10.
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' TORNA IINTENCIONAL HOOK GLOBAL PARA KEYPEESS OU KEYDOWN PARA TABULAR
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub EnterTAB(ByRef e As System.Windows.Forms.KeyEventArgs)
        e.SuppressKeyPress = True
        System.Windows.Forms.SendKeys.Send("{TAB}")

    End Sub
    ''' <summary>
    ''' Key-press variant: Handled stops the typed character, usually Enter, from reaching the
    ''' control before focus moves on.
    ''' </summary>
    Public Sub EnterTAB(ByRef e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
        System.Windows.Forms.SendKeys.Send("{TAB}")
    End Sub

    ''' <summary>
    ''' Writes the TEMP environment value into the ByRef argument;
    ''' Environment.GetEnvironmentVariable returns Nothing when the variable is not set.
    ''' </summary>
    Public Sub GetWindowsTemp(ByRef tmpDirString As String)
        ' Get path to temp directory.
        tmpDirString = Environment.GetEnvironmentVariable("TEMP")
    End Sub
    ''' <summary>
    ''' Fills the Windows and system folders; both go through AjeitaPath, so each ends with a
    ''' backslash.
    ''' </summary>
    Public Sub GetWindowsDir(ByRef winDirString As String, _
                             Optional ByRef sysDirString As String = "")
        ' Assign Windows directory to string.
        winDirString = Environment.GetEnvironmentVariable("SystemRoot")
        ' Assign System directory to string.
        sysDirString = System.Environment.SystemDirectory
        AjeitaPath(winDirString)
        AjeitaPath(sysDirString)
    End Sub
    ''' <summary>
    ''' The temp folder set here is the raw TEMP value, without the trailing backslash the other two
    ''' paths receive.
    ''' </summary>
    Public Sub GetWindowsDir(ByRef winDirString As String, _
                             ByRef sysDirString As String, _
                             ByRef tmpDirString As String)
        GetWindowsDir(winDirString, sysDirString)
        tmpDirString = Environment.GetEnvironmentVariable("TEMP")

    End Sub
    ''' <summary>
    ''' Returns oDefault when oConteudo is Nothing, otherwise oConteudo unchanged.
    ''' </summary>
    Public Function GetValueNothing(ByVal oConteudo As Object, _
                          Optional ByVal oDefault As Object = "") As Object
        Try
            ' IIf evaluates both arguments before choosing, so neither should be an expression
            ' with side effects.
            Return IIf(oConteudo IsNot Nothing, oConteudo, oDefault)
        Catch ex As Exception
            Return oDefault
        End Try
    End Function
    ''' <summary>
    ''' Same as GetValueNothing but tests for DBNull.Value, the marker for null data-table fields; a
    ''' Nothing argument is returned as Nothing.
    ''' </summary>
    Public Function GetValueDBNull(ByVal sConteudo As Object, _
                          Optional ByVal sDefault As Object = "") As Object
        Try
            Return IIf(sConteudo IsNot DBNull.Value, sConteudo, sDefault)
        Catch ex As Exception
            Return sDefault
        End Try
    End Function
    ''' <summary>
    ''' Returns the value as Decimal when TestNumero accepts it under the current culture, otherwise
    ''' oDefault.
    ''' </summary>
    Public Function GetValueDecimal(ByVal oConteudo As Object, _
                                    Optional ByVal oDefault As Decimal = 0) As Object
        Try
            ' IIf evaluates Convert.ToDecimal even for text TestNumero rejects; that conversion
            ' throws, and the Catch is what returns oDefault in that case.
            Return IIf(TestNumero(oConteudo), System.Convert.ToDecimal(oConteudo), oDefault)
        Catch ex As Exception
            Return oDefault
        End Try
    End Function

    ''' <summary>
    ''' Formats a numeric string with decimalInt decimal places, truncating by default; a comma in
    ''' the input is read as the decimal point, so the input must not carry group separators.
    ''' </summary>
    Public Function FormatDec(ByVal numeroString As String, _
                              ByVal decimalInt As Int32, _
                     Optional ByVal bTrunca As Boolean = True) As String
        Dim sFormat As String
        Dim sRetorno As String

        Try
            sFormat = String.Empty
            ' Val reads only a dot as the decimal point, so commas become dots first: "1,2345"
            ' becomes "1.2345".
            numeroString = numeroString.Replace(ThousandSeparator, ".")

            ' Builds one zero per decimal place; with 2 the final pattern is "0.00".
            For i As Integer = 1 To decimalInt
                sFormat &= "0"
            Next

            sFormat = "0." & sFormat

            If bTrunca Then
                ' For "1,2345" with 2 places: Val gives 1.2345, Trunca keeps 1.23, and Format
                ' writes it with the current culture's decimal separator, so the output can
                ' contain a comma again.
                sRetorno = Trim(Format(Trunca(Val(numeroString), decimalInt), sFormat))
            Else
                sRetorno = Trim(Format(Val(numeroString), sFormat))
            End If

            numeroString = numeroString.Replace(DecimalSeparator, ThousandSeparator)

            Return sRetorno

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Rounds half up at Casas places by shifting one extra digit left, adding 5 and truncating:
    ''' 2.345 with 2 places gives 2345 + 5 = 2350, /10 = 235, then /100 = 2.35.
    ''' </summary>
    Public Function Arred(ByVal Numero As Double, ByVal Casas As Int32) As Double
        Try
            ' Any exception, including overflow in DivDecimal for large Casas, returns 0 instead
            ' of propagating.
            Return Math.Truncate((Numero * DivDecimal(Casas + 1) + 5) / 10) / DivDecimal(Casas)
        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Decimal overload with the same shift-add-truncate steps; decimal arithmetic keeps values
    ''' such as 2.345 exact, where the Double overload works on the nearest binary value.
    ''' </summary>
    Public Function Arred(ByVal Numero As Decimal, ByVal Casas As Int32) As Decimal
        Try
            Return System.Decimal.Truncate(((Numero * DivDecimal(Casas + 1)) + 5) / 10) / DivDecimal(Casas)
        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Returns 10 raised to QtCDecimais as Int32: 0 or a negative count gives 1, 3 gives 1000, and
    ''' 10 or more overflows Int32 and throws.
    ''' </summary>
    Private Function DivDecimal(ByVal QtCDecimais As Int32) As Int32
        Dim i As Int32
        DivDecimal = 1
        For i = 1 To QtCDecimais
            DivDecimal = DivDecimal * 10
        Next

    End Function

    ''' <summary>
    ''' Trims pathString and appends sTerminal unless it already ends with it; an empty path stays
    ''' empty, so callers do not get a bare "\".
    ''' </summary>
    Public Sub AjeitaPath(ByRef pathString As String, _
                          Optional ByVal sTerminal As String = "\")

        pathString = Trim(pathString)

        ' Right(pathString, 1) compares one character, so sTerminal is expected to be a single
        ' character.
        If pathString <> String.Empty AndAlso _
           Not Right(pathString, 1) = sTerminal Then

            pathString &= sTerminal

        End If

    End Sub

#Region " Declarações API "

    ''' <summary>
    ''' ShowWindow command values; WinTop000 uses SW_RESTORE to bring back a minimized window.
    ''' </summary>
    Private Const SW_HIDE As Integer = 0
    Private Const SW_SHOWNORMAL As Integer = 1
    Private Const SW_NORMAL As Integer = 1
    Private Const SW_SHOWMINIMIZED As Integer = 2
    Private Const SW_SHOWMAXIMIZED As Integer = 3
    Private Const SW_MAXIMIZE As Integer = 3
    Private Const SW_SHOWNOACTIVATE As Integer = 4
    Private Const SW_SHOW As Integer = 5
    Private Const SW_MINIMIZE As Integer = 6
    Private Const SW_SHOWMINNOACTIVE As Integer = 7
    Private Const SW_SHOWNA As Integer = 8
    Private Const SW_RESTORE As Integer = 9
    Private Const SW_SHOWDEFAULT As Integer = 10
    Private Const SW_MAX As Integer = 10

    Private Const VER_PLATFORM_WIN32s As Integer = 0
    Private Const VER_PLATFORM_WIN32_WINDOWS As Integer = 1
    Private Const VER_PLATFORM_WIN32_NT As Integer = 2

    Private Const SPIF_UPDATEINIFILE As Integer = 1
    Private Const SPIF_SENDWININICHANGE As Integer = 2
    Private Const SPIF_SENDCHANGE As Integer = SPIF_SENDWININICHANGE

    ''' <summary>
    ''' Joins or separates the input queues of two threads; WinTop000 attaches its target to the
    ''' foreground thread so SetForegroundWindow is accepted, then detaches.
    ''' </summary>
    Declare Ansi Function AttachThreadInput Lib "user32" ( _
      ByVal idAttach As Int32, _
      ByVal idAttachTo As Int32, _
      ByVal fAttach As Boolean) As Boolean

    Declare Ansi Function BringWindowToTop Lib "user32" ( _
      ByVal hWND As Int32) As Int32

    Declare Ansi Function GetForegroundWindow Lib "user32" ( _
    ) As System.IntPtr

    Declare Ansi Function GetWindowTextA Lib "user32" ( _
      ByVal hwnd As Int32, _
      ByVal lpString As String, _
      ByVal cch As Int32) As Int32

    Private Declare Ansi Function GetWindowThreadProcessId Lib "user32" _
        (ByVal hwnd As System.IntPtr, _
         ByVal lpdwProcessId As System.IntPtr) As Integer

    Declare Ansi Function IsIconic Lib "user32" ( _
      ByVal hWnd As Int32) As Boolean

    Declare Ansi Function SetForegroundWindow Lib "user32" ( _
      ByVal hWnd As System.IntPtr) As Boolean

    Declare Auto Function ShowWindow Lib "user32" ( _
      ByVal hWnd As Int32, _
      ByVal nCmdShow As Int32) As Int32

    ''' <summary>
    ''' Reads or writes a system setting selected by iAction; WinTop000 uses it for the foreground
    ''' lock timeout.
    ''' </summary>
    Declare Ansi Function SystemParametersInfo Lib "user32" Alias "SystemParametersInfoA" ( _
      ByVal iAction As Int32, _
      ByVal iParam As Int32, _
      ByRef pvParam As Int32, _
      ByVal fWinIni As Int32) As Int32

    Declare Ansi Sub keybd_event Lib "user32.DLL" _
        (ByVal sTela As Byte, ByVal sScan As Byte, _
        ByVal dwFlags As Int32, ByVal dwExtraInfo As Int32)

    ''' <summary>
    ''' Win32 call that returns whether a network connection is available and writes connection
    ''' flags into iDescription.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("wininet.dll")> _
    Public Shared Function InternetGetConnectedState( _
        ByRef iDescription As Int32, _
        ByVal iReservedValue As Int32) As Boolean
    End Function

#End Region

    Public Function Cript(ByVal sValor As String, ByVal cTipo As Char) As String

        Dim iPos As Int32
        Dim sLetra As Byte
        Dim sCripto As String = String.Empty


        Select Case cTipo
            Case "N"
                For iPos = 0 To sValor.Length - 1
                    ' Convert.ToByte throws OverflowException for characters above code 255, and
                    ' there is no Catch here.
                    sLetra = Convert.ToByte(sValor.Chars(iPos))
                    sLetra = Not sLetra
                    sCripto &= Convert.ToChar(sLetra)
                Next iPos

            Case "X"
                For iPos = 0 To sValor.Length - 1
                    ' ChrW of the XOR result rebuilds the character, so only the low bits covered
                    ' by &H17 change.
                    sCripto &= ChrW(&H17 Xor Asc(sValor.Chars(iPos)))
                Next iPos
        End Select

        Return sCripto

    End Function

    ''' <summary>
    ''' Appends sMsg to a log file chosen by sTipo, but only when the "Verifica" key in online.ini
    ''' in the current directory is "S"; returns True when logging is off or succeeds and False on
    ''' any error.
    ''' </summary>
    Public Function Debug(ByVal sMsg As String, ByVal sTipo As String, _
                          ByVal bApaga As Boolean) As Boolean

        Dim bDebug As Boolean
        Dim oDSW As StreamWriter = Nothing
        Dim aCoin As String = "N"
        Dim oData As Data = New Data

        Try
            Debug = True

            ' aCoin starts as "N" and is passed in for objINI.VarIni to fill from the file.
            objINI.VarIni("Debug", "Verifica", aCoin, CurDir() & "\online.ini", "RW")

            bDebug = aCoin = "S"

            If bDebug Then

                ' "C", "L" and "P" pick fixed files on drive C; any other type leaves oDSW
                ' Nothing, the With block then throws, and the Catch returns False.
                Select Case sTipo.ToUpper
                    Case "C"
                        If bApaga AndAlso File.Exists("c:\DebugCli.cfg") Then
                            File.Delete("c:\DebugCli.cfg")
                        End If

                        ' bApaga deletes the file first, so the log restarts; otherwise
                        ' OpenOrCreate keeps the old content.
                        oDSW = New StreamWriter(New FileStream("c:\DebugCli.cfg", FileMode.OpenOrCreate), System.Text.Encoding.Default)

                    Case "L"
                        If bApaga AndAlso File.Exists("c:\DebugLocal.cfg") Then
                            File.Delete("c:\DebugLocal.cfg")
                        End If

                        oDSW = New StreamWriter(New FileStream("c:\DebugLocal.cfg", FileMode.OpenOrCreate), System.Text.Encoding.Default)

                    Case "P"
                        If bApaga AndAlso File.Exists("c:\DebugProd.cfg") Then
                            File.Delete("c:\DebugProd.cfg")
                        End If

                        oDSW = New StreamWriter(New FileStream("c:\DebugProd.cfg", FileMode.OpenOrCreate), System.Text.Encoding.Default)

                End Select

                With oDSW
                    ' Moving to the end of the stream makes each write an append, because
                    ' OpenOrCreate opens at position 0.
                    .BaseStream.Position = .BaseStream.Length
                    ' Each line begins with the billing date from drEmpresa and the current time
                    ' as formatted by Data, then the message followed by an extra blank line.
                    .WriteLine(oData.DToS(drEmpresa("DTA_FATURAMENTO")) & " " & oData.DToHS(Date.Now) & " => " & sMsg & vbCrLf)
                    .Close()

                End With
            End If

        Catch ex As Exception

            Debug = False

        Finally
            If oDSW IsNot Nothing Then
                oDSW.Close()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Downloads a small version file over FTP for type "C" or "P" and returns True when the date
    ''' it holds, read through Data.CToD, is later than sVersao.
    ''' </summary>
    Public Shared Function VerificaVersao(ByVal cTipo As String, ByVal sVersao As String) As Boolean
        Dim sSitePI As String = String.Empty
        Dim oDown As System.Net.FtpWebRequest
        Dim ftpStream As Stream
        Dim sConteudo As String = String.Empty
        Dim oData As Data = New Data


        Try

            VerificaVersao = False
            ' Any other cTipo leaves sSitePI empty, FtpWebRequest.Create then throws, and the
            ' Catch shows a message and returns False.
            Select Case cTipo
                Case "C"
                    sSitePI = "ftp://ftp.vendor.example/Versao/ClienteOnLine/Ver30/Versao30.txt"

                Case "P"
                    sSitePI = "ftp://ftp.vendor.example/Versao/ProdutoOnLine/Ver20/Versao20.txt"

            End Select

            oDown = DirectCast(System.Net.FtpWebRequest.Create(sSitePI), System.Net.FtpWebRequest)
            oDown.Method = System.Net.WebRequestMethods.Ftp.DownloadFile
            oDown.Credentials = New System.Net.NetworkCredential("<FTP_USER>", "<FTP_PASSWORD>")

            Using oResp As System.Net.FtpWebResponse = DirectCast(oDown.GetResponse, System.Net.FtpWebResponse)
                ftpStream = oResp.GetResponseStream
                Using oReader As New StreamReader(ftpStream, System.Text.Encoding.Default)
                    sConteudo = oReader.ReadToEnd()
                End Using
            End Using

            ' Both strings are read as dates by Data.CToD, so the file content and sVersao must
            ' share a format CToD accepts.
            If oData.CToD(sConteudo) > oData.CToD(sVersao) Then
                VerificaVersao = True
            End If

        Catch ex As System.Exception
            ' The error goes to a message box on the UI before False is returned, so this call is
            ' meant for an interactive thread.
            MessageBox.Show(ex.Message, "Erro VerificaVersao", MessageBoxButtons.OK, MessageBoxIcon.Error)
            VerificaVersao = False

        End Try

    End Function
    ''' <summary>
    ''' Extracts the ZIP at sCaminho into sDestino; it returns True or throws, never False.
    ''' ZipFile.ExtractToDirectory throws if a file being extracted already exists in the
    ''' destination.
    ''' </summary>
    Public Function descompactar(ByVal sCaminho As String, ByVal sDestino As String) As Boolean

        Try

            descompactar = False

            'sCaminho - Caminho do arquivo ZIP
            'sDestino - Caminho onde será descompactado
            System.IO.Compression.ZipFile.ExtractToDirectory(sCaminho, sDestino)

            descompactar = True

        Catch ex As Exception
            Throw New Exception("Erro Descompactar" & vbCrLf & ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Recomputes the two check digits of an 11- or 14-digit document number and compares the
    ''' rebuilt string with the input, which must be digits only, without dots, dashes or slashes.
    ''' </summary>
    Public Function ValidCGCPF(ByVal numeroString As String) As Boolean

        Dim Numero As String
        Dim CIC As Boolean
        '
        ' // Verifique qual o tipo do documento CIC:11 ou CGC:14
        '
        Numero = String.Empty
        ' 11 digits keep the first 9 and weights keep growing; 14 digits keep the first 12 and
        ' weights cycle from 2 to 9. Other lengths leave Numero empty, so the rebuilt string is
        ' only two characters.
        Select Case numeroString.Length

            Case 11
                Numero = Mid(numeroString, 1, 9)
                CIC = False
            Case 14
                Numero = Mid(numeroString, 1, 12)
                CIC = True
        End Select
        '
        '// calculo dos digitos verificadores
        '
        Dim i, t, vrf As Integer
        ' Two passes: the second includes the digit appended by the first, so its weights run one
        ' position further.
        For vrf = 1 To 2
            t = 2
            Dim Soma As Integer = 0
            For i = Numero.Length To 1 Step -1
                Soma += (Asc(Numero(i - 1)) - 48) * t
                t += 1
                ' For 14 digits the weight returns to 2 after 9; for 11 digits it keeps growing to
                ' 10 and 11.
                If t > 9 Then
                    If CIC Then
                        t = 2
                    End If
                End If
            Next

            ' Mod binds tighter than the minus, so this is 11 - (Soma Mod 11). For 11144477735 the
            ' first pass sums 162, remainder 8, digit 3; the second sums 204, remainder 6, digit
            ' 5, rebuilding the input exactly.
            Dim d As Integer = 11 - Soma Mod 11
            If d >= 10 Then
                d = 0
            End If

            ' Results of 10 or 11 were set to 0 above, so exactly one digit character is appended
            ' per pass.
            Numero = Numero & Chr(d + Asc("0"))
        Next

        ' True only on an exact string match, so any punctuation or padding in the input gives
        ' False.
        ValidCGCPF = numeroString = Numero

    End Function

    ''' <summary>
    ''' Tries to make hWnd the foreground window: it restores the window if minimized, returns at
    ''' once if it is already in front, and otherwise joins thread inputs and, if needed, lowers the
    ''' foreground lock timeout for a second attempt.
    ''' </summary>
    Public Function WinTop000(ByVal hWnd As Int32) As Boolean
        Const SPI_GETFOREGROUNDLOCKTIMEOUT As Integer = &H2000
        Const SPI_SETFOREGROUNDLOCKTIMEOUT As Integer = &H2001
        Const SPIF_SENDCHANGE As Integer = &H2
        Dim ForeThread As Double, AppThread As Double, lOldTimeOut As Double
        Dim ver As OperatingSystem = Environment.OSVersion
        Dim plataforma As PlatformID = ver.Platform


        ' A minimized window is restored first, because bringing an iconic window forward would
        ' leave it minimized.
        If IsIconic(hWnd) Then
            Call ShowWindow(hWnd, SW_RESTORE)
        End If

        ' The function returns True here without further calls; in the other branches it ends
        ' False unless the attach attempt succeeds.
        If GetForegroundWindow() = CType(hWnd, IntPtr) Then
            WinTop000 = True

        ElseIf (plataforma = PlatformID.Win32NT AndAlso ver.Version.Major > 4) OrElse _
               (plataforma = PlatformID.Win32Windows AndAlso _
                (ver.Version.Major > 4 OrElse (ver.Version.Major = 4 AndAlso ver.Version.Minor > 0))) Then
            ' Windows 2000 ou superior, Windows 98 ou ME; as demais versões não são suportadas

            WinTop000 = False
            ' AppThread gets the thread of the current foreground window and ForeThread the thread
            ' that owns hWnd; thread ids are held in Double and converted on each call.
            AppThread = GetWindowThreadProcessId(GetForegroundWindow, IntPtr.Zero)
            ForeThread = GetWindowThreadProcessId(CType(hWnd, IntPtr), IntPtr.Zero)

            ' While the two threads share input, SetForegroundWindow is accepted; detaching right
            ' after restores normal input handling, and the result is read back from
            ' GetForegroundWindow.
            If AttachThreadInput(ForeThread, AppThread, True) Then
                BringWindowToTop(hWnd)
                SetForegroundWindow(CType(hWnd, IntPtr))
                AttachThreadInput(ForeThread, AppThread, False)
                WinTop000 = GetForegroundWindow() = CType(hWnd, IntPtr)
            End If

            ' Second attempt: the lock timeout is read, set to 0 so the system allows the focus
            ' change, and then put back.
            If Not WinTop000 Then
                SystemParametersInfo(SPI_GETFOREGROUNDLOCKTIMEOUT, 0, _
                                         lOldTimeOut, 0)

                SystemParametersInfo(SPI_SETFOREGROUNDLOCKTIMEOUT, 0, _
                                         0, SPIF_SENDCHANGE)

                BringWindowToTop(hWnd)
                SetForegroundWindow(CType(hWnd, IntPtr))

                ' Writes the saved timeout back and broadcasts the change; this step runs whether
                ' or not the second attempt moved the window.
                SystemParametersInfo(SPI_SETFOREGROUNDLOCKTIMEOUT, 0, _
                                         lOldTimeOut, SPIF_SENDCHANGE)


            End If
        End If

    End Function

    Public Sub SHWinVer(ByRef plataformaUShort As UInt16, _
                        ByRef minorVersionUShort As UInt16)
        Dim sPlatform As String = My.Computer.Info.OSPlatform
        Dim sVersion As String = My.Computer.Info.OSVersion

    End Sub

    ''' <summary>
    ''' Converts text to Int32 by dropping the fraction: both dot and comma are taken as the decimal
    ''' point, so "1.234" and "1,234" both give 1. Any failure returns 0.
    ''' </summary>
    Public Function SHPStrToInt(ByVal sNumero As String) As Int32

        Try
            ' Both separators become the culture's decimal separator, which FormatDec then turns
            ' into a dot for Val.
            sNumero = sNumero.Replace(".", sSetPoint).Replace(",", sSetPoint)
            ' Zero places with truncation removes the fraction before Int32.Parse, which would
            ' reject a decimal point.
            sNumero = FormatDec(sNumero, 0)

            sNumero = Trim(sNumero)
            ' Guards against an empty result, which Int32.Parse would reject.
            If sNumero = String.Empty Then sNumero = "0"

            Return Int32.Parse(sNumero)
        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Same as SHPStrToInt but returns Int64 and sends the text straight to FormatDec, where commas
    ''' become dots and dots stay decimal points.
    ''' </summary>
    Public Function SHPStrToInt64(ByVal sNumero As String) As Int64

        Try
            sNumero = FormatDec(sNumero, 0)

            sNumero = Trim(sNumero)
            If sNumero = String.Empty Then sNumero = "0"

            Return Int64.Parse(sNumero)
        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Parses text as a decimal number, taking every dot or comma as the decimal point; text with
    ''' group separators then has two decimal points, fails Decimal.Parse and returns 0.
    ''' </summary>
    Public Function SHPStrToFloat(ByVal sNumero As String) As Double
        Try
            sNumero = sNumero.Replace(".", sSetPoint).Replace(",", sSetPoint)
            sNumero = Trim(sNumero)
            If sNumero = String.Empty Then sNumero = "0"
            ' Parsing through Decimal and converting afterwards keeps the value exact up to the
            ' final conversion to Double.
            Return Convert.ToDouble(Decimal.Parse(sNumero))
        Catch ex As Exception
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Returns whether a Data object can be constructed, catching any exception its constructor
    ''' throws.
    ''' </summary>
    Public Function Ambiente() As Boolean
        Dim oData As Data

        Try
            oData = New Data
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Computes a modulo-10 check digit from the rightmost digit leftward, doubling digits at odd
    ''' positions from the right and adding the two digits of any doubled result of 10 or more;
    ''' returns only the digit, or an empty string on error.
    ''' </summary>
    Public Function Mod10(ByVal sMod10Cd As String) As String
        Dim iLoop As Int32
        Dim iDigs As Int32
        Dim iResto As Int32
        Dim iDezena As Int32
        Dim iWeightCd As Int32
        Dim iValueRangeInt As Int32

        Try

            Mod10 = String.Empty

            iWeightCd = 0

            ' Get weighting code and remove blank
            sMod10Cd = Trim(sMod10Cd)

            ' Set Modduous Base
            iDigs = sMod10Cd.Length

            ' Calculate numbers
            iResto = 0
            ' iLoop 1 reads the rightmost character, iLoop 2 the one before it, and so on.
            For iLoop = 1 To iDigs
                ' Get Digito
                iValueRangeInt = SHPStrToInt((Mid(sMod10Cd, sMod10Cd.Length - (iLoop - 1), 1)))
                iResto = iValueRangeInt
                ' Is int The First, Third, Fifth DIGpositions
                If iLoop Mod 2 <> 0 Then
                    ' For "123": 3 doubles to 6, 2 stays 2, and 1 doubles to 2, giving a sum of
                    ' 10.
                    iValueRangeInt = iValueRangeInt * 2
                    ' SomaByte adds the two digits of the doubled value, so 14 contributes 1 + 4 =
                    ' 5.
                    iResto = IIf(iValueRangeInt >= 10, SomaByte(iValueRangeInt), iValueRangeInt)
                End If

                iWeightCd += iResto

            Next iLoop

            ' With the sum padded to three characters, the first two are its tens; adding 1 gives
            ' the next ten: a sum of 23 gives 02 + 1 = 3.
            iDezena = System.Convert.ToInt32(Mid(objSTR.PadL(iWeightCd.ToString, 3, "0"), 1, 2)) + 1

            ' Appending a zero turns the tens count into the multiple of ten: 3 becomes 30.
            iDezena = System.Convert.ToInt32(objSTR.PadL(iDezena.ToString, 2, "0") & "0")

            ' The distance to that multiple is the check digit: 30 - 23 = 7.
            iResto = iDezena - iWeightCd

            ' A sum that is already a multiple of ten gives a distance of 10, which becomes 0: for
            ' "123" the sum 10 gives 20 - 10 = 10, so 0.
            iResto = IIf(iResto >= 10, 0, iResto)

            Mod10 = objSTR.PadL(iResto.ToString, 1, " ")

        Catch ex As Exception
            Mod10 = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Appends a modulo-11 check digit to the input, unlike Mod10, which returns the digit alone;
    ''' returns an empty string on any error.
    ''' </summary>
    Public Function Mod11(ByVal sMod11Cd As String) As String

        Dim iLoop As Int32
        Dim iDigs As Int32
        Dim iQuoc As Decimal
        Dim iResto As Decimal
        Dim iWeightCd As Int32
        Dim sNum As String

        Try
            Mod11 = String.Empty

            iDigs = sMod11Cd.Length
            ' Pads to the input's own length, so a shorter trimmed string gets leading zeros in
            ' place of removed spaces.
            sNum = objSTR.PadL(Trim(sMod11Cd), iDigs, "0")
            iWeightCd = 0

            For iLoop = 1 To iDigs
                ' Weights start at 2 on the rightmost digit and grow by one per position without
                ' cycling: for "123", 3x2 + 2x3 + 1x4 = 16.
                iWeightCd = iWeightCd + System.Convert.ToInt32(Mid(sNum, iDigs + 1 - iLoop, 1)) * (iLoop + 1)
            Next iLoop

            ' The remainder of 10 times the sum modulo 11: 160 - 154 = 6, so "123" returns "1236".
            iResto = iWeightCd * 10
            iQuoc = Int(iResto / 11) * 11
            iResto = iResto - iQuoc

            If iResto >= 10 Then
                iResto = 0
            End If

            ' Remainders of 10 were set to 0 above, so one digit is appended.
            Mod11 = sNum & FormatDec(CStr(Int(iResto)), 0)

        Catch ex As Exception
            Mod11 = String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Adds the two digits of a value below 100: 14 gives 5 and 7 gives 0 + 7; returns -1 on any
    ''' error.
    ''' </summary>
    Public Function SomaByte(ByVal iValor As Int32) As Int32

        Try
            ' The value is padded to two characters; for one-digit values the first character
            ' reads as 0 through SHPStrToInt.
            Dim sValor As String = objSTR.PadL(iValor.ToString, 2, " ")
            SomaByte = SHPStrToInt(Mid(sValor, 1, 1)) + SHPStrToInt(Mid(sValor, 2, 1))
        Catch ex As Exception
            SomaByte = -1
        End Try

    End Function

    ''' <summary>
    ''' Drops the fractional part through text, rounding toward zero: 123.45 gives 123 and -1.5
    ''' gives -1.
    ''' </summary>
    Private Function MyTrunc(ByVal Valor As Decimal) As Decimal
        Dim Pos As Int32
        Dim lNumStr As String

        ' Convert.ToString follows the current culture, so a comma separator is changed to the dot
        ' that Val expects.
        lNumStr = Convert.ToString(Valor).Replace(",", ".")
        Pos = InStr(lNumStr, ".")
        If Pos > 0 Then lNumStr = Mid(lNumStr, 1, Pos - 1)
        MyTrunc = Val(lNumStr)
    End Function
    ''' <summary>
    ''' Truncates to iCasas places by scaling up, dropping the fraction and scaling back: 1.239 with
    ''' 2 places becomes 123.9, then 123, then 1.23.
    ''' </summary>
    Public Function Trunca(ByVal iValor As Decimal, _
                           Optional ByVal iCasas As Int32 = 2) As Decimal

        Return MyTrunc(iValor * DivDecimal(iCasas)) / DivDecimal(iCasas)

    End Function
    ''' <summary>
    ''' Truncates to Casas places by cutting the decimal text of the value, padding short fractions
    ''' with zeros.
    ''' </summary>
    Public Function vbNetTrunca(ByVal Valor As Object, ByVal Casas As Int32) As Double
        Dim strNum, strInt, strFrac As String
        Dim pos As Int32 = 0

        ' Str always writes a dot as the decimal separator and a leading space for non-negative
        ' values, so the text is culture independent.
        strNum = Str(Valor)
        strInt = String.Empty
        strFrac = String.Empty

        ' For 2.719 with 2 places, Str gives " 2.719", strInt becomes " 2." and strFrac "719", cut
        ' to "71", so Val returns 2.71.
        If strNum.IndexOf("."c) >= 0 Then 'tem ponto decimal?

            pos = strNum.IndexOf("."c)
            strFrac = Mid$(strNum, pos + 2, strNum.Length - pos)
            strInt = Mid$(strNum, 1, pos + 1)

        Else 'Transforma o nr em "Inteiro.0000"
            'Coloca o  ponto no final para completar o tratamento
            strInt = strNum + "."

        End If

        If strFrac.Length < Casas Then 'Se a qnt. de algarismos da fração é menor que a casa desejada
            For x As Int32 = 1 To Casas - strFrac.Length 'Repete o intervalo pela quantidade que falta preencher
                strFrac &= "0"c 'Completa com zeros à direita
            Next
        Else
            strFrac = Mid$(strFrac, 1, Casas)
        End If

        strNum = strInt & strFrac
        ' Val ignores the leading space that Str added and reads the dot as the decimal point.
        Return Val(strNum)

    End Function

    ''' <summary>
    ''' Converts a hex string to binary text, four characters per hex digit, by looking each
    ''' character up in a 16-entry table; characters not in the table are skipped, and "-" is
    ''' returned on error.
    ''' </summary>
    Public Function Hexa_Bin(ByVal hexaString As String) As String

        Dim i, x As Int32
        Dim sResult As String
        Dim sNum As String

        Dim sRange As Array = Array.CreateInstance(GetType(System.String), 16)

        Try
            sResult = String.Empty
            sNum = String.Empty
            'INICIALIZA ARRAY
            sRange.Initialize()

            ' Each entry's first character is the hex digit to match and the next four are the
            ' bits appended: "A" appends "1010".
            sRange.SetValue("00000", 0)
            sRange.SetValue("10001", 1)
            sRange.SetValue("20010", 2)
            sRange.SetValue("30011", 3)
            sRange.SetValue("40100", 4)
            sRange.SetValue("50101", 5)
            sRange.SetValue("60110", 6)
            sRange.SetValue("70111", 7)
            sRange.SetValue("81000", 8)
            sRange.SetValue("91001", 9)
            sRange.SetValue("A1010", 10)
            sRange.SetValue("B1011", 11)
            sRange.SetValue("C1100", 12)
            sRange.SetValue("D1101", 13)
            sRange.SetValue("E1110", 14)
            sRange.SetValue("F1111", 15)

            ' Every input character is compared against all 16 entries, so the output grows by
            ' four characters per recognized digit.
            For i = 1 To hexaString.Length
                For x = 0 To sRange.Length - 1
                    If Mid(hexaString, i, 1) = Mid(sRange.GetValue(x), 1, 1) Then
                        sNum &= Mid(sRange.GetValue(x), 2, 4)
                    End If
                Next x
            Next i
            sResult = sNum

        Catch ex As Exception
            sResult = "-"
            Return sResult
        End Try
        Return sResult
    End Function

    ''' <summary>
    ''' Returns 2 raised to lenInt for lenInt of 1 or more, and 1 for 0 or less: Pow(3) doubles 2
    ''' twice to give 8.
    ''' </summary>
    Public Function Pow(ByVal lenInt As Int32) As Int32

        Dim i, iFinal As Int32

        If lenInt > 0 Then
            iFinal = 2
        Else
            iFinal = 1
        End If

        For i = 1 To lenInt - 1
            iFinal *= 2
        Next i

        Pow = iFinal

    End Function

    ''' <summary>
    ''' Converts binary text to Int32: "101" gives 4 + 0 + 1 = 5, an empty string gives 0, a
    ''' character other than 0 or 1 gives -2, and an exception gives -3.
    ''' </summary>
    Public Function BinToDec(ByVal strString As String) As Int32
        Dim i, Len, retBin As Int32

        retBin = 0

        Try
            Len = strString.Length

            For i = 1 To Len
                If strString.Chars(i - 1) = "0" Or strString.Chars(i - 1) = "1" Then
                    ' The leftmost character carries weight 2 raised to (length - 1), so positions
                    ' weigh 4, 2 and 1 for a three-character string.
                    retBin += Pow(Len - i) * Microsoft.VisualBasic.Val(strString.Chars(i - 1))
                Else
                    ' The loop stops at the first invalid character, so later characters are not
                    ' checked.
                    retBin = -2
                    Exit For
                End If
            Next i

            Return retBin

        Catch
            ' Reached for example with a Nothing argument, whose Length access throws.
            retBin = -3

            Return retBin

        End Try

    End Function
    ''' <summary>
    ''' Sorts the list in place by the substring at posIniInt (1-based) of length tamElemInt,
    ''' comparing every pair of positions. tpOrdemInt 0 leaves the list in descending order of that
    ''' key and any other value in ascending order.
    ''' </summary>
    Public Sub BubbleSort(ByRef objListaListOfString As List(Of String), _
                    ByVal tpOrdemInt As Int32, _
                    ByVal posIniInt As Int32, _
                    ByVal tamElemInt As Int32)

        Dim i As Int32
        Dim a As Int32
        Dim sInt As String
        Dim bCambia As Boolean

        ' Every pair is visited, both i before a and a before i, so there are Count squared
        ' comparisons.
        For i = 0 To (objListaListOfString.Count - 1)
            For a = 0 To objListaListOfString.Count - 1
                ' With [1, 2] and tpOrdemInt 0, the pass i = 1, a = 0 finds "2" > "1" and swaps,
                ' giving [2, 1].
                If tpOrdemInt = 0 Then
                    bCambia = Microsoft.VisualBasic.Mid(objListaListOfString(i), posIniInt, tamElemInt) > _
                                        Microsoft.VisualBasic.Mid(objListaListOfString(a), posIniInt, tamElemInt)
                Else
                    bCambia = Microsoft.VisualBasic.Mid(objListaListOfString(i), posIniInt, tamElemInt) < _
                                        Microsoft.VisualBasic.Mid(objListaListOfString(a), posIniInt, tamElemInt)
                End If

                If bCambia Then
                    sInt = objListaListOfString(i)
                    objListaListOfString(i) = objListaListOfString(a)
                    objListaListOfString(a) = sInt
                End If
            Next a
        Next i

    End Sub

    ''' <summary>
    ''' CLASSIFICA UM VETOR LISTOFSTRING PELO CAMPO ESPECIFICADO - SEPARADOR
    ''' </summary>
    ''' <param name="objListaListOfString"></param>
    ''' <param name="tpOrdemInt"></param>
    ''' <param name="campoInt"></param>
    ''' <param name="CSeparador"></param>
    ''' <param name="cTipo"></param>
    ''' <remarks></remarks>
    Public Sub BubbleSort( _
                              ByRef objListaListOfString As List(Of String), _
                              ByVal tpOrdemInt As Int32, _
                              ByVal campoInt As Int32, _
                              ByVal CSeparador As String, _
                       Optional ByVal cTipo As Char = "S")

        Dim i As Int32
        Dim a As Int32
        Dim sInt As String
        Dim bCambia As Boolean
        Dim objSTR As New SStrings

        ' Same all-pairs sort, but the key is field campoInt of each item split on CSeparador
        ' through the local SStrings, with the same ordering rule for tpOrdemInt.
        For i = 0 To (objListaListOfString.Count - 1)
            For a = 0 To objListaListOfString.Count - 1

                ' Reset on each pair so a cTipo other than "S" or "Z" never swaps and leaves the
                ' list unchanged.
                bCambia = False

                If tpOrdemInt = 0 Then
                    ' "S" and "Z" both run the same string comparison.
                    Select Case cTipo
                        Case "S"
                            bCambia = objSTR.RetString(objListaListOfString(i), CSeparador, campoInt) > _
                                        objSTR.RetString(objListaListOfString(a), CSeparador, campoInt)

                        Case "Z"
                            bCambia = objSTR.RetString(objListaListOfString(i), CSeparador, campoInt) > _
                                        objSTR.RetString(objListaListOfString(a), CSeparador, campoInt)
                    End Select
                Else
                    Select Case cTipo
                        Case "S"
                            bCambia = objSTR.RetString(objListaListOfString(i), CSeparador, campoInt) < _
                                        objSTR.RetString(objListaListOfString(a), CSeparador, campoInt)

                        Case "Z"
                            bCambia = objSTR.RetString(objListaListOfString(i), CSeparador, campoInt) < _
                                        objSTR.RetString(objListaListOfString(a), CSeparador, campoInt)
                    End Select
                End If

                ' The swap exchanges whole items, not just their keys.
                If bCambia Then
                    sInt = objListaListOfString(i)
                    objListaListOfString(i) = objListaListOfString(a)
                    objListaListOfString(a) = sInt
                End If
            Next a
        Next i

    End Sub

    ''' <summary>
    ''' Replaces each listed symbol with a space and the cedilla letters with C or c, keeping the
    ''' string length; "R$(10)" becomes "R  10 ".
    ''' </summary>
    Public Function TiraCaracter(ByVal sConteudo As String) As String

        Try
            Dim sCarOri As String
            Dim sCarTro As String
            Dim sNovaStr As String
            Dim i As Int32
            Dim x As Int32

            ' Replacement works by matching index, so both strings must keep the same length and
            ' order.
            sCarOri = "!@#$%¨&*(){}[]Çç"
            sCarTro = "              Cc"
            sNovaStr = String.Empty


            For i = 0 To sConteudo.Length - 1
                x = sCarOri.IndexOf(sConteudo.Substring(i, 1))
                If x >= 0 Then
                    sNovaStr &= sCarTro.Substring(x, 1)
                Else
                    sNovaStr &= sConteudo.Substring(i, 1)
                End If
            Next
            Return sNovaStr
        Catch ex As Exception
            Throw New Exception("TiraCaracter - " & vbCrLf & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Replaces accented vowels and cedilla letters with their plain forms by index lookup, leaving
    ''' other characters as they are.
    ''' </summary>
    Public Function TiraAcento(ByVal sConteudo As String) As String

        Try
            Dim sCarOri As String
            Dim sCarTro As String
            Dim sNovaStr As String
            Dim i As Int32
            Dim x As Int32

            ' Both strings hold 46 characters, the first 23 lower case and the rest upper case;
            ' adding a character to one without the other shifts every later mapping.
            sCarOri = "áàãâäéèêëíìîïóòõôöúùûüçÁÀÃÂÄÉÈÊËÍÌÎÏÓÒÕÖÔÚÙÛÜÇ"
            sCarTro = "aaaaaeeeeiiiiooooouuuucAAAAAEEEEIIIIOOOOOUUUUC"
            sNovaStr = String.Empty


            For i = 0 To sConteudo.Length - 1
                x = sCarOri.IndexOf(sConteudo.Substring(i, 1))
                If x >= 0 Then
                    sNovaStr &= sCarTro.Substring(x, 1)
                Else
                    sNovaStr &= sConteudo.Substring(i, 1)
                End If
            Next
            Return sNovaStr
        Catch ex As Exception
            Throw New Exception("TiraAcento - " & vbCrLf & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Replaces or adds the extension: "arq.dat" with "txt" becomes "arq.txt", while in
    ''' "C:\dir.v1\arq" the last dot sits before the last slash, so the result is
    ''' "C:\dir.v1\arq.txt".
    ''' </summary>
    Public Function ForceExt(ByVal arquivoString As String, _
                             ByVal newExtString As String) As String

        ' LastIndexOfAny returns -1 when there is no slash, so a plain file name with a dot still
        ' has its extension removed.
        If arquivoString.LastIndexOf(".") > arquivoString.LastIndexOfAny(New Char() {"\"c, "/"c}) Then
            arquivoString = arquivoString.Remove(arquivoString.LastIndexOf("."))
        End If

        arquivoString &= "."

        ' The trim applies to the whole result, removing spaces around the name as well as around
        ' the new extension.
        Return Microsoft.VisualBasic.Trim(arquivoString & newExtString)
    End Function

    ''' <summary>
    ''' Returns the system folder without a trailing backslash, or an empty string on error.
    ''' </summary>
    Public Shared Function DiretorioSystem() As String

        Try
            Return System.Environment.SystemDirectory
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function
    ''' <summary>
    ''' Returns the SystemRoot environment value as is, without the trailing backslash GetWindowsDir
    ''' adds.
    ''' </summary>
    Public Shared Function DiretorioWindows() As String

        Dim sValor As String

        Try
            sValor = Environment.GetEnvironmentVariable("SystemRoot")

            Return sValor
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function
    ''' <summary>
    ''' Returns the TEMP environment value, which is Nothing when the variable is not set.
    ''' </summary>
    Public Shared Function DiretorioTemp() As String

        Try
            ' Assign Temp directory to string.
            Return Environment.GetEnvironmentVariable("TEMP")
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function

    Public Function GetNameComputer() As String
        Return My.Computer.Name
    End Function
    ''' <summary>
    ''' The user name is upper-cased so comparisons do not depend on case.
    ''' </summary>
    Public Function GetUserLogin() As String
        Return UCase(Environment.UserName)
    End Function
    ''' <summary>
    ''' Formats a second count as hours, minutes and seconds: 3725 gives 1 hour, 2 minutes and 5
    ''' seconds, "1:02:05".
    ''' </summary>
    Public Function SecondsToHMs(ByVal secLong As Int64) As String
        Dim hour As Int64
        Dim minute As Int64
        Dim tmpString As String
        Dim pad As New SStrings

        SecondsToHMs = "00:00:00"

        Try
            ' Hours are not limited to 24 and are not padded, so 90000 seconds gives "25:00:00".
            hour = secLong \ 3600
            secLong = secLong Mod 3600
            minute = secLong \ 60
            secLong = secLong Mod 60

            Try
                ' Minutes and seconds go through pad.PadL to two characters.
                tmpString = hour & ":" & pad.PadL(minute, 2, "0") & ":" & pad.PadL(secLong, 2, "0")

                SecondsToHMs = tmpString
            Catch
                SecondsToHMs = "00:00:00"
            End Try
        Catch
        End Try

    End Function
    ''' <summary>
    ''' Returns the time between two date/time strings as TimeSpan text without a sign, so argument
    ''' order does not matter: "08:00:00" and "10:30:15" give "02:30:15".
    ''' </summary>
    Public Function DiferencaHMS(ByVal inicioString As String, ByVal fimString As String) As String

        Dim retSpan As New TimeSpan()
        Dim dataInicio, dataFim As Date

        retSpan = Nothing

        ' CDate reads the text with the current culture, so dates must follow its format.
        dataInicio = CDate(inicioString)
        dataFim = CDate(fimString)

        retSpan = dataInicio.Subtract(dataFim)

        ' TimeSpan text gains a "d." day prefix once the gap reaches 24 hours, for example
        ' "1.02:00:00".
        Return retSpan.ToString.Replace("-", "")

    End Function
    ''' <summary>
    ''' Sends an HTML e-mail through SMTP with optional attachment, port and SSL; returns False
    ''' without sending when password, server or sender is empty, and turns any send error into a
    ''' thrown Exception.
    ''' </summary>
    Public Function EnviarEmail(ByVal sAssunto As String, _
                                ByVal sMsg As String, _
                                ByVal arrEmail As System.Collections.ArrayList, _
                                ByVal sEmail As String, _
                                ByVal sSenha As String, _
                                ByVal sSmtp As String, _
                                ByVal sPathAnexo As String, _
                                Optional ByVal iPorta As Int32 = 0, _
                                Optional ByVal bCopia As Boolean = True, _
                                Optional ByVal bSSL As Boolean = False) As Boolean
        Dim oMail As New System.Net.Mail.MailMessage
        Dim oEnvia As New System.Net.Mail.SmtpClient
        Dim iCont As Int32

        Try

            EnviarEmail = False

            ' All three credentials are needed because the client authenticates as sEmail.
            If sSenha <> String.Empty AndAlso sSmtp <> String.Empty AndAlso sEmail <> String.Empty Then

                oMail.From = New System.Net.Mail.MailAddress(sEmail)
                ' With bCopia the sender is also a recipient and receives a copy.
                If bCopia Then
                    oMail.To.Add(New System.Net.Mail.MailAddress(sEmail))
                End If

                For iCont = 0 To arrEmail.Count - 1
                    oMail.To.Add(New System.Net.Mail.MailAddress(CStr(arrEmail(iCont))))
                Next

                oMail.Subject = sAssunto
                oMail.Body = sMsg
                ' The body is sent as HTML, so plain text line breaks do not show unless sMsg
                ' contains markup.
                oMail.IsBodyHtml = True
                If sPathAnexo <> String.Empty Then
                    oMail.Attachments.Add(New System.Net.Mail.Attachment(sPathAnexo))
                End If

                ' A port of 0 or less keeps SmtpClient's default port.
                If iPorta > 0 Then
                    oEnvia.Port = iPorta
                End If

                oEnvia.UseDefaultCredentials = False
                oEnvia.Credentials = New System.Net.NetworkCredential(sEmail, sSenha)
                oEnvia.Host = sSmtp
                oEnvia.EnableSsl = bSSL
                oEnvia.Send(oMail)

                EnviarEmail = True

            End If

        Catch ex As System.Net.Mail.SmtpException
            EnviarEmail = False
            ' The thrown exception carries only the message, so callers see an Exception, not an
            ' SmtpException.
            Throw New Exception("EnviaEmail email-" & ex.Message)

        Catch ex As Exception
            EnviarEmail = False
            Throw New Exception("EnviaEmail-" & ex.Message)

        Finally
            oEnvia.Dispose()
            oMail.Dispose()

        End Try
    End Function
    '#########################################################################
    'Cria Diretório SHCREATEDIR
    '#########################################################################
    Public Function SHCreateDir(ByVal pathString As String) As Boolean
        Dim j As Int32

        ' The trailing backslash added here makes the loop meet a separator at the end of the
        ' path.
        Call AjeitaPath(pathString)
        ' CreateDirectory is called with the full path at every separator found after the first
        ' character.
        For j = 1 To pathString.Length
            If Mid(pathString, j, 1) = "\" Or j = pathString.Length Then
                If Mid(pathString, 1, j - 1) <> String.Empty Then
                    My.Computer.FileSystem.CreateDirectory(pathString)
                End If
            End If
        Next

        ' The result is whether the folder exists afterwards, so an existing folder also returns
        ' True.
        Return My.Computer.FileSystem.DirectoryExists(pathString)

    End Function
    ''' <summary>
    ''' Returns the file size in bytes; FileShare.None makes the open fail while another handle has
    ''' the file open, and a missing file throws.
    ''' </summary>
    Public Function GetFileSize(ByVal nameFileString As String) As Int64
        Using lSize As New System.IO.FileStream(nameFileString, _
                                              System.IO.FileMode.Open, _
                                              System.IO.FileAccess.Read, _
                                              System.IO.FileShare.None)

            GetFileSize = lSize.Length
        End Using

    End Function

    ''' <summary>
    ''' Returns whether the date converts to text under the culture Data.CultureChange("A") sets.
    ''' </summary>
    Public Function TestData(ByVal objDate As Date) As Boolean

        Dim oData As Data

        oData = New Data

        Try
            ' The culture is switched before the conversion and restored with "V" in Finally, so
            ' it is put back even when the test fails.
            oData.CultureChange("A")
            Convert.ToString(objDate)
            Return True
        Catch ex As Exception
            Return False
        Finally
            oData.CultureChange("V")
        End Try

    End Function
    ''' <summary>
    ''' Returns whether the text parses as a date under the culture set by CultureChange("A"); the
    ''' same restore in Finally applies.
    ''' </summary>
    Public Function TestData(ByVal dateString As String) As Boolean

        Dim oData As Data

        oData = New Data

        Try
            oData.CultureChange("A")
            Convert.ToDateTime(dateString)
            Return True
        Catch ex As Exception
            Return False
        Finally
            oData.CultureChange("V")
        End Try

    End Function

    ''' <summary>
    ''' True when Decimal.Parse accepts the text under the current culture; Nothing or empty text
    ''' gives False.
    ''' </summary>
    Public Function TestNumero(ByVal Numero As String) As Boolean
        Dim iVal As Decimal

        Try
            iVal = Decimal.Parse(Numero)
            Return True
        Catch Ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' True only for whole numbers in Int32 range: "1.5" and "3000000000" give False.
    ''' </summary>
    Public Function TestNumeroInt(ByVal Numero As String) As Boolean
        Dim iVal As Int32

        Try
            iVal = Int32.Parse(Numero)
            Return True
        Catch Ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Convert.ToInt64 returns 0 for a Nothing string, so Nothing gives True here, unlike
    ''' TestNumeroInt.
    ''' </summary>
    Public Function TestNumeroInt64(ByVal Numero As String) As Boolean
        Dim iVal As Int64

        Try
            iVal = System.Convert.ToInt64(Numero)
            Return True
        Catch Ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Checks characters only: "C" accepts digits alone and "N" also accepts minus, dot and comma.
    ''' Positions are not checked, so "1-2" passes "N"; empty text and any other cFuncao give False.
    ''' </summary>
    Public Function TestNumero(ByVal Numero As String, _
                                ByVal cFuncao As Char, _
                                Optional ByVal cLimpaEspacos As Char = "S") As Boolean
        Dim i As Int32
        Dim sCarac As String

        Try
            If Not Numero Is Nothing Then
                If cLimpaEspacos = "S" Then
                    Numero = Trim(Numero)
                End If

                ' Upper-casing lets "c" and "n" work like "C" and "N".
                cFuncao = UCase(cFuncao)
                TestNumero = False
                For i = 1 To Numero.Length
                    Select Case cFuncao
                        ' Exit For stops at the first bad character, so the result stays False.
                        Case "C"
                            sCarac = Mid(Numero, i, 1)
                            If sCarac >= "0" AndAlso sCarac <= "9" Then
                                TestNumero = True
                            Else
                                TestNumero = False
                                Exit For
                            End If
                        Case "N"
                            sCarac = Mid(Numero, i, 1)
                            If sCarac = "-" Then
                                TestNumero = True
                            ElseIf sCarac >= "0" AndAlso sCarac <= "9" Then
                                TestNumero = True
                            ElseIf sCarac = "." OrElse sCarac = "," Then
                                TestNumero = True
                            Else
                                TestNumero = False
                                Exit For
                            End If
                    End Select
                Next
            Else
                TestNumero = False
            End If

        Catch ex As Exception
            TestNumero = False

        End Try
    End Function

    ''' <summary>
    ''' Writes a three-digit string from "001" to "999" in Portuguese words: "245" gives "duzentos e
    ''' quarenta e cinco", "010" gives "dez", and "000" gives an empty string.
    ''' </summary>
    Public Function ExtensoMil(ByVal Numero As String) As String
        Dim uni1() As String = {"um", "dois", "três", "quatro", "cinco", "seis", "sete", "oito", "nove", "dez", _
                                "onze", "doze", "treze", "quatorze", "quinze", _
                                "dezesseis", "dezessete", "dezoito", "dezenove"}
        Dim uni2() As String = {"vinte", "trinta", "quarenta", "cincoenta", "sessenta", "setenta", "oitenta", "noventa"}

        Dim uni3() As String = {"cento", "duzentos", "trezentos", "quatrocentos", "quinhentos", "seiscentos", "setecentos", _
                                "oitocentos", "novecentos"}

        Dim numeral As String = ""

        ' The hundreds digit indexes uni3 after subtracting the code of "0" and 1, so "2" picks
        ' "duzentos".
        If Numero(0) <> "0" Then numeral = uni3(Asc(Numero(0)) - Asc("0") - 1)
        ' Exactly 100 uses "cem" in place of "cento"; "150" keeps "cento".
        If Numero = "100" Then numeral = "cem"

        ' Mid returns text, and comparing it with a number converts it, so "05" counts as 5.
        If Microsoft.VisualBasic.Mid(Numero, 2, 2) > 0 Then
            If numeral <> String.Empty Then
                numeral &= " e "

            End If

            ' Values 1 to 19 index uni1 directly: "14" picks element 13, "quatorze".
            If Microsoft.VisualBasic.Mid(Numero, 2, 2) <= 19 Then
                numeral &= uni1(Microsoft.VisualBasic.Mid(Numero, 2, 2) - 1)
            Else
                ' For 20 and above, the tens digit minus 2 indexes uni2, and a non-zero unit is
                ' added with " e ".
                numeral &= uni2(Asc(Numero(1)) - Asc("0") - 2)

                If Numero(2) <> "0" Then
                    numeral &= " e " & uni1(Asc(Numero(2)) - Asc("0") - 1)
                End If
            End If
        End If

        Return numeral

    End Function

    ''' <summary>
    ''' Writes an amount in upper-case Portuguese words, with reais and centavos. The input uses a
    ''' dot before exactly two decimal places: "1234.56" gives "UM MIL, DUZENTOS E TRINTA E QUATRO
    ''' REAIS E CINCOENTA E SEIS CENTAVOS".
    ''' </summary>
    Public Function Extenso(ByVal numeroString As String) As String

        Dim separador1 As String()
        Dim separador2 As String()
        separador1 = {"centavo", "real", "mil", "milhão", "bilhão", "trilhão"}
        separador2 = {"centavos", "reais", "mil", "milhões", "bilhões", "trilhões"}

        Dim lista As New List(Of String)
        Dim numeral, ret As String
        Dim posicao As Int32
        Dim i As Int32
        Dim flag As Boolean

        ' Only a dot counts as the decimal point; a comma stays in the integer text.
        posicao = numeroString.IndexOf("."c)
        Extenso = String.Empty
        numeral = String.Empty

        If posicao > 0 Then
            ' The two characters after the dot become the cents group with a leading zero, "56"
            ' giving "056"; a single decimal such as ".5" becomes "05", which reads as 5 centavos.
            lista.Add("0" & Mid(numeroString, posicao + 2, 2))
            numeral = Mid(numeroString, 1, posicao)
        Else
            lista.Add("000")
            numeral = numeroString
        End If

        'Formata e procura por grupo de 3
        Do While numeral <> String.Empty
            ' Groups are taken from the right, three digits at a time, so lista holds cents,
            ' units, thousands, millions and so on, up to the six names in the separator arrays.
            If numeral.Length > 3 Then
                lista.Add(Mid(numeral, numeral.Length - 2, 3))
                numeral = Mid(numeral, 1, numeral.Length - 3)
            Else
                While numeral.Length < 3
                    numeral = "0" & numeral
                End While
                lista.Add(numeral)
                numeral = String.Empty
            End If
        Loop

        flag = False

        ' Zero groups are skipped entirely, so 1000 reads "UM MIL REAIS" and has no cents or units
        ' part.
        For i = 0 To lista.Count - 1
            If lista(i) <> "000" Then
                ret = ExtensoMil(lista(i))

                ' "001" takes the singular name ("real", "mil", "milhão") except for the reais
                ' group when larger groups follow, which stays plural.
                If lista(i) <> "001" Or _
                        (i = 1 AndAlso lista.Count > 2) Then
                    ret &= " " & separador2(i)
                Else
                    ret &= " " & separador1(i)
                End If

                ' When the units group is zero, the currency word is attached to the thousands
                ' group instead, as in "UM MIL REAIS".
                If i = 2 AndAlso lista(1) = "000" Then
                    ret &= " reais"
                ElseIf i > 2 AndAlso lista(1) = "000" AndAlso lista(0) = "000" Then
                    ret &= " de reais"
                End If

                ' Groups are built right to left and prefixed: the first join uses " e ", between
                ' units and cents, and every later join uses a comma.
                If Extenso <> String.Empty Then
                    If flag Then
                        Extenso = UCase$(ret & ", " & Extenso)
                    Else
                        Extenso = UCase$(ret & " e " & Extenso)
                        flag = True
                    End If
                Else
                    Extenso = UCase$(ret)
                End If

            End If
        Next

    End Function

    ''' <summary>
    ''' Returns True as soon as a running service whose name contains "MSSQL" is found; False when
    ''' none runs, and errors are rethrown wrapped.
    ''' </summary>
    Public Shared Function VerificaSql() As Boolean
        Try
            VerificaSql = False
            For Each sc As System.ServiceProcess.ServiceController In System.ServiceProcess.ServiceController.GetServices
                ' The match is a substring test, so any service name containing MSSQL counts.
                If sc.ServiceName.ToUpper.IndexOf("MSSQL") >= 0 Then
                    If sc.Status.ToString = "Running" Then
                        Return True
                    End If
                End If
            Next
        Catch ex As Exception
            Throw New Exception("VerificaSql" & vbCrLf & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Retorna um objeto StringBuilder, que representa um JSON.
    ''' </summary>
    ''' <param name="dtDados">DataTable com os dados a serem transportados para o formato JSON.</param>
    ''' <param name="sRaiz">String contendo a identificação da raíz da montagem do JSON.</param>
    ''' <param name="bVazio">Boolean para definir se as colunas vazias vão ser inseridas no JSON</param>
    ''' <returns>String no formato JSON.</returns>
    Public Function MontaJson(ByVal dtDados As DataTable, ByVal sRaiz As String, _
                                Optional ByVal bVazio As Boolean = True) As StringBuilder
        Dim sRet As StringBuilder
        Dim sbJson As StringBuilder = New StringBuilder
        Dim iCont1 As Int32
        Dim iCont2 As Int32
        Dim bPos As Boolean = False

        Try
            sRet = New StringBuilder

            ' An empty table returns an empty StringBuilder, not an empty JSON array.
            If dtDados.Rows.Count > 0 Then
                sbJson.Append("{" & Chr(34) & sRaiz & Chr(34) & ":[")  'Uma única raíz para todos os elementos do vetor.

                For iCont1 = 0 To dtDados.Rows.Count - 1
                    sbJson.Append("{")
                    Dim drAtual As DataRow = dtDados.Rows(iCont1)

                    For iCont2 = 0 To dtDados.Columns.Count - 1

                        ' An empty or DBNull value is written only when bVazio is True; other
                        ' values are always written.
                        If drAtual(iCont2).ToString = String.Empty Then
                            bPos = bVazio
                        Else
                            bPos = True
                        End If

                        If bPos Then
                            sbJson.Append(Chr(34) & dtDados.Columns(iCont2).ColumnName & Chr(34) & ":")

                            ' Only Decimal, Int32 and Int64 columns are written unquoted; Double
                            ' and other types go out as quoted text.
                            If dtDados.Columns(iCont2).DataType = GetType(System.Decimal) OrElse _
                                dtDados.Columns(iCont2).DataType = GetType(System.Int32) OrElse _
                                dtDados.Columns(iCont2).DataType = GetType(System.Int64) Then

                                If drAtual(iCont2).ToString = String.Empty Then
                                    sbJson.Append("null")
                                Else
                                    ' A comma decimal separator from the current culture becomes
                                    ' the dot JSON requires: 12,5 is written as 12.5.
                                    sbJson.Append(drAtual(iCont2).ToString.Replace(",", "."))
                                End If
                            ElseIf dtDados.Columns(iCont2).DataType = GetType(Boolean) Then
                                sbJson.Append(drAtual(iCont2).ToString.ToLower)
                            Else
                                ' Backslash is escaped before the quote so the backslash added for
                                ' a quote is not doubled.
                                sbJson.Append(Chr(34) & drAtual(iCont2).ToString.Replace("\", "\\").Replace(Chr(34), "\" & Chr(34)) & Chr(34))
                            End If

                            If iCont2 < dtDados.Columns.Count - 1 Then
                                sbJson.Append(",")
                            End If

                        End If

                    Next iCont2

                    drAtual = Nothing

                    ' When the last column was skipped, the comma after the previous column is
                    ' left over; removing it here keeps the object valid.
                    If sbJson(sbJson.Length - 1) = ","c Then sbJson.Length -= 1

                    sbJson.Append("}")

                    If iCont1 < dtDados.Rows.Count - 1 Then
                        sbJson.Append(",")
                    End If

                Next iCont1

                sbJson.Append("]}")

                ' The method returns this same StringBuilder instance.
                sRet = sbJson

            End If

        Catch ex As Exception
            Throw New Exception("MontaJson - " & vbCrLf & ex.Message)
        End Try

        Return sRet

    End Function

    ''' <summary>
    ''' Retorna um objeto StringBuilder, que representa um JSON.
    ''' </summary>
    ''' <param name="drDados">Um DataRow com os dados a serem transportados para o formato JSON.</param>
    ''' <param name="bVazio">Boolean para definir se as colunas vazias vão ser inseridas no JSON</param>
    ''' <returns>String no formato JSON.</returns>
    Public Function MontaJson(ByVal drDados As DataRow, _
                                Optional ByVal bVazio As Boolean = True) As String
        Dim sRet As String
        Dim sbJson As String = New String(String.Empty)
        Dim iCont1 As Int32
        Dim bPos As Boolean = False

        Try
            sRet = String.Empty

            ' A Nothing row returns an empty string.
            If drDados IsNot Nothing Then
                sbJson = "{"
                Dim drAtual As DataRow = drDados

                For iCont1 = 0 To drDados.Table.Columns.Count - 1

                    If drAtual(iCont1).ToString = String.Empty Then
                        bPos = bVazio
                    Else
                        bPos = True
                    End If

                    If bPos Then

                        ' A comma goes before every field except the first; the first is detected
                        ' by sbJson holding nothing but the opening brace.
                        If sbJson.Replace("{", "").Trim <> String.Empty Then
                            sbJson &= "," & vbCrLf
                        End If

                        sbJson &= ("""" & drDados.Table.Columns(iCont1).ColumnName & """" & ":")

                        If drDados.Table.Columns(iCont1).DataType = GetType(System.Decimal) OrElse _
                            drDados.Table.Columns(iCont1).DataType = GetType(System.Int32) OrElse _
                            drDados.Table.Columns(iCont1).DataType = GetType(System.Int64) Then

                            If drAtual(iCont1).ToString = String.Empty Then
                                sbJson &= "null"
                            Else
                                sbJson &= drAtual(iCont1).ToString.Replace(",", ".")
                            End If
                        ElseIf drDados.Table.Columns(iCont1).DataType = GetType(Boolean) Then
                            sbJson &= drAtual(iCont1).ToString.ToLower
                        Else
                            sbJson &= ("""" & drAtual(iCont1).ToString.Replace("\", "\\").Replace(Chr(34), "\" & Chr(34)) & """")
                        End If

                    End If

                Next iCont1

                drAtual = Nothing

                ' Fields are separated by comma and line break, and the closing brace sits on its
                ' own line.
                sbJson &= vbCrLf & "}"
                sRet = sbJson

            End If

        Catch ex As Exception
            Throw New Exception("MontaJson - " & vbCrLf & ex.Message)
        End Try

        Return sRet

    End Function

    ''' <summary>
    ''' Retorna um string no formato XML.
    ''' </summary>
    ''' <param name="sDados">String que representa um JSON.</param>
    ''' <param name="sRaiz">String definição da raíz do primero grupo de elementos.</param>
    ''' <returns>String no formato XML</returns>
    Public Function DesmontaJson(ByVal sDados As String, _
                                 ByVal sRaiz As String) As String
        Dim sRet As String
        Dim sg1 As New String(String.Empty)
        Dim sg2 As New String(String.Empty)
        Dim sc1 As New String(String.Empty)
        Dim sr As New String(String.Empty)
        Dim sReg As New String(String.Empty)
        Dim sXml As New String(String.Empty)
        Dim bGrupo, bGrupoElemento, bTag As Boolean
        Dim iPtrTag As Int32 = 0

        Try
            bGrupo = False
            bGrupoElemento = False
            bTag = False

            sRet = String.Empty
            ' sr is the stack of open element names, separated by ";" and starting with sRaiz;
            ' closing tags are taken from its last entry.
            sr = sRaiz

            ' Scans one character at a time: quotes toggle bTag, braces and brackets open and
            ' close groups, ":" turns collected text into a tag name, and "," or "]" writes the
            ' pending tag with its value.
            For iPos As Int32 = 0 To sDados.Length - 1

                ' Structural characters count only outside quotes, so braces inside a string value
                ' are kept as content.
                If sDados.Substring(iPos, 1) = "{" AndAlso Not bTag Then

                    If Not bGrupo Then
                        bGrupo = True

                        'PRIMEIRA TAG
                        If sr = sRaiz Then
                            If sr <> String.Empty Then
                                sXml = "<" & sRaiz & ">" & vbCrLf
                            End If

                            ' The ";" appended marks the end of the root entry on the stack.
                            sr &= ";"  'SEPARADOR DE CAMPOS
                        End If

                    ElseIf bGrupoElemento Then

                        ' A brace inside an array that follows a named field opens an element with
                        ' that name and pushes it onto sr.
                        If sg2 <> String.Empty Then
                            sXml &= "<" & sg2 & ">" & vbCrLf
                            sr &= sg2 & ";"  'SEPARADOR DE CAMPOS
                            sg2 = String.Empty
                        Else
                            'PEGA A ÚLTIMA TAG DO ÚLTIMO CAMPO
                            sg1 = objSTR.RetString(sr, ";", iPtrTag)
                            If sg1 <> String.Empty Then
                                sXml &= "<" & sg1 & ">" & vbCrLf
                                sg1 = String.Empty
                            End If
                        End If
                    End If

                ElseIf sDados.Substring(iPos, 1) = "}" AndAlso Not bTag Then

                    ' Outside an array a closing brace pops the last name from sr and writes its
                    ' closing tag.
                    If Not bGrupoElemento Then
                        bGrupo = False

                        'PEGA A ÚLTIMA TAG DO ÚLTIMO CAMPO
                        iPtrTag = objSTR.Occurs(sr, ";")
                        ' The name is read through objSTR.Occurs and RetString, and the Substring
                        ' below removes it with its separator.
                        sg1 = objSTR.RetString(sr, ";", iPtrTag)
                        sr = sr.Substring(0, sr.Length - (sg1.Length + 1)) 'DELETA O FIM DO GRUPO
                        sg1 = sg1.Replace(";", "") 'retira o último terminador ;

                        If sg1 <> String.Empty Then
                            sXml &= "</" & sg1 & ">" & vbCrLf
                            sg1 = String.Empty
                        End If

                    Else 'Se for grupo de elementos
                        'PEGA A ÚLTIMA TAG DO ÚLTIMO CAMPO
                        iPtrTag = objSTR.Occurs(sr, ";")
                        ' Inside an array the element name is only remembered in sReg; its closing
                        ' tag is written at the next comma.
                        sReg = objSTR.RetString(sr, ";", iPtrTag)
                        sReg = sReg.Replace(";", "") 'retira o último terminador ;

                    End If

                ElseIf sDados.Substring(iPos, 1) = "[" AndAlso Not bTag Then
                    ' Brackets only set the array flag; no tag is written for the array itself.
                    bGrupoElemento = True

                ElseIf sDados.Substring(iPos, 1) = "]" AndAlso Not bTag Then
                    bGrupoElemento = False

                    ' A field still pending before "]" is written here, because no comma follows
                    ' the last array item.
                    If sg2 <> String.Empty Then
                        sc1 = sg1.Trim.Replace("&", "").Replace("<", "").Replace(">", "")
                        sXml &= "<" & sg2 & ">" & sc1 & "</" & sg2 & ">" & vbCrLf
                        sg1 = String.Empty
                        sg2 = String.Empty
                        sc1 = String.Empty

                    End If

                ElseIf sDados.Substring(iPos, 1) = Chr(34) Then
                    ' Quote characters are dropped from the output; they only switch between
                    ' structure and content.
                    bTag = Not bTag

                ElseIf sDados.Substring(iPos, 1) = ":" AndAlso Not bTag Then 'marca que é um tag para o sg1
                    ' For {"a":1}, the text "a" collected between quotes becomes the tag name here
                    ' and sg1 starts collecting the value.
                    sg2 = sg1.Trim 'pega a tag para ser usada depois
                    sg1 = String.Empty 'inicializa a var

                ElseIf sDados.Substring(iPos, 1) = "," AndAlso Not bTag Then 'pega o conteudo e a tag e formata o conteúdo

                    ' A comma after "a":1 writes "<a>1</a>"; "&", "<" and ">" are removed from
                    ' values so they cannot break the XML.
                    If sg1 <> String.Empty OrElse sg2 <> String.Empty Then
                        sc1 = sg1.Trim.Replace("&", "").Replace("<", "").Replace(">", "")
                        sXml &= "<" & sg2 & ">" & sc1 & "</" & sg2 & ">" & vbCrLf
                        sg1 = String.Empty 'inicializa var conteudo
                        sg2 = String.Empty 'inicializa var tag
                        sc1 = String.Empty 'inicializa var auxiliar

                        ' Right after an array element closes, its name is popped from sr unless
                        ' another element follows directly.
                        If sReg <> String.Empty Then
                            sXml &= "</" & sReg & ">" & vbCrLf
                            sReg = String.Empty
                            iPtrTag = objSTR.Occurs(sr, ";")
                            sg1 = objSTR.RetString(sr, ";", iPtrTag)

                            ' The bounds test keeps the look-ahead from reading past the last
                            ' character.
                            If iPos + 1 <= sDados.Length - 1 Then
                                If sDados.Substring(iPos + 1, 1) <> "{" Then
                                    sr = sr.Substring(0, sr.Length - (sg1.Length + 1)) 'DELETA O FIM DO GRUPO
                                End If
                            End If
                            sg1 = String.Empty
                        End If

                    Else

                        'PEGA A ÚLTIMA TAG DO ÚLTIMO CAMPO
                        iPtrTag = objSTR.Occurs(sr, ";")
                        ' A comma with nothing pending follows a nested object; its name is closed
                        ' and the flags return to array mode.
                        sg1 = objSTR.RetString(sr, ";", iPtrTag)
                        sg1 = sg1.Replace(";", "") 'retira o último terminador ;

                        If sg1 <> String.Empty Then
                            sXml &= "</" & sg1 & ">" & vbCrLf
                            sg1 = String.Empty

                            bGrupoElemento = True
                            bGrupo = True
                            sReg = String.Empty
                        End If
                    End If

                Else 'Se não for um caracter em controle pega o conteúdo
                    ' Every other character, including spaces outside quotes, is added to the
                    ' current text; values are trimmed before being written.
                    sg1 &= sDados.Substring(iPos, 1)
                End If

            Next iPos

            ' Whatever name remains on the stack, normally the root, is closed after the scan.
            If sr <> String.Empty Then
                'PEGA A ÚLTIMA TAG DO ÚLTIMO CAMPO
                iPtrTag = objSTR.Occurs(sr, ";")
                sg1 = objSTR.RetString(sr, ";", iPtrTag)
                sg1 = sg1.Replace(";", "") 'retira o último terminador ;
                sXml &= "</" & sg1 & ">" & vbCrLf
            End If

            If sXml <> String.Empty Then
                ' The XML declaration is added only when something was produced, so empty input
                ' returns an empty string.
                sRet = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbNewLine & sXml
            End If

        Catch ex As Exception
            Throw New Exception("DesmontaJson " & ex.Message)
        End Try

        Return sRet

    End Function

    ''' <summary>
    ''' Same JSON-to-XML scan as the String overload, reading from a StringBuilder and collecting
    ''' the output in sbRet; it differs at "}" and at the final close.
    ''' </summary>
    Public Function DesmontaJson(ByVal sbDados As StringBuilder, _
                                 ByVal sRaiz As String) As String
        Dim sRet As String
        Dim sg1 As New String(String.Empty)
        Dim sg2 As New String(String.Empty)
        Dim sc1 As New String(String.Empty)
        Dim sr As New String(String.Empty)
        Dim sReg As New String(String.Empty)
        Dim bGrupo, bGrupoElemento, bTag As Boolean
        Dim iPtrTag As Int32 = 0

        ' AppendLine ends every tag with a line break, matching the vbCrLf of the String overload.
        Dim sbRet As StringBuilder = New StringBuilder

        Try
            bGrupo = False
            bGrupoElemento = False
            bTag = False

            sRet = String.Empty
            sr = sRaiz

            For iPos As Int32 = 0 To sbDados.Length - 1

                If sbDados(iPos).ToString = "{" AndAlso Not bTag Then

                    If Not bGrupo Then
                        bGrupo = True

                        'PRIMEIRA TAG
                        If sr = sRaiz Then
                            If sr <> String.Empty Then
                                sbRet.AppendLine("<" & sRaiz & ">")
                            End If

                            sr &= ";"  'SEPARADOR DE CAMPOS
                        End If

                    ElseIf bGrupoElemento Then

                        If sg2 <> String.Empty Then
                            sbRet.AppendLine("<" & sg2 & ">")
                            sr &= sg2 & ";"  'SEPARADOR DE CAMPOS
                            sg2 = String.Empty
                        Else
                            'PEGA A ÚLTIMA TAG DO ÚLTIMO CAMPO
                            sg1 = objSTR.RetString(sr, ";", iPtrTag)
                            If sg1 <> String.Empty Then
                                sbRet.AppendLine("<" & sg1 & ">")
                                sg1 = String.Empty
                            End If
                        End If
                    End If

                ElseIf sbDados(iPos).ToString = "}" AndAlso Not bTag Then

                    If Not bGrupoElemento Then
                        bGrupo = False

                        ' A name is popped only when sr holds one; with an empty sRaiz the stack
                        ' is just separators and the branch below writes the pending field
                        ' instead.
                        If sr.Replace(";", "").Trim <> String.Empty Then
                            'PEGA A ÚLTIMA TAG DO ÚLTIMO CAMPO
                            iPtrTag = objSTR.Occurs(sr, ";")
                            sg1 = objSTR.RetString(sr, ";", iPtrTag)
                            sr = sr.Substring(0, sr.Length - (sg1.Length + 1)) 'DELETA O FIM DO GRUPO
                            sg1 = sg1.Replace(";", "") 'retira o último terminador ;

                            If sg1 <> String.Empty Then
                                sbRet.AppendLine("</" & sg1 & ">")
                                sg1 = String.Empty
                            End If

                        ElseIf sg1 <> String.Empty OrElse sg2 <> String.Empty Then
                            ' Writes the last field of an object when no comma came before the
                            ' closing brace, then closes a pending array element as the comma
                            ' branch does.
                            sc1 = sg1.Trim.Replace("&", "").Replace("<", "").Replace(">", "")
                            sbRet.AppendLine("<" & sg2 & ">" & sc1 & "</" & sg2 & ">")
                            sg1 = String.Empty
                            sg2 = String.Empty
                            sc1 = String.Empty
                            If sReg <> String.Empty Then
                                sbRet.AppendLine("</" & sReg & ">")
                                sReg = String.Empty
                                'PEGA A ÚLTIMA TAG DO ÚLTIMO CAMPO
                                iPtrTag = objSTR.Occurs(sr, ";")
                                sg1 = objSTR.RetString(sr, ";", iPtrTag)
                                If iPos + 1 <= sbDados.Length - 1 Then
                                    If sbDados(iPos + 1).ToString <> "{" Then
                                        sr = sr.Substring(0, sr.Length - (sg1.Length + 1)) 'DELETA O FIM DO GRUPO
                                    End If
                                End If
                                sg1 = String.Empty
                            End If
                        End If
                    Else 'Se for grupo de elementos
                        'PEGA A ÚLTIMA TAG DO ÚLTIMO CAMPO
                        iPtrTag = objSTR.Occurs(sr, ";")
                        sReg = objSTR.RetString(sr, ";", iPtrTag)
                        sReg = sReg.Replace(";", "") 'retira o último terminador ;

                    End If

                ElseIf sbDados(iPos).ToString = "[" AndAlso Not bTag Then
                    bGrupoElemento = True

                ElseIf sbDados(iPos).ToString = "]" AndAlso Not bTag Then
                    bGrupoElemento = False

                    If sg2 <> String.Empty Then
                        sc1 = sg1.Trim.Replace("&", "").Replace("<", "").Replace(">", "")
                        sbRet.AppendLine("<" & sg2 & ">" & sc1 & "</" & sg2 & ">")
                        sg1 = String.Empty
                        sg2 = String.Empty
                        sc1 = String.Empty

                    End If

                ElseIf sbDados(iPos).ToString = Chr(34) Then
                    bTag = Not bTag

                ElseIf sbDados(iPos).ToString = ":" AndAlso Not bTag Then 'marca que é um tag para o sg1
                    sg2 = sg1.Trim 'pega a tag para ser usada depois
                    sg1 = String.Empty 'inicializa a var

                ElseIf sbDados(iPos).ToString = "," AndAlso Not bTag Then 'pega o conteudo e a tag e formata o conteúdo

                    If sg1 <> String.Empty OrElse sg2 <> String.Empty Then
                        sc1 = sg1.Trim.Replace("&", "").Replace("<", "").Replace(">", "")
                        sbRet.AppendLine("<" & sg2 & ">" & sc1 & "</" & sg2 & ">")
                        sg1 = String.Empty 'inicializa var conteudo
                        sg2 = String.Empty 'inicializa var tag
                        sc1 = String.Empty 'inicializa var auxiliar

                        If sReg <> String.Empty Then
                            sbRet.AppendLine("</" & sReg & ">")
                            sReg = String.Empty
                            'PEGA A ÚLTIMA TAG DO ÚLTIMO CAMPO
                            iPtrTag = objSTR.Occurs(sr, ";")
                            sg1 = objSTR.RetString(sr, ";", iPtrTag)

                            If iPos + 1 <= sbDados.Length - 1 Then
                                If sbDados(iPos + 1).ToString <> "{" Then
                                    sr = sr.Substring(0, sr.Length - (sg1.Length + 1)) 'DELETA O FIM DO GRUPO
                                End If
                            End If
                            sg1 = String.Empty
                        End If

                    Else
                        'PEGA A ÚLTIMA TAG DO ÚLTIMO CAMPO
                        iPtrTag = objSTR.Occurs(sr, ";")
                        sg1 = objSTR.RetString(sr, ";", iPtrTag)
                        sg1 = sg1.Replace(";", "") 'retira o último terminador ;

                        If sg1 <> String.Empty Then
                            sbRet.AppendLine("</" & sg1 & ">")
                            sg1 = String.Empty

                            bGrupoElemento = True
                            bGrupo = True
                            sReg = String.Empty
                        End If
                    End If

                Else 'Se não for um caracter em controle pega o conteúdo
                    sg1 &= sbDados(iPos).ToString
                End If

            Next iPos

            ' The final close runs only when text is still pending, unlike the String overload,
            ' which always closes the last name.
            If sr <> String.Empty AndAlso sg1 <> String.Empty Then
                'PEGA A ÚLTIMA TAG DO ÚLTIMO CAMPO
                iPtrTag = objSTR.Occurs(sr, ";")
                sg1 = objSTR.RetString(sr, ";", iPtrTag)
                sg1 = sg1.Replace(";", "") 'retira o último terminador ;
                sbRet.AppendLine("</" & sg1 & ">")
            End If

            If sbRet.ToString <> String.Empty Then
                sRet = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbNewLine & sbRet.ToString
            End If


        Catch ex As Exception
            Throw New Exception("DesmontaJson " & ex.Message)
        End Try

        Return sRet

    End Function

    ''' <summary>
    ''' Uploads ("A") or downloads ("B") one file by FTP, with the remote name taken from sArquivo's
    ''' file name; any other sTipo transfers nothing but still returns True. Errors show a message
    ''' box and return False.
    ''' </summary>
    Public Shared Function FtpFile(ByVal sTipo As String, _
                            ByVal sFtp As String, _
                            ByVal sUsuario As String, _
                            ByVal sSenha As String, _
                            ByVal sArquivo As String, _
                            ByVal bPassive As Boolean) As Boolean

        Dim oFtpReq As Net.FtpWebRequest
        Dim oFtpStream As System.IO.Stream = Nothing
        Dim oResp As Net.FtpWebResponse = Nothing
        Dim sEndereco As String = String.Empty
        Dim oData As Data = New Data
        Dim oFL As System.IO.FileStream = Nothing

        Dim readCount As Integer = -1
        Dim buffer(4096) As Byte

        Try

            FtpFile = False

            If sFtp.ToUpper.IndexOf("FTP://") < 0 Then
                sFtp = "ftp://" & sFtp
            End If

            'MONTA O ENDEREÇO COMPLETO
            sEndereco = sFtp
            If sEndereco.Substring(sEndereco.Length - 1, 1) <> "/" Then
                sEndereco &= "/"
            End If
            sEndereco &= Path.GetFileName(sArquivo)

            Select Case sTipo
                Case "A" 'UPLOAD
                    ' The whole local file is read into memory first, with the buffer resized to
                    ' its exact length.
                    oFtpStream = System.IO.File.OpenRead(sArquivo)
                    ' CInt limits uploads to files whose length fits in Int32.
                    ReDim buffer(CInt(oFtpStream.Length) - 1)
                    oFtpStream.Read(buffer, 0, buffer.Length)
                    oFtpStream.Close()

                    oFtpReq = DirectCast(System.Net.WebRequest.Create(sEndereco), System.Net.FtpWebRequest)
                    oFtpReq.Credentials = New System.Net.NetworkCredential(sUsuario, sSenha)
                    oFtpReq.Method = System.Net.WebRequestMethods.Ftp.UploadFile
                    oFtpReq.UsePassive = bPassive

                    'abrindo stream de upload
                    oFtpStream = oFtpReq.GetRequestStream
                    'enviando o arquivo
                    oFtpStream.Write(buffer, 0, buffer.Length)
                    oFtpStream.Close()

                Case "B" 'DOWNLOAD

                    ' The local folder is created if missing, and an old copy is deleted so the
                    ' download does not mix with previous content.
                    If Not Directory.Exists(Path.GetDirectoryName(sArquivo)) Then
                        Directory.CreateDirectory(Path.GetDirectoryName(sArquivo))
                    End If

                    If File.Exists(sArquivo) Then
                        File.Delete(sArquivo)
                    End If
                    oFL = New System.IO.FileStream(sArquivo, IO.FileMode.OpenOrCreate)


                    Dim req As System.Net.FtpWebRequest = DirectCast(System.Net.WebRequest.Create(sEndereco), System.Net.FtpWebRequest)
                    req.Credentials = New System.Net.NetworkCredential(sUsuario, sSenha)
                    req.Method = System.Net.WebRequestMethods.Ftp.DownloadFile
                    req.UsePassive = bPassive
                    req.UseBinary = True

                    oResp = DirectCast(req.GetResponse(), System.Net.FtpWebResponse)

                    oFtpStream = oResp.GetResponseStream()
                    ' Reads in blocks of up to 4097 bytes, since the buffer was declared with
                    ' upper bound 4096, and writes exactly readCount bytes of each block.
                    readCount = oFtpStream.Read(buffer, 0, buffer.Length)

                    ' Read returns 0 at the end of the response stream, which ends the loop.
                    Do While readCount > 0
                        oFL.Write(buffer, 0, readCount)
                        readCount = oFtpStream.Read(buffer, 0, buffer.Length)
                    Loop

                    oFL.Close()
                    oFtpStream.Close()
                    oResp.Close()

            End Select

            ' Reached only when no exception occurred, so True means the transfer calls completed.
            FtpFile = True

        Catch ex As Net.WebException

            ' An FTP 550 reply, shown in the exception message, is reported as file not found with
            ' the full address.
            If ex.Message.IndexOf("(550)") >= 0 Then
                MessageBox.Show("Arquivo " & System.IO.Path.GetFileName(sArquivo) & " Não Encontrado." & vbCrLf & sEndereco, "Erro FtpFile ftp", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show(ex.Message, "Erro FtpFile ftp", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Try
                If oFL IsNot Nothing Then
                    oFL.Close()
                End If

                ' A failed download deletes the partial local file so no truncated copy remains.
                If sTipo.ToUpper = "B" AndAlso System.IO.File.Exists(sArquivo) Then
                    System.IO.File.Delete(sArquivo)
                End If
            Catch

            End Try
            FtpFile = False
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Erro FtpFile", MessageBoxButtons.OK, MessageBoxIcon.Error)
            FtpFile = False
        Finally
            Try
                If oFL IsNot Nothing Then
                    oFL.Close()
                End If

                If oFtpStream IsNot Nothing Then
                    oFtpStream.Close()
                End If

                If oResp IsNot Nothing Then
                    oResp.Close()
                End If


            Catch

            End Try
        End Try

    End Function

    ''' <summary>
    ''' Builds a ZIP at sDestino: if sCaminho has no file name, the whole folder is zipped into a
    ''' fresh archive; otherwise one file is added, replacing an entry of the same name, to a new or
    ''' existing archive. Errors are thrown with a prefixed message.
    ''' </summary>
    Public Function Compactar(ByVal sCaminho As String, ByVal sDestino As String, ByVal bDelete As Boolean) As Boolean

        Dim sDirDestino As New String(String.Empty)
        Dim sNomeDestino As New String(String.Empty)

        Dim sDirOrigem As New String(String.Empty)
        Dim sNomeOrigem As New String(String.Empty)

        Dim bTodo As Boolean

        Dim oFileSt As FileStream = Nothing
        Dim oMode As FileMode = Nothing
        Dim oZip As ZipArchive = Nothing
        Dim oZipMode As ZipArchiveMode = ZipArchiveMode.Read
        Dim oZipEntry As ZipArchiveEntry = Nothing
        Dim osW As StreamWriter = Nothing
        Dim osR As StreamReader = Nothing

        Try

            Compactar = False

            'PEGA OS DADOS DOS ARQUIVOS DE ORIGEM E DE DESTINO
            sDirOrigem = System.IO.Path.GetDirectoryName(sCaminho)
            sNomeOrigem = System.IO.Path.GetFileName(sCaminho)


            sDirDestino = System.IO.Path.GetDirectoryName(sDestino)
            sNomeDestino = System.IO.Path.GetFileName(sDestino)

            ' A destination without a file name, such as a path ending in "\", is rejected before
            ' anything is written.
            If sNomeDestino = String.Empty Then
                Throw New Exception("Erro Compactar - Arquivo de Destino Incorreto!")
            End If

            ' Path.GetFileName returns an empty string for "C:\dados\", so such a path selects
            ' whole-folder mode.
            bTodo = sNomeOrigem.Trim = String.Empty

            'CASO ASSINALADO PARA DELETAR O ARQUIVO E SE O ARQUIVO EXISTIR
            If bDelete OrElse bTodo Then
                ' Whole-folder mode always deletes an existing archive, since
                ' ZipFile.CreateFromDirectory throws when the destination exists; for single
                ' files, bDelete starts a new archive instead of updating the old one.
                If File.Exists(sDestino) Then
                    File.Delete(sDestino)
                End If
            End If


            ' The folder path with its trailing separator goes straight to CreateFromDirectory.
            If bTodo Then
                'TRASLADAR TODOS OS ARQUIVOS DE UM DIRETÓRIO
                System.IO.Compression.ZipFile.CreateFromDirectory(sCaminho, sDestino)
            ElseIf File.Exists(sCaminho) Then

                'SE EXISTIR O ARQUIVO DE DESTINO - ATUALIZA, SENÃO CRIA
                If File.Exists(sDestino) Then
                    oMode = FileMode.Open
                    oZipMode = ZipArchiveMode.Update
                Else
                    oMode = FileMode.Create
                    oZipMode = ZipArchiveMode.Create
                End If

                ' Open with Update adds to the existing archive; Create with Create starts a new
                ' one.
                oFileSt = New FileStream(sDestino, oMode)
                oZip = New ZipArchive(oFileSt, oZipMode)
                ' An existing entry with the same name is deleted first, so the archive never
                ' holds two entries for one file.
                If oZipMode = ZipArchiveMode.Update Then
                    oZipEntry = oZip.GetEntry(sNomeOrigem)
                    If oZipEntry IsNot Nothing Then oZipEntry.Delete()
                End If
                oZipEntry = oZip.CreateEntry(sNomeOrigem)

                osW = New StreamWriter(oZipEntry.Open)
                osR = New StreamReader(sCaminho)

                ' Copying between the base streams moves raw bytes, so the file content is not
                ' re-encoded as text.
                osR.BaseStream.CopyTo(osW.BaseStream)

                ' The entry stream is closed before the archive is disposed, so the entry's data
                ' is complete when the archive is written out.
                osW.Close()
                oZip.Dispose()
                oFileSt.Close()

            Else
                Throw New Exception("Erro Compactar - Caminho de Arquivo Incorreto!")
            End If

            Compactar = True

        Catch ex As Exception
            Throw New Exception("Erro Compactar" & vbCrLf & ex.Message)
        Finally

            If osR IsNot Nothing Then
                osR.Close()
            End If

            If osW IsNot Nothing Then
                osW.Close()
            End If

            If oFileSt IsNot Nothing Then
                oFileSt.Close()
            End If
            If oZip IsNot Nothing Then
                oZip.Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Tries up to three ways of toggling the desktop through the Shell, stopping at the first that
    ''' works, and logs each attempt to log_MostrarDesktop.txt in the current directory.
    ''' </summary>
    <STAThread>
    Public Sub MostrarDesktop()
        Dim sPasso As String
        Dim sLog As String = "log_MostrarDesktop.txt"

        ' The log is deleted first, so it only describes the latest call.
        If File.Exists(sLog) Then
            File.Delete(sLog)
        End If

        sPasso = ">>Passo 01"
        Try
            Dim oShell As New Shell32.ShellClass()
            oShell.ToggleDesktop()
            File.AppendAllText(sLog, sPasso & " OK")
            ' An empty sPasso marks success and makes the next steps skip.
            sPasso = ""
        Catch ex As Exception
            sPasso = sPasso & " ERRO " & vbCrLf & "<<" & ex.ToString & vbCrLf & vbCrLf
            File.AppendAllText(sLog, sPasso)
        End Try

        ' Step two runs only if step one failed, using the same Shell class through the
        ' IShellDispatch6 interface.
        If sPasso <> String.Empty Then
            sPasso = ">>Passo 02"
            Try
                Dim oShell6 As Shell32.IShellDispatch6 = New Shell32.ShellClass()
                oShell6.ToggleDesktop()
                File.AppendAllText(sLog, sPasso & " OK")
                sPasso = ""
            Catch ex As Exception
                sPasso = sPasso & " ERRO " & vbCrLf & "<<" & ex.ToString & vbCrLf & vbCrLf
                File.AppendAllText(sLog, sPasso)
            End Try
        End If

        If sPasso <> String.Empty Then
            sPasso = ">>Passo 03"
            Try
                Dim oShellApp As Object = CreateObject("shell.application")
                oShellApp.ToggleDesktop()
                File.AppendAllText(sLog, sPasso & " OK")
                sPasso = ""
            Catch ex As Exception
                sPasso = sPasso & " ERRO " & vbCrLf & "<<" & ex.ToString & vbCrLf & vbCrLf
                File.AppendAllText(sLog, sPasso)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Shows a folder picker over wMe and returns True with the chosen folder in sFolder only when
    ''' the user confirms; otherwise sFolder is left empty.
    ''' </summary>
    Public Function MyOpenFolderDialog(ByVal wMe As System.Windows.Forms.IWin32Window, _
                                       ByVal sInitialPath As String, _
                                       ByRef sFolder As String) As Boolean
        Dim bRet As Boolean = False

        sFolder = ""

        Using oDialog As New OpenFolderDialog()
            ' The initial folder is used only when it exists, so a stale path opens the dialog at
            ' its default location.
            If Not String.IsNullOrEmpty(sInitialPath.Trim) AndAlso Directory.Exists(sInitialPath.Trim) Then
                oDialog.InitialFolder = sInitialPath.Trim
            End If

            ' Any result other than OK, such as Cancel, leaves bRet False.
            If oDialog.ShowDialog(wMe) = DialogResult.OK Then
                sFolder = oDialog.Folder
                bRet = True
            End If
        End Using

        Return bRet

    End Function

End Class
