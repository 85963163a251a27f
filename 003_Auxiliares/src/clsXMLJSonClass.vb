Imports System.Xml
Imports System.Xml.Serialization
Imports System.Web.Script.Serialization
Imports System.Xml.Linq
Imports System.IO
Imports System.Text

''' <summary>
''' Conversion methods swallow errors and return an empty string, Nothing or False; the TAG lookups
''' instead throw with the method name prefixed.
''' </summary>
Public Class clsXMLJSonClass

    '<summary>
    '// Gera uma String com objeto Class em XML
    '</summary>
    '<typeparam name="T"></typeparam>
    '<param name="objeto"></param>
    '<returns></returns>
    Public Function GerarClassToXML(Of T)(ByVal objeto As T) As String
        Dim oElemento As XElement = Nothing
        Try
            ' The serializer is built for T, not the runtime type, so a derived instance that T
            ' does not declare fails and yields an empty string.
            Dim xmlS = New XmlSerializer(GetType(T))

            Using memoryStream = New MemoryStream()
                Using reader = New StreamReader(memoryStream, Encoding.UTF8)
                    ' Gera a String em XML
                    xmlS.Serialize(memoryStream, objeto)
                    ' Rewind the stream; Serialize leaves the position at the end.
                    memoryStream.Position = 0
                    oElemento = XElement.Load(reader)
                    ' Drops the xmlns:xsi and xmlns:xsd declarations XmlSerializer adds, but only
                    ' on the root element.
                    oElemento.Attributes().Where(Function(x) x.Name.LocalName.Equals("xsi") OrElse x.Name.LocalName.Equals("xsd")).Remove()
                End Using
            End Using
        Catch ex As Exception
            oElemento = Nothing
        End Try
        If Not oElemento Is Nothing Then Return LimpaXML(oElemento.ToString())
        Return String.Empty
    End Function

    '<summary>
    '// Gera o Objeto Class com de uma String em XML
    '</summary>
    '<typeparam name="T"></typeparam>
    '<param name="sXML"></param>
    '<returns></returns>
    Public Function GerarXMLToClass01(Of T)(ByVal sXML As String)
        ' No return type, so the result is Object; any failure, including sXML being Nothing,
        ' gives Nothing.
        Try
            ' Remove Espaço, etc...
            sXML = LimpaXML(sXML)
            '// Deserializa o XML
            Dim oSerializer As New XmlSerializer(GetType(T))
            Dim xmlStream As New MemoryStream(Encoding.UTF8.GetBytes(sXML))
            Return (CType(oSerializer.Deserialize(xmlStream), T))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '<summary>
    '// Gera o Objeto Class com de uma String em XML
    '</summary>
    '<typeparam name="T"></typeparam>
    '<param name="sXML"></param>
    '<returns></returns>
    Public Function GerarXMLToClass02(Of T)(ByVal sXML As String, ByRef objeto As T) As Boolean
        Dim bRet As Boolean = False
        Dim oXmlReader As XmlReader = Nothing
        Try
            Dim xset As New XmlReaderSettings()
            ' Fragment level does not enforce document-level rules such as a single root element.
            xset.ConformanceLevel = ConformanceLevel.Fragment
            xset.ValidationType = ValidationType.None
            ' Remove Espaço, etc...
            sXML = LimpaXML(sXML)
            Dim sr As New StringReader(sXML)
            oXmlReader = XmlReader.Create(sr, xset)
            '// Deserializa o XML
            Dim oSerializer As New XmlSerializer(GetType(T), "")
            ' On failure objeto is not assigned and keeps whatever it held.
            objeto = (oSerializer.Deserialize(oXmlReader))
            bRet = True
        Catch ex As Exception
            bRet = False
        End Try
        Return (bRet)
    End Function

    '<summary>
    '// Limpa o XML
    '</summary>
    '<param name="xml"></param>
    '<returns></returns>
    Private Shared Function LimpaXML(ByVal xml As String) As String
        ' Removes line feeds, tabs and carriage returns everywhere, inside text values too, then
        ' joins tags separated by 2 to 18 spaces in steps of two; other space runs between tags
        ' stay. Line breaks go first, so ">" & vbCrLf & "  <" becomes "><".
        Dim arrayPrefixos As String() = {Chr(10), Chr(9), Chr(13), ">  <", ">    <", ">      <", ">        <", ">          <", ">            <", ">              <", ">                <", ">                  <"}
        ' Trim throws on Nothing; every caller catches it.
        Dim sXML As String = xml.Trim()
        For i = 0 To arrayPrefixos.Length - 1
            While sXML.Contains(arrayPrefixos(i))
                If arrayPrefixos(i).IndexOf(">"c) <> -1 Then
                    sXML = sXML.Replace(arrayPrefixos(i), "><")
                Else
                    sXML = sXML.Replace(arrayPrefixos(i), "")
                End If
            End While
        Next
        Return sXML
    End Function

    '<summary>
    '// Retorna uma String da Tag solicitada de um XML
    '</summary>
    '<param name="oXML"></param>
    '<param name="sTAG"></param>
    '<returns></returns>
    Private Function LocalizarTAG(ByVal oXML As XmlDocument, ByVal sTAG As String) As String
        ' Matching is trimmed and case-insensitive. A root name match returns the whole document;
        ' otherwise only direct children of the root are searched and the first match wins.
        Dim ListaDadosXML As XmlNodeList = Nothing
        Dim sXMLTag As String = ""
        Try
            ' In Visual Basic Nothing equals String.Empty, so this turns a Nothing tag into ""
            ' before Trim.
            If sTAG = String.Empty Then sTAG = ""
            sTAG = sTAG.Trim
            If oXML.DocumentElement.Name.ToLower = sTAG.ToLower Then
                sXMLTag = oXML.DocumentElement.OuterXml
            Else
                ListaDadosXML = oXML.DocumentElement.ChildNodes
                If Not ListaDadosXML Is Nothing AndAlso ListaDadosXML.Count > 0 Then
                    ' Text and comment nodes have names like "#text" and do not match an element
                    ' name.
                    For Each oData In ListaDadosXML
                        If oData.Name.ToString.ToLower = sTAG.ToLower Then
                            sXMLTag = CType(oData, XmlNode).OuterXml
                            Exit For
                        End If
                    Next
                    If sXMLTag = String.Empty Then
                        Throw New Exception("TAG <" & sTAG & ">")
                    End If
                Else
                    Throw New Exception("Erro ao Carregar TAGs")
                End If
            End If
        Catch ex As Exception
            ' Only the message is kept, so nested failures read e.g. "GetTAGFileXMLToString: " &
            ' vbNewLine & "LocalizarTAG: " & vbNewLine & "TAG <x>".
            Throw New Exception("LocalizarTAG: " & vbNewLine & ex.Message)
        End Try
        Return sXMLTag
    End Function

    '<summary>
    '// Retorna uma String de uma XML
    '</summary>
    '<param name="sPathXML"></param>
    '<param name="sTAG"></param>
    '<returns></returns>
    Public Function GetTAGFileXMLToString(ByVal sPathXML As String, ByVal sTAG As String) As String
        Dim oXMLDOC As New XmlDocument
        Dim sXMLTag As String = ""
        Try
            ' Whitespace-only nodes are dropped, so ChildNodes holds no indentation text.
            oXMLDOC.PreserveWhitespace = False
            ' Carrega Arquivo
            oXMLDOC.Load(sPathXML)
            ' Localiza Tag
            sXMLTag = LocalizarTAG(oXMLDOC, sTAG)
        Catch ex As Exception
            Throw New Exception("GetTAGFileXMLToString: " & vbNewLine & ex.Message)
        End Try
        Return sXMLTag
    End Function

    '<summary>
    '// Retorna uma String de uma XML
    '</summary>
    '<param name="sPathXML"></param>
    '<param name="sTAG"></param>
    '<returns></returns>
    Public Function GetTAGXMLToString(ByVal sPathXML As String, ByVal sTAG As String) As String
        ' sPathXML is parsed as XML text by LoadXml, not opened as a file.
        Dim oXMLDOC As New XmlDocument
        Dim sXMLTag As String = ""
        Try
            oXMLDOC.PreserveWhitespace = False
            ' Carrega Arquivo
            oXMLDOC.LoadXml(sPathXML)
            ' Localiza Tag
            sXMLTag = LocalizarTAG(oXMLDOC, sTAG)
        Catch ex As Exception
            Throw New Exception("GetTAGXMLToString: " & vbNewLine & ex.Message)
        End Try
        Return sXMLTag
    End Function

    '<summary>
    '// Gera uma String com objeto Class em JSON
    '</summary>
    '<typeparam name="T"></typeparam>
    '<param name="objeto"></param>
    '<returns></returns>
    Public Function GerarClassToJSON(Of T)(ByVal objeto As T) As String
        ' Any serializer error, such as exceeding MaxJsonLength, returns "".
        Dim ser As New JavaScriptSerializer
        Dim sRet As String = ""
        Try
            sRet = ser.Serialize(objeto)
        Catch ex As Exception

        End Try
        Return (sRet)
    End Function
    '<summary>
    '// Gera uma String com objeto Class em JSON
    '</summary>
    '<typeparam name="T"></typeparam>
    '<param name="objeto"></param>
    '<param name="bIgnoreNull"></param>
    '<returns></returns>
    Public Function GerarClassToJSON(Of T)(ByVal objeto As T, ByVal bIgnoreNull As Boolean) As String
        Dim ser As New JavaScriptSerializer
        Dim sRet As String = ""
        Try
            If bIgnoreNull Then
                ' The converter covers only the runtime type of objeto, so nulls in nested objects
                ' of other types are still written. A Nothing objeto throws on GetType and returns
                ' "".
                ser.RegisterConverters(New JavaScriptConverter() {
                    New PropertyExclusionConverter(objeto.GetType, True)
                })
            End If
            sRet = ser.Serialize(objeto)
        Catch ex As Exception

        End Try
        Return (sRet)
    End Function

    '<summary>
    '// Gera o Objeto Class com de uma String em JSON
    '</summary>
    '<typeparam name="T"></typeparam>
    '<param name="sDados"></param>
    '<param name="objeto"></param>
    '<returns></returns>
    Public Function GerarJSonToClass(Of T)(ByVal sDados As String, ByRef objeto As T)
        ' No return type, so the result is Object; objeto is only set on success.
        Dim oRetorno
        Dim ser As New JavaScriptSerializer
        Try
            oRetorno = ser.Deserialize(Of T)(sDados)
            objeto = oRetorno
        Catch ex As Exception
            oRetorno = Nothing
        End Try
        Return (oRetorno)
    End Function
    ''' <summary>
    ''' Gera o Objeto Class com de uma String em JSON
    ''' </summary>
    ''' <typeparam name="T"></typeparam>
    ''' <param name="sDados"></param>
    ''' <returns></returns>
    Public Function GerarJSonToClass(Of T)(ByVal sDados As String) As T
        Dim oRetorno As T
        Dim ser As New JavaScriptSerializer
        Try
            oRetorno = ser.Deserialize(Of T)(sDados)
        Catch ex As Exception
            ' For a value type T this is its default, e.g. 0, not a null.
            oRetorno = Nothing
        End Try
        Return (oRetorno)
    End Function
End Class
