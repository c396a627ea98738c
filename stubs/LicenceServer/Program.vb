' Stand-in for the licence server, not the real one: it answers every operation of the
' licence-registration web service with a refusal (False, 0 or an empty list), whatever the
' request holds. No key, user, argument or setting makes it grant anything.

''' <summary>
''' Listens on http://localhost:8080/ (or the prefix given as the first argument), reads each
''' SOAP 1.1 request, and answers its operation with the refusal, or with a fault for an
''' operation the service does not have.
''' </summary>
Public Module Program
    
    Public Sub Main(ByVal args() As String)
        Dim listener As System.Net.HttpListener = New System.Net.HttpListener()
        listener.Prefixes.Add(If(args.Length > 0, args(0), "http://localhost:8080/"))
        listener.Start()
        System.Console.WriteLine("Licence server stand-in (always refuses) listening on " & String.Join(" ", listener.Prefixes))
        Program.Serve(listener)
    End Sub
    
    ''' <summary>
    ''' Answers the requests of a started listener, one at a time, until the process ends.
    ''' </summary>
    Public Sub Serve(ByVal listener As System.Net.HttpListener)
        Do
            Dim context As System.Net.HttpListenerContext = listener.GetContext()
            Dim envelope As System.Xml.XmlDocument = New System.Xml.XmlDocument()
            envelope.Load(context.Request.InputStream)
            Dim namespaces As System.Xml.XmlNamespaceManager = New System.Xml.XmlNamespaceManager(envelope.NameTable)
            namespaces.AddNamespace("soap", "http://schemas.xmlsoap.org/soap/envelope/")
            Dim operation As String = envelope.SelectSingleNode("/soap:Envelope/soap:Body/*", namespaces).LocalName
            Dim answer As String = Program.Refusal(operation)
            Dim body As String
            If (answer Is Nothing) Then
                context.Response.StatusCode = 500
                body = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>Unknown operation " & operation & "</faultstring></soap:Fault>"
                System.Console.WriteLine(operation & ": fault, no such operation")
            Else
                body = "<" & operation & "Response xmlns=""http://microsoft.com/webservices/""><" & operation & "Result>" & answer & "</" & operation & "Result></" & operation & "Response>"
                System.Console.WriteLine(operation & ": " & If(answer = String.Empty, "empty list", answer))
            End If
            Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?><soap:Envelope xmlns:soap=""http://schemas.xmlsoap.org/soap/envelope/""><soap:Body>" & body & "</soap:Body></soap:Envelope>")
            context.Response.ContentType = "text/xml; charset=utf-8"
            context.Response.ContentLength64 = bytes.Length
            context.Response.OutputStream.Write(bytes, 0, bytes.Length)
            context.Response.Close()
        Loop
    End Sub
    
    ''' <summary>
    ''' The refusal for each operation of the service, or Nothing for any other name.
    ''' </summary>
    Private Function Refusal(ByVal operation As String) As String
        Select Case operation
            Case "Activate", "Deactivate", "IsRegistered", "ValidateUser"
                Return "false"
            Case "GetRemainingLicensesForUser", "GetDemoDaysRemaining"
                Return "0"
            Case "GetActiveComputerList"
                Return String.Empty
        End Select
        Return Nothing
    End Function
End Module
