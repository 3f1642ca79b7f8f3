<%@ Page Title="Terminate Run" Language="VB" MasterPageFile="~/DialogMaster.Master" AutoEventWireup="false" CodeBehind="terminatejob.aspx.vb" Inherits="RenroTia.adTempus.WebConsole.terminatejob" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <h2>Terminate run <%: Instance.InstanceID %> of <%: Instance.Job.FullyQualifiedName %>?</h2>
    <asp:Button ID="btnTerminate" runat="server" Text="Terminate" />
</asp:Content>
