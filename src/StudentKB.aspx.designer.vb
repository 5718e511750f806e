Option Strict On
Option Explicit On

Partial Public Class StudentKB

    '''<summary>
    '''TsCourseControl1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected TsCourseControl1 As Global.PriteTec.TsCourseControl

    '''<summary>
    '''LiteralScript 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents LiteralScript As Global.System.Web.UI.WebControls.Literal
End Class
