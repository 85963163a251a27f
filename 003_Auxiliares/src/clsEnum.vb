' Converts between enum values and their member names, DescriptionAttribute texts and
' XmlEnumAttribute names by reflection over the enum's fields. The XML helpers scan only literal
' fields, which are the enum members, and read the first XmlEnumAttribute on each. The functions
' differ in what a failed lookup does: throw, return a marker value, or return the type's default
' value.
Imports System.ComponentModel

Module clsEnum

    ''' <summary>
    ''' Matches names without regard to case and returns the member's integer value, or -1 on any
    ''' failure. Enum.Parse also accepts numeric text, so "3" returns 3 even when no member has that
    ''' value.
    ''' </summary>
    Public Function ToCodEnumFromString(Of T)(sString As String) As Integer

        Try
            Return DirectCast([Enum].Parse(GetType(T), sString, True), Integer)
        Catch ex As Exception
            Return -1
        End Try

    End Function

    ''' <summary>
    ''' The match is on the exact, case-sensitive description text. No match returns Nothing, which
    ''' is the enum's zero value, and a description shared by two members makes SingleOrDefault
    ''' throw.
    ''' </summary>
    Public Function ToEnumFromDescription(Of T)(sDescription As String) As T

        Dim aTipos As Type = GetType(T)

        If Not aTipos.IsEnum Then
            Throw New ArgumentException()
        End If

        Dim field = aTipos.GetFields() _
                    .SelectMany(Function(f) f.GetCustomAttributes(GetType(DescriptionAttribute), False), Function(f, a) New With {.Field = f, .Att = a}) _
                    .Where(Function(Description) DirectCast(Description.Att, DescriptionAttribute).Description = sDescription) _
                    .SingleOrDefault()

        If Not field Is Nothing Then
            Return CType(field.Field.GetRawConstantValue, T)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns the member's description, or its name when it has none. A value that is not a single
    ''' defined member has no matching field, so for example a value of 7 with no member 7 returns
    ''' "999999".
    ''' </summary>
    Public Function ToDescriptionFromEnum(ByVal EnumConstant As [Enum]) As String

        Try
            Dim fi As Reflection.FieldInfo = EnumConstant.GetType().GetField(EnumConstant.ToString())
            Dim aattr As DescriptionAttribute() = DirectCast(fi.GetCustomAttributes(GetType(DescriptionAttribute), False), DescriptionAttribute())
            If aattr.Length > 0 Then
                Return aattr(0).Description
            Else
                Return EnumConstant.ToString()
            End If
        Catch ex As Exception
            Return "999999"
        End Try

    End Function

    ''' <summary>
    ''' Case-insensitive like ToCodEnumFromString, but it throws on failure instead of returning a
    ''' marker value.
    ''' </summary>
    Public Function ToEnumFromString(Of T)(sString As String) As T

        Try
            Return DirectCast([Enum].Parse(GetType(T), sString, True), T)
        Catch ex As Exception
            Throw New Exception(sString & ": Nao Encontrado no Enumerador")
        End Try

    End Function

    ''' <summary>
    ''' Returns the first member, in declaration order, whose XML name equals sAttr, or the default
    ''' value when none matches. Every member needs an XmlEnumAttribute: reading index 0 on a member
    ''' without one throws, and the search stops there.
    ''' </summary>
    Public Function ToEnumFromXmlAttrName(Of T)(sAttr As String) As T

        Dim tEnumParse As T = Nothing

        Try
            Dim tEnum As Reflection.FieldInfo()

            tEnum = GetType(T).GetFields
            For Each pField As Reflection.FieldInfo In tEnum
                If pField.IsLiteral Then

                    Dim pAttrEnm As System.Xml.Serialization.XmlEnumAttribute
                    pAttrEnm = pField.GetCustomAttributes(GetType(System.Xml.Serialization.XmlEnumAttribute), False)(0)

                    If pAttrEnm.Name <> String.Empty AndAlso pAttrEnm.Name = sAttr Then
                        tEnumParse = CType(pField.GetValue(Nothing), T)
                        Exit For
                    End If

                End If
            Next

        Catch ex As Exception

        End Try

        Return tEnumParse

    End Function

    ''' <summary>
    ''' Throws when the value is not a defined member or when that member has no XmlEnumAttribute.
    ''' </summary>
    Public Function ToNameXmlAttrNameFromEnum(Of T)(pEnumVal As T) As String

        Dim pField As Reflection.FieldInfo = pEnumVal.GetType().GetField(pEnumVal.ToString())
        Dim pAttrEnm As System.Xml.Serialization.XmlEnumAttribute
        pAttrEnm = pField.GetCustomAttributes(GetType(System.Xml.Serialization.XmlEnumAttribute), False)(0)

        Return pAttrEnm.Name

    End Function

    ''' <summary>
    ''' Finds the member by comparing values, skips matches whose XML name is empty, and returns ""
    ''' when nothing qualifies.
    ''' </summary>
    Public Function ToNameXmlAttrNameFromType(Enums As Type, pEnumVal As [Enum]) As String

        Dim fi() As Reflection.FieldInfo = Enums.GetFields()
        Dim AttrName As String = ""
        For Each field As Reflection.FieldInfo In fi
            If field.IsLiteral Then
                If field.GetValue(Nothing) = pEnumVal Then
                    Dim pAttrEnm As System.Xml.Serialization.XmlEnumAttribute
                    pAttrEnm = field.GetCustomAttributes(GetType(System.Xml.Serialization.XmlEnumAttribute), False)(0)
                    If Not pAttrEnm Is Nothing AndAlso pAttrEnm.Name <> String.Empty Then
                        AttrName = pAttrEnm.Name
                        Exit For
                    End If
                End If
            End If
        Next

        Return AttrName

    End Function

    ''' <summary>
    ''' Uses the same scan and the same rules as ToEnumFromXmlAttrName, but reports only whether a
    ''' match exists. Any exception during the scan yields False.
    ''' </summary>
    Public Function ContainsFromXmlAttrName(Of T)(sAttr As String) As Boolean

        Dim Contains As Boolean = False

        Try
            Dim tEnum As Reflection.FieldInfo()
            tEnum = GetType(T).GetFields
            For Each pField As Reflection.FieldInfo In tEnum
                If pField.IsLiteral Then

                    Dim pAttrEnm As System.Xml.Serialization.XmlEnumAttribute
                    pAttrEnm = pField.GetCustomAttributes(GetType(System.Xml.Serialization.XmlEnumAttribute), False)(0)

                    If pAttrEnm.Name <> String.Empty AndAlso pAttrEnm.Name = sAttr Then
                        Contains = True
                        Exit For
                    End If

                End If
            Next

        Catch ex As Exception
        End Try

        Return Contains

    End Function

End Module
