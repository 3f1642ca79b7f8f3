' Declares the browser's IDispatch COM event interface with only its navigation-error event so a
' sink can receive it, plus a delegate for re-raising it as a .NET event; the handler's choice
' goes back to the caller through the ByRef cancel argument.
Imports System.Runtime.InteropServices

#Region "External events from web browser"

<ComImport(), _
 Guid("34A715A0-6587-11D0-924A-0020AFC7AC4D"), _
 InterfaceType(ComInterfaceType.InterfaceIsIDispatch), _
 TypeLibType(TypeLibTypeFlags.FHidden)> _
Public Interface DWebBrowserEvents2
    ' Summary:
    '     Occurs when a hyperlink cannot be resolved.
    <DispId(271)> _
    Sub NavigateError(<[In](), MarshalAs(UnmanagedType.IDispatch)> ByVal pDisp As Object, <[In]()> ByRef URL As Object, <[In]()> ByRef frame As Object, <[In]()> ByRef statusCode As Object, <[In](), Out()> ByRef cancel As Boolean)

End Interface

Public Delegate Sub WebBrowserNavigateErrorEventHandler(ByVal sender As Object, ByVal e As WebBrowserNavigateErrorEventArgs)

#End Region
