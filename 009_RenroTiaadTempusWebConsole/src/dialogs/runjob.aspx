<%@ Page Title="Run Job" Language="VB" MasterPageFile="~/DialogMaster.Master" AutoEventWireup="false" CodeBehind="runjob.aspx.vb" Inherits="RenroTia.adTempus.WebConsole.runjob" %>
<%@ Register Src="~/JobVariableValueEntry.ascx" TagPrefix="uc" TagName="JobVariableValueEntry" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <h2>Run <%: Job.FullyQualifiedName %></h2>
    <asp:Repeater ID="variableList" runat="server">
        <HeaderTemplate><table class="Details"><tr><th>Variable</th><th>Value for this run</th></tr></HeaderTemplate>
        <ItemTemplate><uc:JobVariableValueEntry ID="variableEntry" runat="server" DataItem='<%# Container.DataItem %>' /></ItemTemplate>
        <FooterTemplate></table></FooterTemplate>
    </asp:Repeater>
    <asp:Button ID="btnRun" runat="server" Text="Run" />
</asp:Content>
