Option Strict On
Option Explicit On

Partial Public Class ExamPapersInfo

    '''<summary>
    '''LiteralScript 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralScript As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''DropTerm 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DropTerm As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DrpYx 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DrpYx As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DrpBj 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DrpBj As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DrpExamSort 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DrpExamSort As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DrpExamGrade 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DrpExamGrade As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''ChkIsAudate 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents ChkIsAudate As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''TxtSTime 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtSTime As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtETime 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtETime As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtNeedTime 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtNeedTime As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtPapersName 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtPapersName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''DrpCourse 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DrpCourse As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DrpExamType 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DrpExamType As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''ChkDefaultScore 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents ChkDefaultScore As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''TxtScore 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtScore As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtContextNum1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtContextNum1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtContextNum2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtContextNum2 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtContextNum3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtContextNum3 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtContextNum4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtContextNum4 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtContextNum5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtContextNum5 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtInfoNum1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtInfoNum1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtInfoNum2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtInfoNum2 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtInfoNum3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtInfoNum3 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtInfoNum4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtInfoNum4 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtInfoNum5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtInfoNum5 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtCorse 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtCorse As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''DrpTerm 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents DrpTerm As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''TxtCorse1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtCorse1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtCorse2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtCorse2 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtCorse3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtCorse3 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtCorse4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtCorse4 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtCorse5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents TxtCorse5 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''BtnSave 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents BtnSave As Global.System.Web.UI.WebControls.Button
End Class
