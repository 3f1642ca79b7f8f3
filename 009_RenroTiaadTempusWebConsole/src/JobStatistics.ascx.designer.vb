Option Strict On
Option Explicit On


Partial Public Class JobStatistics

    '''<summary>
    '''statisticsPanel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents statisticsPanel As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''totalExecutions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents totalExecutions As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''totalExecutionTime control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents totalExecutionTime As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''averageExecutionTimeDisplay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents averageExecutionTimeDisplay As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''totalprocessorTime control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents totalprocessorTime As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''averageprocessorTimeDisplay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents averageprocessorTimeDisplay As Global.System.Web.UI.WebControls.Literal
End Class
