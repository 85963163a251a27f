' Awaiting an instance runs the code after the Await with no SynchronizationContext. If no context
' is set, IsCompleted is true and the code continues inline; otherwise OnCompleted runs the
' continuation right away on the same thread and then restores the previous context.
Imports System.Runtime.CompilerServices
Imports System.Threading

Public Structure SynchronizationContextRemover
    Implements INotifyCompletion

    Public ReadOnly Property IsCompleted As Boolean
        Get
            Return SynchronizationContext.Current Is Nothing
        End Get
    End Property

    Public Sub OnCompleted(ByVal continuation As Action) Implements INotifyCompletion.OnCompleted
        Dim prevContext As SynchronizationContext = SynchronizationContext.Current

        Try

            ' Clearing the context means that later Awaits inside the continuation do not post
            ' back to the original context.
            SynchronizationContext.SetSynchronizationContext(Nothing)
            continuation.Invoke()
        Finally
            SynchronizationContext.SetSynchronizationContext(prevContext)
        End Try
    End Sub

    Public Function GetAwaiter() As SynchronizationContextRemover
        Return Me
    End Function

    Public Sub GetResult()
    End Sub
End Structure
