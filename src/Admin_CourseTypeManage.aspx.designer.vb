Partial Public Class Admin_CourseTypeManage

    '''<summary>
    '''LiteralScript control.
    '''</summary>
    Protected WithEvents LiteralScript As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''Literaltitle control.
    '''</summary>
    Protected WithEvents Literaltitle As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''btnSubmit control.
    '''</summary>
    Protected WithEvents btnSubmit As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''txtID control.
    '''</summary>
    Protected WithEvents txtID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtName control.
    '''</summary>
    Protected WithEvents txtName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtInfo control.
    '''</summary>
    Protected WithEvents txtInfo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''txtShowID control.
    '''</summary>
    Protected WithEvents txtShowID As Global.System.Web.UI.WebControls.TextBox
End Class
