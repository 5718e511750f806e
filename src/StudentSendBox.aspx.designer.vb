Option Strict On
Option Explicit On


Partial Public Class StudentSendBox

    '''<summary>
    '''LitFc 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitFc As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''TextBox1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TextBox1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''BtnSearch 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents BtnSearch As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''LiteralScript 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralScript As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''TxtTitle 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtTitle As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtInfo 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtInfo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''BtnSend 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents BtnSend As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''ListUser 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents ListUser As Global.System.Web.UI.WebControls.ListBox

    '''<summary>
    '''EasyMail_To 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents EasyMail_To As Global.System.Web.UI.WebControls.TextBox
End Class
