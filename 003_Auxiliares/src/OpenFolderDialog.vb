''' <summary>
''' Folder picker used by Auxiliar.MyOpenFolderDialog: starts in InitialFolder and returns the
''' chosen folder in Folder.
''' </summary>
Public Class OpenFolderDialog
    Implements IDisposable

    Private m_oDialog As New FolderBrowserDialog

    Public Property InitialFolder As String = String.Empty
    Public Property Folder As String = String.Empty

    Public Function ShowDialog(ByVal wOwner As IWin32Window) As DialogResult
        Dim dlgRet As DialogResult

        m_oDialog.SelectedPath = InitialFolder
        dlgRet = m_oDialog.ShowDialog(wOwner)
        If dlgRet = DialogResult.OK Then Folder = m_oDialog.SelectedPath

        Return dlgRet
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_oDialog.Dispose()
    End Sub

End Class
