Option Strict On
Option Explicit On


Partial Public Class MessageList

    '''<summary>
    '''radAjaxManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radAjaxManager1 As Global.Telerik.Web.UI.RadAjaxManagerProxy

    '''<summary>
    '''MessageListToolBar control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents MessageListToolBar As Global.Telerik.Web.UI.RadToolBar

    '''<summary>
    '''btnViewMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnViewMessage As Global.Telerik.Web.UI.RadToolBarButton

    '''<summary>
    '''btnAcknowledgeMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btnAcknowledgeMessage As Global.Telerik.Web.UI.RadToolBarButton

    '''<summary>
    '''messageGrid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents messageGrid As Global.Telerik.Web.UI.RadGrid

    '''<summary>
    '''radMessageGridClickedRowIndex control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radMessageGridClickedRowIndex As Global.System.Web.UI.HtmlControls.HtmlInputHidden
End Class
