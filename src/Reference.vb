Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


''' <summary>
''' SOAP client proxy in which every remote operation follows one pattern: a blocking method
''' calls Invoke, two async overloads call InvokeAsync with a lazily created callback, and a
''' private handler turns the raw completion data into typed event args and raises the public
''' event. The XmlInclude registers the MustInherit ComputersBaseClassEntity with the serializer
''' so that GetActiveComputerList responses can be read as ComputersEntity arrays.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="ServiceSoap", [Namespace]:="http://microsoft.com/webservices/"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ComputersBaseClassEntity))>  _
Public Class Service
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Completion callback for ActivateAsync; it stays Nothing until the first async call and
    ''' is then reused for every later call, so one delegate instance serves all pending
    ''' Activate requests.
    ''' </summary>
    Private ActivateOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Same lazy, reused callback as above, for DeactivateAsync.
    ''' </summary>
    Private DeactivateOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Lazy callback for GetActiveComputerListAsync, created on first use only.
    ''' </summary>
    Private GetActiveComputerListOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Lazy callback for IsRegisteredAsync, created on first use only.
    ''' </summary>
    Private IsRegisteredOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Lazy callback for ValidateUserAsync, created on first use only.
    ''' </summary>
    Private ValidateUserOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Lazy callback for GetRemainingLicensesForUserAsync, created on first use only.
    ''' </summary>
    Private GetRemainingLicensesForUserOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Lazy callback for GetDemoDaysRemainingAsync, created on first use only.
    ''' </summary>
    Private GetDemoDaysRemainingOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' True once the credential choice counts as deliberate (set by a caller, or fixed at
    ''' construction for a non-local URL); while False, the Url setter may switch default
    ''' credentials off again.
    ''' </summary>
    Private useDefaultCredentialsSetExplicitly As Boolean
    
    ''' <summary>
    ''' Reads the endpoint from application settings and decides whether default Windows
    ''' credentials are switched on automatically; the Url and the flag must end in a consistent
    ''' state before any call is made.
    ''' </summary>
    Public Sub New()
        MyBase.New
        ' Goes through the shadowing Url property rather than the base one, so the
        ' local-to-remote credential rule in its setter also runs here.
        Me.Url = Global.RegConnector.RegLicenses.My.MySettings.Default.DalraLor_RegLicenses_Service
        ' A localhost URL on port 1024 or above counts as local; for example, localhost on
        ' port 8080 takes this branch, while localhost on port 80 or a remote host does not.
        If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
            ' Assigning through the shadowing property also sets the explicit flag to True,
            ' which is why the next line must come after this one.
            Me.UseDefaultCredentials = true
            ' Resets the flag so this automatic choice can be undone by a later move to a
            ' remote Url; swapping this line with the one above would leave the flag True.
            Me.useDefaultCredentialsSetExplicitly = false
        Else
            ' For a non-local URL the current credential setting is treated as final, so the
            ' Url setter never changes it.
            Me.useDefaultCredentialsSetExplicitly = true
        End If
    End Sub
    
    ''' <summary>
    ''' Hides the base Url so that changing the endpoint can undo automatically enabled
    ''' credentials; code that holds the object as a SoapHttpClientProtocol calls the base
    ''' property and skips this logic.
    ''' </summary>
    Public Shadows Property Url() As String
        Get
            Return MyBase.Url
        End Get
        Set
            ' All three must hold: the current URL is local, credentials were not set by a
            ' caller, and the new URL is not local. Trace: built with localhost on port 8080
            ' (credentials on, flag False), then set to a remote host, which turns credentials
            ' off. Setting a local URL again afterwards does not turn them back on, because
            ' the current URL is then remote.
            If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                        AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                        AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                ' Writes the base property directly so the explicit flag stays False; going
                ' through the shadowing property would mark the choice as deliberate.
                MyBase.UseDefaultCredentials = false
            End If
            ' The endpoint changes only after the check above, which needs the old value in
            ' MyBase.Url.
            MyBase.Url = value
        End Set
    End Property
    
    ''' <summary>
    ''' Hides the base property only so that any assignment by a caller is recorded as explicit;
    ''' from then on the Url setter never overrides it.
    ''' </summary>
    Public Shadows Property UseDefaultCredentials() As Boolean
        Get
            Return MyBase.UseDefaultCredentials
        End Get
        Set
            MyBase.UseDefaultCredentials = value
            ' Once True this flag is never cleared again, so a caller's choice holds
            ' for the object's lifetime.
            Me.useDefaultCredentialsSetExplicitly = true
        End Set
    End Property
    
    ''' <summary>
    ''' Raised only from OnActivateOperationCompleted, after ActivateAsync finishes, fails or is
    ''' cancelled.
    ''' </summary>
    Public Event ActivateCompleted As ActivateCompletedEventHandler
    
    Public Event DeactivateCompleted As DeactivateCompletedEventHandler
    
    Public Event GetActiveComputerListCompleted As GetActiveComputerListCompletedEventHandler
    
    Public Event IsRegisteredCompleted As IsRegisteredCompletedEventHandler
    
    Public Event ValidateUserCompleted As ValidateUserCompletedEventHandler
    
    Public Event GetRemainingLicensesForUserCompleted As GetRemainingLicensesForUserCompletedEventHandler
    
    Public Event GetDemoDaysRemainingCompleted As GetDemoDaysRemainingCompletedEventHandler
    
    ''' <summary>
    ''' Document/literal with wrapped parameters: the request body is one element named after
    ''' the method, and each parameter becomes a child element named after the parameter, so
    ''' renaming a parameter changes the message sent to the service.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/Activate", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function Activate(ByVal UserName As String, ByVal Password As String, ByVal ComputerName As String, ByVal ComputerKey As String, ByVal SoftwareKey As String) As Boolean
        ' Invoke locates the method by this name to read its SOAP attribute and parameter
        ' list, so the name string and the argument order must match the signature exactly;
        ' transport and server faults come out as exceptions, not as a False result.
        Dim results() As Object = Me.Invoke("Activate", New Object() {UserName, Password, ComputerName, ComputerKey, SoftwareKey})
        ' The first element of the results array is the method's return value, unboxed here to
        ' Boolean.
        Return CType(results(0),Boolean)
    End Function
    
    ''' <summary>
    ''' Convenience overload with no user state, which gives the call no distinct token for
    ''' CancelAsync.
    ''' </summary>
    Public Overloads Sub ActivateAsync(ByVal UserName As String, ByVal Password As String, ByVal ComputerName As String, ByVal ComputerKey As String, ByVal SoftwareKey As String)
        Me.ActivateAsync(UserName, Password, ComputerName, ComputerKey, SoftwareKey, Nothing)
    End Sub
    
    ''' <summary>
    ''' Returns at once; the result arrives later through the ActivateCompleted event. Give each
    ''' call its own userState if it must be cancelled or told apart on its own.
    ''' </summary>
    Public Overloads Sub ActivateAsync(ByVal UserName As String, ByVal Password As String, ByVal ComputerName As String, ByVal ComputerKey As String, ByVal SoftwareKey As String, ByVal userState As Object)
        If (Me.ActivateOperationCompleted Is Nothing) Then
            Me.ActivateOperationCompleted = AddressOf Me.OnActivateOperationCompleted
        End If
        ' InvokeAsync runs the request in the background and posts the callback through the
        ' synchronization context captured at call time, so on a UI thread the event is raised
        ' on that thread.
        Me.InvokeAsync("Activate", New Object() {UserName, Password, ComputerName, ComputerKey, SoftwareKey}, Me.ActivateOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Runs on the posted context once an Activate call ends in success, failure or
    ''' cancellation, and converts the untyped argument into a typed ActivateCompletedEventArgs.
    ''' </summary>
    Private Sub OnActivateOperationCompleted(ByVal arg As Object)
        ' ActivateCompletedEvent is the hidden field behind the event; with no subscribers the
        ' outcome, including any error, is dropped silently.
        If (Not (Me.ActivateCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results, Error, Cancelled and UserState are passed through unchanged; an error
            ' is not thrown here but only when a handler reads Result.
            RaiseEvent ActivateCompleted(Me, New ActivateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Takes no computer name, unlike Activate: only the computer and software keys identify
    ''' which activation to remove.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/Deactivate", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function Deactivate(ByVal UserName As String, ByVal Password As String, ByVal ComputerKey As String, ByVal SoftwareKey As String) As Boolean
        ' Argument order must follow the parameter order of Deactivate, because Invoke maps
        ' values by position.
        Dim results() As Object = Me.Invoke("Deactivate", New Object() {UserName, Password, ComputerKey, SoftwareKey})
        Return CType(results(0),Boolean)
    End Function
    
    Public Overloads Sub DeactivateAsync(ByVal UserName As String, ByVal Password As String, ByVal ComputerKey As String, ByVal SoftwareKey As String)
        Me.DeactivateAsync(UserName, Password, ComputerKey, SoftwareKey, Nothing)
    End Sub
    
    ''' <summary>
    ''' Same async flow as ActivateAsync; the outcome arrives through DeactivateCompleted.
    ''' </summary>
    Public Overloads Sub DeactivateAsync(ByVal UserName As String, ByVal Password As String, ByVal ComputerKey As String, ByVal SoftwareKey As String, ByVal userState As Object)
        If (Me.DeactivateOperationCompleted Is Nothing) Then
            Me.DeactivateOperationCompleted = AddressOf Me.OnDeactivateOperationCompleted
        End If
        Me.InvokeAsync("Deactivate", New Object() {UserName, Password, ComputerKey, SoftwareKey}, Me.DeactivateOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Forwards the outcome of a DeactivateAsync call to subscribers, or drops it when
    ''' DeactivateCompleted has none.
    ''' </summary>
    Private Sub OnDeactivateOperationCompleted(ByVal arg As Object)
        If (Not (Me.DeactivateCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent DeactivateCompleted(Me, New DeactivateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Returns computer records for the account and software key; each element is read as
    ''' ComputersEntity, with its fields coming from ComputersBaseClassEntity.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/GetActiveComputerList", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetActiveComputerList(ByVal UserName As String, ByVal Password As String, ByVal SoftwareKey As String) As ComputersEntity()
        Dim results() As Object = Me.Invoke("GetActiveComputerList", New Object() {UserName, Password, SoftwareKey})
        ' CType passes a missing result through as Nothing, so callers should be ready for
        ' Nothing as well as an empty array.
        Return CType(results(0),ComputersEntity())
    End Function
    
    Public Overloads Sub GetActiveComputerListAsync(ByVal UserName As String, ByVal Password As String, ByVal SoftwareKey As String)
        Me.GetActiveComputerListAsync(UserName, Password, SoftwareKey, Nothing)
    End Sub
    
    ''' <summary>
    ''' Async form of the list query; the array is read later from
    ''' GetActiveComputerListCompletedEventArgs.Result.
    ''' </summary>
    Public Overloads Sub GetActiveComputerListAsync(ByVal UserName As String, ByVal Password As String, ByVal SoftwareKey As String, ByVal userState As Object)
        If (Me.GetActiveComputerListOperationCompleted Is Nothing) Then
            Me.GetActiveComputerListOperationCompleted = AddressOf Me.OnGetActiveComputerListOperationCompleted
        End If
        Me.InvokeAsync("GetActiveComputerList", New Object() {UserName, Password, SoftwareKey}, Me.GetActiveComputerListOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Forwards the list result to GetActiveComputerListCompleted subscribers, or drops it when
    ''' there are none.
    ''' </summary>
    Private Sub OnGetActiveComputerListOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetActiveComputerListCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetActiveComputerListCompleted(Me, New GetActiveComputerListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Needs no user name or password: registration is checked from the computer and software
    ''' keys alone.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/IsRegistered", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function IsRegistered(ByVal ComputerKey As String, ByVal SoftwareKey As String) As Boolean
        ' Here ComputerKey comes before SoftwareKey; GetDemoDaysRemaining takes them the other
        ' way round, and as both are strings a swap would still compile.
        Dim results() As Object = Me.Invoke("IsRegistered", New Object() {ComputerKey, SoftwareKey})
        Return CType(results(0),Boolean)
    End Function
    
    Public Overloads Sub IsRegisteredAsync(ByVal ComputerKey As String, ByVal SoftwareKey As String)
        Me.IsRegisteredAsync(ComputerKey, SoftwareKey, Nothing)
    End Sub
    
    ''' <summary>
    ''' Async form of the registration check; the answer arrives through IsRegisteredCompleted.
    ''' </summary>
    Public Overloads Sub IsRegisteredAsync(ByVal ComputerKey As String, ByVal SoftwareKey As String, ByVal userState As Object)
        If (Me.IsRegisteredOperationCompleted Is Nothing) Then
            Me.IsRegisteredOperationCompleted = AddressOf Me.OnIsRegisteredOperationCompleted
        End If
        Me.InvokeAsync("IsRegistered", New Object() {ComputerKey, SoftwareKey}, Me.IsRegisteredOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Forwards the IsRegistered outcome to subscribers, or drops it when IsRegisteredCompleted
    ''' has none.
    ''' </summary>
    Private Sub OnIsRegisteredOperationCompleted(ByVal arg As Object)
        If (Not (Me.IsRegisteredCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent IsRegisteredCompleted(Me, New IsRegisteredCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Sends the user name and password to the service and returns its Boolean answer; it keeps
    ''' no session state on this object.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/ValidateUser", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ValidateUser(ByVal UserName As String, ByVal Password As String) As Boolean
        Dim results() As Object = Me.Invoke("ValidateUser", New Object() {UserName, Password})
        Return CType(results(0),Boolean)
    End Function
    
    Public Overloads Sub ValidateUserAsync(ByVal UserName As String, ByVal Password As String)
        Me.ValidateUserAsync(UserName, Password, Nothing)
    End Sub
    
    ''' <summary>
    ''' Async form of the credential check; the answer arrives through ValidateUserCompleted.
    ''' </summary>
    Public Overloads Sub ValidateUserAsync(ByVal UserName As String, ByVal Password As String, ByVal userState As Object)
        If (Me.ValidateUserOperationCompleted Is Nothing) Then
            Me.ValidateUserOperationCompleted = AddressOf Me.OnValidateUserOperationCompleted
        End If
        Me.InvokeAsync("ValidateUser", New Object() {UserName, Password}, Me.ValidateUserOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Forwards the ValidateUser outcome to subscribers, or drops it when ValidateUserCompleted
    ''' has none.
    ''' </summary>
    Private Sub OnValidateUserOperationCompleted(ByVal arg As Object)
        If (Not (Me.ValidateUserCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ValidateUserCompleted(Me, New ValidateUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Takes a user name but no password, unlike the other per-user operations.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/GetRemainingLicensesForUser", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetRemainingLicensesForUser(ByVal UserName As String, ByVal SoftwareKey As String) As Integer
        Dim results() As Object = Me.Invoke("GetRemainingLicensesForUser", New Object() {UserName, SoftwareKey})
        ' The first result is unboxed to Integer; the count itself is computed by the service.
        Return CType(results(0),Integer)
    End Function
    
    Public Overloads Sub GetRemainingLicensesForUserAsync(ByVal UserName As String, ByVal SoftwareKey As String)
        Me.GetRemainingLicensesForUserAsync(UserName, SoftwareKey, Nothing)
    End Sub
    
    ''' <summary>
    ''' Async form of the licence count; the number arrives through
    ''' GetRemainingLicensesForUserCompleted.
    ''' </summary>
    Public Overloads Sub GetRemainingLicensesForUserAsync(ByVal UserName As String, ByVal SoftwareKey As String, ByVal userState As Object)
        If (Me.GetRemainingLicensesForUserOperationCompleted Is Nothing) Then
            Me.GetRemainingLicensesForUserOperationCompleted = AddressOf Me.OnGetRemainingLicensesForUserOperationCompleted
        End If
        Me.InvokeAsync("GetRemainingLicensesForUser", New Object() {UserName, SoftwareKey}, Me.GetRemainingLicensesForUserOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Forwards the licence count outcome to subscribers, or drops it when there are none.
    ''' </summary>
    Private Sub OnGetRemainingLicensesForUserOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetRemainingLicensesForUserCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetRemainingLicensesForUserCompleted(Me, New GetRemainingLicensesForUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' SoftwareKey comes first here, the reverse of IsRegistered; the argument array below must
    ''' keep this order.
    ''' </summary>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://microsoft.com/webservices/GetDemoDaysRemaining", RequestNamespace:="http://microsoft.com/webservices/", ResponseNamespace:="http://microsoft.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetDemoDaysRemaining(ByVal SoftwareKey As String, ByVal ComputerKey As String) As Integer
        Dim results() As Object = Me.Invoke("GetDemoDaysRemaining", New Object() {SoftwareKey, ComputerKey})
        Return CType(results(0),Integer)
    End Function
    
    Public Overloads Sub GetDemoDaysRemainingAsync(ByVal SoftwareKey As String, ByVal ComputerKey As String)
        Me.GetDemoDaysRemainingAsync(SoftwareKey, ComputerKey, Nothing)
    End Sub
    
    ''' <summary>
    ''' Async form of the demo-days query; the number arrives through
    ''' GetDemoDaysRemainingCompleted.
    ''' </summary>
    Public Overloads Sub GetDemoDaysRemainingAsync(ByVal SoftwareKey As String, ByVal ComputerKey As String, ByVal userState As Object)
        If (Me.GetDemoDaysRemainingOperationCompleted Is Nothing) Then
            Me.GetDemoDaysRemainingOperationCompleted = AddressOf Me.OnGetDemoDaysRemainingOperationCompleted
        End If
        Me.InvokeAsync("GetDemoDaysRemaining", New Object() {SoftwareKey, ComputerKey}, Me.GetDemoDaysRemainingOperationCompleted, userState)
    End Sub
    
    ''' <summary>
    ''' Forwards the demo-days outcome to subscribers, or drops it when
    ''' GetDemoDaysRemainingCompleted has none.
    ''' </summary>
    Private Sub OnGetDemoDaysRemainingOperationCompleted(ByVal arg As Object)
        If (Not (Me.GetDemoDaysRemainingCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetDemoDaysRemainingCompleted(Me, New GetDemoDaysRemainingCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    ''' <summary>
    ''' Cancels the pending async call started with this userState. The completion event still
    ''' fires, with Cancelled set, and reading Result then throws.
    ''' </summary>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
    
    Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
        ' Nothing or empty counts as not local, so the constructor and the Url setter can call
        ' this before any endpoint is configured.
        If ((url Is Nothing)  _
                    OrElse (url Is String.Empty)) Then
            Return false
        End If
        ' System.Uri throws on a relative or malformed string, so a bad endpoint in settings
        ' fails at construction rather than returning False.
        Dim wsUri As System.Uri = New System.Uri(url)
        ' The ordinal case-insensitive compare makes "LOCALHOST" and "localhost" equal; the
        ' port test comes first, so a remote host on a high port is still rejected by the host
        ' test.
        If ((wsUri.Port >= 1024)  _
                    AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
            Return true
        End If
        Return false
    End Function
End Class

''' <summary>
''' Concrete type for the elements returned by GetActiveComputerList; it adds nothing, but the
''' base class is MustInherit, so the serializer needs this type to create instances.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://microsoft.com/webservices/")>  _
Public Class ComputersEntity
    Inherits ComputersBaseClassEntity
    
End Class

''' <summary>
''' Shared shape of a computer record as sent by the service. Every field has a public getter
''' and setter because XmlSerializer fills objects through them. The XmlInclude lets the
''' serializer recognise ComputersEntity where the base type is expected.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.4927"),  _
 System.SerializableAttribute(),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://microsoft.com/webservices/"),  _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ComputersEntity))>  _
Public MustInherit Class ComputersBaseClassEntity
    
    ''' <summary>
    ''' Not nullable, so when the element is missing from a response the value stays at 0.
    ''' </summary>
    Private computerIDField As Integer
    
    Private computerNameField As String
    
    Private computerKeyField As String
    
    ''' <summary>
    ''' Nullable so that an element marked nil in the XML becomes Nothing rather than 0.
    ''' </summary>
    Private licenseIDField As System.Nullable(Of Integer)
    
    ''' <summary>
    ''' Three states: True, False, or Nothing when the service sends a nil value.
    ''' </summary>
    Private activeField As System.Nullable(Of Boolean)
    
    ''' <summary>
    ''' Nothing when the service sends no activation date as a nil element.
    ''' </summary>
    Private activateDateField As System.Nullable(Of Date)
    
    Public Property ComputerID() As Integer
        Get
            Return Me.computerIDField
        End Get
        Set
            Me.computerIDField = value
        End Set
    End Property
    
    Public Property ComputerName() As String
        Get
            Return Me.computerNameField
        End Get
        Set
            Me.computerNameField = value
        End Set
    End Property
    
    Public Property ComputerKey() As String
        Get
            Return Me.computerKeyField
        End Get
        Set
            Me.computerKeyField = value
        End Set
    End Property
    
    ''' <summary>
    ''' IsNullable makes an unset LicenseID go out as an explicit nil element rather than being
    ''' left out, and read back as Nothing.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property LicenseID() As System.Nullable(Of Integer)
        Get
            Return Me.licenseIDField
        End Get
        Set
            Me.licenseIDField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same nil handling as LicenseID: Nothing is written and read as a nil element.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property Active() As System.Nullable(Of Boolean)
        Get
            Return Me.activeField
        End Get
        Set
            Me.activeField = value
        End Set
    End Property
    
    ''' <summary>
    ''' Same nil handling as LicenseID, for the activation date.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(IsNullable:=true)>  _
    Public Property ActivateDate() As System.Nullable(Of Date)
        Get
            Return Me.activateDateField
        End Get
        Set
            Me.activateDateField = value
        End Set
    End Property
End Class

''' <summary>
''' Typed result for ActivateCompleted; it wraps the raw results array together with the error,
''' cancellation flag and user state.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class ActivateCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    ''' <summary>
    ''' Friend, so only code in this assembly builds these args, always from
    ''' InvokeCompletedEventArgs in OnActivateOperationCompleted.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' Read only after checking Error and Cancelled, or be ready for the exception thrown
    ''' below.
    ''' </summary>
    Public ReadOnly Property Result() As Boolean
        Get
            ' Throws InvalidOperationException when the call was cancelled, or a
            ' TargetInvocationException wrapping Error when it failed; only on success does it
            ' fall through.
            Me.RaiseExceptionIfNecessary
            ' Index 0 holds the return value, as in the blocking Activate.
            Return CType(Me.results(0),Boolean)
        End Get
    End Property
End Class

''' <summary>
''' Typed result for DeactivateCompleted; Result throws on failure or cancellation, as in
''' ActivateCompletedEventArgs.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class DeactivateCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As Boolean
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),Boolean)
        End Get
    End Property
End Class

''' <summary>
''' Typed result for GetActiveComputerListCompleted, carrying the computer array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetActiveComputerListCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As ComputersEntity()
        Get
            Me.RaiseExceptionIfNecessary
            ' The same cast as the blocking method, so a missing array again comes through as
            ' Nothing.
            Return CType(Me.results(0),ComputersEntity())
        End Get
    End Property
End Class

''' <summary>
''' Typed result for IsRegisteredCompleted; Result throws on failure or cancellation before
''' unboxing the Boolean.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class IsRegisteredCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As Boolean
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),Boolean)
        End Get
    End Property
End Class

''' <summary>
''' Typed result for ValidateUserCompleted; Result throws on failure or cancellation before
''' unboxing the Boolean.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class ValidateUserCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As Boolean
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),Boolean)
        End Get
    End Property
End Class

''' <summary>
''' Typed result for GetRemainingLicensesForUserCompleted.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetRemainingLicensesForUserCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As Integer
        Get
            Me.RaiseExceptionIfNecessary
            ' Unboxes the count only after the error and cancellation check, so a failed call
            ' never yields a default 0.
            Return CType(Me.results(0),Integer)
        End Get
    End Property
End Class

''' <summary>
''' Typed result for GetDemoDaysRemainingCompleted; Result throws on failure or cancellation
''' before unboxing the Integer.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code")>  _
Public Class GetDemoDaysRemainingCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As Integer
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),Integer)
        End Get
    End Property
End Class

''' <summary>
''' Handler type for ActivateCompleted; sender is always the Service instance that started the
''' call.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
Public Delegate Sub ActivateCompletedEventHandler(ByVal sender As Object, ByVal e As ActivateCompletedEventArgs)

''' <summary>
''' Handler type for DeactivateCompleted; sender is the Service instance.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
Public Delegate Sub DeactivateCompletedEventHandler(ByVal sender As Object, ByVal e As DeactivateCompletedEventArgs)

''' <summary>
''' Handler type for GetActiveComputerListCompleted; sender is the Service instance.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
Public Delegate Sub GetActiveComputerListCompletedEventHandler(ByVal sender As Object, ByVal e As GetActiveComputerListCompletedEventArgs)

''' <summary>
''' Handler type for IsRegisteredCompleted; sender is the Service instance.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
Public Delegate Sub IsRegisteredCompletedEventHandler(ByVal sender As Object, ByVal e As IsRegisteredCompletedEventArgs)

''' <summary>
''' Handler type for ValidateUserCompleted; sender is the Service instance.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
Public Delegate Sub ValidateUserCompletedEventHandler(ByVal sender As Object, ByVal e As ValidateUserCompletedEventArgs)

''' <summary>
''' Handler type for GetRemainingLicensesForUserCompleted; sender is the Service instance.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
Public Delegate Sub GetRemainingLicensesForUserCompletedEventHandler(ByVal sender As Object, ByVal e As GetRemainingLicensesForUserCompletedEventArgs)

''' <summary>
''' Handler type for GetDemoDaysRemainingCompleted; sender is the Service instance.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")>  _
Public Delegate Sub GetDemoDaysRemainingCompletedEventHandler(ByVal sender As Object, ByVal e As GetDemoDaysRemainingCompletedEventArgs)
