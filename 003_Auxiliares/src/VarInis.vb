' Reads, writes and deletes entries in INI-style text files, and lists installed programs from the
' registry. VarIni, VarIniLerGravar, DelSecao and DelChave go through the Windows private-profile
' API. The old* methods parse the file themselves, line by line, and keep a status string that
' records whether they are before, inside or past the wanted section. When they change the file,
' they rebuild its text and save it whole. Those parsers share the private helpers for comments,
' brackets and key insertion, and they use objSTR and objFIL to split lines and do file I/O.
Imports System.IO
Imports Microsoft.Win32

Public Class VarInis

    ''' <summary>
    ''' A line counts as a comment when its first character, after LTrim, is this marker.
    ''' </summary>
    Private Const cstComment As String = ";"
    ''' <summary>
    ''' Splits a key from its value; only the first occurrence counts when the parsers take the
    ''' value.
    ''' </summary>
    Private Const cstSeparaChave As String = "="

    ''' <summary>
    ''' These are ANSI entry points, so section, key, value and path are converted through the
    ''' system code page. The inputs are plain LPStr strings, so Nothing reaches them as NULL (the
    ''' read then lists the key names, the write deletes); the read's buffer still comes back filled.
    ''' </summary>
    Private Declare Function GetPrivateProfile Lib "kernel32" Alias "GetPrivateProfileStringA" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpApplicationName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpKeyName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Returns True when the API reports success; DelSecao and DelChave rely on its
    ''' Nothing-argument behaviour to remove a section or a key.
    ''' </summary>
    Private Declare Function WritePrivateProfile Lib "kernel32" Alias "WritePrivateProfileStringA" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpApplicationName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpKeyName As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpString As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpFileName As String) As Boolean

    Private Sections As New ArrayList
    Private objAUX As New Auxiliar
    Private objSTR As New SStrings
    Private objFIL As New SFiles


    ''' <summary>
    ''' Same as VarIniLerGravar, except that sFuncao defaults to "R", so a call with four arguments
    ''' only reads.
    ''' </summary>
    Public Function VarIni(ByVal sSecao As String,
                           ByVal sChave As String,
                           ByRef pValor As String,
                           ByVal sFileIni As String,
                           Optional ByVal sFuncao As String = "R") As Boolean
        Return VarIniLerGravar(sSecao, sChave, pValor, sFileIni, sFuncao)
    End Function

    ''' <summary>
    ''' sFuncao holds flags: "R" reads pValor from the file, "W" writes pValor, and "RW" reads first
    ''' and writes only when the key was missing. The flag check is case-sensitive. Returns True
    ''' when the read or the write succeeded; a blank section or file name returns False without
    ''' touching the file.
    ''' </summary>
    Public Function VarIniLerGravar(ByVal sSecao As String,
                           ByVal sChave As String,
                           ByRef pValor As String,
                           ByVal sFileIni As String,
                           ByVal sFuncao As String) As Boolean

        ' The API copies the value into this preallocated buffer, so values longer than 10240
        ' characters are cut off.
        Dim sBuffer As String = New String(Chr(0), 10240)
        ' Passed as the API default, so a buffer that starts with this text means the key or
        ' section was not found.
        Dim sENoChave As String = "CHAVE DA SECAO NAO EXISTENTE"

        Dim bVFile As Boolean = False
        Dim iLen As Integer = 0

        bVFile = (Not String.IsNullOrEmpty(sSecao) AndAlso
                  Not String.IsNullOrEmpty(sFileIni) AndAlso
                  Trim(sSecao) <> String.Empty AndAlso
                  Trim(sFileIni) <> String.Empty)

        If bVFile Then

            bVFile = False
            sSecao = Trim(sSecao)
            sFileIni = Trim(sFileIni)
            ' An empty or blank function code falls back to a plain read.
            If String.IsNullOrEmpty(sFuncao) Or Trim(sFuncao) = String.Empty Then sFuncao = "R"

            ' A read is skipped when pValor is Nothing, so such a call in "R" mode returns False.
            If sFuncao.IndexOf("R") > -1 AndAlso pValor IsNot Nothing Then
                iLen = GetPrivateProfile(sSecao, sChave, sENoChave, sBuffer, sBuffer.Length, sFileIni)

                ' A missing key leaves the default text in the buffer, so this prefix test tells a
                ' real value apart from the fallback.
                bVFile = iLen >= 0 AndAlso Mid(sBuffer, 1, sENoChave.Length) <> sENoChave
                If bVFile Then
                    ' The API returns the number of characters copied; cutting at iLen drops the
                    ' trailing null padding.
                    sBuffer = Mid(sBuffer, 1, iLen)
                    pValor = sBuffer
                End If
            End If

            If sFuncao.IndexOf("W") > -1 Then
                ' Without "R", the write always happens. With "RW", a successful read has already
                ' made pValor equal to sBuffer, so the write is skipped. When the key was missing,
                ' pValor keeps the caller's value and is written, provided it and the key are not
                ' empty.
                If sFuncao.IndexOf("R") < 0 Or (Not String.IsNullOrEmpty(pValor) AndAlso
                                                Not String.IsNullOrEmpty(sChave) AndAlso
                                                iLen >= 0 AndAlso
                                                pValor <> sENoChave AndAlso
                                                pValor <> sBuffer) Then
                    bVFile = WritePrivateProfile(sSecao, sChave, pValor, sFileIni)
                End If
            End If

        End If

        Return bVFile
    End Function

    ''' <summary>
    ''' Removes a whole section by calling the API with a Nothing key; returns the API result, or
    ''' False for blank arguments.
    ''' </summary>
    Public Function DelSecao(ByVal sSecao As String,
                             ByVal sFileIni As String) As Boolean
        Dim bVFile As Boolean = False
        bVFile = (Not String.IsNullOrEmpty(sSecao) AndAlso
                  Not String.IsNullOrEmpty(sFileIni) AndAlso
                  Trim(sSecao) <> String.Empty AndAlso
                  Trim(sFileIni) <> String.Empty)

        If bVFile Then

            bVFile = False
            sSecao = Trim(sSecao)
            sFileIni = Trim(sFileIni)

            ' These are passed as Nothing, not as empty strings, because only Nothing marshals as
            ' NULL.
            Dim sChaveNula As String = Nothing
            Dim sValorNulo As String = Nothing
            bVFile = WritePrivateProfile(sSecao, sChaveNula, sValorNulo, sFileIni)

        End If

        Return bVFile
    End Function

    ''' <summary>
    ''' Removes one key by writing a Nothing value; all three arguments must be non-blank.
    ''' </summary>
    Public Function DelChave(ByVal sSecao As String,
                             ByVal sChave As String,
                             ByVal sFileIni As String) As Boolean

        Dim bVFile As Boolean = False
        bVFile = (Not String.IsNullOrEmpty(sSecao) AndAlso
                  Not String.IsNullOrEmpty(sChave) AndAlso
                  Not String.IsNullOrEmpty(sFileIni) AndAlso
                  Trim(sSecao) <> String.Empty AndAlso
                  Trim(sChave) <> String.Empty AndAlso
                  Trim(sFileIni) <> String.Empty)

        If bVFile Then

            bVFile = False
            sSecao = Trim(sSecao)
            sChave = Trim(sChave)
            sFileIni = Trim(sFileIni)

            Dim sValorNulo As String = Nothing
            bVFile = WritePrivateProfile(sSecao, sChave, sValorNulo, sFileIni)

        End If

        Return bVFile
    End Function

    ''' <summary>
    ''' Parses the file itself instead of calling the API. sStatus1 is "NN" before the section, "SN"
    ''' inside it, and "FF" once the work is done. Returns True only when the key was found; in "W"
    ''' mode a missing key is still added and saved. The file is created first when it does not
    ''' exist.
    ''' </summary>
    Public Function oldVarInis(ByVal sSecao As String,
                           ByVal sChave As String,
                           ByRef pValor As String,
                           ByVal sFileIni As String,
                           ByVal sFuncao As String) As Boolean

        Dim arquivo As FileStream = Nothing
        Dim iPosIni As Integer = 1
        Dim sLinha As String = String.Empty
        Dim sLRet As String = String.Empty
        Dim sLWri As String = String.Empty
        Dim sStatus1 As String = "NN"
        Dim sStatus2 As String
        Dim bVFile As Boolean = False
        Dim bEof As Boolean = False

        sSecao = Trim(sSecao)
        sChave = Trim(sChave)
        sFileIni = Trim(sFileIni)
        sFuncao = Trim(sFuncao)
        If String.IsNullOrEmpty(sFuncao) Then sFuncao = "R"

        bVFile = (Not String.IsNullOrEmpty(sSecao) AndAlso
                  Not String.IsNullOrEmpty(sChave) AndAlso
                  Not String.IsNullOrEmpty(sFileIni))

        If bVFile Then
            ' A missing file is created and its stream closed, so the open below always has a file
            ' to work on.
            bVFile = System.IO.File.Exists(sFileIni)
            If Not bVFile Then
                ' Creates the file through objFIL and closes the stream it returns right away.
                bVFile = objFIL.CriarArquivo(sFileIni, arquivo, 10000)
                If bVFile Then arquivo.Close()
            End If
        End If

        bVFile = bVFile AndAlso objFIL.AbrirArquivo(sFileIni, arquivo, 10000, bEof)

        If bVFile Then

            bVFile = False

            ' In write mode every line is copied into sLWri, and the whole text is saved after the
            ' loop. Once sStatus1 is "FF", lines are still copied but no longer parsed.
            Do While Not bEof
                objFIL.FGets(arquivo, sLinha, bEof)

                If sStatus1 <> "FF" Then

                    sLinha = LTrim(sLinha)
                    If IsCommented(sLinha) Or RTrim(sLinha) = String.Empty Then

                        sLinha = RTrim(sLinha)

                    ElseIf Left(sLinha, 1) = "[" AndAlso Right(RTrim(sLinha), 1) = "]" Then

                        sLinha = RTrim(sLinha)
                        sStatus2 = RemoveBrackets(sLinha)

                        If UCase(sStatus2) = UCase(sSecao) Then

                            sStatus1 = "SN"
                            ' iPosIni marks where a new key goes: the end of the header line once
                            ' it has been appended. For example, with sLWri at 10 characters and
                            ' header "[A]" not at end of file, iPosIni = 10 + 3 + 2 = 15.
                            iPosIni = sLWri.Length
                            ' This repeats the duplicate test of the copy step below, so iPosIni
                            ' only grows when the line will really be appended.
                            If Trim(sLinha) <> Trim(sLRet) Then
                                iPosIni = iPosIni + sLinha.Length + IIf(Not bEof, vbCrLf.Length, 0)
                            End If

                        ElseIf Mid(sStatus1, 1, 1) = "S" Then

                            ' The next section header ends the target section without the key, so
                            ' the new key is spliced in before that header is copied.
                            sStatus1 = "FF"
                            If sFuncao.IndexOf("W") > -1 Then
                                InserirChave(sLWri, iPosIni, sChave, pValor)
                            End If

                        End If

                    ElseIf InStr(sLinha, cstSeparaChave, CompareMethod.Text) > 0 Then

                        sStatus2 = RTrim(objSTR.RetString(sLinha, cstSeparaChave, 1))
                        If sStatus1 = "SN" AndAlso
                           UCase(sStatus2) = UCase(sChave) Then
                            bVFile = True
                            sStatus1 = "FF"
                            If sFuncao.IndexOf("R") > -1 Then
                                ' The value is everything after the first "=", untrimmed. Dropping
                                ' "W" makes a read-and-write call read an existing key and save
                                ' nothing.
                                pValor = Mid(sLinha, InStr(sLinha, cstSeparaChave) + 1)
                                sFuncao = sFuncao.Replace("W", String.Empty)
                                Exit Do
                            Else
                                If pValor <> objSTR.RetString(sLinha, cstSeparaChave, 2) Then
                                    ' The line is rebuilt with the right-trimmed key name, so
                                    ' spacing between the key and "=" is lost.
                                    sLinha = sStatus2 & cstSeparaChave & pValor
                                Else
                                    ' The stored value already matches, so the loop stops and the
                                    ' file is not rewritten.
                                    sFuncao = sFuncao.Replace("W", String.Empty)
                                    Exit Do
                                End If
                            End If
                        End If

                        ' After each key line iPosIni moves to its end, so a new key lands after
                        ' the last key line of the section rather than right below the header.
                        iPosIni = sLWri.Length
                        If Trim(sLinha) <> Trim(sLRet) Then iPosIni = iPosIni + sLinha.Length + IIf(Not bEof, vbCrLf.Length, 0)

                    End If

                End If

                ' A line whose trimmed text equals the previous copied line is not copied again;
                ' for example, two blank lines in a row are saved as one.
                If sFuncao.IndexOf("W") > -1 AndAlso
                   Trim(sLinha) <> Trim(sLRet) Then
                    sLWri += sLinha + IIf(Not bEof, vbCrLf, "")
                    sLRet = sLinha

                End If

            Loop

            arquivo.Close()
            arquivo.Dispose()

            If sFuncao.IndexOf("W") > -1 Then

                ' At end of file, "NN" means the section never appeared and both section and key
                ' are appended. "SN" means the section ran to the end without the key, so the key
                ' is appended there.
                If sStatus1 = "NN" Then
                    InserirSecaoChave(sLWri, sSecao, sChave, pValor)
                ElseIf Mid(sStatus1, 1, 1) = "S" Then
                    InserirChave(sLWri, sLWri.Length, sChave, pValor)
                End If

                objFIL.SalvarIni(sFileIni, sLWri)
            End If
        End If

        Return bVFile

    End Function

    ''' <summary>
    ''' Fills alSecao with the key lines of the section, or only their right-trimmed key names when
    ''' bLerChave is False. Returns True when the section header is found, even if the section is
    ''' empty. alSecao must exist; it is cleared only once the file opens.
    ''' </summary>
    Public Function oldLerSecao(ByVal sSecao As String,
                                ByRef alSecao As ArrayList,
                                ByVal sFileIni As String,
                                Optional ByVal bLerChave As Boolean = True) As Boolean

        Dim arquivo As FileStream = Nothing
        Dim sLinha As String = String.Empty
        Dim sStatus1 As String = "NN"
        Dim bVFile As Boolean = False
        Dim bEof As Boolean = False

        sSecao = Trim(sSecao)

        bVFile = Not String.IsNullOrEmpty(sSecao)

        bVFile = bVFile AndAlso System.IO.File.Exists(sFileIni)

        bVFile = bVFile AndAlso objFIL.AbrirArquivo(sFileIni, arquivo, 10000, bEof)

        If bVFile Then

            bVFile = False

            alSecao.Clear()

            Do While Not bEof
                objFIL.FGets(arquivo, sLinha, bEof)

                If sStatus1 <> "FF" Then
                    sLinha = LTrim(sLinha)
                    ' Comments and blank lines are skipped, and key lines before the first
                    ' matching header are ignored because the status is not yet "S".
                    If Not (IsCommented(sLinha) Or RTrim(sLinha) = String.Empty) Then
                        If Left(sLinha, 1) = "[" AndAlso Right(RTrim(sLinha), 1) = "]" Then
                            sLinha = RTrim(sLinha)
                            If UCase(RemoveBrackets(sLinha)) = UCase(sSecao) Then
                                bVFile = True
                                sStatus1 = "SN"
                            Else
                                If Mid(sStatus1, 1, 1) = "S" Then
                                    sStatus1 = "FF"
                                    Exit Do
                                End If
                            End If
                        ElseIf InStr(sLinha, cstSeparaChave, CompareMethod.Text) > 0 AndAlso
                               Mid(sStatus1, 1, 1) = "S" Then
                            sStatus1 = "SS"
                            If Not bLerChave Then
                                sLinha = RTrim(objSTR.RetString(sLinha, cstSeparaChave, 1))
                            End If
                            ' Key lines are kept with leading spaces removed but trailing spaces
                            ' intact.
                            alSecao.Add(sLinha)
                        End If
                    End If
                End If

            Loop

            arquivo.Close()
            arquivo.Dispose()

        End If

        Return bVFile

    End Function

    ''' <summary>
    ''' Rewrites the file without the named section. The section's lines are dropped by copying each
    ''' one into sLRet, so the duplicate test at the copy step rejects it. Comments and blank lines
    ''' inside the section are still kept.
    ''' </summary>
    Public Function oldDelSecao(ByVal sSecao As String,
                                ByVal sFileIni As String) As Boolean

        Dim arquivo As FileStream = Nothing
        Dim sLinha As String = String.Empty
        Dim sLRet As String = String.Empty
        Dim sLWri As String = String.Empty
        Dim sStatus1 As String = "NN"
        Dim bVFile As Boolean = False
        Dim bEof As Boolean = False

        sSecao = Trim(sSecao)

        bVFile = Not String.IsNullOrEmpty(sSecao)

        bVFile = bVFile AndAlso System.IO.File.Exists(sFileIni)

        bVFile = bVFile AndAlso objFIL.AbrirArquivo(sFileIni, arquivo, 10000, bEof)

        If bVFile Then

            bVFile = False

            Do While Not bEof
                objFIL.FGets(arquivo, sLinha, bEof)

                If sStatus1 <> "FF" Then
                    sLinha = LTrim(sLinha)
                    If Not (IsCommented(sLinha) Or RTrim(sLinha) = String.Empty) Then
                        If Left(sLinha, 1) = "[" AndAlso Right(RTrim(sLinha), 1) = "]" Then
                            sLinha = RTrim(sLinha)
                            If UCase(RemoveBrackets(sLinha)) = UCase(sSecao) Then
                                bVFile = True
                                sLRet = sLinha
                                sStatus1 = "SN"
                            ElseIf Mid(sStatus1, 1, 1) = "S" Then
                                ' A later header ends the section; it differs from sLRet, so it is
                                ' copied and later lines copy normally.
                                sStatus1 = "FF"
                            End If
                        ElseIf InStr(sLinha, cstSeparaChave, CompareMethod.Text) > 0 AndAlso
                               Mid(sStatus1, 1, 1) = "S" Then
                            sStatus1 = "SS"
                            sLRet = sLinha
                        End If
                    End If
                End If

                If Trim(sLinha) <> Trim(sLRet) Then
                    sLWri += sLinha + IIf(Not bEof, vbCrLf, "")
                    sLRet = sLinha
                End If

            Loop

            arquivo.Close()
            arquivo.Dispose()

            ' The file is saved only when the section was found; otherwise it is left as it was.
            If bVFile Then
                objFIL.SalvarIni(sFileIni, sLWri)
            End If
        End If

        Return bVFile

    End Function

    ''' <summary>
    ''' Rewrites the file without any line of the named section whose key matches sChave. Every
    ''' matching line is dropped, because the status stays "SS" until the next header. Returns True
    ''' and saves only when at least one such line was found.
    ''' </summary>
    Public Function oldDelChave(ByVal sSecao As String,
                                ByVal sChave As String,
                                ByVal sFileIni As String) As Boolean

        Dim arquivo As FileStream = Nothing
        Dim sLinha As String = String.Empty
        Dim sLRet As String = String.Empty
        Dim sLWri As String = String.Empty
        Dim sStatus1 As String = "NN"
        Dim sStatus2 As String
        Dim bVFile As Boolean = False
        Dim bEof As Boolean = False

        sSecao = Trim(sSecao)

        bVFile = Not String.IsNullOrEmpty(sSecao)

        bVFile = bVFile AndAlso System.IO.File.Exists(sFileIni)

        bVFile = bVFile AndAlso objFIL.AbrirArquivo(sFileIni, arquivo, 10000, bEof)

        If bVFile Then

            bVFile = False

            Do While Not bEof
                objFIL.FGets(arquivo, sLinha, bEof)

                If sStatus1 <> "FF" Then

                    sLinha = LTrim(sLinha)
                    If Not (IsCommented(sLinha) Or RTrim(sLinha) = String.Empty) Then

                        If Left(sLinha, 1) = "[" AndAlso Right(RTrim(sLinha), 1) = "]" Then
                            sLinha = RTrim(sLinha)
                            sStatus2 = RemoveBrackets(sLinha)
                            If UCase(sStatus2) = UCase(sSecao) Then
                                sStatus1 = "SN"
                            ElseIf Mid(sStatus1, 1, 1) = "S" Then
                                sStatus1 = "FF"
                            End If
                        ElseIf InStr(sLinha, cstSeparaChave, CompareMethod.Text) > 0 Then
                            sStatus2 = RTrim(objSTR.RetString(sLinha, cstSeparaChave, 1))
                            If Mid(sStatus1, 1, 1) = "S" AndAlso
                               UCase(sStatus2) = UCase(sChave) Then
                                bVFile = True
                                sStatus1 = "SS"
                                sLRet = sLinha
                            End If
                        End If

                    End If
                End If

                If Trim(sLinha) <> Trim(sLRet) Then
                    sLWri += sLinha + IIf(Not bEof, vbCrLf, "")
                    sLRet = sLinha
                End If

            Loop

            arquivo.Close()
            arquivo.Dispose()

            If bVFile Then
                objFIL.SalvarIni(sFileIni, sLWri)
            End If
        End If

        Return bVFile

    End Function

    ''' <summary>
    ''' Appends a new section holding one key, first adding a line break unless the text is empty or
    ''' already ends with one. From an empty file the result is "[Sec]", CRLF, "key=value", CRLF.
    ''' </summary>
    Private Sub InserirSecaoChave(ByRef sArquivo As String,
                                  ByVal sSecao As String,
                                  ByVal sChave As String,
                                  ByVal sValor As String)

        sArquivo = sArquivo + IIf(Right(RTrim(sArquivo), 2) = vbCrLf Or Trim(sArquivo) = String.Empty, "", vbCrLf) + _
                         AddBrackets(sSecao) + _
                         vbCrLf + _
                         sChave + cstSeparaChave + sValor + vbCrLf
    End Sub

    ''' <summary>
    ''' Splices "key=value" in after the first iPosFim characters and adds a line break before it
    ''' when needed. For example, "[A]" CRLF "[B]" with iPosFim 5 becomes "[A]" CRLF "k=v" CRLF
    ''' "[B]". A tail made only of spaces is dropped.
    ''' </summary>
    Private Sub InserirChave(ByRef sArquivo As String,
                             ByVal iPosFim As Integer,
                             ByVal sChave As String,
                             ByVal sValor As String)

        Dim sLinha As String = String.Empty
        Dim sLAux As String = String.Empty

        ' When iPosFim equals the text length, Mid returns an empty string, so the key is appended
        ' at the end.
        sLinha = Mid(sArquivo, iPosFim + 1, sArquivo.Length)
        sLinha = IIf(Trim(sLinha) = String.Empty, "", sLinha)

        sLAux = Mid(sArquivo, 1, iPosFim)
        sLAux += IIf(Right(sLAux, 2) = vbCrLf, "", vbCrLf)

        sLAux &= sChave & cstSeparaChave & sValor & vbCrLf & sLinha

        sArquivo = sLAux
    End Sub


    Private Function IsCommented(ByVal sValor As String) As Boolean
        Return (Left(sValor, Len(cstComment)) = cstComment)
    End Function

    ''' <summary>
    ''' Strips any run of brackets and spaces from both ends, so "[ Geral ]" and "[[Geral]]" both
    ''' give "Geral".
    ''' </summary>
    Private Function RemoveBrackets(ByVal sValor As String) As String
        Dim DelimList() As Char = {"["c, "]"c, " "c}
        RemoveBrackets = sValor.TrimStart(DelimList)
        RemoveBrackets = RemoveBrackets.TrimEnd(DelimList)
    End Function

    ''' <summary>
    ''' Trims the name first, so " A " is written as "[A]".
    ''' </summary>
    Private Function AddBrackets(ByVal sValor As String) As String
        Return "[" & Trim(sValor) & "]"
    End Function

    ''' <summary>
    ''' For each path in keys, opens that subkey of regKey and adds the DisplayName of every child
    ''' to installed. Paths that do not open are skipped. A child without DisplayName adds an empty
    ''' string, because Convert.ToString turns Nothing into an empty string. A child that cannot be
    ''' opened or read is skipped by the empty Catch. Duplicates are not filtered.
    ''' </summary>
    Public Sub ProgramasInstalados(ByVal regKey As RegistryKey,
                                   ByVal keys As List(Of String),
                                   ByVal installed As List(Of String))
        For Each key In keys
            Using rk As RegistryKey = regKey.OpenSubKey(key)
                If rk Is Nothing Then Continue For
                For Each SubSystemKeyName As String In rk.GetSubKeyNames()
                    Using ossk As RegistryKey = rk.OpenSubKey(SubSystemKeyName)
                        Try
                            installed.Add(Convert.ToString(ossk.GetValue("DisplayName")))
                        Catch ex As Exception

                        End Try
                    End Using
                Next
            End Using
        Next key
    End Sub

End Class
