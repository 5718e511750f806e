Option Strict On
Option Explicit On


Partial Public Class ExamScoreInfo

    '''<summary>
    '''LiteralScript 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralScript As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralInfo 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralInfo As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralSL 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralSL As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralZF 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralZF As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralScore 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralScore As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralTime 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralTime As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralTrueP 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralTrueP As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralFalseP 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralFalseP As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralSystemInfo 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralSystemInfo As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralUserID 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralUserID As Global.System.Web.UI.WebControls.Literal
End Class
