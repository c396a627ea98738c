''' <summary>
''' Waits for the completion event of an async call; xunit posts it through its own
''' synchronization context, so the wait must not block that context, and a missing event
''' must fail the test instead of hanging it.
''' </summary>
Module Completion
    
    Async Function Within(Of T)(ByVal pending As System.Threading.Tasks.Task(Of T)) As System.Threading.Tasks.Task(Of T)
        If (Not (Await System.Threading.Tasks.Task.WhenAny(pending, System.Threading.Tasks.Task.Delay(30000))) Is pending) Then
            Throw New System.TimeoutException("The completion event was not raised.")
        End If
        Return Await pending
    End Function
End Module
