Imports System.ComponentModel
Imports System.IO

''' <summary>
''' Shared instances and settings of the library. C# reaches them as Auxiliares.Publicas.X; the
''' library's own classes use them unqualified.
''' </summary>
Public Module Publicas

    Public objINI As New VarInis
    Public objAUX As New Auxiliar
    Public objSTR As New SStrings

    ''' <summary>
    ''' Windows folder with a trailing separator; where SystemRoot is not set (not Windows), the
    ''' current folder. Set here so it is never Nothing, even before Ambiente runs.
    ''' </summary>
    Public sWinDir As String = fncDiretorioPadrao()

    ''' <summary>
    ''' Shared settings INI (section "SAT") and point-of-sale INI; Ambiente sets both.
    ''' </summary>
    Public sINISHP As String
    Public sINIPDV As String

    Public drEmpresa As DataRow

    ''' <summary>
    ''' Online-store platforms; the Description is the 2-character COD_ECOMMERCE code.
    ''' </summary>
    Public Enum enumeCommerce
        <Description("01")> LojaVirtual
        <Description("02")> Marketplace
    End Enum

    ''' <summary>
    ''' Places the INI files in the development folder sDirDev, or in sWinDir when it is empty.
    ''' </summary>
    Public Sub Ambiente(ByVal sDirDev As String)
        Dim sDir As String = sWinDir

        If Not String.IsNullOrEmpty(sDirDev) AndAlso sDirDev.Trim <> String.Empty Then sDir = sDirDev.Trim

        sINISHP = Path.Combine(sDir, "SHP.INI")
        sINIPDV = Path.Combine(sDir, "PDV.INI")
    End Sub

    Public Function EnumDescription(ByVal e As [Enum]) As String
        Return clsEnum.ToDescriptionFromEnum(e)
    End Function

    Private Function fncDiretorioPadrao() As String
        Dim sDir As String = Auxiliar.DiretorioWindows()

        If String.IsNullOrEmpty(sDir) Then sDir = CurDir()
        objAUX.AjeitaPath(sDir, Path.DirectorySeparatorChar)

        Return sDir
    End Function

End Module
