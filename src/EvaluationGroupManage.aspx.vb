Imports System.Data
Imports System.Data.SqlClient
Public Class EvaluationGroupManage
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
    ''' Login checks run on every request, postbacks included, so the submit handler is covered too;
    ''' the form is filled only on the first request.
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
        Dim Temp_ID As String = Request.QueryString("ID")
        ' For a String, comparing with Nothing is also true for "", so a missing ID and an empty
        ' ID both lead to add mode.
        If (Temp_ID = Nothing Or Temp_ID = "") Then
            btnSubmit.Text = "确认增加"
        Else
            Temp_ID = SkyToolIsInt(Temp_ID)
            Dim Temp_Table As String = "SkyEvaluationGroup"
            Dim Temp_SQLStr As String = "Select * From " & Temp_Table & " Where ID=" & Temp_ID
            Dim Temp_DataTable As DataTable
            Temp_DataTable = SkyDataCreateDT(Temp_SQLStr)
            ' An unknown ID leaves the form empty and the ToolTip blank, so the next submit
            ' inserts a new group.
            If Temp_DataTable.Rows.Count = 0 Then

            Else
                ' The ToolTip carries the record ID through view state, and btnSubmit_Click treats
                ' a non-empty ToolTip as an edit.
                CType(txtID, WebControls.WebControl).ToolTip = Temp_ID
                txtID.ReadOnly = True
                txtID.Text = SkyToolDBNull(Temp_DataTable.Rows(0)("EvaluationGroupID"))
                txtName.Text = SkyToolDBNull(Temp_DataTable.Rows(0)("EvaluationGroupName"))
                txtInfo.Text = SkyToolDBNull(Temp_DataTable.Rows(0)("EInfo"))
                txtShowID.Text = SkyToolDBNull(Temp_DataTable.Rows(0)("ShowID"))
                btnSubmit.Text = "确认修改"
            End If
        End If
        ' The client function SkySubmit runs on every click in both modes; a false return cancels
        ' the postback.
        CType(btnSubmit, WebControls.WebControl).Attributes.Add("onclick", "return SkySubmit();")
    End Function

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        '检测有效性
        Dim Temp_Table As String = "SkyEvaluationGroup"
        Dim Temp_ID As String = CType(txtID, WebControls.WebControl).ToolTip.ToString '检测是否有ID传来

        Dim Temp_SQLStr_Info As String '记录操作信息
        Dim Temp_SQLStr As String
        Dim Temp_Submit(5) As String
        Dim Temp_Value_Com As Integer

        'Temp_Submit(0) 使用自增型后不再使用
        Temp_Submit(1) = SkyToolReplaceBadR(txtID.Text.ToString)
        Temp_Submit(2) = SkyToolReplaceBadR(txtName.Text.ToString)
        Temp_Submit(3) = SkyToolReplaceBadR(txtInfo.Text.ToString)
        Temp_Submit(4) = SkyToolReplaceBadR(txtShowID.Text.ToString)
        ' The client address is used only by the INSERT, in the IP column.
        Temp_Submit(5) = Request.UserHostAddress.ToString()


        If Temp_ID <> "" Then
            Temp_SQLStr = "Update " & Temp_Table & " Set EvaluationGroupID='" & Temp_Submit(1) & "',EvaluationGroupName='" & Temp_Submit(2) & "',"
            Temp_SQLStr = Temp_SQLStr & "EInfo='" & Temp_Submit(3) & "'" '基本
            ' ShowID is placed without quotes, so it must be numeric text for the statement to
            ' run; the edit path does no duplicate check on the group code.
            Temp_SQLStr = Temp_SQLStr & ",ShowID=" & Temp_Submit(4) & " Where ID=" & Temp_ID.ToString '基本
            Temp_SQLStr_Info = "修改指标分组"
        Else
            '判断有没有重复项
            Dim Temp_SQLStr_Com(4) As String
            Temp_SQLStr_Com(0) = "Select Count(*) From "
            Temp_SQLStr_Com(1) = Temp_Table
            Temp_SQLStr_Com(2) = " Where EvaluationGroupID='"
            Temp_SQLStr_Com(3) = Temp_Submit(1)
            Temp_SQLStr_Com(4) = "'"
            ' For code G01 this builds Select Count(*) From SkyEvaluationGroup Where
            ' EvaluationGroupID='G01'; any count above zero stops the insert with an alert.
            Temp_SQLStr = String.Concat(Temp_SQLStr_Com)
            Temp_Value_Com = Convert.ToInt32(SkyDataSQLExecuteScalar(Temp_SQLStr))
            If Temp_Value_Com = 0 Then
                Temp_SQLStr = "Insert Into " & Temp_Table & "(EvaluationGroupID,EvaluationGroupName,EInfo,ShowID,IP) Values('" & Temp_Submit(1) & "','" & Temp_Submit(2) & "','" & Temp_Submit(3) & "',"
                Temp_SQLStr = String.Concat(Temp_SQLStr, Temp_Submit(4), ",'", Temp_Submit(5), "')")
                Temp_SQLStr_Info = "增加指标分组"
            Else
                LiteralScript.Text = SkyToolAlertMessage("对不起，指标组编号已经存在！")
                Exit Sub
            End If
        End If

        ' A result of 0 counts as success. On failure the HTML-encoded SQL is written to the page
        ' along with the alert, and the log entry and ApplicationSkyEvaluationGroupNothing run
        ' after either outcome.
        Temp_Value_Com = SkyDataSQLOpr(Temp_SQLStr) '执行数据库SQL语句
        If Temp_Value_Com = 0 Then
            LiteralScript.Text = CType(SkyToolAlertShowMess(Temp_SQLStr_Info & "成功", "evaluationgroup.aspx"), String)
        Else
            Response.Write(Server.HtmlEncode(Temp_SQLStr))
            LiteralScript.Text = SkyToolAlertMessage(Temp_SQLStr_Info & "失败")
        End If
        Call SkyLogInfo(Temp_SQLStr_Info)
        Call ApplicationSkyEvaluationGroupNothing()


    End Sub

End Class
