Option Strict Off
Option Explicit On 
Imports System
Imports System.Web.UI.WebControls

Public Class TeacherSingleAnalysis : Inherits PriteTecSoft
    Protected WithEvents LitTitle As System.Web.UI.WebControls.Literal

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在此处放置初始化页的用户代码
        InitializeComponent()
    End Sub

#End Region

    '自己写的代码
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SkySQLErrorInit runs on first load before the login check, and the login check itself
        ' runs on every request.
        If Page.IsPostBack = False Then '第一次加载
            '检查用户登录
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        If Page.IsPostBack = False Then '第一次加载

            ' Saves the referring URL for btnReturn. Convert.ToString turns a missing referrer
            ' into an empty string.
            Session("SkyGoUrl") = Convert.ToString(Request.UrlReferrer)
            Call ShowFpage()
            Call GoUrlInfo()

            '基础数据
            SkyShowDefaultInfo()
        End If
    End Sub

    ''' <summary>
    ''' Copies query-string values, each passed through SkyToolReplaceBadR, into the header
    ''' literals. sType "student", in any letter case, shows as 学生; anything else shows as 教师. The
    ''' ID parameter is kept on TextBoxN's ToolTip.
    ''' </summary>
    Private Sub GoUrlInfo()

        Dim sID As String = SkyToolReplaceBadR(Request.QueryString("c"))
        Dim sSql As String = "Select UserName From skyTeacher Where UserID='" & sID & "'"
        Dim sAll(10) As String

        sAll(1) = SkyToolReplaceBadR(Request.QueryString("cID"))
        sAll(2) = SkyToolReplaceBadR(Request.QueryString("cName"))
        sAll(3) = SkyToolReplaceBadR(Request.QueryString("sType"))
        If sAll(3).ToLower = "student" Then
            LiteralsType.Text = "学生"
        Else
            LiteralsType.Text = "教师"
        End If

        Literal1.Text = sAll(1)
        Literal2.Text = sAll(2)

        sAll(7) = Session(SkyUserID)
        sAll(10) = Session(SkyUserType)

        sID = SkyToolReplaceBadR(Request.QueryString("ID"))
        TextBoxN.ToolTip = sID

        TName = "SkyTeacherCorse"

    End Sub

    ''' <summary>
    ''' Gets the course's CourseTypeID, falling back to "1001" if the lookup throws. It then loads
    ''' that type's evaluation items for the chosen user type, ordered by group and ShowID, plus
    ''' every submission for the course. SkyAnalysisCorse tallies the submissions into the items
    ''' table, which is then bound and grouped on column 0.
    ''' </summary>
    Private Function ShowFpage()

        Dim sDetail As String = "SkyEvaluationDetail"
        Dim sCID, sSql As String

        sCID = SkyToolReplaceBadR(Request.QueryString("cID"))

        Dim sTypeCourse, sAllType(4) As String
        Try
            sTypeCourse = "Select CourseTypeID From SkyCourse Where SkyCID='" & sCID & "'"
            sTypeCourse = SkyDataSQLExecuteScalar(sTypeCourse)
        Catch ex As Exception
            sTypeCourse = "1001"
        End Try

        Dim sCIDType As String = SkyToolReplaceBadR(Request.QueryString("sType"))
        ' Maps sType to InUserType: "student" gives 1 and anything else gives 2, the same codes
        ' TeacherDetailInfo shows as student or teacher.
        If sCIDType.ToLower = "student" Then
            sCIDType = "1"
        Else
            sCIDType = "2"
        End If

        sAllType(1) = "Select * From SkyTeacherCorse where skyCID='" & sCID & "' and InUserType=" & sCIDType
        sAllType(2) = "Select * From " & sDetail & " where CourseTypeID='" & sTypeCourse & "' and UserTypeID=" & sCIDType & " Order by EvaluationGroupID asc,ShowID Asc"

        Dim dt As DataTable = SkyDataCreateDT(sAllType(2))

        '求出这个科目的所有数目
        Dim dt1 As DataTable = SkyDataCreateDT(sAllType(1))

        Call SkyAnalysisCorse(dt, dt1)

        DataArtList.DataSource = dt
        DataArtList.DataBind()

        Call SkyToolDataGridGroupRows(DataArtList, 0)

    End Function

    ''' <summary>
    ''' First pass: DetailType is reset to one zero per "#" part of DetailValue. Second pass: for
    ''' each item and each submission, SkyWhatValue finds the score given to this DetailID, and
    ''' SkyAddValue raises the count in the matching slot. For DetailValue "1#2#3" and one answer of
    ''' "2", DetailType ends as "0#1#0".
    ''' </summary>
    Public Function SkyAnalysisCorse(ByRef dt As DataTable, ByVal dtCorse As DataTable)

        Dim sIn As String = "DetailType"
        For i As Integer = 0 To dt.Rows.Count - 1
            dt.Rows(i).Item(sIn) = SkyCreateZeroValue(dt.Rows(i).Item("DetailValue"))
        Next

        Dim sReturn As String = ""

        For i As Integer = 0 To dt.Rows.Count - 1
            For j As Integer = 0 To dtCorse.Rows.Count - 1

                sReturn = SkyWhatValue(dt.Rows(i).Item("DetailID"), dtCorse.Rows(j).Item("DetailIDGroup"), dtCorse.Rows(j).Item("SkyCorse"))

                ' SkyWhatValue returns "0" when the ID isn't found, so a stored score of "0" is
                ' skipped the same way.
                If sReturn = "0" Then
                    Continue For
                End If

                dt.Rows(i).Item(sIn) = SkyAddValue(sReturn, SkyToolDBNull(dt.Rows(i).Item("DetailValue")), SkyToolDBNull(dt.Rows(i).Item(sIn)))

            Next
        Next

    End Function


    ''' <summary>
    ''' sBGroup holds the possible values and sBValue holds the counts in matching "#" positions.
    ''' Each position whose value equals sValue has its count raised by one. If a value appears
    ''' twice, both slots are raised. A count that isn't numeric stays unchanged because the
    ''' exception is swallowed.
    ''' </summary>
    Public Function SkyAddValue(ByVal sValue As String, ByVal sBGroup As String, ByVal sBValue As String) As String

        Dim sReturn() As String = sBGroup.Split("#")
        Dim sCount() As String = sBValue.Split("#")

        For i As Integer = 0 To UBound(sReturn)
            If sReturn(i) = sValue Then

                If sCount.Length > i Then
                    Try
                        sCount(i) = CInt(sCount(i)) + 1
                    Catch ex As Exception

                    End Try
                End If

            End If
        Next

        SkyAddValue = SkyGroupCreate(sCount)

    End Function

    ''' <summary>
    ''' Joins with "#". Trim("#") removes the trailing separator, and it would also strip a leading
    ''' or trailing "#" that came from an empty first or last element. Example: {"0","1","0"} gives
    ''' "0#1#0".
    ''' </summary>
    Public Function SkyGroupCreate(ByVal str() As String) As String

        SkyGroupCreate = ""

        For i As Integer = 0 To UBound(str)
            SkyGroupCreate &= str(i) & "#"
        Next
        SkyGroupCreate = SkyGroupCreate.Trim("#")
    End Function


    ''' <summary>
    ''' sIDGroup and sValue are parallel "*" lists, and the result is the score at the position of
    ''' the first matching ID. For "3*7*9", "4*5*2" and ID "7", the result is "5". No match, or a
    ''' score list too short, gives "0".
    ''' </summary>
    Public Function SkyWhatValue(ByVal sID As String, ByVal sIDGroup As String, ByVal sValue As String) As String

        Dim st As String = "*"
        Dim sReturn(), sCount() As String

        SkyWhatValue = 0

        sReturn = sIDGroup.Split(st)
        sCount = sValue.Split(st)

        For i As Integer = 0 To UBound(sReturn)
            If sReturn(i) = sID Then

                If sCount.Length > i Then
                    SkyWhatValue = sCount(i)
                    Exit For
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Gives one "0" per "#" part, so "1#2#3#4#5" becomes "0#0#0#0#0". An empty input still splits
    ''' into one part and gives "0".
    ''' </summary>
    Public Function SkyCreateZeroValue(ByVal sOld As String) As String
        Dim sArray() As String = sOld.Split("#")
        Dim sReturn As String = ""

        For i As Integer = 0 To UBound(sArray)
            sReturn &= "0#"
        Next
        sReturn = sReturn.Trim("#")

        SkyCreateZeroValue = sReturn

    End Function

    ''' <summary>
    ''' sCount needs at least as many numeric parts as sValue. The counts are summed first so each
    ''' bar is a share of the total. For values "1#2#3" and counts "2#1#1", the total is 4 and the
    ''' bars are 50%, 25% and 25%.
    ''' </summary>
    Public Function SkyShowPic(ByVal sValue As String, ByVal sCount As String) As String

        Dim sString() As String = sValue.Split("#")
        Dim sOneCount() As String = sCount.Split("#")
        Dim iAll As Integer = 0

        For i As Integer = 0 To UBound(sOneCount)
            iAll += CInt(sOneCount(i))
        Next

        Dim sReturn As String = ""
        Dim sDiv, sText As String

        For i As Integer = 0 To UBound(sString)
            sText = "投[" & sString(i) & "]分  计[" & sOneCount(i) & "]人"
            sDiv = SkyCreateTable(sText, SkyCreateProcess(sOneCount(i), iAll.ToString))
            sReturn &= sDiv
        Next

        sReturn = "投票人数:[" & iAll.ToString & "]人！<br>" & sReturn

        SkyShowPic = sReturn

    End Function

    ''' <summary>
    ''' A total of "0" is replaced by 1 to avoid dividing by zero, so a zero count gives a 0% bar.
    ''' The Single result is stored as text, so 1 of 3 gives about 33.3.
    ''' </summary>
    Public Function SkyCreateProcess(ByVal iCurrent As String, ByVal sAll As String) As String
        If sAll = "0" Then
            sAll = "1"
        End If

        Dim iWidth As String

        iWidth = CInt(iCurrent) * 100 / CSng(sAll)

        Dim sTable As String

        sTable &= "<table style='BORDER-RIGHT: #104a7b 1px solid; PADDING-RIGHT: 0px; BORDER-TOP: #104a7b 1px solid; PADDING-LEFT: 0px; PADDING-BOTTOM: 1px; BORDER-LEFT: #104a7b 1px solid; PADDING-TOP: 1px; BORDER-BOTTOM: #104a7b 1px solid'"
        sTable &= "cellSpacing='0' cellPadding='0' width='300' border='0'>"
        sTable &= "<tr><td width='100%'>"
        sTable &= "<div style='FONT-SIZE: 3px; WIDTH: " & iWidth & "%; HEIGHT: 6px; BACKGROUND-COLOR: #FF0000'></div>"
        sTable &= "</td></tr></table>"

        Return sTable

    End Function

    ''' <summary>
    ''' Lays out one row with a 100-pixel label cell and the bar beside it.
    ''' </summary>
    Public Function SkyCreateTable(ByVal sText As String, ByVal sDiv As String)
        Dim sTable As String
        sTable = "<table width='100%' border='0' cellspacing='5' cellpadding='0'>" _
        & "<tr><td width='100'> " & sText & "</td>"
        sTable &= "<td>" & sDiv & "</td>"
        sTable &= "</tr></table>"

        SkyCreateTable = sTable

    End Function

    ''' <summary>
    ''' currentcolor is a client-side variable that holds the row colour across the mouseover and
    ''' mouseout handlers. This handler runs during DataBind, so column 0 already holds group names,
    ''' not IDs, when ShowFpage groups the rows afterward.
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As System.Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound

        If e.Item.ItemType = ListItemType.AlternatingItem Or e.Item.ItemType = ListItemType.Item Then

            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")

            e.Item.Cells(0).Text = SkyGetEvaluationGroupName(e.Item.Cells(0).Text.ToString)

        End If

    End Sub

    Private Sub btnReturn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReturn.Click
        ' Returns to the referrer stored on first load.
        Response.Redirect(Session("SkyGoUrl"))
    End Sub
End Class
