<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="NavigationTree.ascx.vb" Inherits="RenroTia.adTempus.WebConsole.NavigationTree" %>
<telerik:RadTreeView ID="RadTreeView1" runat="server" />
