' A JavaScriptSerializer converter for one chosen type that uses reflection to turn an instance
' into a name/value dictionary. It leaves out properties listed by name and, when asked,
' properties whose value is Nothing. The constructors fix the type, the exclusion list and the
' null flag. SupportedTypes reports that single type, so the serializer sends only it here.
Imports System.Web.Script.Serialization
Imports System.Collections.ObjectModel
Imports System.Reflection

Public Class PropertyExclusionConverter
    Inherits JavaScriptConverter

    ' The properties we want to skip during serialization.
    Private ReadOnly propertiesToIgnore As List(Of String)
    Private ReadOnly type As Type
    Private ReadOnly ignoreNulls As Boolean

    Public Sub New(type As Type, propertiesToIgnore As List(Of String), ignoreNulls As Boolean)
        Me.ignoreNulls = ignoreNulls
        Me.type = type
        ' A Nothing list becomes an empty one, so Serialize can call Contains without a null
        ' check.
        Me.propertiesToIgnore = If(propertiesToIgnore, New List(Of String)())
    End Sub

    Public Sub New(type As Type, ignoreNulls As Boolean)
        Me.New(type, Nothing, ignoreNulls)
    End Sub

    Public Overrides ReadOnly Property SupportedTypes() As IEnumerable(Of Type)
        Get
            Return New ReadOnlyCollection(Of Type)(New List(Of Type)({type}))
        End Get
    End Property

    Public Overrides Function Serialize(obj As Object, serializer As JavaScriptSerializer) As IDictionary(Of String, Object)
        Dim d As New Dictionary(Of String, Object)()
        ' A Nothing object yields an empty dictionary instead of an error.
        If obj Is Nothing Then
            Return d
        End If

        ' Public properties come from the runtime type of obj, and names are matched
        ' case-sensitively against the exclusion list.
        For Each prop As PropertyInfo In obj.GetType().GetProperties()
            If Not propertiesToIgnore.Contains(prop.Name) Then
                ' When ignoreNulls is True, a property holding Nothing is dropped, but one holding
                ' 0 is kept.
                If (Not ignoreNulls OrElse prop.GetValue(obj, Nothing) IsNot Nothing) Then
                    d.Add(prop.Name, prop.GetValue(obj, Nothing))
                End If
            End If
        Next
        Return d
    End Function

    Public Overrides Function Deserialize(dictionary As IDictionary(Of String, Object), type As Type, serializer As JavaScriptSerializer) As Object
        Throw New NotImplementedException()
    End Function
End Class
