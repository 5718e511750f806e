Option Strict On
Option Explicit On

Partial Public Class ExamPapersShow

    '''<summary>
    '''LiteralScript 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralScript As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralContext 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralContext As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralNav 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralNav As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralTitle 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralTitle As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Literalterm 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Literalterm As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralYx 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralYx As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralTime 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralTime As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralGrade 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralGrade As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralCourse 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralCourse As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralClass 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralClass As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralScore 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralScore As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralType 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralType As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralSTime 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralSTime As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralETime 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralETime As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralHide 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralHide As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralBtn 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralBtn As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralDivStime 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralDivStime As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralDivEtime 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralDivEtime As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralDivSytime 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralDivSytime As Global.System.Web.UI.WebControls.Literal
End Class
