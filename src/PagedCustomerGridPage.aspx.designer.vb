Option Strict On
Option Explicit On

Partial Public Class PagedCustomerGridPage

    '''<summary>
    '''btnFirst 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生。
    '''修改將會遺失。
    '''</remarks>
    Protected WithEvents btnFirst As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnPrevious 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生。
    '''修改將會遺失。
    '''</remarks>
    Protected WithEvents btnPrevious As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''dropPages 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生。
    '''修改將會遺失。
    '''</remarks>
    Protected WithEvents dropPages As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Label1 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生。
    '''修改將會遺失。
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''txtPages 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生。
    '''修改將會遺失。
    '''</remarks>
    Protected WithEvents txtPages As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''btnNext 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生。
    '''修改將會遺失。
    '''</remarks>
    Protected WithEvents btnNext As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnLast 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生。
    '''修改將會遺失。
    '''</remarks>
    Protected WithEvents btnLast As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''DataGrid1 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生。
    '''修改將會遺失。
    '''</remarks>
    Protected WithEvents DataGrid1 As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''Navigation 控制項。
    '''</summary>
    '''<remarks>
    '''自動產生。
    '''修改將會遺失。
    '''</remarks>
    Protected WithEvents Navigation As Global.System.Web.UI.WebControls.Button
End Class
