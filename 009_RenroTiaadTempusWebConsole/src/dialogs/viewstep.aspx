<%@ Page Title="Step" Language="VB" MasterPageFile="~/DialogMaster.Master" AutoEventWireup="false" CodeBehind="viewstep.aspx.vb" Inherits="RenroTia.adTempus.WebConsole.viewstep" %>
<%@ Register Src="~/CapturedFileList.ascx" TagPrefix="uc" TagName="CapturedFileList" %>
<asp:Content ContentPlaceHolderID="MainContent" runat="server">
    <h2>Step <%: HistoryStep.StepNumber %> <%: HistoryStep.StepDescription %></h2>
    <table class="Details">
        <tr><th>Status</th><td><%: JobStatusHelpers.GetJobStatusDescription(HistoryStep.Status) %></td></tr>
        <tr><th>Started</th><td><%: DateTimeHandling.DateString(HistoryStep.ExecutionStart) %></td></tr>
        <tr><th>Finished</th><td><%: DateTimeHandling.DateString(HistoryStep.ExecutionFinish) %></td></tr>
        <tr><th>Result</th><td><%: HistoryStep.Result %></td></tr>
        <tr><th>Checkpoint</th><td><%: HistoryStep.Checkpoint %></td></tr>
    </table>
    <h3>Captured Files</h3>
    <uc:CapturedFileList ID="fileList" runat="server" />
</asp:Content>
