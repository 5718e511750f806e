Option Strict On
Option Explicit On

Partial Public Class DocumentListT

    '''<summary>
    '''Literal1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Literal1 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Btnall 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Btnall As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''btnimg 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents btnimg As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''Btnswf 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Btnswf As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''btnavi 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents btnavi As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''btnother 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents btnother As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''TxtFileType 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtFileType As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''Literalall 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Literalall As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''btnUpload 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents btnUpload As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''DataShow 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DataShow As Global.System.Web.UI.WebControls.DataList

    '''<summary>
    '''DrpPage 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DrpPage As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''btnxixin 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents btnxixin As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''LiteralCss 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralCss As Global.System.Web.UI.WebControls.Literal
End Class
