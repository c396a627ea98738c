''' <summary>
''' Calls each operation of the licence-registration service once, with the values given on the
''' command line, and prints the answers.
''' </summary>
Module Program
    
    ''' <summary>
    ''' Expects five arguments in the usage order: user, password, computer name, computer key,
    ''' software key. Any arguments after the fifth are ignored.
    ''' </summary>
    Sub Main(ByVal args() As String)
        ' With fewer than five arguments, only the usage line is printed, and Main returns before
        ' any Service is created.
        If (args.Length < 5) Then
            System.Console.WriteLine("usage: dotnet run --project example -- USER PASSWORD COMPUTERNAME COMPUTERKEY SOFTWAREKEY")
            Return
        End If
        ' Url and UseDefaultCredentials are printed first, so the output shows which endpoint
        ' answered the calls below.
        Dim service As RegConnector.RegLicenses.Service = New RegConnector.RegLicenses.Service()
        System.Console.WriteLine("Url: " & service.Url)
        System.Console.WriteLine("UseDefaultCredentials: " & service.UseDefaultCredentials)
        System.Console.WriteLine("ValidateUser: " & service.ValidateUser(args(0), args(1)))
        System.Console.WriteLine("Activate: " & service.Activate(args(0), args(1), args(2), args(3), args(4)))
        System.Console.WriteLine("IsRegistered: " & service.IsRegistered(args(3), args(4)))
        ' Only the length of the returned array is printed, not the computers in it.
        System.Console.WriteLine("GetActiveComputerList: " & service.GetActiveComputerList(args(0), args(1), args(4)).Length & " computers")
        System.Console.WriteLine("GetRemainingLicensesForUser: " & service.GetRemainingLicensesForUser(args(0), args(4)))
        ' The software key comes before the computer key here, the reverse of IsRegistered.
        System.Console.WriteLine("GetDemoDaysRemaining: " & service.GetDemoDaysRemaining(args(4), args(3)))
        System.Console.WriteLine("Deactivate: " & service.Deactivate(args(0), args(1), args(3), args(4)))
        ' Without a synchronization context the event is raised on a pool thread, so wait for it.
        Dim completed As System.Threading.ManualResetEvent = New System.Threading.ManualResetEvent(false)
        ' The handler is attached before IsRegisteredAsync is called, so the event cannot be
        ' raised before anyone listens.
        AddHandler service.IsRegisteredCompleted, Sub(sender As Object, e As RegConnector.RegLicenses.IsRegisteredCompletedEventArgs)
                                                      System.Console.WriteLine("IsRegisteredAsync: " & e.Result)
                                                      completed.Set()
                                                  End Sub
        service.IsRegisteredAsync(args(3), args(4))
        ' Blocks Main until the handler has printed, so the process does not end before the async
        ' answer arrives.
        completed.WaitOne()
    End Sub
End Module
