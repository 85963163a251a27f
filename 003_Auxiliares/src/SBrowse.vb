' Shows a modal pick list over a copy of a DataTable and reports which row the user chose.
' fncBrowse creates the frmBrowse dialog, has fncIniciar fill and lay out its grid, shows it, and
' disposes it afterwards. fncIniciar binds a copy of the table, turns one-letter status codes into
' words for types C, D and F, hides every column and then shows only the columns set for the
' chosen type. The outcome comes back in iTally: the chosen row on OK, -1 on cancel, -2 when setup
' fails, and -9 when an exception escapes before any of these is set.
Imports System.Windows.Forms

Public Class SBrowse

    ''' <summary>
    ''' Returns True only when the dialog closes with OK. iTally and sMSGEx are outputs, and sMSGEx
    ''' is written only when an exception happens here or inside fncIniciar.
    ''' </summary>
    Public Function fncBrowse(sFuncao As String, ttDATA As DataTable, sCaption As String, cTipo As Char, ByRef sMSGEx As String, ByRef iTally As Integer) As Boolean
        Dim bRet As Boolean = False
        Dim frmBrowse As frmBrowse = Nothing
        ' Starts at -9 so a call stopped by an exception, for example while creating or showing
        ' the form, still leaves a value the caller can tell apart from -1 and -2.
        iTally = -9
        Try
            'Instancia o formulario
            frmBrowse = New frmBrowse

            'Preenche os dados
            If fncIniciar(frmBrowse, ttDATA, sCaption, cTipo, sMSGEx) Then
                'Abre a tela de seleção
                If (frmBrowse.ShowDialog() = DialogResult.OK) Then
                    bRet = True
                    ' The row comes from the form's iCurrentRow and is read here because the form
                    ' is disposed further down.
                    iTally = frmBrowse.iCurrentRow
                Else
                    iTally = -1
                End If
            Else
                ' Reached for an unknown cTipo, a Nothing form or an exception caught inside
                ' fncIniciar. Only the exception case also fills sMSGEx.
                iTally = -2
            End If
        Catch ex As Exception
            'Tratamento de Erro
            bRet = False
            ' The value of iTally set before the exception is kept.
            sMSGEx = ex.Message
        End Try
        ' Sits outside the Try so the form is disposed on every path, including after an
        ' exception.
        If frmBrowse IsNot Nothing Then frmBrowse.Dispose()
        Return bRet
    End Function

    ''' <summary>
    ''' Leaves the result at its default False when frmFORM is Nothing. An unknown cTipo also gives
    ''' False, but only after the grid has been bound and all of its columns hidden.
    ''' </summary>
    Public Function fncIniciar(ByRef frmFORM As frmBrowse, ttDATA As DataTable, sCaption As String, cTipo As Char, ByRef sMSGEx As String) As Boolean
        Try
            If frmFORM IsNot Nothing Then
                'Ajeita o caption
                frmFORM.Text = sCaption

                'Armazena o tipo do browse
                frmFORM.cTpBrow = cTipo

                ' Everything inside this block works on the grid of the form that was passed in,
                ' so the caller sees the same grid when it shows the dialog.
                With frmFORM.DataGrid
                    'Torna o font em negrito
                    .Font = New Font(.Font, FontStyle.Bold)

                    'Limpa o grid
                    .Columns.Clear()

                    ' Mono rebuilds the bound columns when the grid's handle is made, which would
                    ' drop the layout set below, so the handle is made before binding.
                    Dim hGrid As IntPtr = .Handle

                    'Preenche o grid com os dados
                    .DataSource = ttDATA.Copy

                    'Ajeita os dados
                    Dim sCampo As String = String.Empty
                    ' Iterates the grid's rows, which come from the copied table bound just above.
                    Dim kRow As DataGridViewRow
                    ' Only types C, D and F have a status column to rewrite. For E, P and any
                    ' other letter sCampo stays empty and the rewrite loop is skipped.
                    If cTipo = "C" Then sCampo = "status_cliente" Else If cTipo = "D" Then sCampo = "flag_bloqueio" Else If cTipo = "F" Then sCampo = "st_reg"

                    ' Guards against looking up a column with an empty name for the types that
                    ' have no status column.
                    If sCampo <> String.Empty Then
                        For Each kRow In frmFORM.DataGrid.Rows
                            ' Values other than A, B and E are left unchanged. For example, "B" is
                            ' shown as "BLOQUEADO". The new text is written into the bound copy,
                            ' so the caller's ttDATA keeps its codes.
                            If kRow.Cells(sCampo).Value.ToString = "A" Then
                                kRow.Cells(sCampo).Value = "ATIVO"
                            ElseIf kRow.Cells(sCampo).Value.ToString = "B" Then
                                kRow.Cells(sCampo).Value = "BLOQUEADO"
                            ElseIf kRow.Cells(sCampo).Value.ToString = "E" Then
                                kRow.Cells(sCampo).Value = "EXCLUÍDO"
                            End If
                        Next
                    End If

                    'Ajeita as colunas
                    Dim inx As Integer
                    ' Counts from 1 and indexes with inx - 1, so every column is hidden, and a
                    ' table with no columns makes no passes. The chosen type then makes its own
                    ' columns visible again.
                    For inx = 1 To frmFORM.DataGrid.Columns.Count()
                        frmFORM.DataGrid.Columns(inx - 1).Visible = False
                    Next

                    'Ajeita as colunas de acordo com a tela escolhida

                    'Cliente
                    Select Case cTipo
                        ' DisplayIndex fixes the left-to-right order of the shown columns whatever
                        ' their position in the table.
                        Case "C"
                            sCampo = "cod_cliente"
                            With frmFORM.DataGrid

                                'Cod
                                .Columns(sCampo).Visible = True
                                .Columns(sCampo).HeaderText = "Cód."
                                .Columns(sCampo).Width = 60
                                .Columns(sCampo).DisplayIndex = 0

                                'Nome
                                .Columns("nome_fantasia").Visible = True
                                .Columns("nome_fantasia").HeaderText = "Nome do Cliente"
                                .Columns("nome_fantasia").Width = 338
                                .Columns("nome_fantasia").DisplayIndex = 1

                                'Tipo
                                .Columns("dsc_tipo_cliente").Visible = True
                                .Columns("dsc_tipo_cliente").HeaderText = "Tipo"
                                .Columns("dsc_tipo_cliente").Width = 110
                                .Columns("dsc_tipo_cliente").DisplayIndex = 2

                                'Status
                                .Columns("status_cliente").Visible = True
                                .Columns("status_cliente").HeaderText = "Status"
                                .Columns("status_cliente").Width = 86
                                .Columns("status_cliente").DisplayIndex = 3
                            End With
                        Case "D"
                            sCampo = "cod_dependente"
                            With frmFORM.DataGrid
                                'Cod
                                .Columns(sCampo).Visible = True
                                .Columns(sCampo).HeaderText = "Código"
                                .Columns(sCampo).Width = 60
                                .Columns(sCampo).DisplayIndex = 0

                                'Nome
                                .Columns("nome_consumidor").Visible = True
                                .Columns("nome_consumidor").HeaderText = "Nome do Dependente"
                                .Columns("nome_consumidor").Width = 450
                                .Columns("nome_consumidor").DisplayIndex = 1

                                'Status
                                .Columns("flag_bloqueio").Visible = True
                                .Columns("flag_bloqueio").HeaderText = "Status"
                                .Columns("flag_bloqueio").Width = 86
                                .Columns("flag_bloqueio").DisplayIndex = 2
                            End With
                        ' Sets no DisplayIndex, so the two columns keep their order from the
                        ' table. This type also has no status column.
                        Case "E"
                            sCampo = "nome_fantasia"
                            With frmFORM.DataGrid
                                'Nome
                                .Columns(sCampo).Visible = True
                                .Columns(sCampo).HeaderText = "Nome do Cliente"
                                .Columns(sCampo).Width = 260

                                'Endereço
                                .Columns("nome_logradouro").Visible = True
                                .Columns("nome_logradouro").HeaderText = "Endereço"
                                .Columns("nome_logradouro").Width = 334
                            End With
                        Case "F"
                            sCampo = "cd_for"
                            With frmFORM.DataGrid
                                'Cod
                                .Columns(sCampo).Visible = True
                                .Columns(sCampo).HeaderText = "Código"
                                .Columns(sCampo).Width = 60
                                .Columns(sCampo).DisplayIndex = 0

                                'Descrição
                                .Columns("ds_fanta").Visible = True
                                .Columns("ds_fanta").HeaderText = "Descrição"
                                .Columns("ds_fanta").Width = 450
                                .Columns("ds_fanta").DisplayIndex = 1

                                'Status
                                .Columns("st_reg").Visible = True
                                .Columns("st_reg").HeaderText = "Status"
                                .Columns("st_reg").Width = 86
                                .Columns("st_reg").DisplayIndex = 2
                            End With
                        ' Like E, this type sets no DisplayIndex and has no status column.
                        Case "P"
                            sCampo = "cod_produto"
                            With frmFORM.DataGrid
                                'Cod
                                .Columns(sCampo).Visible = True
                                .Columns(sCampo).HeaderText = "Código"
                                .Columns(sCampo).Width = 86

                                'Nome
                                .Columns("dsc_produto").Visible = True
                                .Columns("dsc_produto").HeaderText = "Nome do Produto"
                                .Columns("dsc_produto").Width = 506
                            End With
                        Case Else
                            ' Leaves without reaching the True below. fncBrowse then reports -2
                            ' and never shows the form.
                            fncIniciar = False
                            Exit Function
                    End Select

                End With

                'Retorno
                fncIniciar = True
            End If
        Catch ex As Exception
            'Tratamento de Erro
            fncIniciar = False
            ' If the table lacks a column that the chosen type names, the failed lookup ends up
            ' here, and its exception message goes back to the caller.
            sMSGEx = ex.Message
        End Try
    End Function
End Class
