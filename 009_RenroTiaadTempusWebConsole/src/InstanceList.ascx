<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="InstanceList.ascx.vb" Inherits="RenroTia.adTempus.WebConsole.InstanceList" %>
<telerik:RadToolBar ID="InstanceListToolBar" runat="server">
    <telerik:RadToolBarButton ID="btnViewInstance" runat="server" Text="View Run..." Target="_blank" />
    <telerik:RadToolBarButton ID="btnAcknowledgeInstance" runat="server" Text="Acknowledge" CommandName="AcknowledgeInstance" />
    <telerik:RadToolBarButton ID="btnTerminateInstance" runat="server" Text="Terminate..." Target="_blank" />
    <telerik:RadToolBarButton ID="btnForceExecution" runat="server" Text="Start Now" CommandName="ForceExecution" />
</telerik:RadToolBar>
<telerik:RadGrid ID="instanceGrid" runat="server" DataKeyNames="Identity">
    <Columns>
        <telerik:GridBoundColumn DataField="Icon" />
        <telerik:GridBoundColumn DataField="JobName" HeaderText="Job" HtmlEncode="true" />
        <telerik:GridBoundColumn DataField="InstanceID" HeaderText="Run" />
        <telerik:GridBoundColumn DataField="Status" HeaderText="Status" HtmlEncode="true" />
        <telerik:GridBoundColumn DataField="StartTime" HeaderText="Started" />
        <telerik:GridBoundColumn DataField="FinishTime" HeaderText="Finished" />
        <telerik:GridBoundColumn DataField="LastStep" HeaderText="Step" />
        <telerik:GridBoundColumn DataField="LastCheckpoint" HeaderText="Checkpoint" HtmlEncode="true" />
        <telerik:GridBoundColumn DataField="ComputerName" HeaderText="Computer" HtmlEncode="true" />
    </Columns>
</telerik:RadGrid>
