<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="Alerts.ascx.vb" Inherits="RenroTia.adTempus.WebConsole.Alerts" %>
<%@ Register Src="~/MessageList.ascx" TagPrefix="uc" TagName="MessageList" %>
<h2>Alerts</h2>
<telerik:RadButton ID="btnAcknowledgeAll" runat="server" Text="Acknowledge All" />
<uc:MessageList ID="messageList1" runat="server" ShowJobName="true" />
