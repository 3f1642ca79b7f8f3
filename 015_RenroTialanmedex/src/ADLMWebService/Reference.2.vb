' Defines the delegate type for handlers that receive the completion of an asynchronous
' ProcessMessage web service call.
Option Strict Off
Option Explicit On

Imports System
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ADLMWebService
    
    ''' <summary>
    ''' Handlers receive the raising object as sender and the call's outcome in a
    ''' ProcessMessageCompletedEventArgs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.42")>  _
    Public Delegate Sub ProcessMessageCompletedEventHandler(ByVal sender As Object, ByVal e As ProcessMessageCompletedEventArgs)
    
End Namespace
