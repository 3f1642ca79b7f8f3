' A SOAP client proxy for the GetUpdates operation, built on SoapHttpClientProtocol. The
' constructor reads the endpoint from application settings. The shadowed Url and
' UseDefaultCredentials properties track whether credentials were chosen explicitly, so default
' credentials that were switched on for a localhost endpoint are switched off again when the URL
' moves elsewhere. GetUpdates calls synchronously and returns the first result as a string.
' GetUpdatesAsync starts the call, and OnGetUpdatesOperationCompleted raises GetUpdatesCompleted;
' the Result of its event args rethrows any error or cancellation before returning the string.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace UpdateService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="updateserviceSoap", [Namespace]:="http://www.updates.example/UpdateService/")>  _
    Public Class updateservice
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first async call and reused for every later one.
        ''' </summary>
        Private GetUpdatesOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only when the constructor itself turned on default credentials for a localhost
        ''' URL; any caller assignment, or a non-local starting URL, makes it True.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            Me.Url = Global.My.MySettings.Default.RenroTia_UpdateClient_UpdateService_updateservice
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Undoes only what the constructor did: the old URL was local, the caller never
                ' set credentials, and the new URL is not local. Moving from localhost:8080 to a
                ' remote host therefore turns default credentials off.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Sets the base property directly so the explicit flag stays False; going
                    ' through Me.UseDefaultCredentials would mark it explicit.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' Any assignment, even of the current value, marks credentials as explicit, so
                ' later Url changes leave them alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event GetUpdatesCompleted As GetUpdatesCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.updates.example/UpdateService/GetUpdates", RequestNamespace:="http://www.updates.example/UpdateService/", ResponseNamespace:="http://www.updates.example/UpdateService/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetUpdates(ByVal clientVersion As String, ByVal key As String, ByVal encryptedRequest As String) As String
            ' Passes the three arguments in the order the operation expects; failures from the
            ' call surface as exceptions thrown by Invoke.
            Dim results() As Object = Me.Invoke("GetUpdates", New Object() {clientVersion, key, encryptedRequest})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub GetUpdatesAsync(ByVal clientVersion As String, ByVal key As String, ByVal encryptedRequest As String)
            Me.GetUpdatesAsync(clientVersion, key, encryptedRequest, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub GetUpdatesAsync(ByVal clientVersion As String, ByVal key As String, ByVal encryptedRequest As String, ByVal userState As Object)
            ' Creates the completion delegate lazily, once per proxy instance.
            If (Me.GetUpdatesOperationCompleted Is Nothing) Then
                Me.GetUpdatesOperationCompleted = AddressOf Me.OnGetUpdatesOperationCompleted
            End If
            Me.InvokeAsync("GetUpdates", New Object() {clientVersion, key, encryptedRequest}, Me.GetUpdatesOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetUpdatesOperationCompleted(ByVal arg As Object)
            ' GetUpdatesCompletedEvent is the backing field VB creates for the event; it is
            ' Nothing when no handler is attached, and then no event is raised.
            If (Not (Me.GetUpdatesCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetUpdatesCompleted(Me, New GetUpdatesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class; userState selects which pending async call to cancel.
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            Dim wsUri As System.Uri = New System.Uri(url)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub GetUpdatesCompletedEventHandler(ByVal sender As Object, ByVal e As GetUpdatesCompletedEventArgs)
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetUpdatesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the results array as given; Result reads its first element.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws InvalidOperationException if the call was cancelled, or
                ' TargetInvocationException wrapping the error if it failed, so Result never
                ' returns a value from a failed call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
End Namespace
