''' <summary>
''' Shows a DataTable in a modal grid laid out by a one-letter layout code and returns the position
''' of the row the user picked. BrowseTable binds a copy of the table, hides every column, then
''' shows, titles and orders only the columns of the chosen layout before opening the dialog. The
''' KeyDown handler either records the picked row's key value on Enter or clears the choice on
''' Escape, and then closes the form. Once the dialog returns, BrowseTable finds the first row of
''' the caller's table whose key column equals that value and returns its index, or -1 when nothing
''' was chosen. The culture is switched for the duration of the call and switched back on every path
''' out.
''' </summary>
Public Class browseForm
    ''' <summary>
    ''' Chosen row index; -1 means no row was picked. KeyDown sets it to the grid position, and
    ''' BrowseTable then replaces it with the matching position in the caller's table.
    ''' </summary>
    Private iCurrenRow As Integer = -1
    ''' <summary>
    ''' Has two uses in turn. In KeyDown it first holds the key column's name, and then the picked
    ''' cell's value converted to text, which BrowseTable compares against the caller's rows.
    ''' </summary>
    Private CodBrown As String = New String(String.Empty)
    Private atualizouBoolean As Boolean = False
    ''' <summary>
    ''' Layout letter set by BrowseTable and read by KeyDown to pick the key column; both must agree
    ''' on the same letters.
    ''' </summary>
    Private tpChar As Char = vbNullChar
    ''' <summary>
    ''' Only CultureChange is called on it, to switch the culture while the grid is filled and to
    ''' switch it back in the Finally block.
    ''' </summary>
    Private oData As New Data

    Private dtAux As New DataTable

    ''' <summary>
    ''' Layout letter and chosen row under the names SBrowse (frmBrowse) uses.
    ''' </summary>
    Public Property cTpBrow As Char
        Get
            Return tpChar
        End Get
        Set(value As Char)
            tpChar = value
        End Set
    End Property

    ''' <summary>
    ''' After BrowseTable returns, this is the index in the caller's table of the chosen row, or -1
    ''' after Escape.
    ''' </summary>
    Public ReadOnly Property iCurrentRow As Integer
        Get
            Return iCurrenRow
        End Get
    End Property

    ''' <summary>
    ''' Only Enter and Escape are handled; every other key keeps the grid's default behaviour.
    ''' </summary>
    Private Sub DataGrid_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGrid.KeyDown
        Select Case e.KeyData
            Case Keys.Enter
                ' Stores the grid position first so that BrowseTable knows a choice was made
                ' (index of 0 or more) before it searches for the real position.
                Me.iCurrenRow = Me.DataGrid.CurrentRow.Index
                ' Maps each layout letter to its key column. The lower-case names here differ in
                ' case from the names BrowseTable uses, so this relies on the grid's column lookup
                ' ignoring case.
                Select Case Me.tpChar
                    Case "B"c
                        Me.CodBrown = "dta_acompanhamento"
                    Case "C"c
                        Me.CodBrown = "cod_cliente"
                    Case "D"c
                        Me.CodBrown = "cod_dependente"
                    Case "E"c
                        Me.CodBrown = "nome_fantasia"
                    Case "F"c
                        Me.CodBrown = "cd_for"
                    Case "O"c
                        Me.CodBrown = "cd_prd"
                    Case "P"c
                        Me.CodBrown = "cod_produto"
                    Case "V"c
                        Me.CodBrown = "DTA_HRA_VENDA"
                    ' In layout A, Enter records the row but leaves the dialog open and the value
                    ' unchanged, so the choice is not confirmed this way.
                    Case "A"c
                        Exit Sub
                End Select
                ' Replaces the column name with that column's value in the current row. For
                ' example, in layout C this becomes the client code of the highlighted row,
                ' converted to text.
                Me.CodBrown = Me.DataGrid.CurrentRow.Cells(Me.CodBrown).Value
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            ' Escape resets the choice to -1, so BrowseTable skips its search and returns -1.
            Case Keys.Escape
                Me.iCurrenRow = -1
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Fills and opens the dialog, and blocks until the dialog closes. It returns the caller-table
    ''' index of the chosen row, -1 when the user cancels, or 0 for a layout letter it does not know
    ''' (in that case the dialog is never shown). Any failure is rethrown with only its message
    ''' kept, prefixed by the function name.
    ''' </summary>
    Public Function BrowseTable(wTela As IWin32Window, objData As DataTable, titleString As String, tipoChar As Char) As Integer

        Dim codKey As String = New String(String.Empty)
        Dim gridFont As New Font(Me.DataGrid.Font, FontStyle.Bold)
        Dim cont As Integer = 0

        Try

            ' Must pair with the CultureChange in Finally; the early Return for unknown letters
            ' still passes through Finally, so the culture is restored there too.
            Me.oData.CultureChange("A")
            Me.dtAux = New DataTable
            Me.dtAux = objData

            Me.Text = titleString
            ' The grid's old font may be the form's own font object, which is still in use, so it
            ' is disposed only when it is a separate object.
            Dim oFonteAnterior As Font = Me.DataGrid.Font
            Me.DataGrid.Font = gridFont
            If oFonteAnterior IsNot Me.Font Then oFonteAnterior.Dispose()
            ' Clearing stops columns from an earlier call on this same form from carrying over
            ' into the new binding.
            Me.DataGrid.Columns.Clear()
            ' Mono rebuilds the bound columns when the grid's handle is made, which would drop the
            ' layout set below, so the handle is made before binding.
            Dim hGrid As IntPtr = Me.DataGrid.Handle
            ' Binding a copy lets the status rewrite below change displayed text without touching
            ' the caller's table. The search after the dialog reads the original table by
            ' position, so the two keep the same row order.
            Me.DataGrid.DataSource = objData.Copy
            Me.tpChar = tipoChar
            Me.iCurrenRow = -1
            Me.CodBrown = String.Empty

            ' For layouts B, C and D, one-letter status codes are replaced by readable words in
            ' the bound copy. Any other code is left as it is.
            If tipoChar = "B" OrElse tipoChar = "C" OrElse tipoChar = "D" Then
                Select Case tipoChar
                    Case "B"c
                        codKey = "status_acompanhamento"
                    Case "C"c
                        codKey = "status_cliente"
                    Case "D"c
                        codKey = "Flag_Bloqueio"
                End Select
                ' Rows are rewritten only after binding, because the grid's rows exist only once
                ' the DataSource has been set.
                For Each dRow As DataGridViewRow In Me.DataGrid.Rows
                    If dRow.Cells(codKey).Value = "A" Then
                        dRow.Cells(codKey).Value = "ATIVO"
                    ElseIf dRow.Cells(codKey).Value = "B" Then
                        dRow.Cells(codKey).Value = "BLOQUEADO"
                    ElseIf dRow.Cells(codKey).Value = "E" Then
                        dRow.Cells(codKey).Value = "EXCLUÍDO"
                    End If
                Next
            End If

            ' Every column starts hidden, so each layout below shows only the columns it names. A
            ' column named there but missing from the table throws, and the error surfaces through
            ' the Catch block.
            For cont = 1 To Me.DataGrid.Columns.Count
                Me.DataGrid.Columns.Item(cont - 1).Visible = False
            Next

            ' Each branch sets codKey to the column searched after the dialog, then makes its
            ' columns visible with a caption, width, alignment and display order.
            Select Case tipoChar
                'B = Acompanhamento / C = Cliente / D = Dependente 
                'E = Empresa Cliente / O = Produto / P = Produto Integração / V = Venda
                Case "A"c
                    codKey = "cod_cliente"
                    Me.DataGrid.Columns("dt_enc").Visible = True
                    Me.DataGrid.Columns("dt_enc").HeaderText = "Data"
                    Me.DataGrid.Columns("dt_enc").Width = 80
                    Me.DataGrid.Columns("cd_prd").Visible = True
                    Me.DataGrid.Columns("cd_prd").HeaderText = "Código"
                    Me.DataGrid.Columns("cd_prd").Width = 80
                    Me.DataGrid.Columns("ds_prd").Visible = True
                    Me.DataGrid.Columns("ds_prd").HeaderText = "Produto"
                    Me.DataGrid.Columns("ds_prd").Width = 150
                    Me.DataGrid.Columns("qt_enc").Visible = True
                    Me.DataGrid.Columns("qt_enc").HeaderText = "Pedido"
                    Me.DataGrid.Columns("qt_enc").Width = 60
                    Me.DataGrid.Columns("qt_enc").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.DataGrid.Columns("qt_pen").Visible = True
                    Me.DataGrid.Columns("qt_pen").HeaderText = "Pend."
                    Me.DataGrid.Columns("qt_pen").Width = 50
                    Me.DataGrid.Columns("qt_pen").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.DataGrid.Columns("qt_est").Visible = True
                    Me.DataGrid.Columns("qt_est").HeaderText = "Estoque"
                    Me.DataGrid.Columns("qt_est").Width = 60
                    Me.DataGrid.Columns("qt_est").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    Me.DataGrid.Columns("ds_obs").Visible = True
                    Me.DataGrid.Columns("ds_obs").HeaderText = "Observação"
                    Me.DataGrid.Columns("ds_obs").Width = 114
                    ' DisplayIndex puts columns in on-screen order independently of their order in
                    ' the table.
                    Me.DataGrid.Columns("dt_enc").DisplayIndex = 0
                    Me.DataGrid.Columns("cd_prd").DisplayIndex = 1
                    Me.DataGrid.Columns("ds_prd").DisplayIndex = 2
                    Me.DataGrid.Columns("qt_enc").DisplayIndex = 3
                    Me.DataGrid.Columns("qt_pen").DisplayIndex = 4
                    Me.DataGrid.Columns("qt_est").DisplayIndex = 5
                    Me.DataGrid.Columns("ds_obs").DisplayIndex = 6
                Case "B"c
                    codKey = "DTA_ACOMPANHAMENTO"
                    Me.DataGrid.Columns("COD_LOJA").Visible = True
                    Me.DataGrid.Columns("COD_LOJA").HeaderText = "Loja"
                    Me.DataGrid.Columns("COD_LOJA").Width = 60
                    Me.DataGrid.Columns("DTA_ACOMPANHAMENTO").Visible = True
                    Me.DataGrid.Columns("DTA_ACOMPANHAMENTO").HeaderText = "Data De Acompanhamento"
                    Me.DataGrid.Columns("DTA_ACOMPANHAMENTO").Width = 450
                    Me.DataGrid.Columns("DTA_ACOMPANHAMENTO").ReadOnly = True
                    Me.DataGrid.Columns("STATUS_ACOMPANHAMENTO").Visible = True
                    Me.DataGrid.Columns("STATUS_ACOMPANHAMENTO").HeaderText = "Status"
                    Me.DataGrid.Columns("STATUS_ACOMPANHAMENTO").Width = 86
                Case "C"c
                    codKey = "cod_cliente"
                    Me.DataGrid.Columns("COD_CLIENTE").Visible = True
                    Me.DataGrid.Columns("COD_CLIENTE").HeaderText = "Cód."
                    Me.DataGrid.Columns("COD_CLIENTE").Width = 60
                    Me.DataGrid.Columns("COD_CLIENTE").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
                    Me.DataGrid.Columns("NOME_FANTASIA").Visible = True
                    Me.DataGrid.Columns("NOME_FANTASIA").HeaderText = "Nome do Cliente"
                    Me.DataGrid.Columns("NOME_FANTASIA").Width = 270
                    Me.DataGrid.Columns("NOME_FANTASIA").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
                    Me.DataGrid.Columns("DSC_TIPO_CLIENTE").Visible = True
                    Me.DataGrid.Columns("DSC_TIPO_CLIENTE").HeaderText = "Tipo"
                    Me.DataGrid.Columns("DSC_TIPO_CLIENTE").Width = 95
                    Me.DataGrid.Columns("DSC_TIPO_CLIENTE").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
                    Me.DataGrid.Columns("NRO_DDD").Visible = True
                    Me.DataGrid.Columns("NRO_DDD").HeaderText = "DDD"
                    Me.DataGrid.Columns("NRO_DDD").Width = 35
                    Me.DataGrid.Columns("NRO_DDD").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
                    Me.DataGrid.Columns("NRO_FONE").Visible = True
                    Me.DataGrid.Columns("NRO_FONE").HeaderText = "Telefone"
                    Me.DataGrid.Columns("NRO_FONE").Width = 68
                    Me.DataGrid.Columns("NRO_FONE").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
                    Me.DataGrid.Columns("STATUS_CLIENTE").Visible = True
                    Me.DataGrid.Columns("STATUS_CLIENTE").HeaderText = "Status"
                    Me.DataGrid.Columns("STATUS_CLIENTE").Width = 76
                    Me.DataGrid.Columns("STATUS_CLIENTE").HeaderCell.Style.Alignment = DataGridViewContentAlignment.BottomCenter
                    Me.DataGrid.Columns("COD_CLIENTE").DisplayIndex = 0
                    Me.DataGrid.Columns("NOME_FANTASIA").DisplayIndex = 1
                    Me.DataGrid.Columns("DSC_TIPO_CLIENTE").DisplayIndex = 2
                    Me.DataGrid.Columns("NRO_DDD").DisplayIndex = 3
                    Me.DataGrid.Columns("NRO_FONE").DisplayIndex = 4
                    Me.DataGrid.Columns("STATUS_CLIENTE").DisplayIndex = 5
                Case "D"c
                    codKey = "cod_dependente"
                    Me.DataGrid.Columns("COD_DEPENDENTE").Visible = True
                    Me.DataGrid.Columns("COD_DEPENDENTE").HeaderText = "Código"
                    Me.DataGrid.Columns("COD_DEPENDENTE").Width = 60
                    Me.DataGrid.Columns("NOME_CONSUMIDOR").Visible = True
                    Me.DataGrid.Columns("NOME_CONSUMIDOR").HeaderText = "Nome do Dependente"
                    Me.DataGrid.Columns("NOME_CONSUMIDOR").Width = 450
                    Me.DataGrid.Columns("FLAG_BLOQUEIO").Visible = True
                    Me.DataGrid.Columns("FLAG_BLOQUEIO").HeaderText = "Status"
                    Me.DataGrid.Columns("FLAG_BLOQUEIO").Width = 86
                    Me.DataGrid.Columns("COD_DEPENDENTE").DisplayIndex = 0
                    Me.DataGrid.Columns("NOME_CONSUMIDOR").DisplayIndex = 1
                    Me.DataGrid.Columns("FLAG_BLOQUEIO").DisplayIndex = 2
                Case "E"c
                    codKey = "nome_fantasia"
                    Me.DataGrid.Columns("NOME_FANTASIA").Visible = True
                    Me.DataGrid.Columns("NOME_FANTASIA").HeaderText = "Nome do Cliente"
                    Me.DataGrid.Columns("NOME_FANTASIA").Width = 185
                    Me.DataGrid.Columns("NOME_LOGRADOURO").Visible = True
                    Me.DataGrid.Columns("NOME_LOGRADOURO").HeaderText = "Endereço"
                    Me.DataGrid.Columns("NOME_LOGRADOURO").Width = 250
                    Me.DataGrid.Columns("NRO_IMOVEL").Visible = True
                    Me.DataGrid.Columns("NRO_IMOVEL").HeaderText = "Nº"
                    Me.DataGrid.Columns("NRO_IMOVEL").Width = 50
                    Me.DataGrid.Columns("NRO_DDD").Visible = True
                    Me.DataGrid.Columns("NRO_DDD").HeaderText = "DDD"
                    Me.DataGrid.Columns("NRO_DDD").Width = 40
                    Me.DataGrid.Columns("NRO_FONE").Visible = True
                    Me.DataGrid.Columns("NRO_FONE").HeaderText = "Tel."
                    Me.DataGrid.Columns("NRO_FONE").Width = 80
                    Me.DataGrid.Columns("NOME_FANTASIA").DisplayIndex = 0
                    Me.DataGrid.Columns("NOME_LOGRADOURO").DisplayIndex = 1
                    Me.DataGrid.Columns("NRO_IMOVEL").DisplayIndex = 2
                    Me.DataGrid.Columns("NRO_DDD").DisplayIndex = 3
                    Me.DataGrid.Columns("NRO_FONE").DisplayIndex = 4
                Case "O"c
                    codKey = "cd_prd"
                    Me.DataGrid.Columns("CD_PRD").Visible = True
                    Me.DataGrid.Columns("CD_PRD").HeaderText = "Código"
                    Me.DataGrid.Columns("CD_PRD").Width = 86
                    Me.DataGrid.Columns("DS_PRD").Visible = True
                    Me.DataGrid.Columns("DS_PRD").HeaderText = "Nome do Produto"
                    Me.DataGrid.Columns("DS_PRD").Width = 5066
                Case "P"c
                    codKey = "COD_PRODUTO"
                    Me.DataGrid.Columns("COD_PRODUTO").Visible = True
                    Me.DataGrid.Columns("COD_PRODUTO").HeaderText = "Código"
                    Me.DataGrid.Columns("COD_PRODUTO").Width = 86
                    Me.DataGrid.Columns("DSC_PRODUTO").Visible = True
                    Me.DataGrid.Columns("DSC_PRODUTO").HeaderText = "Nome do Produto"
                    Me.DataGrid.Columns("DSC_PRODUTO").Width = 5066
                Case "V"c
                    codKey = "DTA_HRA_VENDA"
                    Me.DataGrid.Columns("NRO_VENDA").Visible = True
                    Me.DataGrid.Columns("NRO_VENDA").HeaderText = "Código"
                    Me.DataGrid.Columns("NRO_VENDA").Width = 90
                    Me.DataGrid.Columns("DTA_HRA_VENDA").Visible = True
                    Me.DataGrid.Columns("DTA_HRA_VENDA").HeaderText = "Data Venda"
                    Me.DataGrid.Columns("DTA_HRA_VENDA").Width = 130
                    Me.DataGrid.Columns("VLR_VENDA").Visible = True
                    Me.DataGrid.Columns("VLR_VENDA").HeaderText = "Valor"
                    Me.DataGrid.Columns("VLR_VENDA").Width = 90
                    Me.DataGrid.Columns("VLR_PAGO").Visible = True
                    Me.DataGrid.Columns("VLR_PAGO").HeaderText = "Prazo"
                    Me.DataGrid.Columns("VLR_PAGO").Width = 90
                    Me.DataGrid.Columns("COD_LOJA").Visible = True
                    Me.DataGrid.Columns("COD_LOJA").HeaderText = "Loja"
                    Me.DataGrid.Columns("COD_LOJA").Width = 80
                    Me.DataGrid.Columns("COD_CLIENTE").Visible = True
                    Me.DataGrid.Columns("COD_CLIENTE").HeaderText = "Cliente"
                    Me.DataGrid.Columns("COD_CLIENTE").Width = 100

                ' An unknown letter returns 0 without showing the form, so callers cannot tell
                ' this apart from a pick of the first row by the return value alone.
                Case Else
                    Return 0
            End Select

            ' With an owner window the dialog stays in front of that window; without one it opens
            ' unowned.
            If Not wTela Is Nothing Then
                Me.ShowDialog(wTela)
            Else
                Me.ShowDialog()
            End If

            ' This search runs only if Enter confirmed a row. It turns a grid position into the
            ' first caller-table row whose key equals the picked value, so if rows 2 and 5 share a
            ' key and the user picks row 5, the function returns 2.
            If Me.iCurrenRow >= 0 Then
                For cont = 0 To (Me.DataGrid.RowCount() - 1)
                    ' The comparison is done on the caller's original table, so any status text
                    ' written into the bound copy has no effect on it.
                    If objData.Rows(cont)(codKey) = CodBrown Then
                        Me.iCurrenRow = cont
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            ' Only the message is carried into the new exception, with the function name and a
            ' line break in front.
            Throw New Exception("BrowseTable -" & vbCrLf & ex.Message)
        Finally
            Me.oData.CultureChange("V")
        End Try

        Return Me.iCurrenRow

    End Function

    ''' <summary>
    ''' Errors from enabling the timer or from the objAUX call are discarded, so showing the dialog
    ''' never fails because of them.
    ''' </summary>
    Private Sub browseForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            Me.Timer1.Enabled = True
            objAUX.WinTop000(Me.Handle)
        Catch ex As Exception
        End Try
    End Sub
End Class
