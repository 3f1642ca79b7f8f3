<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="FailedJobs.ascx.vb" Inherits="RenroTia.adTempus.WebConsole.FailedJobs" %>
<%@ Register Src="~/InstanceList.ascx" TagPrefix="uc" TagName="InstanceList" %>
<h2>Failed Jobs</h2>
<asp:CheckBox ID="cbIncludeWarning" runat="server" Text="Include warnings" AutoPostBack="true" />
<telerik:RadButton ID="btnAcknowledgeAll" runat="server" Text="Acknowledge All" />
<uc:InstanceList ID="instanceList1" runat="server" ShowJobName="true" />
