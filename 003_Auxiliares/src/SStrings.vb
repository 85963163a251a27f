' Positions are 1-based throughout, matching VB's Mid. The delimiter search and counting routines
' are the base of the delimited-list helpers. InList counts a list's delimiters, then pulls each
' item with RetString, and RetString and RemString locate item boundaries by asking At for the Nth
' and (N+1)th delimiter. The padding routines all build their fill with Replicate, and TransF
' applies a mask through Stuff. The Auxiliar instance created in the constructor is used only by
' SetPoint.
Imports System.Globalization

Public Class SStrings

    ''' <summary>
    ''' Created once per instance by the constructor and read only by SetPoint.
    ''' </summary>
    Private objAuxiliar As Auxiliares.Auxiliar

    Public Sub New()

        objAuxiliar = New Auxiliares.Auxiliar

    End Sub

#Region "Enumerados"

    ''' <summary>
    ''' Only tpNumerico changes behaviour, in MyFormat; the other values are treated alike.
    ''' </summary>
    Public Enum TTipoString

        tpNone
        tpString
        tpNumerico
        tpAlfanumerico

    End Enum

#End Region

    ''' <summary>
    ''' Returns the 1-based position of the Occurs-th Delimitador, or 0 when there are fewer
    ''' occurrences or Occurs is 0 or less. CAt trails Ct by one, so CAt + 1 is Ct itself. For
    ''' example, At(";"c, "a;b;c", 2) gives 4.
    ''' </summary>
    Public Function At(ByVal Delimitador As Char, ByVal Texto As String, ByVal Occurs As Integer) As Integer
        Dim Ct As Integer
        Dim CAt As Integer
        Dim COccurs As Integer
        Dim POs As Integer = 0

        For Ct = 1 To Texto.Length
            If Texto.Chars(Ct - 1) = Delimitador Then
                COccurs += 1
                If Occurs = COccurs Then
                    POs = CAt + 1
                    Exit For
                End If
            End If
            CAt += 1
        Next

        Return POs

    End Function

    ''' <summary>
    ''' Uses the same scan with a multi-character delimiter: a match is a cheap test on the first
    ''' character, then a Mid comparison. Because the scan advances one character at a time, matches
    ''' can overlap, so "||" is found at 1 and 2 in "|||". An empty delimiter throws on Chars(0).
    ''' </summary>
    Public Function At(ByVal Delimitador As String, ByVal Texto As String, ByVal Occurs As Integer) As Integer
        Dim Ct As Integer
        Dim CAt As Integer
        Dim COccurs As Integer
        Dim POs As Integer

        For Ct = 1 To Texto.Length
            If Texto.Chars(Ct - 1) = Delimitador.Chars(0) And Mid(Texto, Ct, Delimitador.Length) = Delimitador Then
                COccurs += 1
                If Occurs = COccurs Then
                    POs = CAt + 1
                    Exit For
                End If
            End If
            CAt += 1
        Next

        Return POs

    End Function

    ''' <summary>
    ''' Masks a 14-digit CNPJ as 99.999.999/9999-99 and an 11-digit CPF as 999.999.999-99. Any other
    ''' length comes back unchanged. Only the length is checked, not whether the characters are
    ''' digits.
    ''' </summary>
    Public Function FormatCnpjCpf(ByRef sDado As String) As String

        Dim sResult As String

        If sDado.Length = 14 Then
            sResult = sDado.Substring(0, 2) & "." & sDado.Substring(2, 3) & "." & sDado.Substring(5, 3) & "/" & sDado.Substring(8, 4) & "-" & sDado.Substring(12, 2)
        ElseIf sDado.Length = 11 Then
            sResult = sDado.Substring(0, 3) & "." & sDado.Substring(3, 3) & "." & sDado.Substring(6, 3) & "-" & sDado.Substring(9, 2)
        Else
            sResult = sDado
        End If

        Return sResult

    End Function

    ''' <summary>
    ''' Exact, case-sensitive match of sSubString against each trimmed item. Any exception is
    ''' reported as False. For example, InList("b", "a; b ;c") is True because item 2 trims to "b".
    ''' </summary>
    Public Function InList(ByVal sSubString As String, ByVal sString As String, Optional ByVal sDelimiter As String = ";") As Boolean

        Dim bReturn As Boolean = False
        Dim ItemList As String

        Try

            ' A list with n delimiters has n + 1 items, so every item, including the last, is
            ' visited.
            For Ct As Integer = 1 To Occurs(sString, sDelimiter) + 1
                ItemList = RetString(sString, sDelimiter, Ct).Trim
                If sSubString = ItemList Then
                    bReturn = True
                    Exit For
                End If
            Next

        Catch ex As Exception
            bReturn = False
        End Try

        Return bReturn

    End Function

    ''' <summary>
    ''' Counts every occurrence of a single character.
    ''' </summary>
    Public Function Occurs(ByVal Texto As String, ByVal Delimitador As Char) As Integer
        Dim POs As Integer
        Dim COccurs As Integer = 0

        For POs = 1 To Texto.Length
            If Texto.Chars(POs - 1) = Delimitador Then
                COccurs += 1
            End If
        Next

        Return COccurs

    End Function

    ''' <summary>
    ''' Counts occurrences of a string one position at a time, so matches overlap: Occurs("aaa",
    ''' "aa") gives 2. This matches how At numbers occurrences, which RetString relies on.
    ''' </summary>
    Public Function Occurs(ByVal sTexto As String, ByVal sDelimitador As String) As Integer
        Dim Pos As Integer
        Dim COccurs As Integer = 0
        Dim sText As String

        If sTexto.IndexOf(sDelimitador) <> -1 Then

            For Pos = 1 To sTexto.Length

                ' Mid with the full length returns the remaining suffix from Pos onward. Once that
                ' suffix holds no delimiter, the loop stops early.
                sText = Mid(sTexto, Pos, sTexto.Length)

                If sText.IndexOf(sDelimitador) = -1 Then
                    Exit For
                End If

                If Mid(sTexto, Pos, sDelimitador.Length) = sDelimitador Then
                    COccurs += 1
                End If

            Next

        End If

        Return COccurs

    End Function

	''' <summary>
	''' Runs the same algorithm as the String overload, but the delimiter is an Object, so IndexOf
	''' and Length on it are resolved at run time. The result is returned by assigning the function
	''' name.
	''' </summary>
	Public Function Occurs(ByVal sTexto As String, ByVal sDelimitador As Object) As Integer
        Dim Pos As Integer
        Dim COccurs As Integer = 0
        Dim sText As String

        Occurs = 0

        If sTexto.IndexOf(sDelimitador) <> -1 Then
            For Pos = 1 To sTexto.Length
                sText = Mid(sTexto, Pos, sTexto.Length)
                If sText.IndexOf(sDelimitador) = -1 Then
                    Exit For
                End If
                If Mid(sTexto, Pos, sDelimitador.Length) = sDelimitador Then
                    COccurs += 1
                End If
            Next
        End If

        Occurs = COccurs

	End Function

    ''' <summary>
    ''' Concatenates Quantidade copies of Dado. Zero or negative gives "".
    ''' </summary>
    Public Function Replicate(ByVal Dado As String, ByVal Quantidade As Integer) As String

        Dim Ct As Integer
        Dim Repete As String = ""

        For Ct = 1 To Quantidade
            Repete += Dado
        Next

        Return Repete

    End Function

    ''' <summary>
    ''' Left-pads Dado to Tamanho. When Dado is longer, its first Tamanho characters are kept. For
    ''' example, PadL("42", 5, "0"c) gives "00042" and PadL("12345", 3) gives "123".
    ''' </summary>
    Public Function PadL(ByVal Dado As String, ByVal Tamanho As Integer, Optional ByVal Mascara As Char = " ") As String

        Dim QtdRep As Integer = Tamanho - Dado.Length
        Dim Completa As String

        If QtdRep > 0 Then
            Completa = Replicate(Mascara, QtdRep)
        ElseIf QtdRep < 0 Then
            Completa = String.Empty
            Dado = Mid(Dado, 1, Tamanho)
        Else
            Completa = String.Empty
        End If

        Return Completa + Dado

    End Function

    ''' <summary>
    ''' Works like PadL, but the fill is a string repeated once per missing character, so a
    ''' multi-character mask overshoots: PadLw("7", 3, "ab") gives "abab7".
    ''' </summary>
    Public Function PadLw(ByVal Dado As String, ByVal Tamanho As Integer, Optional ByVal Mascara As String = " ") As String

        Dim Ctd As Integer = Tamanho - Dado.Length
        Dim Completa As String

        If Ctd > 0 Then
            Completa = Replicate(Mascara, Ctd)
        ElseIf Ctd < 0 Then
            Completa = String.Empty
            Dado = Mid(Dado, 1, Tamanho)
        Else
            Completa = String.Empty
        End If

        Return Completa + Dado

    End Function

    ''' <summary>
    ''' Right-pads Dado to Tamanho. A longer Dado keeps its first Tamanho characters.
    ''' </summary>
    Public Function PadR(ByVal Dado As String, ByVal Tamanho As Integer, Optional ByVal Mascara As Char = " ") As String

        Dim QtdRep As Integer = Tamanho - Dado.Length
        Dim Completa As String

        If QtdRep > 0 Then
            Completa = Replicate(Mascara, QtdRep)
        ElseIf QtdRep < 0 Then
            Completa = String.Empty
            Dado = Mid(Dado, 1, Tamanho)
        Else
            Completa = String.Empty
        End If

        Return Dado + Completa

    End Function

    ''' <summary>
    ''' Right-pads like PadR, but truncation keeps the rightmost characters instead.
    ''' </summary>
    Public Function PadR2(ByVal sDado As String, ByVal iTamanho As Integer, Optional ByVal sMascara As Char = " ") As String

        Dim qtdRep As Integer
        Dim resto As New String(String.Empty)

        Try

            qtdRep = iTamanho - sDado.Length
            If qtdRep > 0 Then
                resto = Replicate(sMascara, qtdRep)
            ElseIf qtdRep < 0 Then
                resto = String.Empty
                ' Start index of the last iTamanho characters: for "12345" and 3, st = 3 and the
                ' result is "345".
                Dim st As Integer = sDado.Length - iTamanho + 1
                sDado = Mid(sDado, st, iTamanho)
            Else
                resto = String.Empty
            End If
            PadR2 = sDado + resto

        Catch ex As Exception
            ' Only the original message is carried into the new exception.
            Throw New Exception("Erro PadR3" & vbCrLf & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Right-pad counterpart of PadLw: the whole mask string is repeated once per missing
    ''' character.
    ''' </summary>
    Public Function PadRw(ByVal Dado As String, ByVal Tamanho As Integer, Optional ByVal Mascara As String = " ") As String

        Dim QtdRep As Integer = Tamanho - Dado.Length
        Dim Completa As String

        If QtdRep > 0 Then
            Completa = Replicate(Mascara, QtdRep)
        ElseIf QtdRep < 0 Then
            Completa = String.Empty
            Dado = Mid(Dado, 1, Tamanho)
        Else
            Completa = String.Empty
        End If

        Return Dado + Completa

    End Function

    ''' <summary>
    ''' Centers Dado. When the padding count is odd, the extra fill character goes on the right. For
    ''' example, PadC("ab", 7, "*"c) has 5 to fill, 3 right and 2 left, giving "**ab***". A longer
    ''' Dado keeps its first Tamanho characters.
    ''' </summary>
    Public Function PadC(ByVal Dado As String, ByVal Tamanho As Integer, Optional ByVal Mascara As Char = " ") As String

        Dim QtdRepFim As Integer
        Dim ParteFim As String = ""
        Dim ParteIni As String = ""

        QtdRepFim = Tamanho - Dado.Length

        If QtdRepFim > 0 Then
            ParteFim = Replicate(Mascara, QtdRepFim Mod 2 + QtdRepFim \ 2)
            ParteIni = Replicate(Mascara, QtdRepFim \ 2)
        ElseIf QtdRepFim < 0 Then
            Dado = Mid(Dado, 1, Tamanho)
        Else
            ParteIni = String.Empty
            ParteFim = String.Empty
        End If

        Return ParteIni + Dado + ParteFim

    End Function

    ''' <summary>
    ''' String-mask version of PadC, with the same split of fill counts; each count repeats the
    ''' whole mask.
    ''' </summary>
    Public Function PadCw(ByVal Dado As String, ByVal Tamanho As Integer, Optional ByVal Mascara As String = " ") As String

        Dim QtdRepFim As Integer
        Dim ParteFim As String = ""
        Dim ParteIni As String = ""

        QtdRepFim = Tamanho - Dado.Length

        If QtdRepFim > 0 Then
            ParteFim = Replicate(Mascara, QtdRepFim Mod 2 + QtdRepFim \ 2)
            ParteIni = Replicate(Mascara, QtdRepFim \ 2)
        ElseIf QtdRepFim < 0 Then
            Dado = Mid(Dado, 1, Tamanho)
        Else
            ParteIni = String.Empty
            ParteFim = String.Empty
        End If

        Return ParteIni + Dado + ParteFim

    End Function

    ''' <summary>
    ''' Returns the Indice-th item (1-based) of a single-character-delimited list. Returns "" when
    ''' the index is out of range, and an empty item also gives "", so the two cases cannot be told
    ''' apart.
    ''' </summary>
    Public Function RetString(ByVal Texto As String, ByVal Delimitador As Char, ByVal Indice As Integer) As String
        Dim Item As String
        Dim Ps1 As Integer
        Dim Ps2 As Integer

        ' Wrapping the text in delimiters makes item N lie between delimiter N and N+1. For
        ' example, "a;b;c" becomes ";a;b;c;", item 2 sits between positions 3 and 5, and the
        ' result is "b".
        Texto = Delimitador + Texto + Delimitador

        'Obtem o Item de Indice
        Ps1 = Indice
        Ps2 = Indice + 1

        Item = ""
        Ps1 = At(Delimitador, Texto, Ps1)
        Ps2 = At(Delimitador, Texto, Ps2)

        If Ps1 <> 0 And Ps2 <> 0 Then
            Item = Mid(Texto, Ps1 + 1, Ps2 - (Ps1 + 1))

        End If

        Return Item
    End Function

    ''' <summary>
    ''' String-delimiter version of item extraction. A delimiter is added at either end only when
    ''' one is not already there, so ";a;b" yields "a" as item 1. Any exception returns whatever
    ''' Item holds, which is "".
    ''' </summary>
    Public Function RetString(ByVal Texto As String, ByVal Delimitador As String, ByVal Indice As Integer) As String
        Dim Item As String = ""
        Dim Ps1 As Integer
        Dim Ps2 As Integer

        Try

            If Mid(Texto, 1, Delimitador.Length) <> Delimitador Then
                Texto = Delimitador + Texto
            End If

            If Mid(Texto, Texto.Length - Delimitador.Length + 1, Delimitador.Length) <> Delimitador Then
                Texto = Texto + Delimitador
            End If

            'Obtem o Item de Indice
            Ps1 = Indice
            Ps2 = Ps1 + 1

            Ps1 = At(Delimitador, Texto, Ps1)
            Ps2 = At(Delimitador, Texto, Ps2)

            ' Ps1 is where delimiter N starts, so the item begins Delimitador.Length later. For
            ' example, in "||ab||cd||" item 2 lies between positions 5 and 9, and Mid(7, 2) gives
            ' "cd".
            If Ps1 <> 0 And Ps2 <> 0 Then
                Item = Mid(Texto, Ps1 + Delimitador.Length, Ps2 - (Ps1 + Delimitador.Length))
            End If

            RetString = Item

        Catch ex As Exception
            RetString = Item
        End Try

    End Function

    ''' <summary>
    ''' Removes the item that follows the iIndice-th delimiter, along with one delimiter. The text
    ''' is not wrapped in delimiters here, so index 1 refers to the second item. When either
    ''' delimiter is missing, or an error occurs, the result is String.Empty, not the input.
    ''' </summary>
    Public Function RemString(ByVal sTexto As String, ByVal sDelimitador As String, ByVal iIndice As Integer) As String

        Dim sReturn As String = String.Empty
        Dim Ps1 As Integer
        Dim Ps2 As Integer

        Try

            Ps1 = iIndice
            Ps2 = Ps1 + 1

            Ps1 = At(sDelimitador, sTexto, Ps1)
            Ps2 = At(sDelimitador, sTexto, Ps2)

            If Ps1 <> 0 And Ps2 <> 0 Then
                ' Keeps text up to the first character of delimiter Ps1, then resumes after the
                ' first character of delimiter Ps2. For example, with "a;b;c;d" and index 1, Ps1 =
                ' 2 and Ps2 = 4, giving "a;c;d".
                sReturn = Mid(sTexto, 1, Ps1) + Mid(sTexto, Ps2 + 1, sTexto.Length)
            End If

        Catch ex As Exception

        End Try

        Return sReturn

    End Function

    ''' <summary>
    ''' Returns the segment that starts at the first occurrence of sInicio and runs up to the next
    ''' delimiter, or to the end of the text. sInicio is included in the result. For example,
    ''' ("a=1;b=2;c=3", ";", "b=") gives "b=2". When sInicio is absent, the result is "".
    ''' </summary>
    Public Function RetString(ByVal sTexto As String, ByVal sDelimitador As String, ByVal sInicio As String) As String
        Dim rValue As String = ""
        Dim sSubTexto As String
        Dim Ps1 As Integer
        Dim Ps2 As Integer

        Try

            Ps1 = sTexto.IndexOf(sInicio) + 1

            If Ps1 > 0 Then
                sSubTexto = Mid(sTexto, Ps1, sTexto.Length)
                Ps2 = sSubTexto.IndexOf(sDelimitador) + 1
                If Ps2 = 0 Then
                    Ps2 = sSubTexto.Length
                Else
                    ' IndexOf + 1 was the 1-based delimiter position; subtracting one gives the
                    ' length of the part before it.
                    Ps2 -= 1
                End If
                rValue = Mid(sSubTexto, 1, Ps2)
            End If

            RetString = rValue

        Catch ex As Exception
            RetString = rValue
        End Try

    End Function

    ''' <summary>
    ''' Replaces Quantidade characters starting at 1-based PosIni with Conteudo, and inserts when
    ''' Quantidade is 0. For example, Stuff("abcdef", 3, 2, "XY") gives "abXYef".
    ''' </summary>
    Public Function Stuff(ByVal Texto As String, ByVal PosIni As Integer, ByVal Quantidade As Integer, ByVal Conteudo As String) As String

        ' A position of 0 is treated as 1, so Mid is never asked for a negative length.
        If PosIni = 0 Then
            PosIni = 1
        End If

        Return Mid(Texto, 1, PosIni - 1) + Conteudo + Mid(Texto, PosIni + Quantidade, Texto.Length)

    End Function

    ''' <summary>
    ''' Maps every character of OldStr to the single first character of NewStr, not position by
    ''' position. For example, ChrTran("a-b.c", "-.", "_") gives "a_b_c".
    ''' </summary>
    Public Function ChrTran(ByVal Texto As String, ByVal OldStr As String, ByVal NewStr As String) As String

        Dim Ct As Integer
        Dim StrReturn As String = Texto

        For Ct = 1 To OldStr.Length
            StrReturn = StrReturn.Replace(OldStr.Chars(Ct - 1), NewStr.Chars(0))
        Next

        Return StrReturn

    End Function

    ''' <summary>
    ''' Applies a mask left to right. At 9, A or X the text character is written back in place, so
    ''' it is kept; any other mask character is inserted at that position, pushing the rest of the
    ''' text right. For example, "12345678" with mask "99999-999" gives "12345-678". No
    ''' character-class check is made.
    ''' </summary>
    Public Function TransF(ByVal Texto As String, ByVal Mascara As String) As String
        Dim Ct As Integer
        Dim [Char] As Char

        For Ct = 1 To Mascara.Length
            [Char] = Mid(Mascara, Ct, 1).Chars(0)
            Select Case [Char]
                Case "9"c, "A"c, "X"c
                    Texto = Stuff(Texto, Ct, 1, Mid(Texto, Ct, 1))
                Case Else
                    Texto = Stuff(Texto, Ct, 0, Mid(Mascara, Ct, 1))
            End Select
        Next

        ' Trims anything pushed past the mask's length.
        Return Mid(Texto, 1, Mascara.Length)

    End Function

    ''' <summary>
    ''' Builds a string of Quantidade spaces. Zero or negative gives "".
    ''' </summary>
    Public Function Space(ByVal Quantidade As Integer) As String

        Dim Ct As Integer
        Dim Espaco As String = ""

        For Ct = 1 To Quantidade
            Espaco += " "
        Next

        Return Espaco

    End Function

    ''' <summary>
    ''' Fills the mask from the right, taking text characters from the end for each 9, A or X and
    ''' copying literal characters as they are. It stops as soon as the text runs out. For example,
    ''' "123456" with "9.999,99" gives "1.234,56", and "1234" gives "12,34". Extra leading text is
    ''' dropped.
    ''' </summary>
    Public Function MyFormat(ByVal Texto As String, ByVal mascara As String, ByVal tTipo As SStrings.TTipoString) As String

        Dim Ct As Integer
        Dim iPosTx As Integer
        Dim Result As String = String.Empty

        iPosTx = Texto.Length

        ' Math.Abs(Ct) walks the mask from its last character to its first.
        For Ct = -mascara.Length To -1
            ' Checked before each mask character, so a literal to the left of the last consumed
            ' text character is never emitted.
            If iPosTx <= 0 Then
                Exit For
            End If
            Select Case Mid(mascara, Math.Abs(Ct), 1).Chars(0)
                Case "9"c
                    Result = Mid(Texto, iPosTx, 1) + Result
                    iPosTx -= 1
                Case "A"c, "X"c
                    Result = Mid(Texto, iPosTx, 1) + Result
                    iPosTx -= 1
                Case Else
                    Result = Mid(mascara, Math.Abs(Ct), 1) + Result
            End Select
        Next

        ' A numeric result must not start with a separator left from the mask, so a leading "." is
        ' removed.
        If tTipo = TTipoString.tpNumerico AndAlso Mid(Result, 1, 1) = "." Then
            Result = Mid(Result, 2, mascara.Length)
        End If

        Return Mid(Result, 1, mascara.Length)

    End Function

    ''' <summary>
    ''' Replaces accented letters and the ordinal indicators with plain letters, using positional
    ''' pairs in the two lookup strings. For example, "Ação" becomes "Acao".
    ''' </summary>
    Public Function SemAcento(ByVal sString As String) As String

        Dim ct As Integer
        Dim Result As Integer
        Dim AcVogais As String = "ÁÉÍÓÚáéíóúÀÈÌÒÙàèìòùÂÊÎÔÛâêîôûÄËÏÖÜäëïöüÃÕãõÇçÑñºª"
        Dim SemVogais As String = "AEIOUaeiouAEIOUaeiouAEIOUaeiouAEIOUaeiouAOaoCcNnoa"

        For ct = 1 To sString.Length
            Result = AcVogais.IndexOf(sString.Chars(ct - 1))
            If Result >= 0 Then
                ' Each replacement is one character for one, so the length stays the same and the
                ' index loop stays aligned. Replace converts every copy of that letter at once.
                sString = sString.Replace(Mid(AcVogais, Result + 1, 1), Mid(SemVogais, Result + 1, 1))
            End If
        Next

        Return sString

    End Function

    ''' <summary>
    ''' Wraps the content in single quotes when bSimples is True, otherwise in double quotes.
    ''' Nothing gives "".
    ''' </summary>
    Public Function QuotedStr(ByVal sConteudo As String, ByVal bSimples As Boolean) As String

        Try
            If bSimples = True Then
                ' IIf evaluates both branches, which is harmless here because concatenating
                ' Nothing yields the quotes alone.
                Return IIf(sConteudo IsNot Nothing, "'" & sConteudo & "'", String.Empty)
            Else
                Return IIf(sConteudo IsNot Nothing, """" & sConteudo & """", String.Empty)
            End If
        Catch ex As Exception
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Strips at most one matching quote from each end. For example, "'abc'" with bSimples True
    ''' gives "abc". Nothing or "" raises inside the Try and returns "", as does a lone quote,
    ''' because after the first strip the end check reads index -1.
    ''' </summary>
    Public Function RetQuotedStr(ByVal sConteudo As String, ByVal bSimples As Boolean) As String

        Dim sValue As String

        sValue = sConteudo

        Try

            If bSimples = True Then
                If sValue.Substring(0, 1) = "'" Then
                    sValue = sValue.Substring(1, sValue.Length - 1)
                End If
                If sValue.Substring(sValue.Length - 1, 1) = "'" Then
                    sValue = sValue.Substring(0, sValue.Length - 1)
                End If
            Else
                If sValue.Substring(0, 1) = """" Then
                    sValue = sValue.Substring(1, sValue.Length - 1)
                End If
                If sValue.Substring(sValue.Length - 1, 1) = """" Then
                    sValue = sValue.Substring(0, sValue.Length - 1)
                End If
            End If

            Return sValue

        Catch ex As Exception
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Produces a digit string with an implied decimal point. The value is formatted through
    ''' Auxiliar.FormatDec with iDecimal places, then the current culture's decimal and group
    ''' separators are removed. For example, a formatted "1.234,50" under pt-BR separators becomes
    ''' "123450".
    ''' </summary>
    Public Function SetPoint(ByVal sNumero As String, Optional ByVal iDecimal As Int32 = 2, Optional ByVal iTamanho As Int32 = 0, Optional ByVal cCaracter As Char = " ") As String

        Dim sDecPont As String = NumberFormatInfo.CurrentInfo.NumberDecimalSeparator
        Dim sGrpPont As String = NumberFormatInfo.CurrentInfo.NumberGroupSeparator

        sNumero = objAuxiliar.FormatDec(sNumero, iDecimal, True).Replace(sDecPont, "").Replace(sGrpPont, "")

        If iTamanho > 0 Then
            ' PadL also truncates, keeping the leftmost iTamanho characters when the digits are
            ' longer.
            sNumero = PadL(sNumero, iTamanho, cCaracter)
        End If

        Return sNumero

    End Function

End Class
