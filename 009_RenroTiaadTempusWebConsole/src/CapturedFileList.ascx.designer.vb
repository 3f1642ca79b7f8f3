Option Strict On
Option Explicit On

Partial Public Class CapturedFileList

    '''<summary>
    '''Control radAjaxManager1.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents radAjaxManager1 As Global.Telerik.Web.UI.RadAjaxManagerProxy

    '''<summary>
    '''Control capturedFileGrid.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents capturedFileGrid As Global.Telerik.Web.UI.RadGrid
End Class
