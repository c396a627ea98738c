''' <summary>
''' Checks rules of Service that need no server: how UseDefaultCredentials follows changes to Url,
''' and how a failed async call is reported. A flag that the constructor turns on for the local
''' endpoint is dropped when Url changes, even back to the same address. A flag the caller sets
''' survives such a change.
''' </summary>
Public Class ServiceRulesTests
    
    <Xunit.Fact>
    Public Sub LocalEndpointFromSettingTurnsDefaultCredentialsOnUntilMovedAway()
        Dim service As RegConnector.RegLicenses.Service = New RegConnector.RegLicenses.Service()
        Xunit.Assert.Equal("http://localhost:8080/Service.asmx", service.Url)
        Xunit.Assert.True(service.UseDefaultCredentials)
        service.Url = "http://licences.example.com/Service.asmx"
        Xunit.Assert.False(service.UseDefaultCredentials)
        service.Url = "http://localhost:8080/Service.asmx"
        Xunit.Assert.False(service.UseDefaultCredentials)
    End Sub
    
    <Xunit.Fact>
    Public Sub CallersOwnDefaultCredentialsOutliveMoveAway()
        Dim service As RegConnector.RegLicenses.Service = New RegConnector.RegLicenses.Service()
        service.UseDefaultCredentials = true
        service.Url = "http://licences.example.com/Service.asmx"
        Xunit.Assert.True(service.UseDefaultCredentials)
    End Sub
    
    <Xunit.Fact>
    Public Async Function FailedAsyncCallReportsErrorAndResultThrows() As System.Threading.Tasks.Task
        ' Port 0 lets the system pick a free loopback port. Stopping the listener leaves that port
        ' closed, so the call's connection fails.
        Dim unused As System.Net.Sockets.TcpListener = New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0)
        unused.Start()
        Dim port As Integer = CType(unused.LocalEndpoint,System.Net.IPEndPoint).Port
        unused.Stop()
        Dim service As RegConnector.RegLicenses.Service = New RegConnector.RegLicenses.Service()
        service.Url = "http://localhost:" & port & "/Service.asmx"
        Dim completed As System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.ValidateUserCompletedEventArgs) = New System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.ValidateUserCompletedEventArgs)()
        AddHandler service.ValidateUserCompleted, Sub(sender As Object, e As RegConnector.RegLicenses.ValidateUserCompletedEventArgs) completed.TrySetResult(e)
        service.ValidateUserAsync("alice", "secret")
        Dim outcome As RegConnector.RegLicenses.ValidateUserCompletedEventArgs = Await Completion.Within(completed.Task)
        Xunit.Assert.NotNull(outcome.Error)
        ' After a failed call, the error is reported in Error, and reading Result throws
        ' TargetInvocationException instead of returning a default.
        Xunit.Assert.Throws(Of System.Reflection.TargetInvocationException)(Function() outcome.Result)
    End Function
End Class
