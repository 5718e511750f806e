Partial Public Class Admin_CourseType

    '''<summary>
    '''LitTitle control.
    '''</summary>
    Protected WithEvents LitTitle As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralFY control.
    '''</summary>
    Protected WithEvents LiteralFY As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''DataArtList control.
    '''</summary>
    Protected WithEvents DataArtList As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''LitFc control.
    '''</summary>
    Protected WithEvents LitFc As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''TextBox1 control.
    '''</summary>
    Protected WithEvents TextBox1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''BtnSearch control.
    '''</summary>
    Protected WithEvents BtnSearch As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''LiteralScript control.
    '''</summary>
    Protected WithEvents LiteralScript As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LSelectAll control.
    '''</summary>
    Protected WithEvents LSelectAll As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LnkBAdd control.
    '''</summary>
    Protected WithEvents LnkBAdd As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''LnkBModify control.
    '''</summary>
    Protected WithEvents LnkBModify As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''LnkBDelete control.
    '''</summary>
    Protected WithEvents LnkBDelete As Global.System.Web.UI.WebControls.LinkButton
End Class
