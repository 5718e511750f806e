'登录：学生(1)、教师(2)按学号/编号或姓名，管理员(3)按用户名，密码相符后写入各页面检查的Session，记录登录日志，进入首页。
Public Class SkyLogin
    Inherits PriteTecSoft

    Protected WithEvents RadUserType As RadioButtonList
    Protected WithEvents TxtUser As TextBox
    Protected WithEvents TxtPwd As TextBox
    Protected WithEvents BtnLogin As Button
    Protected WithEvents LiteralScript As Literal

    Private Sub BtnLogin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLogin.Click
        Dim Data As New Sky.Education.Data.SkyData
        Dim UserType As String = RadUserType.SelectedValue
        Dim TableName As String = "SkyAdmin"
        Dim SQL As String = "Select * From SkyAdmin Where UserName=@p0 And UserPwd=@p1"
        If UserType = "1" Then TableName = "SkyStudent"
        If UserType = "2" Then TableName = "SkyTeacher"
        ' Students and teachers may type either their number or their name; the same @p0 is
        ' compared with both.
        If UserType <> "3" Then SQL = "Select * From " & TableName & " Where (UserID=@p0 Or UserName=@p0) And UserPwd=@p1"
        ' The user box is trimmed but the password is passed as typed.
        Dim User As DataTable = Data.DataskyDataCreateDT(SQL, TableName, TxtUser.Text.Trim, TxtPwd.Text)
        If User.Rows.Count = 0 Then
            LiteralScript.Text = SkyToolAlertMessage("用户名或密码错误，请重新输入！")
            Exit Sub
        End If

        Dim Row As DataRow = User.Rows(0)
        ' The first administrator row by ID supplies the school name and SPage for every user
        ' type; Rows(0) throws if SkyAdmin is empty.
        Dim Admin As DataRow = SkyDataCreateDT("Select top 1 * From SkyAdmin Order By ID", "SkyAdmin").Rows(0)
        Dim Term As DataTable = SkyDataCreateDT("Select * From SkyTerm Where SkyMain=1", "SkyTerm")
        Session(SchoolName) = SkyToolDBNull(Admin("SchoolName"))
        Session(SkySpage) = Admin("SPage")
        ' With no default term, SkyTermIDInfo stays "0" and SkyTermName is not set.
        Session(SkyTermIDInfo) = "0"
        If Term.Rows.Count <> 0 Then
            Session(SkyTermIDInfo) = Term.Rows(0)("ID").ToString
            Session(SkyTermName) = Term.Rows(0)("SkyTerm").ToString
        End If
        ' Administrators are identified by UserName and the others by UserID. Only students get a
        ' class in the Session.
        Session(SkyUserID) = Row(IIf(UserType = "3", "UserName", "UserID")).ToString
        Session(SkyUserName) = Row("UserName").ToString
        Session(SkyUserType) = UserType
        If UserType = "1" Then Session(SkyClassID) = Row("SkyClass").ToString

        ' The log's result is not checked, so a failed insert does not stop the login. The time is
        ' Now formatted in the server's current culture.
        Data.DataskyDataSqlOpr("Insert Into SkyLoginLog (UserID, UserName, UserType, SkyTime, SkyIP) Values (@p0, @p1, @p2, @p3, @p4)", _
            Session(SkyUserID), Session(SkyUserName), CInt(UserType), Now.ToString, Request.UserHostAddress)
        ' The relative address resolves inside the admin folder of the login page.
        Response.Redirect("skyDefault.aspx")
    End Sub

End Class
