<%@ Control Language="VB" AutoEventWireup="false" CodeBehind="JobVariableValueEntry.ascx.vb" Inherits="RenroTia.adTempus.WebConsole.JobVariableValueEntry" %>
<tr>
    <th><asp:Literal ID="variableNameControl" runat="server" Mode="Encode" Text='<%# Variable.VariableName %>' /></th>
    <td><telerik:RadTextBox ID="newValue" runat="server" />
        <asp:Literal ID="variableOIDControl" runat="server" Visible="false" Text='<%# Variable.OID %>' />
        <asp:Literal ID="variableTypeControl" runat="server" Visible="false" Text='<%# Variable.VariableType %>' /></td>
</tr>
