Public Class Data

    ''' <summary>
    ''' Dif is built fresh for each instance, not taken from the current culture; CultureChange
    ''' edits it and then installs it as the date format of a copy of the caller's culture.
    ''' </summary>
    Dim Dif As New System.Globalization.DateTimeFormatInfo
    Private vDif As New System.Globalization.NumberFormatInfo
    Private oCulturas As New Stack(Of System.Globalization.CultureInfo)

    Private sSDATE, sLDATE, sSTIME, sLTime, sCulture As String
    Private sDigi, sSepa, sGrup As String

    '-------------------------------------
    'Conversão de Caracter para DateTime.
    '-------------------------------------
    Public Function CToD(dataString As String) As DateTime
        Try
            CultureChange("A")
            If ValidaData(dataString) Then
                CToD = Convert.ToDateTime(dataString)
            Else
                CToD = #12:00:00 AM#
            End If
        Catch ex As Exception
            CToD = #12:00:00 AM#
        End Try
        CultureChange("V")
    End Function

    '---------------------------------------
    'Conversão de Caracter para DateTime
    '---------------------------------------
    Public Function CToDT(dataString As String) As DateTime
        Dim sdataRC As String = String.Empty

        Try
            CultureChange("A")
            ' Unlike CToD there is no ValidaData step, so the time is kept; any parse failure
            ' gives DateTime.MinValue.
            CToDT = Convert.ToDateTime(dataString)
        Catch ex As Exception
            CToDT = #12:00:00 AM#
        End Try
        CultureChange("V")

    End Function

    '-------------------------------------------------------------------
    'Conversão de Caracter para String (formato yyyyMMdd).
    '-------------------------------------------------------------------
    Public Function CToS(dataString As String) As String
        Try
            CToS = String.Empty
            ' ValidaData is ByRef and rewrites dataString as dd/MM/yyyy, and the fixed positions
            ' below rely on that. "5/3/2024" becomes "05/03/2024", then "20240305". Invalid text
            ' returns an empty string.
            If ValidaData(dataString) Then
                CToS = Mid(dataString, 7, 4) & Mid(dataString, 4, 2) & Mid(dataString, 1, 2)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '-------------------------------------------------------------------
    'Conversão de Caracter para String de DateTime (formato yyyyMMdd).
    '-------------------------------------------------------------------
    Public Function CToST(dataString As String) As String
        Dim tempString As String = dataString

        Try
            CToST = String.Empty
            If ValidaData(tempString) Then 'TEXTO ESTÁ OK PASSOU O TESTE DE VLDATA
                CToST = Mid(tempString, 7, 4) & Mid(tempString, 4, 2) & Mid(tempString, 1, 2)
                ' The time is cut from the original string, not the normalized one, from position
                ' 12 on. Input is expected as dd/MM/yyyy, one space, then the time: "05/03/2024
                ' 14:30:00" gives "20240305 14:30:00". Any length outside 13 to 19 gets "
                ' 00:00:00".
                If dataString.Length > 12 And dataString.Length <= 19 Then
                    CToST &= " " & Mid(dataString, 12, dataString.Length - 11)
                Else
                    CToST &= " " & "00:00:00"
                End If
            End If
        Catch ex As Exception
            CToST = String.Empty
        End Try

    End Function

    '-------------------------------------------------------------------
    'Conversão de DateTime para Caracter no formato (dd/MM/yyyy).
    '-------------------------------------------------------------------
    Public Function DToC(dataDate As DateTime) As String
        Try
            CultureChange("A")
            ' Under the "A" patterns ToString gives dd/MM/yyyy HH:mm:ss, so the first 10
            ' characters are the date: "05/03/2024".
            DToC = dataDate.ToString.Substring(0, 10)
        Catch ex As Exception
            DToC = "  /  /    "
        End Try
        CultureChange("V")
    End Function

    '-------------------------------------------------------------------
    'Conversão de DateTime para Caracter no possibilidade de formato ano com 4 ou 2 dígitos No formato (dd/MM/yyyy).
    '-------------------------------------------------------------------
    Public Function DToC(dataDate As DateTime, bAbleviaAno As Boolean) As String
        Try
            CultureChange("A")
            DToC = dataDate.ToString.Substring(0, 10)
            If bAbleviaAno Then
                ' This keeps "dd/MM/" and the last two year digits: "05/03/2024" becomes
                ' "05/03/24".
                DToC = DToC.Substring(0, 6) & DToC.Substring(8, 2)
            End If
        Catch ex As Exception
            DToC = "  /  /    "
        End Try
        CultureChange("V")
    End Function

    '-------------------------------------------------------------------
    'Conversão de Datetime para String no formato Data e Hora (dd/mm/yyyy HH:MM:SS).
    '-------------------------------------------------------------------
    Public Function DToCT(data As DateTime) As String
        Dim vAux As String
        Try
            CultureChange("A")
            vAux = DToC(data)
            DToCT = vAux & " " & objSTR.PadL(data.Hour, 2, "0") & ":" & objSTR.PadL(data.Minute, 2, "0") & ":" & objSTR.PadL(data.Second, 2, "0")
        Catch ex As Exception
            DToCT = String.Empty
        End Try
        CultureChange("V")
    End Function

    '-------------------------------------------------------------------
    'Conversão de DateTime para Caracter no formato (HH:MM).
    '-------------------------------------------------------------------
    Public Function DToH(data As DateTime) As String
        Try
            CultureChange("A")
            DToH = objSTR.PadL(data.Hour, 2, "0") & ":" & objSTR.PadL(data.Minute, 2, "0")
        Catch ex As Exception
            DToH = String.Empty
        End Try
        CultureChange("V")
    End Function

    '-------------------------------------------------------------------
    'Conversão de DateTime para Caracter no formato (HH:MM:SS).
    '-------------------------------------------------------------------
    Public Function DToHS(data As DateTime) As String
        Try
            CultureChange("A")
            DToHS = objSTR.PadL(data.Hour, 2, "0") & ":" & objSTR.PadL(data.Minute, 2, "0") & ":" & objSTR.PadL(data.Second, 2, "0")
        Catch ex As Exception
            DToHS = String.Empty
        End Try
        CultureChange("V")
    End Function

    '-----------------------------------------------
    'Retorna um DateTime  ------
    '-----------------------------------------------
    Public Function DToDT(data As DateTime) As DateTime
        Try
            CultureChange("A")
            ' The value passes through unchanged; the culture switch does not alter a DateTime.
            DToDT = data
        Catch ex As Exception
            DToDT = New DateTime
        Finally
            CultureChange("V")
        End Try
    End Function


    '-------------------------------------------------------------------
    'Conversão de DateTime para String no formato yyyy-mm-dd (letras)
    '-------------------------------------------------------------------
    Public Function DToM(data As DateTime) As String
        Try
            CultureChange("A")
            Dim dAuxData As String = DToS(data)
            ' "20240305" becomes "2024-03-05".
            DToM = Mid(dAuxData, 1, 4) & "-" & Mid(dAuxData, 5, 2) & "-" & Mid(dAuxData, 7, 2)
        Catch ex As Exception
            DToM = String.Empty
        End Try
        CultureChange("V")
    End Function

    '-------------------------------------------------------------------
    'Conversão de DateTime para String (formato yyyyMMdd).
    '-------------------------------------------------------------------
    Public Function DToS(dataDate As DateTime) As String
        'Descrição: Converte DateTime para String no formato "aaaammdd".
        'Campo referência: dataDate (Data no formato DateTime).
        Try
            CultureChange("A")
            ' The layout is the same as in DToC; positions 7, 4 and 1 pick year, month and day, so
            ' "05/03/2024 14:30:00" gives "20240305".
            DToS = dataDate.ToString
            DToS = Mid(DToS, 7, 4) & Mid(DToS, 4, 2) & Mid(DToS, 1, 2)
        Catch ex As Exception
            DToS = String.Empty
        End Try
        CultureChange("V")
    End Function

    '-------------------------------------------------------------------
    'Conversão de DateTime para String no formato Data e Hora (yyyyMMdd HH:MM:SS).
    '-------------------------------------------------------------------
    Public Function DToST(data As DateTime, Optional bMileSegundo As Boolean = False) As String

        Dim vAux As String

        Try
            CultureChange("A")
            vAux = DToS(data)
            DToST = vAux & " " & objSTR.PadL(data.Hour, 2, "0") & ":" & objSTR.PadL(data.Minute, 2, "0") & ":" & objSTR.PadL(data.Second, 2, "0")
            If bMileSegundo Then
                ' Milliseconds follow a colon as three digits: "20240305 14:30:00:007".
                DToST = DToST & ":" & objSTR.PadL(data.Millisecond, 3, "0")
            End If
        Catch ex As Exception
            DToST = String.Empty
        End Try
        CultureChange("V")

    End Function

    '-------------------------------------------------------------------
    'Conversão de String (formato ddMMAAAA) para (formato AAAAmmdd)
    '-------------------------------------------------------------------
    Public Function NToS(dataString As String) As String
        Try
            ' "05032024" becomes "20240305".
            dataString = Mid(dataString, 5, 4) + Mid(dataString, 3, 2) + Mid(dataString, 1, 2)
            Return dataString
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '-------------------------------------------------------------------
    'Conversão de String (formato yyyyMMdd) para Caracter (formato dd/MM/yyyy)
    '-------------------------------------------------------------------
    Public Function SToC(dataString As String) As String
        Try
            SToC = String.Empty
            SToC = objSTR.PadL(Mid(dataString, 7, 2), 2, " ") & "/" & objSTR.PadL(Mid(dataString, 5, 2), 2, " ") & "/" & objSTR.PadL(Mid(dataString, 1, 4), 4, " ")
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '-------------------------------------------------------------------
    'Conversão de String (formato yyyyMMdd) para Caracter (formato dd/MM/yy)
    '-------------------------------------------------------------------
    Public Function SToC(dataString As String, bAbleviaAno As Boolean) As String
        Try
            SToC = String.Empty
            If bAbleviaAno Then
                ' The year is cut to positions 3 and 4: "20240305" gives "05/03/24".
                SToC = objSTR.PadL(Mid(dataString, 7, 2), 2, " ") & "/" & objSTR.PadL(Mid(dataString, 5, 2), 2, " ") & "/" & objSTR.PadL(Mid(dataString, 3, 2), 2, " ")
            Else
                SToC = objSTR.PadL(Mid(dataString, 7, 2), 2, " ") & "/" & objSTR.PadL(Mid(dataString, 5, 2), 2, " ") & "/" & objSTR.PadL(Mid(dataString, 1, 4), 4, " ")
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    '-------------------------------------------------------------------
    'Conversão de String para Caracter No formato yyyyMMdd HH:MM:SS.MM)
    '-------------------------------------------------------------------
    Public Function SToCT(ByVal dataString As String) As String
        Try
            SToCT = String.Empty
            ' Everything after the first 8 characters is appended as it is, so "20240305 14:30:00"
            ' gives "05/03/2024 14:30:00". Input shorter than 8 characters makes Substring throw,
            ' and that error is rethrown.
            SToCT = objSTR.PadL(Mid(dataString, 7, 2), 2, " ") & "/" & objSTR.PadL(Mid(dataString, 5, 2), 2, " ") & "/" & objSTR.PadL(Mid(dataString, 1, 4), 4, " ") & dataString.Substring(8, dataString.Length - 8)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '-------------------------------------------------------------------
    'Conversão de String para DateTime (formato yyyyMMdd).
    '-------------------------------------------------------------------
    Public Function SToD(dataString As String) As DateTime
        Try
            CultureChange("A")
            dataString = Mid(dataString, 7, 2) & "/" & Mid(dataString, 5, 2) & "/" & Mid(dataString, 1, 4)
            ' The string is rebuilt as dd/MM/yyyy to match the "A" pattern: "20240305" becomes
            ' "05/03/2024".
            SToD = Convert.ToDateTime(dataString)
        Catch ex As Exception
            Try
                ' The retry applies "A" again only when the pattern is not already dd/MM/yyyy,
                ' then tries CDate on the rebuilt string.
                If Not Dif.ShortDatePattern = "dd/MM/yyyy" Then CultureChange("A")
                SToD = CDate(dataString)
            Catch ex1 As Exception
                ' A date literal holding only a time is 1 January 0001 at midnight, which is
                ' DateTime.MinValue. The date-returning functions here give it on failure.
                SToD = #12:00:00 AM#
            End Try
        End Try
        CultureChange("V")
    End Function

    '-------------------------------------------------------------------
    'Conversão de String para DateTime (formato #MM/dd/yyyy HH:mm:ss#).
    '-------------------------------------------------------------------
    Public Function SToDT(dataHoraString As String) As DateTime
        Try
            CultureChange("A")
            ' Errors from SToCT, including short input, end in the Catch and give
            ' DateTime.MinValue.
            SToDT = CDate(SToCT(dataHoraString))
        Catch ex As Exception
            SToDT = #12:00:00 AM#
        Finally
            CultureChange("V")
        End Try
    End Function

    '-------------------------------------------------------------------
    'Conversão de String (formato yyyyMMdd) para String (formato yyyy-MM-dd)
    '-------------------------------------------------------------------
    Public Function SToM(sData As String) As String
        Try

            ' Strings shorter than 8 characters come back unchanged, and anything past the 8th
            ' character is dropped. A Nothing argument fails on Length and is rethrown wrapped as
            ' "Erro SToM".
            If sData.Length >= 8 Then
                sData = Mid(sData, 1, 4) & "-" & Mid(sData, 5, 2) & "-" & Mid(sData, 7, 2)
            End If

            Return sData

        Catch ex As Exception
            Throw New Exception("Erro SToM" & vbCrLf & ex.Message)
        End Try
    End Function

    '-------------------------------------------------------------------
    'Conversão de String para String (formato yyyyMMdd HH:mm:ss).
    '-------------------------------------------------------------------
    Public Function SToST(data As String) As String
        Try
            ' "20240305143000" becomes "20240305 14:30:00".
            data = Mid(data, 1, 8) & " " & Microsoft.VisualBasic.Mid(data, 9, 2) & ":" & Microsoft.VisualBasic.Mid(data, 11, 2) & ":" & Microsoft.VisualBasic.Mid(data, 13, 2)
            Return data
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    '-------------------------------------------------------------------
    'Converte Data para o indicador de Data Juliana do Fox (3 caracteres) e vice-versa
    'colocando alternativamente um numero seguido de letra, Valor > 9 vira letra
    'LETRA 1o Digito: Ano
    'LETRA 2o Digito: Mês
    'LETRA 3o Digito: Dia
    'STAMP: Formato padronizado do registro usado no Fox, XBase
    '-------------------------------------------------------------------
    Public Function ConvFox(sTipo As Boolean, sData As String) As String
        Dim oAuxData As New Data
        Dim oAuxStrings As New SStrings

        Dim sTrechoDoF As String 'Digito que representa o Dia da Data Juliana do Fox
        Dim sTrechoMoF As String 'Digito que representa o Mês da Data Juliana do Fox
        Dim sTrechoAoF As String 'Digito que representa o Ano da Data Juliana do Fox

        Dim sTrechoAD4 As String 'Primeiro Digito que representa o Ano
        Dim sTrechoAD3 As String 'Segundo Digito que representa o Mês
        Dim sTrechoAD2 As String 'Terceiro e Ultimo Digito que representa o Dia

        Try
            If sTipo Then
                'CONVERSAO DE Data Automática para Data Juliana FoxPro

                'Conversão para o Digito que representa o Dia
                sData = oAuxData.CToS(sData)
                ' CToS returns yyyyMMdd, or an empty string for an invalid date. An empty string
                ' makes Substring throw, and the Catch then returns an empty code.
                sTrechoDoF = sData.Substring(6, 2)
                If Int(Conversion.Val(sTrechoDoF)) > 9 Then
                    ' Values 10 to 35 map to "A" to "Z" (value + 55), and lower values keep their
                    ' single digit; day 25 becomes "P".
                    sTrechoDoF = Chr(Int(Val(sTrechoDoF)) + 55)
                Else
                    sTrechoDoF = sData.Substring(7, 1)
                End If
                'Conversão para o Digito que representa o Mês
                sTrechoMoF = sData.Substring(4, 2)
                If Int(Val(sTrechoMoF)) > 9 Then
                    sTrechoMoF = Chr(Int(Val(sTrechoMoF)) + 55)
                Else
                    sTrechoMoF = sData.Substring(5, 1)
                End If

                'Conversão para o Digito que representa o Ano
                sTrechoAoF = sData.Substring(2, 2)
                If Val(sTrechoAoF) > 9 Then
                    sTrechoAoF = Chr(Int(Val(sTrechoAoF)) + 55)
                Else
                    sTrechoAoF = sData.Substring(3, 1)
                End If
                ConvFox = sTrechoAoF & sTrechoMoF & sTrechoDoF
            Else
                'CONVERSAO DE Data Juliana para Data Automatica (string)
                sTrechoAD4 = sData.Substring(0, 1)
                sTrechoAD3 = sData.Substring(1, 1)
                sTrechoAD2 = sData.Substring(2, 1)

                ' Val of a letter is 0, which sends it to the letter branch: "O" gives 79 - 55 =
                ' 24, then "2024". A digit d gives "200d".
                If Val(sTrechoAD4) = 0 Then
                    sTrechoAD4 = Asc(sTrechoAD4) - 55
                    sTrechoAD4 = "20" & oAuxStrings.PadL(sTrechoAD4, 2, "0")
                Else
                    sTrechoAD4 = "200" & sTrechoAD4
                End If

                If Int(Conversion.Val(sTrechoAD3)) = 0 Then
                    sTrechoAD3 = Int(Asc(UCase(sTrechoAD3)) - 55)
                Else
                    sTrechoAD3 = Int(Val(sTrechoAD3))
                End If

                If Int(Val(sTrechoAD2)) = 0 Then
                    sTrechoAD2 = Int(Asc(UCase(sTrechoAD2)) - 55)
                Else
                    sTrechoAD2 = Int(Val(sTrechoAD2))
                End If
                ' CToD returns a DateTime, which is turned back into text for the String result,
                ' so its layout follows the culture in effect after CToD restores it.
                ConvFox = oAuxData.CToD(oAuxStrings.PadL(sTrechoAD2, 2, "0") & "/" & oAuxStrings.PadL(sTrechoAD3, 2, "0") & "/" & sTrechoAD4)
            End If
        Catch ex As Exception
            ConvFox = String.Empty
        End Try
    End Function

    '-----------------------------------------------------
    'MUNDANÇA DE FUSO DE CULTURA
    '{A} para Alteração para padrão BR
    '{B} Mudança para formato monetário USA
    '{C} Mudança para formato monetário BR
    '{V} Volta para cultura original
    '-----------------------------------------------------
    Public Function CultureChange(cFuncao As Char) As Boolean
        Try
            Select Case cFuncao
                Case "A"
                    ' Each "A" stores Dif's patterns and the culture in effect, and "V" puts them
                    ' back, so calls must come in pairs on the same instance. The cultures are
                    ' stacked, so a nested pair, as when DToST calls DToS, gives back its own.
                    sSDATE = Dif.ShortDatePattern
                    sLDATE = Dif.LongDatePattern
                    sSTIME = Dif.ShortTimePattern
                    sLTime = Dif.LongTimePattern
                    oCulturas.Push(My.Application.Culture)
                    Threading.Thread.CurrentThread.CurrentCulture = CType(My.Application.Culture.Clone(), System.Globalization.CultureInfo)
                    Dif.ShortDatePattern = "dd/MM/yyyy"
                    Dif.LongDatePattern = "dd/MM/yyyy"
                    Dif.ShortTimePattern = "HH:mm:ss"
                    Dif.LongTimePattern = "HH:mm:ss"
                Case "B"
                    ' A copy of the number format in effect, so that only the currency fields change.
                    vDif = CType(My.Application.Culture.NumberFormat.Clone(), System.Globalization.NumberFormatInfo)
                    sDigi = vDif.CurrencyDecimalDigits
                    sSepa = vDif.CurrencyDecimalSeparator
                    sGrup = vDif.CurrencyGroupSeparator
                    vDif.CurrencyDecimalDigits = "2"
                    vDif.CurrencyDecimalSeparator = "."
                    vDif.CurrencyGroupSeparator = ""
                Case "C"
                    ' This restores the values saved by the latest "B"; "B" has to run first on
                    ' this instance, or these fields are still Nothing.
                    vDif.CurrencyDecimalDigits = sDigi
                    vDif.CurrencyDecimalSeparator = sSepa
                    vDif.CurrencyGroupSeparator = sGrup
                Case "V"
                    ' This needs the values saved by an earlier "A"; the caller's culture
                    ' object comes back as it was.
                    Dif.ShortDatePattern = sSDATE
                    Dif.LongDatePattern = sLDATE
                    Dif.ShortTimePattern = sSTIME
                    Dif.LongTimePattern = sLTime
                    Threading.Thread.CurrentThread.CurrentCulture = oCulturas.Pop()
            End Select
            ' This runs for every code but "V", "B" and "C" included, so Dif with its present
            ' patterns is installed as the date format of the culture in effect on each call.
            ' Convert.ToDateTime, CDate and DateTime.ToString then use those patterns.
            If cFuncao <> "V"c Then My.Application.Culture.DateTimeFormat = Dif
            ' "B" and "C" install vDif as the number format of the culture in effect.
            If cFuncao = "B"c OrElse cFuncao = "C"c Then My.Application.Culture.NumberFormat = vDif
            CultureChange = True
        Catch ex As Exception
            ' Nothing assigned to a Boolean gives False, so a failed switch reports False instead
            ' of raising.
            CultureChange = Nothing
        End Try
    End Function

    '-----------------------------------------------------
    'DIFERENÇA ENTRE DATAS
    '-----------------------------------------------------
    Public Function DifData(dataIString As String, dataFString As String) As Integer
        ' Both dates go through SToD, so an unreadable one counts as DateTime.MinValue.
        ' TimeSpan.Days counts whole days toward zero and is negative when the final date is
        ' earlier: "20240301" to "20240305" gives 4.
        Return (SToD(dataFString) - SToD(dataIString)).Days
    End Function

    Public Function DifData(dataIDateTime As DateTime, dataFDateTime As DateTime) As Integer
        Return (dataFDateTime - dataIDateTime).Days
    End Function

    '-----------------------------------------------------
    '3. Retorna o Dia da Semana - Segunda, Terça, etc...
    ''Descrição: Converte o DateTime para String no formato "dia da semana" e no tamanho especificado.
    '-----------------------------------------------------
    Public Function DiaDaSemana(funcaoChar As Char, dataDate As DateTime, Optional paramString As String = " ") As String
        Dim i As Integer
        Dim vAux, vRetorno, vParam As String
        Dim oAuxStrings As New SStrings
        Try
            CultureChange("A")
            Dim sDia As DayOfWeek = dataDate.DayOfWeek

            Select Case sDia
                Case DayOfWeek.Sunday : vRetorno = "Domingo"
                Case DayOfWeek.Monday : vRetorno = "Segunda-Feira"
                Case DayOfWeek.Tuesday : vRetorno = "Terça-Feira"
                Case DayOfWeek.Wednesday : vRetorno = "Quarta-Feira"
                Case DayOfWeek.Thursday : vRetorno = "Quinta-Feira"
                Case DayOfWeek.Friday : vRetorno = "Sexta-Feira"
                Case Else : vRetorno = "Sábado" 'DayOfWeek.Saturday
            End Select

            ' "C" drops "-Feira" ("Segunda"), and "R" keeps the first three characters ("Seg",
            ' "Sáb"); any other code keeps the full name.
            Select Case funcaoChar
                Case "C"
                    vRetorno = vRetorno.Replace("-Feira", "")
                Case "R"
                    vRetorno = Microsoft.VisualBasic.Mid(vRetorno, 1, 3)
            End Select

            vAux = vRetorno

            ' paramString holds flags separated by ";": "A" removes accents and "U" upper-cases,
            ' applied in the order given. Blank entries do nothing.
            For i = 1 To oAuxStrings.Occurs(paramString, ";")
                vParam = oAuxStrings.RetString(paramString, ";", i)
                vParam = Microsoft.VisualBasic.Trim(vParam)
                If vParam = String.Empty Then
                    vParam = " "
                End If
                Select Case vParam
                    Case "A"
                        vAux = oAuxStrings.SemAcento(vAux)
                    Case "U"
                        vAux = UCase(vAux)
                End Select
            Next
            DiaDaSemana = vAux
        Catch ex As Exception
            DiaDaSemana = String.Empty
        End Try
        CultureChange("V")
    End Function

    '-----------------------------------------------------
    'Verifica se um tempo baseado em milisegundos estourou
    'Por exemplo para saber se faz X minutos que inseriu o Log
    '------------------------------------------------------
    Public Function GetTimeOut(dtIniDateTime As DateTime, refDouble As Double) As Boolean
        ' The start is compared against local Now, so dtIniDateTime must be local time. refDouble
        ' is in milliseconds, e.g. 300000 for five minutes.
        Dim dtFim As Date = Now()
        Dim tsElapsed As TimeSpan
        tsElapsed = New TimeSpan
        tsElapsed = dtFim - dtIniDateTime
        Return (tsElapsed.TotalMilliseconds > refDouble)
    End Function

    '-----------------------------------------------------
    '15. Exibe Data e Horario atual no formato {HH:MM:SS:MS}
    '-----------------------------------------------------
    Public Function HorarioAtual(MSInt As Integer) As String
        Dim sHora, sMin, sSeg, sMSeg As Integer

        Dim vAux As String
        Dim oAuxStrings As New SStrings

        Try
            CultureChange("A")
            ' Now is read separately for each field, so across a second boundary the parts can
            ' come from different instants.
            sHora = Now.Hour
            sMin = Now.Minute
            sSeg = Now.Second
            vAux = oAuxStrings.PadL(sHora.ToString.Trim, 2, "0") & ":" & oAuxStrings.PadL(sMin.ToString.Trim, 2, "0") & ":" & oAuxStrings.PadL(sSeg.ToString.Trim, 2, "0")
            If Not MSInt = 0 Then
                sMSeg = Now.Millisecond
                ' Any nonzero MSInt adds milliseconds padded to two digits, so this part is two or
                ' three digits long: 7 ms gives "07", and 123 gives "123".
                vAux = vAux & ":" & oAuxStrings.PadL(sMSeg.ToString.Trim, 2, "0")
            End If
            HorarioAtual = vAux
        Catch ex As Exception
            HorarioAtual = "  :  :  "
        End Try
        CultureChange("V")

    End Function

    '-----------------------------------------------------
    '16. Conversão de Datas (sub-função de sistema - interface)
    '{D} para Dia.MêsAno
    '{M} para AnoMêsDia
    '{S} para AnoDiaMês
    '{T} para AnoMêsDiaHora
    '-----------------------------------------------------
    Public Function ConvData(dadoString As String, tipoChar As Char) As String
        Dim oAuxStrings As New SStrings
        Dim oAuxiliar As New Auxiliar

        Dim Dia As String = String.Empty
        Dim Mes As String = String.Empty
        Dim Ano As String = String.Empty
        Dim retorno As String = String.Empty

        Select Case tipoChar
            Case "D" 'Dia.Mês.Ano

                Dia = Microsoft.VisualBasic.Mid(dadoString, 1, 2)
                Mes = Microsoft.VisualBasic.Mid(dadoString, 4, 2)
                ' Only the last two year digits are read, from positions 9 and 10 of a dd/MM/yyyy
                ' string, so the century is lost.
                Ano = Microsoft.VisualBasic.Mid(dadoString, 9, 2)

                ' Values 10 to 35 become one letter by adding 55 to the character code, so 10 is
                ' "A" and 24 is "O". Str puts a leading space before single digits, which the Trim
                ' below drops. "05/03/2024" gives "O35".
                If Val(Dia) > 9 Then
                    Dia = Chr(Val(Dia) + 55)
                Else
                    Dia = Str(Val(Dia))
                End If

                If Val(Mes) > 9 Then
                    Mes = Chr(Val(Mes) + 55)
                Else
                    Mes = Str(Val(Mes))
                End If

                If oAuxiliar.TestNumero(Ano) Then
                    If Val(Ano) > 9 Then
                        Ano = Chr(Val(Ano) + 55)
                    Else
                        Ano = Str(Val(Ano))
                    End If
                End If

                retorno = Ano.Trim & Mes.Trim & Dia.Trim
                ' Only 15/11/2013 encodes to "DBF" (D=13, B=11, F=15). It is stored as "D_F", and
                ' cases "M" and "S" turn it back before decoding.
                If retorno = "DBF" Then
                    retorno = "D_F"
                End If

            Case "M"
                If dadoString = "D_F" Then
                    dadoString = "DBF"
                End If

                ' The code holds year, month and day in one character each; "O35" decodes to
                ' "05/03/2024", day first.
                Dia = Microsoft.VisualBasic.Mid(dadoString, 3, 1)
                Mes = Microsoft.VisualBasic.Mid(dadoString, 2, 1)
                Ano = Microsoft.VisualBasic.Mid(dadoString, 1, 1)

                If oAuxiliar.TestNumero(Dia) Then
                    Dia = oAuxStrings.PadL(Dia, 2, "0")
                Else
                    Dia = Trim(Str(Asc(Dia(0)) - 55))
                End If

                If oAuxiliar.TestNumero(Mes) Then
                    Mes = oAuxStrings.PadL(Mes, 2, "0")
                Else
                    Mes = Trim(Str(Asc(Mes(0)) - 55))
                End If

                If oAuxiliar.TestNumero(Ano) Then
                    ' A digit d gives the year 200d, and a letter gives 20 plus its value, so
                    ' decoded years are always in the 2000s.
                    Ano = "200" & Ano
                Else
                    Ano = "20" & oAuxStrings.PadL(Trim(Str(Asc(Ano(0)) - 55)), 2, "0")
                End If

                retorno = Dia & "/" & Mes & "/" & Ano

            Case "S"
                If dadoString = "D_F" Then
                    dadoString = "DBF"
                End If
                Dia = Microsoft.VisualBasic.Mid(dadoString, 3, 1)
                Mes = Microsoft.VisualBasic.Mid(dadoString, 2, 1)
                Ano = Microsoft.VisualBasic.Mid(dadoString, 1, 1)

                If oAuxiliar.TestNumero(Dia) Then
                    Dia = oAuxStrings.PadL(Dia, 2, "0")
                Else
                    Dia = Trim(Str(Asc(Dia(0)) - 55))
                End If

                If oAuxiliar.TestNumero(Mes) Then
                    Mes = oAuxStrings.PadL(Mes, 2, "0")
                Else
                    Mes = Trim(Str(Asc(Mes(0)) - 55))
                End If

                If oAuxiliar.TestNumero(Ano) Then
                    Ano = "200" & Ano
                Else
                    Ano = "20" & oAuxStrings.PadL(Trim(Str(Asc(Ano(0)) - 55)), 2, "0")
                End If

                ' This is the same decoding as "M", joined as yyyyMMdd: "O35" gives "20240305".
                retorno = Ano & Mes & Dia

            Case "T" 'Ano.Mês.Dia

                ' This reads a yyyyMMdd string: "20240305" gives "O35", as in case "D".
                Dia = Microsoft.VisualBasic.Mid(dadoString, 7, 2)
                Mes = Microsoft.VisualBasic.Mid(dadoString, 5, 2)
                Ano = Microsoft.VisualBasic.Mid(dadoString, 3, 2)

                If Val(Dia) > 9 Then
                    Dia = Chr(Val(Dia) + 55)
                Else
                    Dia = Str(Val(Dia))
                End If

                If Val(Mes) > 9 Then
                    Mes = Chr(Val(Mes) + 55)
                Else
                    Mes = Str(Val(Mes))
                End If

                If oAuxiliar.TestNumero(Ano) Then
                    If Val(Ano) > 9 Then
                        Ano = Chr(Val(Ano) + 55)
                    Else
                        Ano = Str(Val(Ano))
                    End If
                End If
                retorno = Ano.Trim & Mes.Trim & Dia.Trim
                If retorno = "DBF" Then
                    retorno = "D_F"
                End If

        End Select
        ' An unknown tipoChar leaves retorno empty. There is no Try here, so conversion errors
        ' reach the caller.
        Return retorno

    End Function

    '-----------------------------------------------------
    '17. Time stamp para registro
    '-----------------------------------------------------
    Public Function TimeStamp(MSInt As Integer) As String
        Dim vHora As String

        Try
            CultureChange("A")
            vHora = HorarioAtual(MSInt)
            vHora = vHora.Replace(":", String.Empty)

            ' The short date string is converted to a DateTime for DToS under the "A" pattern.
            ' With the time from HorarioAtual, colons removed, this gives e.g. "20240305143000",
            ' plus milliseconds when MSInt is not zero.
            TimeStamp = DToS(Microsoft.VisualBasic.Format(Now.ToShortDateString(), "")) & vHora
        Catch ex As Exception
            TimeStamp = String.Empty
        End Try
        CultureChange("V")
    End Function

    '-----------------------------------------------------
    '19. SubRotina Valida Data
    '-----------------------------------------------------
    Public Function ValidaData(ByRef dataString As String) As Boolean

        Try
            CultureChange("A")
            ' ByRef: on success the caller's string is replaced by the date alone in dd/MM/yyyy,
            ' dropping any time. On failure it is left as it was.
            dataString = Microsoft.VisualBasic.Format(System.Convert.ToDateTime(dataString), "dd/MM/yyyy")
            ValidaData = True
        Catch ex As Exception
            ValidaData = False
        End Try
        CultureChange("V")

    End Function

    Public Function NomeMes(iMes As Integer) As String
        Dim sMes As String = String.Empty
        Try
            ' The trailing ";" closes the last field; iMes 1 gives "Janeiro" and 12 gives
            ' "Dezembro".
            sMes = "Janeiro;Fevereiro;Março;Abril;Maio;Junho;Julho;Agosto;Setembro;Outubro;Novembro;Dezembro;"
            NomeMes = objSTR.RetString(sMes, ";", iMes)
        Catch ex As Exception
            NomeMes = String.Empty
        End Try

    End Function
End Class
