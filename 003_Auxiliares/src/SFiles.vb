Imports System.IO

Public Class SFiles

    ''' <summary>
    ''' Rotina que abre um arquivo para leitura e escrita. Caso não exista, o arquivo será criado. Durante a abertura, as linhas são 
    ''' zeradas.
    ''' </summary>
    ''' <param name="sFile">Arquivo que será aberto</param>
    ''' <returns>Estrutura de arquivo</returns>
    ''' <remarks>Não esquecer do "Close" e do "Dispose"</remarks>
    Public Function CriarArquivo(ByVal sFile As String, ByRef fsFile As FileStream, ByVal iTimeOut As Integer) As Boolean
        ' File.Create truncates an existing file to zero length; any failure is rethrown, so this
        ' returns True or throws.
        Dim xRet As Boolean = False

        Dim iTimeRef As Integer
        Dim iTimeIni As Integer

        'Cria o diretorio caso não mesmo exista
        Dim sDir As String = IO.Path.GetDirectoryName(sFile)
        ' File.Create needs the folder to exist, so a missing folder is created first; a bare
        ' name (no folder part) is a file in the current folder.
        If sDir <> String.Empty AndAlso Not Directory.Exists(sDir) Then Directory.CreateDirectory(sDir)

        'Valores default
        iTimeRef = My.Computer.Clock.TickCount
        iTimeIni = iTimeRef

        'Tenta criar o arquivo
        Try
            'Cria o arquivo
            fsFile = File.Create(sFile)
            xRet = True
        Catch ex As Exception
            'Tratamento de Erro

            Throw ex
        End Try

        Return xRet
    End Function

    ''' <summary>
    ''' Rotina que abre um arquivo para leitura e escrita.
    ''' </summary>
    ''' <param name="sFile">Arquivo que será aberto</param>
    ''' <returns>Estrutura de arquivo</returns>
    ''' <remarks>Não esquecer do "Close" e do "Dispose"</remarks>
    Public Function AbrirArquivo(ByVal sFile As String, ByRef fsFile As FileStream, ByVal iTimeOut As Integer, Optional ByRef bFEOF As Boolean = True) As Boolean
        ' Retries every 10 ms while opening throws, up to iTimeOut milliseconds, and sets bFEOF to
        ' True when the opened file is empty.
        Dim xRet As Boolean = False

        Dim iTimeRef As Integer = My.Computer.Clock.TickCount
        Dim iTimeIni As Integer = iTimeRef
        Do
            Try
                If File.Exists(sFile) Then
                    fsFile = File.Open(sFile, FileMode.Open, FileAccess.ReadWrite)
                    xRet = True

                    Exit Do
                Else
                    ' A missing file is not waited for: the timeout drops to 0, so the elapsed
                    ' check below ends the loop on the first pass.
                    iTimeOut = 0
                End If
            Catch ex As Exception
                'Caso ocorra algum erro, tenta de novo...
            End Try

            'Sai da rotina caso lapse maior que o TimeOut
            If iTimeRef - iTimeIni >= iTimeOut Then
                xRet = False

                Exit Do
            End If

            ' Elapsed time is checked before the sleep, so the last attempt can come up to one
            ' retry after iTimeOut.
            iTimeRef = My.Computer.Clock.TickCount()
            System.Threading.Thread.Sleep(10)
        Loop Until 0 = 1

        'Testa se o arquivo está vazio
        If xRet Then bFEOF = fsFile.Length = 0

        Return xRet
    End Function

    ''' <summary>
    ''' Função que retorna uma linha de arquivo ZKTeco. Posiciona o cursor no inicio da próxima linha.
    ''' </summary>
    ''' <param name="fsFile">Arquivo com os pacotes de dados a serem lidos</param>
    ''' <returns>Quantidade de caracteres lidos</returns>
    ''' <remarks>Original do VFP auxTec.prg
    ''' Em linhas de gerais realiza dois fread (sendo um deles posiciona o cursor)</remarks>
    Public Function FGets(ByRef fsFile As FileStream, ByRef sLinha As String, ByRef bEOF As Boolean) As Integer
        ' Reads one byte at a time. Example: for bytes "AB" CR LF "C", the first call returns 2
        ' with sLinha "AB" and leaves the stream at "C"; the second returns 1 with sLinha "C" and
        ' bEOF True. Errors return -8888.
        Dim iCodRet As Integer = 0
        Dim TmpLine(0) As Byte
        Dim ReadResult As Integer

        sLinha = String.Empty
        Try
            'Marca que não chegou no EOF
            bEOF = False

            ' Each byte becomes the character with the same code, so multi-byte text is not
            ' decoded.
            Do
                'Lê o primeiro byte
                ReadResult = fsFile.Read(TmpLine, 0, 1)
                If ReadResult = 0 Then
                    bEOF = True

                    ' Exit Try skips the decrement below, so a last line without a delimiter
                    ' returns its full length, and reading at the end returns 0.
                    Exit Try
                End If

                'Guarda a quantidade de caracteres lidos + eventual delimitador de linha
                iCodRet = iCodRet + 1

                'Caso tenha lido o caracter final da linha, encerra o loop  
                If ChrW(TmpLine(0)) = Chr(13) OrElse ChrW(TmpLine(0)) = Chr(10) Then Exit Do

                'Concatena o caracter lido com o resto da linha. Não esquecer o cast.
                sLinha = sLinha & ChrW(TmpLine(0))
            Loop

            'Tira os caracteres 13,10 da quantidade real lida 
            iCodRet = iCodRet - 1

            'Caso encontrei o primeiro caracter final da linha, verifica se o próximo caracter é outro condificador de final de linha. Isto acontece quando as linhas tem por final chr(13) + chr(10). Se encontrar, lê o próximo caracter, para o cursor avançar até o próximo conteúdo de linha.
            ReadResult = fsFile.Read(TmpLine, 0, 1)
            ' Any second delimiter byte is consumed, so CR LF, LF CR, CR CR and LF LF all end a
            ' single line. At end of file the buffer still holds the delimiter, so no seek back
            ' happens.
            If Not (ChrW(TmpLine(0)) = Chr(13) OrElse ChrW(TmpLine(0)) = Chr(10)) Then fsFile.Seek(-1, IO.SeekOrigin.Current)
        Catch err As Exception
            'Error Handling
            iCodRet = -8888
        End Try
        Return iCodRet
    End Function

    ''' <summary>
    ''' Função que retorna uma linha de arquivo ZKTeco.
    ''' </summary>
    ''' <param name="fsFile">Arquivo com os pacotes de dados a serem lidos</param>
    ''' <returns>Linha lida</returns>
    ''' <remarks>Original do VFP auxTec.prg</remarks>
    Public Function FGets(ByRef fsFile As FileStream, ByRef srFile As StreamReader, ByRef bEOF As Boolean) As String
        ' ReadLine returns Nothing past the end; bEOF turns True right after the last line is
        ' read, not on the next call.
        Dim sLinha As String = String.Empty

        sLinha = srFile.ReadLine()
        bEOF = srFile.EndOfStream

        Return sLinha
    End Function

    Public Function SalvarIni(ByVal sFileIni As String, ByVal sConteudo As String) As Boolean
        Dim fsFile As FileStream = Nothing
        Dim bRet As Boolean = False

        Try
            ' CriarArquivo truncates any existing file, so the settings are replaced, not
            ' appended. If it throws, the Catch returns False.
            bRet = CriarArquivo(sFileIni, fsFile, 10000)
            bRet = bRet AndAlso AddText(fsFile, sConteudo)

            fsFile.Close()
            fsFile.Dispose()
        Catch ex As Exception
            'Error Handling
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Adiciona um texto em um arquivo (Append)
    ''' </summary>
    ''' <param name="fsFile">Arquivo</param>
    ''' <param name="sConteudo">Conteúdo que será adicionado</param>
    ''' <returns>True/False</returns>
    Public Function AddText(ByVal fsFile As FileStream, ByVal sConteudo As String) As Boolean

        'Cria o array de byte's...
        Dim bytes As Byte() = System.Text.Encoding.Default.GetBytes(sConteudo)
        ' Text is encoded with the system ANSI code page and written at the stream's current
        ' position; a failed write returns False without raising.
        Dim bRet As Boolean = False

        'Insere o conteúdo no arquivo
        Try
            fsFile.Write(bytes, 0, bytes.Length)
            bRet = True
        Catch ex As Exception
            'Copiar o TRATAMENTO DE ERRO em todas as rotinas que utilizem este método!!!
        End Try

        'Retorno
        Return bRet
    End Function

    Public Structure TFile
        Dim bFEOF As Boolean
        Dim iTamanho As Long
    End Structure

    ''' <summary>
    ''' Rotina que elimina arquivos de Log
    ''' </summary>
    ''' <param name="sFiles">Arquivos que serão eliminados</param>
    ''' <param name="cFuncao">1=Mensal; 2=Diária; A=Todos; outros=Por numeração</param>
    ''' <param name="sDataRef">Data de referencia que será subtraída da qtd de dias</param>
    ''' <param name="iDias">Qtd de dias que serão descontados</param>
    Public Sub EliminaLogs(ByVal sFiles As String, ByVal cFuncao As Char, ByVal sDataRef As String, ByVal iDias As Integer)
        ' Every error is swallowed; the first failure ends the purge without notice.
        Dim oAux As Auxiliares.Auxiliar = Nothing
        Dim oData As Auxiliares.Data = Nothing
        Dim bTestEra As Boolean = False

        Try

            oAux = New Auxiliares.Auxiliar
            oData = New Auxiliares.Data

            'Separa a estrutura do arquivo e valida seu conteúdo
            Dim sFile As String = String.Empty
            Dim sDir As String = String.Empty

            ' The cut-off is iDias days before sDataRef, or before today when sDataRef is empty;
            ' files whose date text sorts before it are deleted.
            If sDataRef Is Nothing OrElse sDataRef = String.Empty Then
                sDataRef = oData.DToS(Now.Date.AddDays(-iDias))
            Else
                sDataRef = oData.DToS(oData.SToD(sDataRef).AddDays(-iDias))
            End If

            'Caminho dos arquivos 
            sDir = IO.Path.GetDirectoryName(sFiles)
            oAux.AjeitaPath(sDir, "\")

            'Verifica se o arquivo existe
            sFile = Dir(sFiles, FileAttribute.Archive)

            ' Dir returns bare names and keeps its enumeration state between calls, so no other
            ' Dir call may run inside this loop; sDir is prefixed for the delete.
            While sFile <> String.Empty
                bTestEra = False

                'Verifica se a data do arquivo é válida para eliminação...
                Select Case cFuncao
                    Case "1"c 'Validação por log mensal
                        ' Monthly logs compare the last six characters of the name with characters
                        ' 3 to 8 of the reference. All tests are text comparisons, so names need
                        ' the same fixed-width digit layout.
                        bTestEra = Right(Path.GetFileNameWithoutExtension(sFile), 6) < Mid(sDataRef, 3, 6)

                    Case "2"c 'Validação por log diário
                        bTestEra = Right(Path.GetFileNameWithoutExtension(sFile), 8) < sDataRef

                    Case Else 'Validação por log "ALL"
                        ' "A" deletes every matching file regardless of date; any other unlisted
                        ' code compares the whole file name with the reference.
                        If cFuncao = "A"c Then
                            bTestEra = True
                        Else
                            bTestEra = Path.GetFileNameWithoutExtension(sFile) < sDataRef
                        End If
                End Select

                If bTestEra Then File.Delete(sDir & sFile)

                'Próximo
                sFile = Dir()
                System.Threading.Thread.Sleep(10)
            End While
        Catch ex As Exception
            'Error Handling
        End Try

    End Sub

End Class
