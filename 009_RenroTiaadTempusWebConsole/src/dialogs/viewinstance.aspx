<%@ Page Title="Run" Language="VB" MasterPageFile="~/DialogMaster.Master" AutoEventWireup="false" CodeBehind="viewinstance.aspx.vb" Inherits="RenroTia.adTempus.WebConsole.viewinstance" %>
<%@ Register Src="~/InstanceStepList.ascx" TagPrefix="uc" TagName="InstanceStepList" %>
<%@ Register Src="~/CapturedFileList.ascx" TagPrefix="uc" TagName="CapturedFileList" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <h2>Run <%: Instance.InstanceID %> of <%: Instance.Job.FullyQualifiedName %></h2>
    <table class="Details">
        <tr><th>Status</th><td><%: JobStatusHelpers.GetJobStatusDescription(Instance.Status) %></td></tr>
        <tr><th>Started</th><td><%: DateTimeHandling.DateString(Instance.ExecutionStart) %></td></tr>
        <tr><th>Finished</th><td><%: DateTimeHandling.DateString(Instance.ExecutionFinish) %></td></tr>
        <tr><th>Computer</th><td><%: Instance.ComputerNameOrAgentName %></td></tr>
        <tr><th>Checkpoint</th><td><%: Instance.LastCheckpoint %></td></tr>
    </table>
    <h3>Steps</h3>
    <uc:InstanceStepList ID="stepList" runat="server" />
    <h3>Captured Files</h3>
    <uc:CapturedFileList ID="fileList" runat="server" />
</asp:Content>
