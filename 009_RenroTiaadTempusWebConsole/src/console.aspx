<%@ Page Title="adTempus Console" Language="VB" MasterPageFile="~/SiteMaster.master" AutoEventWireup="false" CodeBehind="console.aspx.vb" Inherits="RenroTia.adTempus.WebConsole.console" %>
<%@ Register Src="~/JobList.ascx" TagPrefix="uc" TagName="JobList" %>
<%@ Register Src="~/Alerts.ascx" TagPrefix="uc" TagName="Alerts" %>
<%@ Register Src="~/FailedJobs.ascx" TagPrefix="uc" TagName="FailedJobs" %>
<%@ Register Src="~/JobMonitor.ascx" TagPrefix="uc" TagName="JobMonitor" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <div class="Tree"><telerik:RadTreeView ID="RadTreeView1" runat="server" /></div>
    <div class="Main">
        <uc:JobList ID="joblist1" runat="server" Visible="false" />
        <uc:Alerts ID="alertsPanel" runat="server" Visible="false" />
        <uc:FailedJobs ID="failedJobsPanel" runat="server" Visible="false" />
        <uc:JobMonitor ID="jobMonitorPanel" runat="server" Visible="false" />
    </div>
    <div class="Footer">
        <telerik:RadButton ID="btnRefresh" runat="server" Text="Refresh" />
        Server time: <asp:Literal ID="serverTime" runat="server" />
    </div>
    <asp:Timer ID="Timer1" runat="server" Interval="60000" />
</asp:Content>
