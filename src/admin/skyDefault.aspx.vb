'登录后的首页：按用户身份显示菜单（SkyMenu.Np 含身份编号的项目；PiD=0 的项目为分组标题），当前用户、学期和退出链接。
Public Class SkyDefault
    Inherits PriteTecSoft

    Protected WithEvents LiteralSchool As Literal
    Protected WithEvents LiteralUser As Literal
    Protected WithEvents LiteralTerm As Literal
    Protected WithEvents LiteralMenu As Literal

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Must run before the Session values below are read.
        SkyUserJWCLogin()
        Dim UserType As String = Session(SkyUserType).ToString
        LiteralSchool.Text = Session(SchoolName).ToString
        ' Choose picks by a 1-based index: "1" gives 学生, "2" gives 教师, "3" gives 管理员.
        LiteralUser.Text = Server.HtmlEncode(Session(SkyUserName).ToString) & "（" & Choose(CInt(UserType), "学生", "教师", "管理员") & "）"
        LiteralTerm.Text = Server.HtmlEncode(SkyToolNull(Session(SkyTermName)))

        Dim Menu As DataTable = New Sky.Education.Data.SkyData().DataskyDataCreateDT( _
            "Select * From SkyMenu Where Np Like @p0 Order by ShowID Asc, ID Asc", "SkyMenu", "%" & UserType & "%")
        Dim Html As New System.Text.StringBuilder
        ' The query result is filtered and sorted in memory. An item is shown only under its
        ' group, whose ID is its PiD, so an item whose group row is not visible to this user type
        ' is not shown.
        For Each Group As DataRow In Menu.Select("PiD=0", "ShowID Asc, ID Asc")
            Html.Append("<p><b>" & Group("NName").ToString & "</b><br>")
            For Each Item As DataRow In Menu.Select("PiD=" & Group("ID").ToString, "ShowID Asc, ID Asc")
                Html.Append("&nbsp;<a href=""" & Item("NUrl").ToString & """ target=""" & Item("NTarget").ToString & """ title=""" & Item("NtoolTip").ToString & """>" & Item("NName").ToString & "</a><br>")
            Next
            Html.Append("</p>")
        Next
        LiteralMenu.Text = Html.ToString
    End Sub

End Class
