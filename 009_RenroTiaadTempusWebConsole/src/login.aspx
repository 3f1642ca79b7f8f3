<%@ Page Title="Log in - adTempus Console" Language="VB" MasterPageFile="~/SiteMaster.master" AutoEventWireup="false" CodeBehind="login.aspx.vb" Inherits="RenroTia.adTempus.WebConsole.login" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <h2>Log in</h2>
    <table class="Details">
        <tr><th>Server</th><td><asp:TextBox ID="serverNameBox" runat="server" /></td></tr>
        <tr><th>User name</th><td><asp:TextBox ID="userNameBox" runat="server" /></td></tr>
        <tr><th>Password</th><td><asp:TextBox ID="passwordBox" runat="server" TextMode="Password" /></td></tr>
    </table>
    <asp:Button ID="btnLogin" runat="server" Text="Log in" />
</asp:Content>
