' Wraps a remote license manager's single SOAP operation, ProcessMessage, which takes an
' ADLMMessage and returns one. Callers can use it three ways: a blocking call, a Begin/End pair,
' or ProcessMessageAsync, which reports back through the ProcessMessageCompleted event. The
' endpoint comes from application settings. A private flag tracks whether the caller chose
' UseDefaultCredentials. The constructor and the Url setter use that flag so that default
' credentials only follow the URL when the caller has not set them.
Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ADLMWebService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="LicenseManagerServiceSoap", [Namespace]:="http://tempuri.org/adlmwebservice/adlm")>  _
    Public Class LicenseManagerService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Created on the first ProcessMessageAsync call and reused for every later call.
        ''' </summary>
        Private ProcessMessageOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on automatically for a local
        ''' endpoint; the Url setter resets credentials only in that state.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' Goes through the shadowing Url setter below, not straight to the base property.
            Me.Url = Global.RenroTia.lanmedex.My.MySettings.Default.LicenseManager_ADLMWebService_LicenseManagerService
            ' For example, host localhost on port 8080 turns default credentials on but leaves the
            ' flag False, so a later move to a remote URL can turn them off again.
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
                ' Moving from a local endpoint to a non-local one turns off credentials that were
                ' switched on automatically. It writes MyBase directly so the flag stays False.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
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
                ' Any explicit assignment pins the choice, so later Url changes leave it alone.
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event ProcessMessageCompleted As ProcessMessageCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/adlmwebservice/adlm/ProcessMessage", RequestNamespace:="http://tempuri.org/adlmwebservice/adlm", ResponseNamespace:="http://tempuri.org/adlmwebservice/adlm", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ProcessMessage(ByVal package As ADLMMessage) As ADLMMessage
            ' Invoke sends the package as the only parameter; the first result element holds the
            ' reply message.
            Dim results() As Object = Me.Invoke("ProcessMessage", New Object() {package})
            Return CType(results(0),ADLMMessage)
        End Function
        
        '''<remarks/>
        Public Function BeginProcessMessage(ByVal package As ADLMMessage, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            ' The returned IAsyncResult must be passed to EndProcessMessage to get the reply or
            ' the call's exception.
            Return Me.BeginInvoke("ProcessMessage", New Object() {package}, callback, asyncState)
        End Function
        
        '''<remarks/>
        Public Function EndProcessMessage(ByVal asyncResult As System.IAsyncResult) As ADLMMessage
            Dim results() As Object = Me.EndInvoke(asyncResult)
            Return CType(results(0),ADLMMessage)
        End Function
        
        '''<remarks/>
        Public Overloads Sub ProcessMessageAsync(ByVal package As ADLMMessage)
            Me.ProcessMessageAsync(package, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub ProcessMessageAsync(ByVal package As ADLMMessage, ByVal userState As Object)
            ' Lazily creates the shared completion callback so each async call does not allocate a
            ' new delegate.
            If (Me.ProcessMessageOperationCompleted Is Nothing) Then
                Me.ProcessMessageOperationCompleted = AddressOf Me.OnProcessMessageOperationCompleted
            End If
            Me.InvokeAsync("ProcessMessage", New Object() {package}, Me.ProcessMessageOperationCompleted, userState)
        End Sub
        
        Private Sub OnProcessMessageOperationCompleted(ByVal arg As Object)
            ' With no subscribers the completion is dropped; otherwise arg is the
            ' InvokeCompletedEventArgs from InvokeAsync, repackaged with its results, error,
            ' cancel flag and user state.
            If (Not (Me.ProcessMessageCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ProcessMessageCompleted(Me, New ProcessMessageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Cancels the pending InvokeAsync call started with the same userState.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for host localhost, in any letter case, on port 1024 or higher. Port
        ''' 8080 gives True and port 80 gives False. An empty or Nothing URL gives False, and a
        ''' string that is not an absolute URI makes the Uri constructor throw.
        ''' </summary>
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
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "2.0.50727.832"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/adlmwebservice/adlm")>  _
    Public Class ADLMMessage
        
        ''' <summary>
        ''' These three strings are serialized as the message's elements; Key and Content are opaque
        ''' text to this class.
        ''' </summary>
        Private messageIDField As String
        
        Private keyField As String
        
        Private contentField As String
        
        '''<remarks/>
        Public Property MessageID() As String
            Get
                Return Me.messageIDField
            End Get
            Set
                Me.messageIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Key() As String
            Get
                Return Me.keyField
            End Get
            Set
                Me.keyField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Content() As String
            Get
                Return Me.contentField
            End Get
            Set
                Me.contentField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ProcessMessageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        ''' <summary>
        ''' Error and cancel state go to the base class; results is the raw array from the completed
        ''' invoke.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As ADLMMessage
            Get
                ' Throws the stored error, or signals cancellation, before results are read, so
                ' results(0) is only reached after a successful call.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ADLMMessage)
            End Get
        End Property
    End Class
End Namespace
