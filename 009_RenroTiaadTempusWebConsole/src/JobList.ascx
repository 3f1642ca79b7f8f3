<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="JobList.ascx.vb" Inherits="RenroTia.adTempus.WebConsole.JobList" %>
<%@ Register Src="~/InstanceList.ascx" TagPrefix="uc" TagName="InstanceList" %>
<%@ Register Src="~/MessageList.ascx" TagPrefix="uc" TagName="MessageList" %>
<%@ Register Src="~/JobStatistics.ascx" TagPrefix="uc" TagName="JobStatistics" %>
<telerik:RadToolBar ID="JobListToolBar" runat="server">
    <telerik:RadToolBarButton ID="btnRunjob" runat="server" Text="Run Job..." Target="_blank" />
</telerik:RadToolBar>
<telerik:RadGrid ID="jobGrid" runat="server" DataKeyNames="OID">
    <Columns>
        <telerik:GridBoundColumn DataField="Icon" />
        <telerik:GridBoundColumn DataField="Name" HeaderText="Job" HtmlEncode="true" />
        <telerik:GridBoundColumn DataField="Status" HeaderText="Status" HtmlEncode="true" />
        <telerik:GridBoundColumn DataField="LastStart" HeaderText="Last Start" />
        <telerik:GridBoundColumn DataField="LastFinish" HeaderText="Last Finish" />
        <telerik:GridBoundColumn DataField="NextStart" HeaderText="Next Start" />
    </Columns>
</telerik:RadGrid>
<h3>History</h3>
<uc:InstanceList ID="instanceList1" runat="server" />
<h3>Messages</h3>
<uc:MessageList ID="messageList1" runat="server" />
<h3>Statistics</h3>
<uc:JobStatistics ID="statisticsPanel" runat="server" />
