Imports System.IO
Imports System.Text
Imports Auxiliares
Imports Xunit

''' <summary>
''' Obs is left unset in the test product, so the tests show how each serializer treats a null
''' property.
''' </summary>
Public Class Produto
    Public Property Codigo As String
    Public Property Preco As Decimal
    Public Property Obs As String
End Class

''' <summary>
''' JSON and XML: clsXMLJSonClass, PropertyExclusionConverter, MontaJson and DesmontaJson.
''' </summary>
Public Class JsonXmlTests
    Inherits PastaTeste

    Private ReadOnly oXJ As New clsXMLJSonClass
    Private ReadOnly oProd As New Produto With {.Codigo = "7891000315507", .Preco = 10.5D}

    <Fact>
    Public Sub Xml_ClasseParaXmlEDeVoltaETags()
        ' The XML has no declaration and no namespace attributes. It leaves out the null Obs and
        ' writes the decimal with a dot.
        Dim sXML As String = oXJ.GerarClassToXML(oProd)
        Dim oLido As Produto = Nothing

        Assert.Equal("<Produto><Codigo>7891000315507</Codigo><Preco>10.5</Preco></Produto>", sXML)
        Assert.Equal(10.5D, oXJ.GerarXMLToClass01(Of Produto)(sXML).Preco)
        ' This form returns success as a Boolean and puts the object in oLido. Line breaks and
        ' indentation in the input are accepted.
        Assert.True(oXJ.GerarXMLToClass02(Of Produto)("<Produto>" & vbCrLf & "  <Codigo>1</Codigo>" & vbCrLf & "</Produto>", oLido))
        Assert.Equal("1", oLido.Codigo)
        ' Malformed XML gives Nothing rather than an exception.
        Assert.Null(oXJ.GerarXMLToClass01(Of Produto)("<Produto><Preco>x</Preco>"))
        ' A root element with another name gives False.
        Assert.False(oXJ.GerarXMLToClass02(Of Produto)("<Outro/>", oLido))

        Dim sCFe As String = "<CFe><infCFe versao=""0.08""><ide><cUF>35</cUF></ide><total>10.50</total></infCFe></CFe>"
        ' The tag name matches without regard to case, and the result is the element together with
        ' its own tags.
        Assert.Equal("<ide><cUF>35</cUF></ide>", oXJ.GetTAGXMLToString("<infCFe><ide><cUF>35</cUF></ide></infCFe>", "IDE"))
        File.WriteAllText(Arq("cfe.xml"), sCFe)
        ' Asking for the root returns the whole file text.
        Assert.Equal(sCFe, oXJ.GetTAGFileXMLToString(Arq("cfe.xml"), "CFe"))
        ' A missing tag throws, and the message names the tag in angle brackets.
        Assert.Contains("TAG <emit>", Assert.Throws(Of Exception)(Function() oXJ.GetTAGXMLToString(sCFe, "emit")).Message)
        Assert.Throws(Of Exception)(Function() oXJ.GetTAGFileXMLToString(Arq("naoexiste.xml"), "CFe"))
    End Sub

    <Fact>
    Public Sub Json_ClasseParaJsonComOuSemNulosEDeVolta()
        ' By default the null Obs is written as null, and True leaves it out. The decimal is
        ' written as 10.5, without trailing zeros.
        Assert.Equal("{""Codigo"":""7891000315507"",""Preco"":10.5,""Obs"":null}", oXJ.GerarClassToJSON(oProd))
        Assert.Equal("{""Codigo"":""7891000315507"",""Preco"":10.5}", oXJ.GerarClassToJSON(oProd, True))

        Dim oLido As Produto = oXJ.GerarJSonToClass(Of Produto)("{""Codigo"":""1"",""Preco"":2.25}")
        Assert.Equal(2.25D, oLido.Preco)
        ' A value that does not fit the property's type gives Nothing.
        Assert.Null(oXJ.GerarJSonToClass(Of Produto)("{""Preco"":""abc""}"))
        ' This overload puts the result into the variable passed instead of returning it.
        oXJ.GerarJSonToClass(Of Produto)("{""Obs"":""ok""}", oLido)
        Assert.Equal("ok", oLido.Obs)
    End Sub

    <Fact>
    Public Sub MontaJson_TabelaELinhaEDesmontaEmXml()
        Dim oAUX As New Auxiliar
        Dim dtItens As New DataTable
        dtItens.Columns.Add("cod", GetType(Integer))
        dtItens.Columns.Add("vlr", GetType(Decimal))
        dtItens.Columns.Add("dsc", GetType(String))
        dtItens.Columns.Add("ativo", GetType(Boolean))
        dtItens.Rows.Add(1, 10.5D, "Café", True)
        dtItens.Rows.Add(2, 3D, "", False)

        ' Numbers and booleans are bare, strings are quoted and the accented letter is written as
        ' it is. The name given holds the array of rows.
        Assert.Equal("{""itens"":[{""cod"":1,""vlr"":10.5,""dsc"":""Café"",""ativo"":true},{""cod"":2,""vlr"":3,""dsc"":"""",""ativo"":false}]}",
                     oAUX.MontaJson(dtItens, "itens").ToString())
        ' With False the empty dsc column is left out, each pair takes its own line and the
        ' closing brace stands alone.
        Assert.Equal("{""cod"":2," & vbCrLf & """vlr"":3," & vbCrLf & """ativo"":false" & vbCrLf & "}",
                     oAUX.MontaJson(dtItens.Rows(1), False))
        ' A table with no rows gives an empty builder, not an empty array.
        Assert.Equal("", oAUX.MontaJson(dtItens.Clone(), "itens").ToString())
        ' A null number is written as null, quotes and backslashes are escaped, and a row whose
        ' last columns are left out ends without a comma.
        Dim dtNulos As New DataTable
        dtNulos.Columns.Add("cod", GetType(Integer))
        dtNulos.Columns.Add("dsc", GetType(String))
        dtNulos.Columns.Add("obs", GetType(String))
        dtNulos.Rows.Add(DBNull.Value, "Caixa ""2"" em C:\SAT", "")
        ' By default an empty string stays as an empty pair.
        Assert.Equal("{""itens"":[{""cod"":null,""dsc"":""Caixa \""2\"" em C:\\SAT"",""obs"":""""}]}", oAUX.MontaJson(dtNulos, "itens").ToString())
        ' With False both the null column and the empty column drop out.
        Assert.Equal("{""itens"":[{""dsc"":""Caixa \""2\"" em C:\\SAT""}]}", oAUX.MontaJson(dtNulos, "itens", False).ToString())
        ' The row form keeps null and empty values by default.
        Assert.Equal("{""cod"":null," & vbCrLf & """dsc"":""Caixa \""2\"" em C:\\SAT""," & vbCrLf & """obs"":""""" & vbCrLf & "}",
                     oAUX.MontaJson(dtNulos.Rows(0)))

        ' DesmontaJson reads MontaJson's layout back into XML, one element per row.
        Dim sbJson As StringBuilder = oAUX.MontaJson(dtItens, "itens")
        ' Each array element becomes an element named after the array, with one child per field,
        ' inside the given root and after a UTF-8 declaration. An empty string becomes an empty
        ' element.
        Dim sXML As String = oAUX.DesmontaJson(sbJson.ToString(), "venda")
        Assert.Equal("<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf & "<venda>" & vbCrLf &
                     "<itens>" & vbCrLf & "<cod>1</cod>" & vbCrLf & "<vlr>10.5</vlr>" & vbCrLf & "<dsc>Café</dsc>" & vbCrLf & "<ativo>true</ativo>" & vbCrLf & "</itens>" & vbCrLf &
                     "<itens>" & vbCrLf & "<cod>2</cod>" & vbCrLf & "<vlr>3</vlr>" & vbCrLf & "<dsc></dsc>" & vbCrLf & "<ativo>false</ativo>" & vbCrLf & "</itens>" & vbCrLf &
                     "</venda>" & vbCrLf, sXML)
        ' The StringBuilder form ends its lines with Environment.NewLine and leaves the root open.
        Assert.StartsWith(oAUX.DesmontaJson(sbJson, "venda").Replace(vbCrLf, vbLf), sXML.Replace(vbCrLf, vbLf))
    End Sub

End Class
