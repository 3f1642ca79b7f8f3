Option Strict On
Option Explicit On


Partial Public Class InstanceList

    '''<summary>
    '''radAjaxManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radAjaxManager1 As Global.Telerik.Web.UI.RadAjaxManagerProxy

    '''<summary>
    '''InstanceListToolBar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents InstanceListToolBar As Global.Telerik.Web.UI.RadToolBar

    '''<summary>
    '''btnViewInstance control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnViewInstance As Global.Telerik.Web.UI.RadToolBarButton

    '''<summary>
    '''btnAcknowledgeInstance control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAcknowledgeInstance As Global.Telerik.Web.UI.RadToolBarButton

    '''<summary>
    '''btnTerminateInstance control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnTerminateInstance As Global.Telerik.Web.UI.RadToolBarButton

    '''<summary>
    '''btnForceExecution control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnForceExecution As Global.Telerik.Web.UI.RadToolBarButton

    '''<summary>
    '''instanceGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents instanceGrid As Global.Telerik.Web.UI.RadGrid

    '''<summary>
    '''radInstanceGridClickedRowIndex control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radInstanceGridClickedRowIndex As Global.System.Web.UI.HtmlControls.HtmlInputHidden
End Class
