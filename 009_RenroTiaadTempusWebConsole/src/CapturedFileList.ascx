<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="CapturedFileList.ascx.vb" Inherits="RenroTia.adTempus.WebConsole.CapturedFileList" %>
<telerik:RadGrid ID="capturedFileGrid" runat="server" DataKeyNames="OID">
    <Columns>
        <telerik:GridBoundColumn DataField="FileNameWithLink" HeaderText="File" />
        <telerik:GridBoundColumn DataField="StepDescription" HeaderText="Step" HtmlEncode="true" />
        <telerik:GridBoundColumn DataField="LastModified" HeaderText="Modified" />
        <telerik:GridBoundColumn DataField="OriginalLocation" HeaderText="Captured From" HtmlEncode="true" />
        <telerik:GridBoundColumn DataField="FileSize" HeaderText="Size" />
    </Columns>
</telerik:RadGrid>
