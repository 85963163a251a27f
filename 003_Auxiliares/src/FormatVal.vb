''' <summary>
''' Reformats numeric entry one keystroke at a time through two Valor overloads meant to run from a
''' KeyPress handler. The string overload rebuilds the whole value from its digits on each key,
''' cash-register style, using the UI culture's currency separators and a digit limit. The TextBox
''' overload edits the control's text in place around the caret, always using "," as the decimal
''' separator, and when bfocus is True it can pad the value to casas decimals. Both set e.Handled on
''' the keys they process, and both rethrow any exception.
''' </summary>
Public Class FormatVal
    ''' <summary>
    ''' The caller passes the current text in valorstring and reads the reformatted value back.
    ''' iTamanho caps how many digits the value may hold, and casas is the number of decimal places.
    ''' </summary>
    Public Shared Sub Valor(ByRef e As System.Windows.Forms.KeyPressEventArgs, ByRef valorstring As String, ByVal iTamanho As Integer, Optional ByVal casas As Integer = 2)


        Dim svalortmp As String = Nothing
        Dim scasas As String
        Dim smil As String
        Dim i As Integer = 0
        Dim icount As Integer = 0

        Try
            ' A Nothing e reformats valorstring without a keystroke; a key that is neither a digit
            ' nor a control character only has its KeyChar blanked.
            If e Is Nothing OrElse Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) Then

                scasas = My.Application.UICulture.NumberFormat.CurrencyDecimalSeparator
                smil = My.Application.UICulture.NumberFormat.CurrencyGroupSeparator 'separador de milharres

                ' Empty input becomes zero with casas decimals, e.g. casas 2 and a "," separator
                ' give "0,00".
                If valorstring = "" OrElse valorstring = String.Empty Then
                    valorstring = "0" & scasas
                    For j As Integer = 0 To casas - 1
                        valorstring = valorstring & "0"
                    Next
                Else
                    ' Surplus decimals are cut from the end: with casas 2, "12,345" has 3
                    ' decimals, so one character is removed, giving "12,34". Only the first
                    ' character of the separator is used for the split.
                    If valorstring.IndexOf(scasas) > 0 Then
                        icount = (valorstring.Split(CChar(scasas)))(1).Length
                        If icount > casas Then
                            valorstring = valorstring.Substring(0, valorstring.Length - (icount - casas))
                        End If
                        icount = 0
                    End If
                End If

                If e Is Nothing And valorstring = String.Empty Then
                    valorstring = String.Empty
                    While icount < iTamanho
                        valorstring = valorstring & Chr(48)
                        icount = icount + 1
                    End While
                ElseIf e Is Nothing OrElse e.KeyChar = Chr(13) Then
                    valorstring = Trim(valorstring).Replace(",", "").Replace(".", "")
                Else
                    ' Digits shift in from the right: Val drops leading zeros, so "0,05" becomes
                    ' "5", and typing 3 gives "53", later shown as "0,53". Once the digits reach
                    ' iTamanho, further digits are dropped.
                    If Char.IsNumber(e.KeyChar) Then
                        svalortmp = Val(valorstring.Replace(".", "").Replace(",", ""))


                        If svalortmp.Length < iTamanho Then
                            valorstring = svalortmp & e.KeyChar
                        Else
                            valorstring = svalortmp
                        End If


                    Else
                        ' Backspace and Delete both remove the last digit whatever the caret
                        ' position, e.g. "1,25" becomes "125" and then "12", later shown as
                        ' "0,12".
                        If e.KeyChar = Chr(8) OrElse e.KeyChar = Chr(127) Then
                            valorstring = Trim(valorstring.Replace(",", "").Replace(".", ""))
                            valorstring = Trim(valorstring.Substring(0, valorstring.Length - 1))
                        Else
                            ' Escape is swallowed and valorstring comes back without reformatting.
                            If e.KeyChar = Chr(27) Then
                                e.Handled = True
                                e.KeyChar = Convert.ToChar(0)
                                Exit Sub
                            End If
                            If Not valorstring = String.Empty Then
                                valorstring = Trim(valorstring.Replace(",", "").Replace(".", ""))
                            End If
                        End If
                    End If
                End If

                ' Left-pads with zeros so at least one integer digit precedes the decimals: "12"
                ' with casas 2 becomes "012".
                If valorstring.Length < casas + 1 Then
                    While valorstring.Length < casas + 1
                        valorstring = "0" & valorstring
                    End While
                End If

                ' With no decimals, 1 to 3 digits stay as they are, 4 to 6 get one group separator
                ' and 7 to 9 get two, e.g. "1234567" becomes "1.234.567" with a "." separator. 10
                ' or more digits fall through ungrouped.
                If casas = 0 Then
                    If Trim(valorstring).Length < casas + 4 Then
                        valorstring = valorstring.Substring(0, valorstring.Length - casas)
                    ElseIf valorstring.Length >= casas + 4 And valorstring.Length < casas + 7 Then
                        'valor na casa dos centos
                        valorstring = valorstring.Substring(0, valorstring.Length - (casas + 3)) & smil & valorstring.Substring(valorstring.Length - (casas + 3), 3)

                    ElseIf (valorstring.Length >= casas + 7) And valorstring.Length < casas + 10 Then
                        'valor na casa dos milhares 
                        valorstring = valorstring.Substring(0, valorstring.Length - (casas + 6)) & smil & _
                        valorstring.Substring(valorstring.Length - (casas + 6), 3) & smil & _
                        valorstring.Substring(valorstring.Length - (casas + 3), 3)

                    End If
                Else
                    ' Same grouping, with the decimal separator put before the last casas digits:
                    ' with casas 2, "012" gives "0,12" and "123456" gives "1.234,56". 12 or more
                    ' digits stay as raw digits.
                    If Trim(valorstring).Length < casas + 4 Then
                        valorstring = valorstring.Substring(0, valorstring.Length - casas) & scasas & valorstring.Substring(valorstring.Length - casas, casas)
                    ElseIf valorstring.Length >= casas + 4 And valorstring.Length < casas + 7 Then
                        'valor na casa dos centos
                        valorstring = valorstring.Substring(0, valorstring.Length - (casas + 3)) & smil & valorstring.Substring(valorstring.Length - (casas + 3), 3) & _
                        scasas & valorstring.Substring(valorstring.Length - casas, casas)

                    ElseIf valorstring.Length >= casas + 7 And valorstring.Length < casas + 10 Then
                        'valor na casa dos milhares 
                        valorstring = valorstring.Substring(0, valorstring.Length - (casas + 6)) & smil & _
                        valorstring.Substring(valorstring.Length - (casas + 6), 3) & smil & _
                        valorstring.Substring(valorstring.Length - (casas + 3), 3) & scasas & valorstring.Substring(valorstring.Length - casas, casas)

                    End If
                End If

                ' Marking the key handled stops the control from inserting it, so the caller must
                ' write valorstring back to the control.
                If Not e Is Nothing Then
                    e.Handled = True
                    e.KeyChar = Convert.ToChar(0)
                End If

            Else
                e.KeyChar = Convert.ToChar(0)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Edits the TextBox text directly, with "," as the decimal separator, and follows the caret.
    ''' When bfocus is True, keys other than digits, comma and deletions end by padding or trimming
    ''' the decimals to casas.
    ''' </summary>
    Public Shared Sub Valor(ByRef e As System.Windows.Forms.KeyPressEventArgs, ByRef ValorTextBox As TextBox, ByVal bfocus As Boolean, Optional ByVal casas As Integer = 2)

        Dim svalortmp As String = String.Empty
        Dim sparte1 As String = String.Empty
        Dim sparte2 As String = String.Empty
        Dim i As Integer = 0
        Dim pos As Integer = 0
        Dim poscm As Integer = 0


        Try
            ' Only digits, comma, Backspace, Delete, space and minus get through; any other key is
            ' swallowed.
            If Not e Is Nothing AndAlso Not e.KeyChar = ","c AndAlso Not Char.IsNumber(e.KeyChar) AndAlso
                Not e.KeyChar = Chr(8) AndAlso Not e.KeyChar = Chr(127) AndAlso
                Not e.KeyChar = Chr(32) AndAlso e.KeyChar <> "-" Then
                e.Handled = True
                Exit Sub
            End If


            ' Space resets the value to "0". Otherwise a lone "0" is cleared so that the next
            ' digit replaces it instead of following it.
            If Not e Is Nothing AndAlso e.KeyChar = Chr(32) Then
                ValorTextBox.Text = "0"
            Else
                If ValorTextBox.Text = "0" Then
                    ValorTextBox.Text = String.Empty
                End If
            End If
            If Not e Is Nothing AndAlso e.KeyChar = "-" Then
                ' Minus flips the sign through Convert.ToDecimal, which parses with "," as the
                ' decimal separator. An empty or zero value stays "0".
                Dim oFormato As New System.Globalization.NumberFormatInfo() With {.NumberDecimalSeparator = ",", .NumberGroupSeparator = "."}
                If Not ValorTextBox.Text.Trim = String.Empty AndAlso System.Convert.ToDecimal(ValorTextBox.Text, oFormato) <> 0 Then
                    ' Decimal keeps its scale and the format has no group separator, so "12,50"
                    ' becomes "-12,50" and "-3,5" becomes "3,5".
                    ValorTextBox.Text = (System.Convert.ToDecimal(ValorTextBox.Text, oFormato) * -1).ToString(oFormato)
                Else
                    ValorTextBox.Text = "0"
                End If
            End If
            ValorTextBox.Text = Trim(ValorTextBox.Text)



            ' With bfocus False and the whole text selected, which includes empty text, a digit
            ' starts over from empty and any other key starts from "0". A comma on empty text
            ' therefore ends up as "0,00".
            If Not bfocus AndAlso ValorTextBox.SelectionLength = ValorTextBox.Text.Length Then
                If Not Char.IsDigit(e.KeyChar) Then
                    ValorTextBox.Text = "0"
                Else
                    ValorTextBox.Text = String.Empty
                End If
            ElseIf bfocus AndAlso ValorTextBox.Text = String.Empty Then
                ValorTextBox.Text = "0"
            Else
                ' Otherwise the selection is collapsed and the caret goes to the end, or to just
                ' after the comma if it was at the start, so the edits below start from a known
                ' position.
                ValorTextBox.SelectionLength = 0
                If ValorTextBox.Text.IndexOf(",") < 0 Then
                    ValorTextBox.SelectionStart = ValorTextBox.Text.Length
                Else
                    poscm = ValorTextBox.Text.IndexOf(",") + 1
                    If ValorTextBox.SelectionStart = 0 Then
                        ValorTextBox.SelectionStart = poscm

                    End If
                End If
                sparte2 = String.Empty
            End If

            pos = 0
            pos = ValorTextBox.SelectionStart

            ' The first comma appends casas zeros and puts the caret after it: "12" becomes
            ' "12,00" with the caret before the first zero. A second comma changes nothing.
            If Not e Is Nothing AndAlso e.KeyChar = ","c AndAlso casas > 0 Then
                If ValorTextBox.Text.IndexOf(",") < 0 Then
                    ValorTextBox.Text = ValorTextBox.Text & ","
                    For i = 0 To casas - 1
                        ValorTextBox.Text = ValorTextBox.Text & "0"
                    Next
                    ValorTextBox.SelectionStart = ValorTextBox.Text.IndexOf(",") + 1
                End If
            ElseIf Not e Is Nothing AndAlso Char.IsNumber(e.KeyChar) Then
                'começar a validação de Numeros

                If ValorTextBox.Text.IndexOf(",") >= 0 Then
                    sparte1 = ValorTextBox.Text.Substring(0, ValorTextBox.Text.IndexOf(","))
                    sparte2 = ValorTextBox.Text.Substring(ValorTextBox.Text.IndexOf(",") + 1, ValorTextBox.Text.Length - (ValorTextBox.Text.IndexOf(",") + 1))

                    ' In the decimals, a digit overwrites the digit after the caret, or the last
                    ' one when the caret is at the end: "12,00" with the caret at 3 and key 5
                    ' gives "12,50" with the caret at 4.
                    If pos >= ValorTextBox.Text.IndexOf(",") + 1 Then
                        'valor entre casas decimais 
                        pos = ValorTextBox.SelectionStart - (ValorTextBox.Text.IndexOf(",") + 1)

                        If ValorTextBox.SelectionStart < ValorTextBox.Text.Length Then
                            sparte2 = sparte2.Substring(0, pos) & e.KeyChar & sparte2.Substring(pos + 1, sparte2.Length - (pos + 1))
                        Else
                            sparte2 = sparte2.Substring(0, sparte2.Length - 1) & e.KeyChar
                        End If
                    Else
                        'vaor entre casas inteiras
                        sparte1 = sparte1.Substring(0, pos) & e.KeyChar & sparte1.Substring(pos, sparte1.Length - pos)
                        ' Offset so the caret ends just after the inserted digit.
                        pos = pos - sparte1.Length - 1
                    End If

                    ValorTextBox.Text = sparte1 & "," & sparte2
                    ' For an insert in the integer part, e.g. "12,00" with the caret at 1 and key
                    ' 7, the text becomes "172,00" and pos goes from 1 - 3 - 1 = -3 to -3 + 5 = 2,
                    ' which leaves the caret after the 7.
                    pos = pos + (ValorTextBox.Text.IndexOf(",") + 1 + 1)
                    If pos > ValorTextBox.Text.Length - 1 Then pos = ValorTextBox.Text.Length
                    ValorTextBox.SelectionStart = pos
                Else

                    ' Without a comma, the digit always goes at the end. Once the length reaches
                    ' MaxLength - 1, it replaces the last digit instead, and a MaxLength of 0 is
                    ' taken as no limit.
                    If ValorTextBox.Text.Length < ValorTextBox.MaxLength - 1 OrElse ValorTextBox.MaxLength = 0 Then
                        ValorTextBox.Text = ValorTextBox.Text & e.KeyChar
                    Else
                        ValorTextBox.Text = ValorTextBox.Text.Substring(0, ValorTextBox.Text.Length - 1)
                        ValorTextBox.Text = ValorTextBox.Text & e.KeyChar
                    End If
                    ValorTextBox.SelectionStart = ValorTextBox.Text.Length
                End If
            ElseIf Not e Is Nothing AndAlso Char.IsControl(e.KeyChar) AndAlso (e.KeyChar = Chr(8) OrElse e.KeyChar = Chr(127)) Then
                ' Backspace and Delete behave alike: both erase to the left. Without a comma, the
                ' last character goes.
                If Not Trim(ValorTextBox.Text) = String.Empty Then
                    If ValorTextBox.Text.IndexOf(",") < 0 Then
                        ValorTextBox.Text = ValorTextBox.Text.Substring(0, ValorTextBox.Text.Length - 1)
                        If ValorTextBox.SelectionStart > 0 Then ValorTextBox.SelectionStart = ValorTextBox.SelectionStart - 1
                    Else
                        poscm = ValorTextBox.Text.IndexOf(",")
                        pos = ValorTextBox.SelectionStart
                        'valor entre casas decimais

                        If ValorTextBox.SelectionStart = poscm AndAlso ValorTextBox.Text.Length = ValorTextBox.Text.Substring(0, poscm + 1).Length Then
                            ValorTextBox.Text = ValorTextBox.Text.Substring(0, ValorTextBox.Text.Length - 1)
                            If ValorTextBox.SelectionStart > 0 Then ValorTextBox.SelectionStart = ValorTextBox.SelectionStart - 1
                        ElseIf pos > poscm + 1 Then
                            svalortmp = ValorTextBox.Text.Substring(0, pos - 1) & "0"
                            If pos < ValorTextBox.Text.Length Then
                                ValorTextBox.Text = svalortmp & ValorTextBox.Text.Substring(pos, ValorTextBox.Text.Length - pos)
                            Else
                                ValorTextBox.Text = svalortmp
                            End If
                            If ValorTextBox.SelectionStart > 0 Then ValorTextBox.SelectionStart = ValorTextBox.SelectionStart - 1
                        Else
                            ' At or before the first decimal, the whole decimal part is dropped:
                            ' "12,34" becomes "12". A one-digit integer part becomes "0", so
                            ' "5,00" gives "0".
                            sparte1 = ValorTextBox.Text.Substring(0, poscm)

                            If sparte1.Length > 1 Then
                                sparte1 = sparte1.Substring(0, sparte1.Length)
                            Else
                                sparte1 = "0"
                            End If


                            ValorTextBox.Text = sparte1
                            ValorTextBox.SelectionStart = sparte1.Length - 1
                        End If
                    End If
                    ' A deletion that empties the text leaves "0".
                    If CBool(Trim(ValorTextBox.Text = String.Empty)) Then
                        ValorTextBox.Text = "0"
                    End If
                End If
            Else
                ' The remaining cases (space, minus or no key) normalise the decimals when bfocus
                ' is True and casas is above zero.
                If bfocus AndAlso casas > 0 Then
                    If Not Trim(ValorTextBox.Text) = String.Empty Then
                        If ValorTextBox.Text.IndexOf(",") < 0 AndAlso casas > 0 Then
                            ' A value one short of MaxLength has no room for a comma and zeros, so
                            ' its last casas digits become the decimals: MaxLength 10 and
                            ' "123456789" give "1234567,89". The other lengths get "," and casas
                            ' zeros appended.
                            If ValorTextBox.Text.Length = ValorTextBox.MaxLength - 1 Then
                                ValorTextBox.Text = ValorTextBox.Text.Substring(0, ValorTextBox.Text.Length - casas) & "," & ValorTextBox.Text.Substring(ValorTextBox.Text.Length - casas, casas)


                            ElseIf ValorTextBox.Text.Length = ValorTextBox.MaxLength - (casas + 1) OrElse ValorTextBox.Text.Length + (casas + 1) < ValorTextBox.MaxLength Then

                                ValorTextBox.Text = ValorTextBox.Text & ","
                                For i = 0 To casas - 1
                                    ValorTextBox.Text = ValorTextBox.Text & "0"
                                Next
                            ElseIf ValorTextBox.Text.Length = 0 Then
                                ValorTextBox.Text = 0
                                For i = 0 To casas - 1
                                    ValorTextBox.Text = ValorTextBox.Text & "0"
                                Next
                            Else
                                ValorTextBox.Text = ValorTextBox.Text & ","
                                For i = 0 To casas - 1
                                    ValorTextBox.Text = ValorTextBox.Text & "0"

                                Next
                            End If

                        Else
                            ' Existing decimals are padded or cut to casas without rounding: "3,5"
                            ' becomes "3,50" and "3,567" becomes "3,56".
                            If ValorTextBox.Text.IndexOf(",") >= 0 Then
                                pos = ValorTextBox.Text.IndexOf(",") + 1
                                sparte1 = ValorTextBox.Text.Substring(0, ValorTextBox.Text.IndexOf(","))
                                sparte2 = ValorTextBox.Text.Substring(ValorTextBox.Text.IndexOf(",") + 1, ValorTextBox.Text.Length - (ValorTextBox.Text.IndexOf(",") + 1))
                                If sparte2.Length < casas Then
                                    For i = 0 To casas - sparte2.Length - 1
                                        sparte2 = sparte2 & "0"
                                    Next
                                ElseIf sparte2.Length > casas Then
                                    sparte2 = sparte2.Substring(0, casas)
                                End If
                                ValorTextBox.Text = sparte1 & "," & sparte2
                            End If
                        End If
                    Else
                        ' Empty text becomes zero with casas decimals, "0,00" for casas 2.
                        ValorTextBox.Text = "0"
                        ValorTextBox.Text = ValorTextBox.Text & ","
                        For i = 0 To casas - 1
                            ValorTextBox.Text = ValorTextBox.Text & "0"

                        Next

                    End If
                ElseIf bfocus AndAlso casas = 0 AndAlso Trim(ValorTextBox.Text) = String.Empty Then
                    ValorTextBox.Text = "0"
                ElseIf bfocus AndAlso casas = 0 AndAlso poscm > 0 Then
                    ' poscm is set only in the caret branch above, one past the comma, so this
                    ' keeps the integer part: "12,5" gives poscm 3 and then "12".
                    ValorTextBox.Text = ValorTextBox.Text.Substring(0, poscm - 1)
                End If
            End If


            ' Handled keeps the TextBox from inserting the key, since Text has already been
            ' rewritten here.
            If Not e Is Nothing Then
                e.Handled = True
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
End Class
