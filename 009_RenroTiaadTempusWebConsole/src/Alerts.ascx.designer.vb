Option Strict On
Option Explicit On


Partial Public Class Alerts

    '''<summary>
    '''Control radajaxmanagerproxy1.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radajaxmanagerproxy1 As Global.Telerik.Web.UI.RadAjaxManagerProxy

    '''<summary>
    '''Control contentPanel.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents contentPanel As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''Control btnAcknowledgeAll.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAcknowledgeAll As Global.Telerik.Web.UI.RadButton

    '''<summary>
    '''Control messageList1.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents messageList1 As Global.RenroTia.adTempus.WebConsole.MessageList

    '''<summary>
    '''Control LoadingPanel1.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LoadingPanel1 As Global.Telerik.Web.UI.RadAjaxLoadingPanel
End Class
