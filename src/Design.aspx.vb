''' <summary>
''' An admin page for viewing and editing the settings kept in the first row of the SkyAdmin table.
''' On first load it binds the checkbox list to the SkyMainFunc rows in FID order and fills the text
''' boxes and radio buttons from that row. The SHave column holds one pipe-separated flag per
''' checkbox, matched by position, so loading and saving both rely on the FID ordering. On save,
''' BtnOk_Click builds an UPDATE and runs it only when the three numeric fields parse. After a
''' successful update it re-reads the row, stores its values in Session and Application state, and
''' then shows and logs the result.
''' </summary>
Public Class Admin_Design
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents RadYes As System.Web.UI.WebControls.RadioButton
    Protected WithEvents RadNo As System.Web.UI.WebControls.RadioButton
    Protected WithEvents BtnOk As System.Web.UI.WebControls.Button
    Protected WithEvents TxtSName As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtUserName As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtUserPwd As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtPage As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtEMail As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtEMailPwd As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtEMailSmtp As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtJSzhichi As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtBanquan As System.Web.UI.WebControls.TextBox
    Protected WithEvents ChkSelect As System.Web.UI.WebControls.CheckBoxList
    Protected WithEvents TxtTel As System.Web.UI.WebControls.TextBox
    Protected WithEvents TxtLic As System.Web.UI.WebControls.TextBox
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents txtstudent As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtteacher As System.Web.UI.WebControls.TextBox
    Private designerPlaceholderDeclaration As Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 该方法调用是 Web 窗体设计器所必需的
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub

#End Region
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Page.IsPostBack = False Then SkySQLErrorInit()
        '在此处放置初始化 Web 窗体页的用户代码
        SkyUserJWCLogin()
        ' Both login checks run on every request, postbacks included, and before any database
        ' read.
        SkyUserJWCLoginAdmin()
        If Page.IsPostBack = False Then
            ' A false return from the client-side function cancels the form submit, so BtnOk_Click
            ' is reached only when Js0451sky returns true.
            BtnOk.Attributes.Add("onclick", "return Js0451sky();")
            Dim SkyDs As New DataSet
            Dim SkySQL, SkyTable, SkyTmp As String
            Dim SkyTmpArray As String()
            Dim SkyI As Integer
            SkyTable = "SkyMainFunc"
            ' The FID order fixes each checkbox's position, and that position is the index into
            ' the SHave flag string.
            SkySQL = "Select * From " & SkyTable & " Order By FID Asc"
            SkyDs = SkyDataCreateDs(SkySQL, SkyTable)
            ChkSelect.DataSource = SkyDs
            ChkSelect.DataTextField = "Finfo"
            ChkSelect.DataValueField = "FID"
            ChkSelect.DataBind()
            SkyTable = "SkyAdmin"
            ' Only the first row by ID is used as the settings row; the save handler re-reads it
            ' with the same query.
            SkySQL = "Select top 1 * From " & SkyTable & " Order By ID Asc"
            SkyDs = SkyDataCreateDs(SkySQL, SkyTable)
            ' With no settings row, the controls keep their markup defaults and SHave is not
            ' applied.
            If SkyDs.Tables(SkyTable).Rows.Count <> 0 Then
                TxtSName.Text = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("SchoolName"))
                TxtUserName.Text = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("UserName"))
                TxtUserPwd.Text = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("UserPwd"))
                TxtPage.Text = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("SPage"))
                TxtTel.Text = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("Stel"))
                TxtEMail.Text = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("Semail"))
                TxtEMailPwd.Text = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("SPwd"))
                TxtEMailSmtp.Text = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("SSmtp"))
                TxtJSzhichi.Text = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("Sjishu"))
                TxtBanquan.Text = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("SBanquan"))
                txtstudent.Text = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("Sgstudent"))
                txtteacher.Text = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("Sgteacher"))
                TxtLic.Text = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("SLic"))
                SkyTmp = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("Sreg"))
                ' Only the exact value "0" selects No; any other value selects Yes.
                If SkyTmp = "0" Then
                    RadNo.Checked = True
                    RadYes.Checked = False
                Else
                    RadNo.Checked = False
                    RadYes.Checked = True
                End If
                SkyTmp = SkyToolDBNull(SkyDs.Tables(SkyTable).Rows(0).Item("SHave"))
                ' Example: SHave "1|0|1" with four checkboxes selects items 0 and 2 and clears
                ' item 1, and item 3 is cleared because it lies past the end of the array.
                SkyTmpArray = SkyTmp.Split("|")
                For SkyI = 0 To ChkSelect.Items.Count - 1
                    If SkyI >= SkyTmpArray.Length OrElse SkyTmpArray(SkyI) = "0" Then
                        ChkSelect.Items(SkyI).Selected = False
                    Else
                        ChkSelect.Items(SkyI).Selected = True
                    End If
                Next
                SkyDs.Dispose()
            End If
        End If
    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' The array holds indices 0 to 20, but only 1 to 15 are filled and used, each matching one
        ' SET clause below.
        Dim SkyTmp(20), SkyHave As String
        SkyTmp(1) = TxtUserName.Text.ToString
        SkyTmp(2) = TxtUserPwd.Text.ToString
        SkyTmp(3) = TxtSName.Text.ToString
        SkyTmp(4) = TxtPage.Text.ToString
        ' Sreg is stored as 1 or 0, the form the load code compares against.
        If RadYes.Checked = True Then
            SkyTmp(5) = "1"
        Else
            SkyTmp(5) = "0"
        End If

        SkyTmp(6) = TxtTel.Text.ToString
        SkyTmp(7) = TxtEMail.Text.ToString
        SkyTmp(8) = TxtEMailPwd.Text.ToString
        SkyTmp(9) = TxtEMailSmtp.Text.ToString
        SkyTmp(10) = TxtJSzhichi.Text.ToString
        SkyTmp(11) = TxtBanquan.Text.ToString
        Dim I As Integer
        SkyHave = ""
        ' Builds one flag per checkbox in list order, e.g. selected, unselected, selected gives
        ' "1|0|1|"; the trailing pipe is trimmed next. With no checkboxes the string stays empty.
        For I = 0 To ChkSelect.Items.Count - 1
            If ChkSelect.Items(I).Selected = True Then
                SkyHave += "1|"
            Else
                SkyHave += "0|"
            End If
        Next
        SkyTmp(12) = SkyHave.Trim("|")
        SkyTmp(13) = TxtLic.Text.ToString
        SkyTmp(14) = txtstudent.Text.ToString
        SkyTmp(15) = txtteacher.Text.ToString
        ' Each of the 15 values loses its single quotes and has "<%" rewritten before being
        ' concatenated into the SQL text.
        For I = 1 To 15
            SkyTmp(I) = SkyTmp(I).Replace("'", "").Replace("<%", "&lt%")
        Next
        Dim SkySQL, SkyTable, SkyValue As String
        SkyTable = "SkyAdmin"
        SkySQL = "Update " & SkyTable & " Set "
        SkySQL &= "UserName='" & SkyTmp(1) & "'"
        SkySQL &= ",UserPwd='" & SkyTmp(2) & "'"
        SkySQL &= ",SchoolName='" & SkyTmp(3) & "'"
        ' SPage, Sreg, Sgstudent and Sgteacher are written unquoted, so their text becomes part of
        ' the SQL as numbers.
        SkySQL &= ",SPage=" & SkyTmp(4) & ""
        SkySQL &= ",Sreg=" & SkyTmp(5) & ""
        SkySQL &= ",Stel='" & SkyTmp(6) & "'"
        SkySQL &= ",SEmail='" & SkyTmp(7) & "'"
        SkySQL &= ",Spwd='" & SkyTmp(8) & "'"
        SkySQL &= ",SSmtp='" & SkyTmp(9) & "'"
        SkySQL &= ",SJIshu='" & SkyTmp(10) & "'"
        SkySQL &= ",SBanquan='" & SkyTmp(11) & "'"
        SkySQL &= ",SHave='" & SkyTmp(12) & "'"
        SkySQL &= ",SLic='" & SkyTmp(13) & "'"
        SkySQL &= ",Sgstudent=" & SkyTmp(14) & ""
        SkySQL &= ",Sgteacher=" & SkyTmp(15) & ""
        Dim SkyNum As Decimal
        Dim SkyStyle As Globalization.NumberStyles = Globalization.NumberStyles.Float
        ' The update runs only if all three unquoted values parse as invariant-culture decimals;
        ' "1e3" passes, while "1,5" fails because Float style has no thousands separator. On
        ' failure, -1 marks the save as failed.
        If Decimal.TryParse(SkyTmp(4), SkyStyle, Globalization.CultureInfo.InvariantCulture, SkyNum) _
            AndAlso Decimal.TryParse(SkyTmp(14), SkyStyle, Globalization.CultureInfo.InvariantCulture, SkyNum) _
            AndAlso Decimal.TryParse(SkyTmp(15), SkyStyle, Globalization.CultureInfo.InvariantCulture, SkyNum) Then
            I = SkyDataSQLOpr(SkySQL)
        Else
            I = -1
        End If
        ' Only a return value of 0 from SkyDataSQLOpr is treated as success.
        If I = 0 Then
            Session(SkySpage) = SkyTmp(4)
            Session(SchoolName) = SkyTmp(3)
            Dim SkyDs As New DataSet
            SkyTable = "SkyAdmin"
            SkySQL = "Select top 1 * From " & SkyTable & " Order By ID Asc"
            SkyDs = SkyDataCreateDs(SkySQL, SkyTable)
            ' Every column of the re-read row is copied into Application state under its column
            ' name, so the saved settings are visible across sessions; this reads Rows(0)
            ' directly.
            For I = 0 To SkyDs.Tables(SkyTable).Columns.Count - 1
                SkyHave = SkyDs.Tables(SkyTable).Columns(I).ToString
                SkyValue = SkyDs.Tables(SkyTable).Rows(0).Item(I)
                Application(SkyHave) = SkyValue
            Next
            SkyLog = "修改系统设置成功!"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        Else
            SkyLog = "修改过程中出现问题,修改失败!"
            LiteralScript.Text = SkyToolAlertMessage(SkyLog)
        End If
        ' The outcome message is logged whether the save succeeded or failed.
        SkyLogInfo(SkyLog)
    End Sub

End Class
