<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="JobMonitor.ascx.vb" Inherits="RenroTia.adTempus.WebConsole.JobMonitor" %>
<%@ Register Src="~/InstanceList.ascx" TagPrefix="uc" TagName="InstanceList" %>
<h2>Job Monitor</h2>
<asp:CheckBox ID="cbShowActive" runat="server" Text="Running" Checked="true" AutoPostBack="true" />
<asp:CheckBox ID="cbShowPast" runat="server" Text="Past" Checked="true" AutoPostBack="true" />
<asp:DropDownList ID="pastTimeSelector" runat="server" AutoPostBack="true" />
<asp:CheckBox ID="cbShowNext" runat="server" Text="Next" Checked="true" AutoPostBack="true" />
<asp:DropDownList ID="futureTimeSelector" runat="server" AutoPostBack="true" />
<uc:InstanceList ID="instanceList1" runat="server" ShowJobName="true" />
