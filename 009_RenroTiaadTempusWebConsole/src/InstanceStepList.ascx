<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="InstanceStepList.ascx.vb" Inherits="RenroTia.adTempus.WebConsole.InstanceStepList" %>
<telerik:RadGrid ID="stepGrid" runat="server" DataKeyNames="OID">
    <Columns>
        <telerik:GridBoundColumn DataField="Icon" />
        <telerik:GridBoundColumn DataField="StepNumber" HeaderText="Step" />
        <telerik:GridBoundColumn DataField="StatusDescription" HeaderText="Status" HtmlEncode="true" />
        <telerik:GridBoundColumn DataField="ExecutionStart" HeaderText="Started" />
        <telerik:GridBoundColumn DataField="ExecutionFinish" HeaderText="Finished" />
        <telerik:GridBoundColumn DataField="Result" HeaderText="Result" />
        <telerik:GridBoundColumn DataField="LastCheckpoint" HeaderText="Checkpoint" HtmlEncode="true" />
    </Columns>
</telerik:RadGrid>
<% If SelectedStepOID IsNot Nothing Then %>
<a id="viewStepLink" href="<%: ViewStepURL & "&step=" & Server.UrlEncode(SelectedStepOID.ToString()) %>" target="_blank">View Step...</a>
<% End If %>
