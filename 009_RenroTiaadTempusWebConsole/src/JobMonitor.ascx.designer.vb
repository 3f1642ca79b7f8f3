Option Strict On
Option Explicit On


Partial Public Class JobMonitor

    '''<summary>
    '''radajaxmanagerproxy1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radajaxmanagerproxy1 As Global.Telerik.Web.UI.RadAjaxManagerProxy

    '''<summary>
    '''contentPanel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents contentPanel As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''cbShowActive control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbShowActive As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''cbShowPast control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbShowPast As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''pastTimeSelector control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pastTimeSelector As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cbShowNext control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbShowNext As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''futureTimeSelector control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents futureTimeSelector As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''instanceList1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents instanceList1 As Global.RenroTia.adTempus.WebConsole.InstanceList

    '''<summary>
    '''LoadingPanel1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents LoadingPanel1 As Global.Telerik.Web.UI.RadAjaxLoadingPanel
End Class
