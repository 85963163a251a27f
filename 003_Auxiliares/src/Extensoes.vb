Imports System.Globalization

Public Module Extensoes

	Public Function ToProper(ByVal sString As Object) As String

        Dim arrPreps As String() = {"Para", "Com", "Sem"}
		Dim palavras As String()

		' If anything below throws, the empty Catch swallows it and this unchanged input is
		' returned.
		ToProper = sString

		Try

            ' The input is lowercased first because ToTitleCase leaves all-uppercase words as they
            ' are; "JOAO DA SILVA" becomes "Joao Da Silva".
            ToProper = New CultureInfo("pt-BR", False).TextInfo.ToTitleCase(sString.ToLower)

            If ToProper <> String.Empty Then

                ' Splitting on single spaces keeps empty entries, so Join restores the original
                ' spacing.
                palavras = ToProper.Split(" "c)

				For n As Integer = 0 To palavras.Count - 1

                    Dim palavra As String = palavras(n).Trim

                    If palavra <> String.Empty Then
                        ' Words of one or two letters are lowercased in any position, including
                        ' the first word, so "Da" becomes "da".
                        If palavra.Length <= 2 Then
                            palavras(n) = palavra.ToLower
                        ElseIf Char.IsDigit(Convert.ToChar(palavra.Substring(0, 1))) Then
                            palavras(n) = palavra.ToLower
                        Else
                            ' The first word keeps its capital even when it is in arrPreps.
                            If n <> 0 Then
                                If arrPreps.Contains(palavra) Then
                                    palavras(n) = palavra.ToLower
                                End If
                            End If
                        End If
                    End If

				Next

				ToProper = String.Join(" ", palavras)

			End If

		Catch ex As Exception
		End Try

	End Function

End Module
