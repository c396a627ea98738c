''' <summary>
''' Starts the licence server stand-in once for all operation tests, on the address of the
''' endpoint setting, so that each Service is used exactly as a caller gets it.
''' </summary>
Public Class LicenceServerFixture
    
    ''' <summary>
    ''' IClassFixture makes xunit build this once for all of OperationTests, so every test talks to
    ''' the same listener.
    ''' </summary>
    Public Sub New()
        Dim listener As System.Net.HttpListener = New System.Net.HttpListener()
        listener.Prefixes.Add(New System.Uri(New RegConnector.RegLicenses.Service().Url).GetLeftPart(System.UriPartial.Authority) & "/")
        ' The listener is started here, before Serve is given it, so requests from the first test
        ' are already accepted.
        listener.Start()
        ' Serve never returns, so it runs on its own thread and the constructor can finish.
        Dim server As System.Threading.Thread = New System.Threading.Thread(Sub() LicenceServer.Program.Serve(listener))
        ' A background thread does not keep the test process alive once the tests end, even though
        ' its loop is endless.
        server.IsBackground = true
        server.Start()
    End Sub
End Class

Public Class OperationTests
    Implements Xunit.IClassFixture(Of LicenceServerFixture)
    
    <Xunit.Fact>
    Public Async Function ActivateIsRefused() As System.Threading.Tasks.Task
        Dim service As RegConnector.RegLicenses.Service = New RegConnector.RegLicenses.Service()
        Xunit.Assert.False(service.Activate("alice", "secret", "PC-01", "CK-01", "SK-01"))
        ' The TaskCompletionSource turns the event into a task, which Completion.Within can await
        ' with its timeout. TrySetResult does not throw if the event is raised a second time.
        Dim completed As System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.ActivateCompletedEventArgs) = New System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.ActivateCompletedEventArgs)()
        AddHandler service.ActivateCompleted, Sub(sender As Object, e As RegConnector.RegLicenses.ActivateCompletedEventArgs) completed.TrySetResult(e)
        ' The handler is already attached, so the completion event cannot be missed.
        service.ActivateAsync("alice", "secret", "PC-01", "CK-01", "SK-01")
        ' If no event arrives within 30 seconds, Within throws TimeoutException and the test
        ' fails. Otherwise Result holds the decoded answer.
        Xunit.Assert.False((Await Completion.Within(completed.Task)).Result)
    End Function
    
    <Xunit.Fact>
    Public Async Function DeactivateIsRefused() As System.Threading.Tasks.Task
        Dim service As RegConnector.RegLicenses.Service = New RegConnector.RegLicenses.Service()
        ' Deactivate takes four arguments and no computer name.
        Xunit.Assert.False(service.Deactivate("alice", "secret", "CK-01", "SK-01"))
        Dim completed As System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.DeactivateCompletedEventArgs) = New System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.DeactivateCompletedEventArgs)()
        AddHandler service.DeactivateCompleted, Sub(sender As Object, e As RegConnector.RegLicenses.DeactivateCompletedEventArgs) completed.TrySetResult(e)
        service.DeactivateAsync("alice", "secret", "CK-01", "SK-01")
        Xunit.Assert.False((Await Completion.Within(completed.Task)).Result)
    End Function
    
    <Xunit.Fact>
    Public Async Function GetActiveComputerListIsEmpty() As System.Threading.Tasks.Task
        Dim service As RegConnector.RegLicenses.Service = New RegConnector.RegLicenses.Service()
        Xunit.Assert.Empty(service.GetActiveComputerList("alice", "secret", "SK-01"))
        Dim completed As System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.GetActiveComputerListCompletedEventArgs) = New System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.GetActiveComputerListCompletedEventArgs)()
        AddHandler service.GetActiveComputerListCompleted, Sub(sender As Object, e As RegConnector.RegLicenses.GetActiveComputerListCompletedEventArgs) completed.TrySetResult(e)
        service.GetActiveComputerListAsync("alice", "secret", "SK-01")
        Xunit.Assert.Empty((Await Completion.Within(completed.Task)).Result)
    End Function
    
    <Xunit.Fact>
    Public Async Function IsRegisteredIsRefused() As System.Threading.Tasks.Task
        Dim service As RegConnector.RegLicenses.Service = New RegConnector.RegLicenses.Service()
        ' IsRegistered is sent only the computer key and software key, with no user or password.
        Xunit.Assert.False(service.IsRegistered("CK-01", "SK-01"))
        Dim completed As System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.IsRegisteredCompletedEventArgs) = New System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.IsRegisteredCompletedEventArgs)()
        AddHandler service.IsRegisteredCompleted, Sub(sender As Object, e As RegConnector.RegLicenses.IsRegisteredCompletedEventArgs) completed.TrySetResult(e)
        service.IsRegisteredAsync("CK-01", "SK-01")
        Xunit.Assert.False((Await Completion.Within(completed.Task)).Result)
    End Function
    
    <Xunit.Fact>
    Public Async Function ValidateUserIsRefused() As System.Threading.Tasks.Task
        Dim service As RegConnector.RegLicenses.Service = New RegConnector.RegLicenses.Service()
        Xunit.Assert.False(service.ValidateUser("alice", "secret"))
        Dim completed As System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.ValidateUserCompletedEventArgs) = New System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.ValidateUserCompletedEventArgs)()
        AddHandler service.ValidateUserCompleted, Sub(sender As Object, e As RegConnector.RegLicenses.ValidateUserCompletedEventArgs) completed.TrySetResult(e)
        service.ValidateUserAsync("alice", "secret")
        Xunit.Assert.False((Await Completion.Within(completed.Task)).Result)
    End Function
    
    <Xunit.Fact>
    Public Async Function GetRemainingLicensesForUserIsZero() As System.Threading.Tasks.Task
        Dim service As RegConnector.RegLicenses.Service = New RegConnector.RegLicenses.Service()
        Xunit.Assert.Equal(0, service.GetRemainingLicensesForUser("alice", "SK-01"))
        Dim completed As System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.GetRemainingLicensesForUserCompletedEventArgs) = New System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.GetRemainingLicensesForUserCompletedEventArgs)()
        AddHandler service.GetRemainingLicensesForUserCompleted, Sub(sender As Object, e As RegConnector.RegLicenses.GetRemainingLicensesForUserCompletedEventArgs) completed.TrySetResult(e)
        service.GetRemainingLicensesForUserAsync("alice", "SK-01")
        Xunit.Assert.Equal(0, (Await Completion.Within(completed.Task)).Result)
    End Function
    
    <Xunit.Fact>
    Public Async Function GetDemoDaysRemainingIsZero() As System.Threading.Tasks.Task
        Dim service As RegConnector.RegLicenses.Service = New RegConnector.RegLicenses.Service()
        ' The software key is passed before the computer key, the same order the example uses.
        Xunit.Assert.Equal(0, service.GetDemoDaysRemaining("SK-01", "CK-01"))
        Dim completed As System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.GetDemoDaysRemainingCompletedEventArgs) = New System.Threading.Tasks.TaskCompletionSource(Of RegConnector.RegLicenses.GetDemoDaysRemainingCompletedEventArgs)()
        AddHandler service.GetDemoDaysRemainingCompleted, Sub(sender As Object, e As RegConnector.RegLicenses.GetDemoDaysRemainingCompletedEventArgs) completed.TrySetResult(e)
        service.GetDemoDaysRemainingAsync("SK-01", "CK-01")
        Xunit.Assert.Equal(0, (Await Completion.Within(completed.Task)).Result)
    End Function
End Class
