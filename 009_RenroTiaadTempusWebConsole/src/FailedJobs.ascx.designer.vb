Option Strict On
Option Explicit On


Partial Public Class FailedJobs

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
    '''Control cbIncludeWarning.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbIncludeWarning As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''Control btnAcknowledgeAll.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAcknowledgeAll As Global.Telerik.Web.UI.RadButton

    '''<summary>
    '''Control instanceList1.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents instanceList1 As Global.RenroTia.adTempus.WebConsole.InstanceList

    '''<summary>
    '''Control LoadingPanel1.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LoadingPanel1 As Global.Telerik.Web.UI.RadAjaxLoadingPanel
End Class
