<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="MessageList.ascx.vb" Inherits="RenroTia.adTempus.WebConsole.MessageList" %>
<telerik:RadToolBar ID="MessageListToolBar" runat="server">
    <telerik:RadToolBarButton ID="btnViewMessage" runat="server" Text="View Message..." Target="_blank" />
    <telerik:RadToolBarButton ID="btnAcknowledgeMessage" runat="server" Text="Acknowledge" CommandName="AcknowledgeMessage" />
</telerik:RadToolBar>
<telerik:RadGrid ID="messageGrid" runat="server" DataKeyNames="OID">
    <Columns>
        <telerik:GridBoundColumn DataField="Icon" />
        <telerik:GridBoundColumn DataField="MessageTimestamp" HeaderText="Time" />
        <telerik:GridBoundColumn DataField="JobName" HeaderText="Job" HtmlEncode="true" />
        <telerik:GridBoundColumn DataField="Message" HeaderText="Message" HtmlEncode="true" />
    </Columns>
</telerik:RadGrid>
