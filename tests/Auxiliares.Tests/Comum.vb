Imports System.IO
Imports Xunit

' The library changes the thread's culture (Data.CultureChange) and some tests set the process's current folder.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh folder under the system temp folder for each test.
''' </summary>
Public MustInherit Class PastaTeste
    Implements IDisposable

    Protected ReadOnly sPasta As String = Path.Combine(Path.GetTempPath(), "auxtest_" & Guid.NewGuid().ToString("N"))

    Protected Sub New()
        Directory.CreateDirectory(sPasta)
    End Sub

    Protected Function Arq(ByVal sNome As String) As String
        Return Path.Combine(sPasta, sNome)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.SetCurrentDirectory(Path.GetTempPath())
        Directory.Delete(sPasta, True)
    End Sub
End Class
