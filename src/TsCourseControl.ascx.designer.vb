Partial Public Class TsCourseControl

    '''<summary>
    '''LiteralSchoolName 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralSchoolName As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralInfo 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralInfo As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralName 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralName As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralTerm 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralTerm As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralTermName 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralTermName As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs11 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs12 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs12 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs13 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs13 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs14 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs14 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs15 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs15 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs16 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs16 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs21 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs21 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs31 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs31 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs41 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs41 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs22 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs22 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs32 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs32 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs23 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs23 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs33 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs33 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs24 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs24 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs34 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs34 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs25 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs25 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs35 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs35 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs26 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs26 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs36 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs36 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs17 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs17 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs27 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs27 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs37 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs37 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs18 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs18 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs28 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs28 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs38 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs38 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs51 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs51 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs42 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs42 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs52 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs52 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs43 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs43 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs53 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs53 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs44 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs44 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs45 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs45 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs46 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs46 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs47 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs47 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs48 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs48 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs61 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs61 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs62 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs62 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs63 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs63 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs54 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs54 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs64 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs64 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs55 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs55 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs65 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs65 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs56 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs56 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs66 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs66 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs57 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs57 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs67 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs67 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs58 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs58 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs68 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs68 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs78 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs78 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs71 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs71 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs72 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs72 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs73 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs73 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs74 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs74 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs75 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs75 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs76 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs76 As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LitTs77 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTs77 As Global.System.Web.UI.WebControls.Literal

End Class
