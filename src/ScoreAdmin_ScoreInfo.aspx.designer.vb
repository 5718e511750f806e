Option Strict On
Option Explicit On

Partial Public Class ScoreAdmin_ScoreInfo

    '''<summary>
    '''LitTitle 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitTitle As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralFY 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralFY As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''DataArtList 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DataArtList As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''LitFc 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LitFc As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''TextBox1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TextBox1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''BtnSearch 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents BtnSearch As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''LiteralScript 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralScript As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralNum 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralNum As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralClass 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralClass As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralTerm 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralTerm As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralTeacher 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralTeacher As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralfName 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralfName As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralYx 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralYx As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''BtnSave 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents BtnSave As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''BtnSave1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents BtnSave1 As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''DrpSScore 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DrpSScore As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Button1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Button1 As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''Button2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Button2 As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''Button3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Button3 As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''Button4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Button4 As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''DrpSScore2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DrpSScore2 As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DrpSScore1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DrpSScore1 As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''TxtPs 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtPs As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtZy 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtZy As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtQZ 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtQZ As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtQM 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtQM As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtSet 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtSet As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxTCC 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxTCC As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''LiteralInfo 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralInfo As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LSelectAll 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LSelectAll As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LnkBAdd 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LnkBAdd As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''LnkBModify 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LnkBModify As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''LnkBDelete 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LnkBDelete As Global.System.Web.UI.WebControls.LinkButton
End Class
