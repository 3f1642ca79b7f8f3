<%@ Page Title="Message" Language="VB" MasterPageFile="~/DialogMaster.Master" AutoEventWireup="false" CodeBehind="viewmessage.aspx.vb" Inherits="RenroTia.adTempus.WebConsole.viewmessage" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <h2>Message</h2>
    <table class="Details">
        <tr><th>Time</th><td><%: DateTimeHandling.DateString(Message.MessageTimestamp) %></td></tr>
        <tr><th>Type</th><td><%: Message.MessageType %></td></tr>
        <tr><th>Job</th><td><%: If(Message.Job Is Nothing, "", Message.Job.FullyQualifiedName) %></td></tr>
        <tr><th>Run</th><td><%: Message.InstanceID %></td></tr>
        <tr><th>Step</th><td><%: Message.StepNumber %></td></tr>
        <tr><th>Message</th><td><%: Message.Message %></td></tr>
    </table>
</asp:Content>
