Option Strict On
Option Explicit On

Partial Public Class BasicCustomerGridPage

    '''<summary>
    '''DataGrid1 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生。
    '''修改將會遺失。
    '''</remarks>
    Protected WithEvents DataGrid1 As Global.System.Web.UI.WebControls.DataGrid
End Class
