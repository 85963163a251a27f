Imports System.Runtime.CompilerServices
Imports System.Threading.Tasks
Imports System.Windows.Forms

Module DialogExt
    <Extension()>
    Async Function ShowDialogAsync(this As Form) As Task(Of DialogResult)
        Await Task _
            .Yield()                     ' prevents blocking
        ' The form may be disposed before this deferred continuation runs; report OK instead.
        If (this.IsDisposed) Then
            Return System.Windows.Forms.DialogResult.OK
        End If
        Return this.ShowDialog()
    End Function
End Module
