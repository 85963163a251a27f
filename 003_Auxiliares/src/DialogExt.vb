Imports System.Runtime.CompilerServices
Imports System.Threading.Tasks
Imports System.Windows.Forms

Module DialogExt
    <Extension()>
    Async Function ShowDialogAsync(this As Form) As Task(Of DialogResult)
        Await Task _
            .Yield()                     ' prevents blocking
        ' The form may be disposed before this deferred continuation runs; report Cancel instead.
        If (this.IsDisposed) Then
            Return System.Windows.Forms.DialogResult.Cancel
        End If
        Return this.ShowDialog()
    End Function
End Module
