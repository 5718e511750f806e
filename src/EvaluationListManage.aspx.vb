Imports System.Data
Imports System.Data.SqlClient
Public Class EvaluationListManage
    Inherits PriteTecSoft


#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不要删除或移动下面的行 - 而且不要在代码编辑器中删除它。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' As on the group page, login checks run on every request, and the form is built only on the
    ''' first one.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        SkyUserJWCLoginAdmin()
        If Not Page.IsPostBack Then
            SkyLoadDefault()
        End If
    End Sub

    Public Function SkyLoadDefault()
        ' Both lists are filled first so the edit branch below has items to select from.
        SkyInitCourseType(drpCourseType)
        SkyInitEvaluationGroup(drpEvaluationGroupID)
        CType(btnEdit, WebControls.WebControl).Attributes.Add("onClick", "return SkyModalDialog();")
        ' The readonly attribute only blocks typing in the browser. The server-side ReadOnly
        ' property stays false, so a value that client script writes into the box is still read
        ' from the postback.
        CType(txtDefault, WebControls.WebControl).Attributes.Add("readonly", "true")
        Dim Temp_ID As String = Request.QueryString("ID")
        If (Temp_ID = Nothing Or Temp_ID = "") Then
            Dim Temp_UserTypeID As String
            Temp_UserTypeID = Request.QueryString("UserTypeID")
            ' In add mode the user type comes from the query string, such as UserTypeID=1 from the
            ' student list. The list is then locked so the new item keeps that type.
            SkyGetDrpSelect(Temp_UserTypeID, drpUserTypeID)
            CType(drpUserTypeID, WebControls.WebControl).Enabled = False
            btnSubmit.Text = "确认增加"
        Else
            Temp_ID = SkyToolIsInt(Temp_ID)
            Dim Temp_Table As String = "SkyEvaluationDetail"
            Dim Temp_SQLStr As String = "Select * From " & Temp_Table & " Where ID=" & Temp_ID
            Dim Temp_DataTable As DataTable
            Temp_DataTable = SkyDataCreateDT(Temp_SQLStr)
            ' An unknown ID leaves the form in add state with an empty ToolTip, so a submit
            ' inserts; the user type list is then neither preset nor locked.
            If Temp_DataTable.Rows.Count = 0 Then

            Else
                CType(txtID, WebControls.WebControl).ToolTip = Temp_ID
                txtID.ReadOnly = True
                txtID.Text = SkyToolDBNull(Temp_DataTable.Rows(0)("DetailID"))
                txtName.Text = SkyToolDBNull(Temp_DataTable.Rows(0)("DetailName"))
                txtInfo.Text = SkyToolDBNull(Temp_DataTable.Rows(0)("DetailInfo"))
                txtShowID.Text = SkyToolDBNull(Temp_DataTable.Rows(0)("ShowID"))

                txtDefault.Text = SkyToolDBNull(Temp_DataTable.Rows(0)("DetailValue"))
                txtMinValue.Text = SkyToolDBNull(Temp_DataTable.Rows(0)("MinValue"))
                txtMaxValue.Text = SkyToolDBNull(Temp_DataTable.Rows(0)("MaxValue"))

                ' When editing, the user type, group and course type lists are locked, and only
                ' the detail type can still be changed.
                Dim Temp_ID_Drp As String
                Temp_ID_Drp = SkyToolDBNull(Temp_DataTable.Rows(0)("UserTypeID"))
                SkyGetDrpSelect(Temp_ID_Drp, drpUserTypeID)
                CType(drpUserTypeID, WebControls.WebControl).Enabled = False

                Temp_ID_Drp = SkyToolDBNull(Temp_DataTable.Rows(0)("EvaluationGroupID"))
                SkyGetDrpSelect(Temp_ID_Drp, drpEvaluationGroupID)
                CType(drpEvaluationGroupID, WebControls.WebControl).Enabled = False

                Temp_ID_Drp = SkyToolDBNull(Temp_DataTable.Rows(0)("DetailType"))
                SkyGetDrpSelect(Temp_ID_Drp, drpDetailType)

                Temp_ID_Drp = SkyToolDBNull(Temp_DataTable.Rows(0)("CourseTypeID"))
                SkyGetDrpSelect(Temp_ID_Drp, drpCourseType)
                CType(drpCourseType, WebControls.WebControl).Enabled = False

                btnSubmit.Text = "确认修改"
            End If
        End If
        CType(btnSubmit, WebControls.WebControl).Attributes.Add("onclick", "return SkySubmit();")
    End Function

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        '检测有效性
        Dim Temp_Table As String = "SkyEvaluationDetail"
        Dim Temp_ID As String = CType(txtID, WebControls.WebControl).ToolTip.ToString '检测是否有ID传来

        Dim Temp_SQLStr_Info As String '记录操作信息
        Dim Temp_SQLStr As String
        Dim Temp_Submit(13) As String
        Dim Temp_Value_Com As Integer

        'Temp_Submit(0)使用自增型后不再使用
        Temp_Submit(1) = SkyToolReplaceBadR(txtID.Text.ToString)
        Temp_Submit(2) = SkyToolReplaceBadR(txtName.Text.ToString)
        Temp_Submit(3) = SkyToolReplaceBadR(txtInfo.Text.ToString)
        Temp_Submit(4) = SkyToolReplaceBadR(txtShowID.Text.ToString)
        Temp_Submit(5) = drpUserTypeID.Items(drpUserTypeID.SelectedIndex).Value.ToString '得到用户
        Temp_Submit(6) = drpEvaluationGroupID.Items(drpEvaluationGroupID.SelectedIndex).Value.ToString '考评组
        Temp_Submit(7) = drpDetailType.Items(drpDetailType.SelectedIndex).Value.ToString
        Temp_Submit(8) = txtDefault.Text.ToString
        Temp_Submit(9) = SkyToolIsFloat(txtMinValue.Text.ToString)
        Temp_Submit(10) = SkyToolIsFloat(txtMaxValue.Text.ToString)

        Dim Temp_Float1(3) As Single
        Dim Temp_Int0 As Integer
        Dim Temp_Str1() As String
        ' The default value may hold several numbers joined by Chr(35), '#'; for example, "2#4#5"
        ' splits into 2, 4 and 5, and each is checked below.
        Temp_Str1 = Temp_Submit(8).Split(Chr(35))
        Temp_Float1(1) = Temp_Submit(9)
        Temp_Float1(2) = Temp_Submit(10)
        ' Equal bounds are rejected too: min 5 with max 5 stops here, while min 1 with max 5 goes
        ' on.
        If Temp_Float1(1) >= Temp_Float1(2) Then
            LiteralScript.Text = SkyToolAlertMessage("对不起，您输入的最小数可能大于等于最大数了！")
            Exit Sub
        End If
        ' Every piece must lie within the inclusive range; with min 1 and max 5, "2#4#5" passes
        ' and "0#3" fails on 0. A piece that cannot be converted to Single, including the empty
        ' piece a blank box gives, raises an exception instead of an alert.
        For Temp_Int0 = 0 To Temp_Str1.Length - 1
            Temp_Float1(3) = Temp_Str1(Temp_Int0)
            If Temp_Float1(1) <= Temp_Float1(3) And Temp_Float1(2) >= Temp_Float1(3) Then

            Else
                LiteralScript.Text = SkyToolAlertMessage("对不起，您输入的默认数据不在最小数和最大数之间！")
                Exit Sub
            End If
        Next
        Temp_Submit(11) = Request.UserHostAddress.ToString()
        Temp_Submit(12) = drpCourseType.Items(drpCourseType.SelectedIndex).Value.ToString '课程类型


        If Temp_ID <> "" Then
            ' Placeholders {0} to {11} are filled in this argument order: code, name, info,
            ' ShowID, IP, user type, group, detail type, default, min, max and course type.
            ' ShowID, UserTypeID, MinValue and MaxValue are unquoted, so they must be numeric
            ' text.
            Temp_SQLStr = "Update " & Temp_Table & " Set DetailID='{0}',DetailName='{1}',DetailInfo='{2}',ShowID={3},IP='{4}',UserTypeID={5},EvaluationGroupID='{6}'"
            Temp_SQLStr = Temp_SQLStr & ",DetailType='{7}',DetailValue='{8}',MinValue={9},MaxValue={10},CourseTypeID='{11}'"
            Temp_SQLStr = Temp_SQLStr & " Where id = " & Temp_ID
            Temp_SQLStr = String.Format(Temp_SQLStr, Temp_Submit(1), Temp_Submit(2), Temp_Submit(3), Temp_Submit(4), Temp_Submit(11), Temp_Submit(5),
                                            Temp_Submit(6), Temp_Submit(7), Temp_Submit(8), Temp_Submit(9), Temp_Submit(10), Temp_Submit(12)) '修改数据
            Temp_SQLStr_Info = "修改指标"
        Else
            '判断有没有重复项
            Dim Temp_SQLStr_Com(4) As String
            Temp_SQLStr_Com(0) = "Select Count(*) From "
            Temp_SQLStr_Com(1) = Temp_Table
            Temp_SQLStr_Com(2) = " Where DetailID='"
            Temp_SQLStr_Com(3) = Temp_Submit(1)
            Temp_SQLStr_Com(4) = "'"
            Temp_SQLStr = String.Concat(Temp_SQLStr_Com)
            ' The duplicate check is on DetailID across all rows, whatever their user type or
            ' course type, and any match stops the insert with an alert.
            Temp_Value_Com = Convert.ToInt32(SkyDataSQLExecuteScalar(Temp_SQLStr))
            If Temp_Value_Com = 0 Then
                Temp_SQLStr = "Insert Into " & Temp_Table & "(DetailID,DetailName,DetailInfo,ShowID,"
                Temp_SQLStr = Temp_SQLStr & "IP,UserTypeID,EvaluationGroupID,DetailType,DetailValue,MinValue,MaxValue,CourseTypeID) Values("
                Temp_SQLStr = Temp_SQLStr & "'{0}','{1}','{2}',{3},'{4}',{5},'{6}','{7}','{8}',{9},{10},'{11}')"
                ' Uses the same argument order as the UPDATE, so {4} is the IP and {11} the course
                ' type in the value list.
                Temp_SQLStr = String.Format(Temp_SQLStr, Temp_Submit(1), Temp_Submit(2), Temp_Submit(3), Temp_Submit(4), Temp_Submit(11), Temp_Submit(5),
                                            Temp_Submit(6), Temp_Submit(7), Temp_Submit(8), Temp_Submit(9), Temp_Submit(10), Temp_Submit(12))
                Temp_SQLStr_Info = "增加指标"
            Else
                LiteralScript.Text = SkyToolAlertMessage("对不起，指标组编号已经存在,请更换编号！")
                Exit Sub
            End If
        End If

        Temp_Value_Com = SkyDataSQLOpr(Temp_SQLStr) '执行数据库SQL语句
        If Temp_Value_Com = 0 Then
            Dim Temp_Way As String = Nothing
            ' User type "1" returns to the student item list, and any other value returns to the
            ' teacher list.
            If Temp_Submit(5) = "1" Then
                Temp_Way = "evaluation_student.aspx"
            Else
                Temp_Way = "evaluation_teacher.aspx"
            End If
            LiteralScript.Text = CType(SkyToolAlertShowMess(Temp_SQLStr_Info & "成功", Temp_Way), String)
        Else
            LiteralScript.Text = SkyToolAlertMessage(Temp_SQLStr_Info & "失败")
        End If
        ' The log entry is written after success and failure alike.
        Call SkyLogInfo(Temp_SQLStr_Info)



    End Sub

End Class
