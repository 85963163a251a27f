Imports Auxiliares
Imports Xunit

''' <summary>
''' SBrowse fills frmBrowse (browseForm) with the layout of each record type, shows only
''' its columns, spells the status codes out, and returns the row chosen.
''' </summary>
Public Class BrowseTests

    ''' <summary>
    ''' Every table gets an extra "oculta" column, which no layout lists. Its three rows hold the
    ''' column name plus the row index, such as "cod_produto1", so every cell is distinct.
    ''' </summary>
    Private Shared Function Tabela(ByVal sColunas As String) As DataTable
        Dim dt As New DataTable
        For Each sCol In (sColunas & ",oculta").Split(","c)
            dt.Columns.Add(sCol)
        Next
        For iLin = 0 To 2
            dt.Rows.Add(dt.Columns.Cast(Of DataColumn).Select(Function(c) CObj(c.ColumnName & iLin)).ToArray)
        Next
        Return dt
    End Function

    ''' <summary>
    ''' The headers of the visible columns, in their on-screen order.
    ''' </summary>
    Private Shared Function Vistas(ByVal dgv As DataGridView) As String
        ' Sorting by DisplayIndex compares the on-screen order, not the order of the Columns
        ' collection.
        Return String.Join("|", dgv.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.HeaderText))
    End Function

    ''' <summary>
    ''' Each case pairs a record type with lowercase source columns and the headers the layout
    ''' shows, in order. The extra "oculta" column never appears.
    ''' </summary>
    <Theory>
    <InlineData("C"c, "cod_cliente,nome_fantasia,dsc_tipo_cliente,status_cliente", "Cód.|Nome do Cliente|Tipo|Status")>
    <InlineData("D"c, "cod_dependente,nome_consumidor,flag_bloqueio", "Código|Nome do Dependente|Status")>
    <InlineData("E"c, "nome_fantasia,nome_logradouro", "Nome do Cliente|Endereço")>
    <InlineData("F"c, "cd_for,ds_fanta,st_reg", "Código|Descrição|Status")>
    <InlineData("P"c, "cod_produto,dsc_produto", "Código|Nome do Produto")>
    Public Sub FncBrowse_MostraOLeiauteEDevolveALinhaDoEnter(ByVal cTipo As Char, ByVal sColunas As String, ByVal sTitulos As String)
        NaTela(
            Sub()
                Dim dt = Tabela(sColunas)
                ' The status column is the last one when it starts with "st" or is flag_bloqueio.
                ' Its rows get the codes A, B and E.
                Dim sStatus = sColunas.Split(","c).Last
                If sStatus.StartsWith("st") OrElse sStatus = "flag_bloqueio" Then
                    dt.Rows(0)(sStatus) = "A" : dt.Rows(1)(sStatus) = "B" : dt.Rows(2)(sStatus) = "E"
                End If
                Dim sVistas As String = Nothing, sTitulo As String = Nothing, asStatus As String() = Nothing
                ' The form action is set up before fncBrowse opens the form, and the values it
                ' captures are checked only after fncBrowse returns.
                Conduzir(Of frmBrowse)(
                    Sub(frm)
                        Dim dgv = DirectCast(Achar(frm, "DataGrid"), DataGridView)
                        sTitulo = frm.Text
                        sVistas = Vistas(dgv)
                        asStatus = dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(sStatus).Value)).ToArray
                        ' Down moves from row 0 to row 1 and Return picks it, so the expected row
                        ' index is 1.
                        Teclar("Down Return")
                    End Sub)

                Dim sMsg As String = "", iLinha As Integer
                ' fncBrowse reports success as True and passes the chosen row back through iLinha.
                ' The window title is the text given here.
                Assert.True(New SBrowse().fncBrowse("", dt, "Busca " & cTipo, cTipo, sMsg, iLinha))
                Assert.Equal(1, iLinha)
                Assert.Equal("Busca " & cTipo, sTitulo)
                Assert.Equal(sTitulos, sVistas)
                ' Layouts without a status column never hold "B" in their last column, so the
                ' status checks apply only to C, D and F.
                If dt.Rows(1)(sStatus) = "B" Then
                    Assert.Equal({"ATIVO", "BLOQUEADO", "EXCLUÍDO"}, asStatus)
                    ' The grid spells the codes out, but the DataTable keeps the raw code.
                    Assert.Equal("B", dt.Rows(1)(sStatus))
                End If
            End Sub)
    End Sub

    ''' <summary>
    ''' BrowseTable receives uppercase column names. Its layouts differ from fncBrowse's: C adds DDD
    ''' and phone, and E adds number, DDD and phone.
    ''' </summary>
    <Theory>
    <InlineData("C"c, "COD_CLIENTE,NOME_FANTASIA,DSC_TIPO_CLIENTE,NRO_DDD,NRO_FONE,STATUS_CLIENTE", "Cód.|Nome do Cliente|Tipo|DDD|Telefone|Status")>
    <InlineData("D"c, "COD_DEPENDENTE,NOME_CONSUMIDOR,FLAG_BLOQUEIO", "Código|Nome do Dependente|Status")>
    <InlineData("E"c, "NOME_FANTASIA,NOME_LOGRADOURO,NRO_IMOVEL,NRO_DDD,NRO_FONE", "Nome do Cliente|Endereço|Nº|DDD|Tel.")>
    <InlineData("V"c, "NRO_VENDA,DTA_HRA_VENDA,VLR_VENDA,VLR_PAGO,COD_LOJA,COD_CLIENTE", "Código|Data Venda|Valor|Prazo|Loja|Cliente")>
    <InlineData("P"c, "COD_PRODUTO,DSC_PRODUTO", "Código|Nome do Produto")>
    Public Sub BrowseTable_MostraOLeiauteEDevolveALinhaDoEnter(ByVal cTipo As Char, ByVal sColunas As String, ByVal sTitulos As String)
        NaTela(
            Sub()
                Dim sVistas As String = Nothing
                Conduzir(Of browseForm)(
                    Sub(frm)
                        Dim dgv = DirectCast(Achar(frm, "DataGrid"), DataGridView)
                        sVistas = Vistas(dgv)
                        Teclar("Down Return")
                    End Sub)

                ' BrowseTable returns the chosen row index directly instead of a Boolean.
                Assert.Equal(1, New browseForm().BrowseTable(Nothing, Tabela(sColunas), "Busca " & cTipo, cTipo))
                Assert.Equal(sTitulos, sVistas)
            End Sub)
    End Sub

    <Fact>
    Public Sub BrowseTable_FormaReusadaFechadaSemEscolhaDevolveMenosUm()
        NaTela(
            Sub()
                Using frmBusca As New browseForm
                    Conduzir(Of browseForm)(Sub(frm) Teclar("Down Return"))
                    ' The same form instance is used twice, to check that a second call does not
                    ' keep the first choice.
                    Assert.Equal(1, frmBusca.BrowseTable(Nothing, Tabela("COD_PRODUTO,DSC_PRODUTO"), "Produtos", "P"c))
                    ' Closed from the title bar, not by Escape.
                    Conduzir(Of browseForm)(Sub(frm) frm.Close())
                    ' When the form is closed with no row picked, the result is -1.
                    Assert.Equal(-1, frmBusca.BrowseTable(Nothing, Tabela("COD_PRODUTO,DSC_PRODUTO"), "Produtos", "P"c))
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub FncBrowse_CliqueEEnter_Escape_LeiauteOuColunaErrados()
        NaTela(
            Sub()
                Dim dt = Tabela("cd_for,ds_fanta,st_reg")
                ' Two actions are supplied, one for each call below that opens the form. The first
                ' clicks a row and the second presses Escape.
                Conduzir(Of frmBrowse)(
                    Sub(frm)
                        Dim dgv = DirectCast(Achar(frm, "DataGrid"), DataGridView)
                        ' Ten pixels into the ds_fanta cell of row 2, at half its height, the
                        ' click lands inside the cell and selects that row.
                        Dim rc = dgv.GetCellDisplayRectangle(dgv.Columns("ds_fanta").Index, 2, False)
                        Clicar(dgv, New Point(rc.X + 10, rc.Y + rc.Height \ 2))
                        Teclar("Return")
                    End Sub,
                    Sub(frm) Teclar("Escape"))
                Dim sMsg As String = "", iLinha As Integer
                Dim oBrowse As New SBrowse

                Assert.True(oBrowse.fncBrowse("", dt, "Fornecedores", "F"c, sMsg, iLinha))
                Assert.Equal(2, iLinha)
                ' Escape returns False with -1.
                Assert.False(oBrowse.fncBrowse("", dt, "Fornecedores", "F"c, sMsg, iLinha))
                Assert.Equal(-1, iLinha)
                ' An unknown type code returns False with -2.
                Assert.False(oBrowse.fncBrowse("", dt, "Fornecedores", "X"c, sMsg, iLinha))
                Assert.Equal(-2, iLinha)
                ' Type P expects product columns that this supplier table lacks, so the call gives
                ' -2 with a message in sMsg.
                Assert.False(oBrowse.fncBrowse("", dt, "Produtos", "P"c, sMsg, iLinha))
                Assert.Equal(-2, iLinha)
                Assert.NotEqual("", sMsg)
            End Sub)
    End Sub

End Class
