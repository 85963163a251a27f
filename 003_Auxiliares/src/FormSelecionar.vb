''' <summary>
''' A pick-list dialog: the caller sets one data source (an enum type, a Dictionary(Of Integer,
''' String) or a Hashtable), optionally the sort order and row striping, shows the form, then reads
''' CodigoLista and DescricaoLista once it closes. On Load, DesenharPreencher rebuilds a two-column
''' grid with a hidden code column and fills it through the filler that matches the source. Enter or
''' a double-click copies the current row into the result fields and closes. Escape closes and
''' leaves them at -1 and "". The setters must run before the form loads, because the grid is built
''' only in Load.
''' </summary>
Public Class FormSelecionar
    Private _CodigoLista As Integer
    Private _DescricaoLista As String
    Private _ListaEnum As Type
    Private _ListaObject As Object
    ''' <summary>
    ''' Defaults to sorting by Codigo, as set in the constructor.
    ''' </summary>
    Private _Ordenar As enumOrdenar
    Private _ZebrarLista As Boolean

    Public ReadOnly Property CodigoLista As Integer
        Get
            Return _CodigoLista
        End Get
    End Property

    Public ReadOnly Property DescricaoLista As String
        Get
            Return _DescricaoLista
        End Get
    End Property

    Public WriteOnly Property ListaEnum As Type
        Set(value As Type)
            _ListaEnum = value
        End Set
    End Property

    Public WriteOnly Property ListaObject As Object
        Set(value As Object)
            _ListaObject = value
        End Set
    End Property

    Public WriteOnly Property Ordenar As enumOrdenar
        Set(value As enumOrdenar)
            _Ordenar = value
        End Set
    End Property

    Public WriteOnly Property ZebrarLista As Boolean
        Set(value As Boolean)
            _ZebrarLista = value
        End Set
    End Property

#Region "Sub New"

    Sub New()
        InitializeComponent()
        ' Makes the form see key events before its child controls, though the key handling here
        ' sits on the grid's own KeyDown.
        Me.KeyPreview = True

        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowIcon = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Seleção"

        ' Uses the designer size as the floor, so the window can only grow; the grid, anchored on
        ' all four sides, stretches with it.
        Me.MinimumSize = New Size(Width, Height)
        dgvSelecao.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top Or AnchorStyles.Bottom

        ' These are the values the caller reads if the form closes without a choice, either by
        ' Escape or with no row selected.
        _CodigoLista = -1
        _DescricaoLista = ""
        _ListaEnum = Nothing
        _ListaObject = Nothing
        _Ordenar = enumOrdenar.Codigo
        _ZebrarLista = False
    End Sub

#End Region

#Region "Enum"

    Enum enumOrdenar
        Codigo
        Descricao
    End Enum

#End Region

#Region "DesenharPreencher, PreencherDic, PreencherEnum, PreencherHash"

    Private Sub DesenharPreencher()
        Try
            ' The grid is cleared first, so a second Load would rebuild it rather than add
            ' duplicate columns or rows.
            dgvSelecao.Columns.Clear()
            dgvSelecao.Rows.Clear()

            dgvSelecao.RowHeadersVisible = False
            dgvSelecao.ColumnHeadersVisible = False
            dgvSelecao.BackgroundColor = Color.White
            dgvSelecao.ScrollBars = ScrollBars.None
            dgvSelecao.Font = New Font("Microsoft Sans Serif", 9, FontStyle.Bold)
            dgvSelecao.AllowUserToAddRows = False
            dgvSelecao.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            dgvSelecao.DefaultCellStyle.WrapMode = DataGridViewTriState.True
            dgvSelecao.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvSelecao.CellBorderStyle = DataGridViewCellBorderStyle.None
            dgvSelecao.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            dgvSelecao.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            dgvSelecao.MultiSelect = False
            dgvSelecao.ReadOnly = True

            If _ZebrarLista = True Then
                dgvSelecao.RowsDefaultCellStyle.BackColor = Color.Bisque
                dgvSelecao.AlternatingRowsDefaultCellStyle.BackColor = Color.Beige
            End If

            dgvSelecao.Columns.Add("codigo", "Codigo")
            dgvSelecao.Columns.Add("descricao", "Selecao")
            dgvSelecao.Columns("codigo").Visible = False

            With dgvSelecao.Columns("descricao")
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .ReadOnly = True
                .Width = 268
            End With

            ' A valid enum type takes precedence over ListaObject. The object checks compare exact
            ' runtime types, so a subclass, or a Dictionary with other type arguments, matches
            ' neither branch and the grid stays empty.
            If (_ListaEnum IsNot Nothing) AndAlso _ListaEnum.IsEnum = True Then
                PreencherEnum(_ListaEnum)
            ElseIf (_ListaObject IsNot Nothing) AndAlso (_ListaObject.GetType Is GetType(Collections.Generic.Dictionary(Of Integer, String))) Then
                PreencherDic(_ListaObject)
            ElseIf (_ListaObject IsNot Nothing) AndAlso (_ListaObject.GetType Is GetType(Hashtable)) Then
                PreencherHash(_ListaObject)
            End If

            If dgvSelecao.Rows.Count > 0 Then
                ' Picks the sort column by the enum member's name, so Codigo and Descricao must
                ' keep matching the column names "codigo" and "descricao" (lowered, as Mono's lookup
                ' heeds case). Rows are selected only when some exist, because Rows(0) would throw on an
                ' empty grid.
                dgvSelecao.Sort(dgvSelecao.Columns(_Ordenar.ToString.ToLower), System.ComponentModel.ListSortDirection.Ascending)
                ' After sorting, row 0 is preselected. With Integer codes, {3:"Banana", 1:"Uva"}
                ' puts Uva first under Codigo and Banana first under Descricao.
                dgvSelecao.ClearSelection()
                dgvSelecao.Rows(0).Selected = True
                ' The current cell must be in the visible descricao column, because the grid
                ' cannot make a cell of the hidden codigo column current.
                dgvSelecao.CurrentCell = dgvSelecao.Rows(0).Cells("descricao")
            End If

        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "Erro (DesenharPreencher)", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub PreencherDic(Dic As System.Collections.Generic.Dictionary(Of Integer, String))
        For Each kvP As KeyValuePair(Of Integer, String) In Dic
            ' Entries with an empty description or the key 999999 are left out of the list, and
            ' the same filter applies in the other two fillers.
            If kvP.Value <> String.Empty AndAlso kvP.Key <> 999999 Then
                dgvSelecao.Rows.Add()
                dgvSelecao.Rows(dgvSelecao.Rows.Count - 1).Cells("codigo").Value = kvP.Key
                dgvSelecao.Rows(dgvSelecao.Rows.Count - 1).Cells("descricao").Value = kvP.Value
            End If
        Next
    End Sub

    Private Sub PreencherEnum(enumList As Type)
        Dim sValor As String

        For Each myEnumValue As Object In [Enum].GetValues(enumList)
            ' The text shown comes from Publicas.EnumDescription, not from the member name, and
            ' members whose text comes back empty are skipped.
            sValor = Publicas.EnumDescription(CType(myEnumValue, [Enum]))

            If sValor <> String.Empty AndAlso CInt(myEnumValue) <> 999999 Then
                dgvSelecao.Rows.Add()
                dgvSelecao.Rows(dgvSelecao.Rows.Count - 1).Cells("codigo").Value = CInt(myEnumValue)
                dgvSelecao.Rows(dgvSelecao.Rows.Count - 1).Cells("descricao").Value = sValor
            End If
        Next
    End Sub

    Private Sub PreencherHash(oHash As Hashtable)
        ' Entries are read late-bound through Object. Hashtable order is arbitrary, but the later
        ' Sort fixes the display order.
        For Each de As Object In oHash
            ' A key that CInt cannot convert throws here. The exception is caught in
            ' DesenharPreencher, which shows the message and skips the sort and preselection,
            ' leaving the rows added so far.
            If (de.Value <> String.Empty) AndAlso (CInt(de.Key) <> 999999) Then
                dgvSelecao.Rows.Add()
                dgvSelecao.Rows(dgvSelecao.Rows.Count - 1).Cells("codigo").Value = de.Key
                dgvSelecao.Rows(dgvSelecao.Rows.Count - 1).Cells("descricao").Value = de.Value
            End If
        Next
    End Sub

#End Region

    Private Sub FormSelecionar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            DesenharPreencher()   'Preencher
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "Erro (FormSelecionar_Load)", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A True bF9 cancels, closing without touching the results. With False, a selected row is
    ''' required; otherwise the method returns and the form stays open.
    ''' </summary>
    Private Sub Sair(bF9 As Boolean)
        Try
            If bF9 = False Then
                If dgvSelecao.SelectedRows.Count > 0 Then
                    ' Reads from CurrentRow, which matches the single selected row because the
                    ' grid uses full-row selection with MultiSelect off.
                    _CodigoLista = CInt(dgvSelecao.Rows(dgvSelecao.CurrentRow.Index).Cells("codigo").Value)
                    _DescricaoLista = dgvSelecao.Rows(dgvSelecao.CurrentRow.Index).Cells("descricao").Value.ToString
                Else
                    Exit Sub
                End If
            End If

            Me.Close()
        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "Erro (Sair)", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dgvSelecao_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvSelecao.CellDoubleClick
        Call Sair(False)
    End Sub

    Private Sub dgvSelecao_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvSelecao.KeyDown
        ' Only keys pressed without modifiers count, so combinations such as Shift+Enter or
        ' Ctrl+Escape do nothing here.
        If Control.ModifierKeys = Keys.None Then
            Select Case e.KeyCode
                Case Keys.Enter
                    Call Sair(False)
                Case Keys.Escape
                    Call Sair(True)
            End Select
        End If
    End Sub
End Class
