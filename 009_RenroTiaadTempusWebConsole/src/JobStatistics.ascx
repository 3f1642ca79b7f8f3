<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="JobStatistics.ascx.vb" Inherits="RenroTia.adTempus.WebConsole.JobStatistics" %>
<asp:Panel ID="statisticsPanel" runat="server" Visible="false">
    <table class="Details">
        <tr><th>Runs</th><td><asp:Literal ID="totalExecutions" runat="server" Text='<%# JobStatus.TotalExecutions %>' /></td></tr>
        <tr><th>Total run time</th><td><asp:Literal ID="totalExecutionTime" runat="server" Text='<%# DateTimeHandling.FormatSeconds(CInt(JobStatus.TotalTime)) %>' /></td></tr>
        <tr><th>Average run time</th><td><asp:Literal ID="averageExecutionTimeDisplay" runat="server" Text='<%# AverageExecutionTime %>' /></td></tr>
        <tr><th>Total processor time</th><td><asp:Literal ID="totalprocessorTime" runat="server" Text='<%# DateTimeHandling.FormatTimespan(TimeSpan.FromMilliseconds(JobStatus.UserModeTime + JobStatus.KernelModeTime)) %>' /></td></tr>
        <tr><th>Average processor time</th><td><asp:Literal ID="averageprocessorTimeDisplay" runat="server" Text='<%# AverageProcessorTime %>' /></td></tr>
    </table>
</asp:Panel>
