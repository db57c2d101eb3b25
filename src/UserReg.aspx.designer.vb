Option Strict On
Option Explicit On

Partial Public Class WebForm2

    '''<summary>
    '''TxtAdminId 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtAdminId As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtAdminPwd 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtAdminPwd As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtAdminPwd1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtAdminPwd1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtSiteName 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtSiteName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtSiteUrl 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtSiteUrl As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtSiteInfor 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtSiteInfor As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''BtOk 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents BtOk As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''RequiredFieldValidator1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents RequiredFieldValidator1 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''RequiredFieldValidator2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents RequiredFieldValidator2 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''RequiredFieldValidator3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents RequiredFieldValidator3 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''RequiredFieldValidator4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents RequiredFieldValidator4 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''RequiredFieldValidator5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents RequiredFieldValidator5 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''RequiredFieldValidator6 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents RequiredFieldValidator6 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''CompareValidator1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents CompareValidator1 As Global.System.Web.UI.WebControls.CompareValidator

    '''<summary>
    '''TxtAdminEmail 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtAdminEmail As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RequiredFieldValidator7 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents RequiredFieldValidator7 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''RegularExpressionValidator1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents RegularExpressionValidator1 As Global.System.Web.UI.WebControls.RegularExpressionValidator

    '''<summary>
    '''ValidationSummary1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents ValidationSummary1 As Global.System.Web.UI.WebControls.ValidationSummary

    '''<summary>
    '''ReUrl 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents ReUrl As Global.System.Web.UI.WebControls.RegularExpressionValidator

    '''<summary>
    '''ReAdminId 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents ReAdminId As Global.System.Web.UI.WebControls.RegularExpressionValidator

    '''<summary>
    '''PnReg 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents PnReg As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''LbRegOK 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它之前请先将设计器移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents LbRegOK As Global.System.Web.UI.WebControls.Label
End Class
