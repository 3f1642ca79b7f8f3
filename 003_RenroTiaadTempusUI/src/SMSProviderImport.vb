' Copies messaging provider settings from an XML element onto an IMessagingServiceProvider. The
' first overload lets the user pick a node in dlgSMSProviderImport for the provider type and
' passes it to the second. The second reads each value with XMLUtilities.GetXMLValue, using an
' empty default. Both show failures through ShowError and return False.
Option Compare Text

Imports System.Xml
Imports RenroTia.adTempus.Client

Module SMSProviderImport

    Public Function ImportProvider(ByVal parent As Form, ByVal provider As IMessagingServiceProvider, ByVal providertype As MessagingServiceTypeEnum) As Boolean
        Try
            ' get the provider import node
            Using dlg As New dlgSMSProviderImport(providertype)
                ' Cancelling leaves the provider untouched.
                If dlg.ShowDialog(parent) <> DialogResult.OK Then Return False

                Return ImportProvider(dlg.selectedNode, provider)
            End Using
        Catch ex As Exception
            ShowError(ex, parent)
            Return False
        End Try
    End Function

    Public Function ImportProvider(ByVal node As XmlElement, ByVal provider As IMessagingServiceProvider) As Boolean
        Try

            ' set the provider attributes
            If provider.Name.Length = 0 Then provider.Name = XMLUtilities.GetXMLValue(node, "Name", "")
            provider.TelephoneNumber = XMLUtilities.GetXMLValue(node, "TelephoneNumber", "")
            Dim v As String = XMLUtilities.GetXMLValue(node, "MaxMessageLength", "")
            ' Numeric settings change only when the text is numeric, so an empty or missing
            ' element keeps the current value.
            If IsNumeric(v) Then provider.MaxMessageLength = CType(v, Integer)
            v = XMLUtilities.GetXMLValue(node, "MaxMessages", "")
            If IsNumeric(v) Then provider.MaxMessages = CType(v, Integer)
            v = XMLUtilities.GetXMLValue(node, "ServiceType", "")
            If IsNumeric(v) Then provider.ServiceType = CType(v, Integer)
            v = XMLUtilities.GetXMLValue(node, "Port", "")
            If IsNumeric(v) Then provider.ServerPort = CType(v, Integer)
            ' Text settings are always overwritten; a missing element sets them to "".
            provider.Password = XMLUtilities.GetXMLValue(node, "ServicePassword", "")
            provider.Protocol = XMLUtilities.GetXMLValue(node, "Protocol", "")
            provider.ModemConfiguration = XMLUtilities.GetXMLValue(node, "ModemConfiguration", "")
            provider.Prefix = XMLUtilities.GetXMLValue(node, "MessagePrefix", "")
            provider.CountryCode = XMLUtilities.GetXMLValue(node, "CountryCode", "")
            provider.ServiceOpType = XMLUtilities.GetXMLValue(node, "ServiceOpType", "")
            ' The flag argument is True only when the text is "1".
            Utils.SetFlag(provider.DialOptions, DialOptionsEnum.TAPIDialPagerID, XMLUtilities.GetXMLValue(node, "DialPagerID", "") = "1")
            Utils.SetFlag(provider.DialOptions, DialOptionsEnum.TAPIUseWaitString, XMLUtilities.GetXMLValue(node, "UseZeros", "") = "1")
            ' Only "1" or "0" changes the charset setting; anything else leaves it as it is.
            Select Case XMLUtilities.GetXMLValue(node, "UseGSM", "")
                Case "1" : provider.UseGSMCharset = True
                Case "0" : provider.UseGSMCharset = False
            End Select
            v = XMLUtilities.GetXMLValue(node, "TransmissionType", "")
            ' Text that won't convert to the enum throws, so False is returned with the earlier
            ' settings already applied.
            If v <> "" Then provider.TransmissionType = CType(v, SMSTransmissionTypeEnum)

            Return True
        Catch ex As Exception
            ShowError(ex, Nothing)
            Return False
        End Try
    End Function


End Module
