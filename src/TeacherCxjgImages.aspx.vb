Imports System.Data
Imports System.Data.OleDb
Imports System.Web.UI.WebControls
Public Class TeacherCxjgImages
    Inherits PriteTec.PriteTecSoft

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: 该方法调用是 Web 窗体设计器所必需的
        '不要使用代码编辑器修改它。
        InitializeComponent()
    End Sub


    ''' <summary>
    ''' SkyUserJWCLogin runs on every request, postbacks included, while the term list and the first
    ''' grid and chart build happen only on the first request.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置初始化页的用户代码
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then

            SkyInitTerm(DropTerm)
            NewJSScourse()
        End If

    End Sub
    ''' <summary>
    ''' Pages DataArtList through SkyPageDataGrid using a count query in slot 1, a row query in slot
    ''' 2, the table name in slot 3 and the key column in slot 4, with the page number from
    ''' SkyToolPageCurrent. The pager output goes to LiteralFY.
    ''' </summary>
    Function ShowFpage()
        Dim TempA As String

        '控制访问群体
        Dim usertype As Integer = Session(SkyUserType)
        ' Session user type 1 gets an alert that redirects to TeacherPjrk.aspx, and Response.End
        ' stops the request, so no grid or chart is built for that type.
        If usertype = 1 Then
            Response.Write(SkyToolAlertShowMess("成绩查询界面，只允许教师和管理员查看信息！", "TeacherPjrk.aspx"))
            Response.End()
        End If
        '控制访问群体
        Dim USerID As String
        USerID = Session(Skyuserid)


        Dim SqlArray(4) As String, SkyTerm As String, TeacherArt As String

        SkyTerm = DropTerm.Items(DropTerm.SelectedIndex).Value
        TeacherArt = "SkyCourse"

        ' Doubling single quotes keeps the selected term inside its SQL string literal.
        Dim TermValue As String = SkyTerm.Replace("'", "''")

        ' Type 2 sees only rows whose UserID matches the session user, and any other type sees all
        ' rows. A term value of "0" drops the term filter for both.
        If usertype = 1 Then

        ElseIf usertype = 2 Then

            If SkyTerm = "0" Then
                SqlArray(1) = "Select Count(*) From " & TeacherArt & " Where UserID='" & Session(SkyUserID) & "'"
                SqlArray(2) = "Select * From " & TeacherArt & " Where UserID='" & Session(SkyUserID) & "'  Order by ID Desc"
            Else
                SqlArray(1) = "Select Count(*) From " & TeacherArt & " Where UserID='" & Session(SkyUserID) & "' And SkyTerm='" & TermValue & "'"
                SqlArray(2) = "Select * From " & TeacherArt & " Where UserID='" & Session(SkyUserID) & "' And SkyTerm='" & TermValue & "' Order by ID Desc"
            End If

        Else '管理员
            If SkyTerm = "0" Then
                SqlArray(1) = "Select Count(*) From " & TeacherArt
                SqlArray(2) = "Select * From " & TeacherArt & "   Order by ID Desc"
            Else
                SqlArray(1) = "Select Count(*) From " & TeacherArt & " Where SkyTerm='" & TermValue & "'"
                SqlArray(2) = "Select * From " & TeacherArt & " Where SkyTerm='" & TermValue & "'  Order by ID Desc"

            End If
        End If

        SqlArray(3) = TeacherArt
        SqlArray(4) = "id"


        TempA = SkyToolPageCurrent()
        SkyPageDataGrid(DataArtList, SqlArray, LiteralFY, CInt(TempA))




    End Function
    ''' <summary>
    ''' Maps a term ID to its name. The whole SkyTerm table is cached in Application state on first
    ''' use and shared by all sessions, and this code never refreshes it. The search is linear, and
    ''' when no row matches, Result is returned unassigned (Nothing).
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String

        Dim Dstemp As New DataSet
        Dim SqlTemp As String
        Dim TempTbanme As String

        TempTbanme = "SkyTerm"

        Dim Result As String
        If Application(TempTbanme) Is Nothing Then
            SqlTemp = "Select * From " & TempTbanme & " Order by ShowID Asc"
            Dstemp = SkyDataCreateDs(SqlTemp, TempTbanme)
            Application(TempTbanme) = Dstemp
        Else
            Dstemp = Application(TempTbanme)
        End If

        Dim i As Integer
        For i = 0 To Dstemp.Tables(TempTbanme).Rows.Count - 1
            If Dstemp.Tables(TempTbanme).Rows(i).Item("ID") = ID Then
                Result = Dstemp.Tables(TempTbanme).Rows(i).Item("Skyterm")
                Exit For
            End If
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Same cache-and-scan pattern as SkyTerm, over SkyDepartMent, matching SkyDID and returning
    ''' SkyDepart.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String

        Dim Dstemp As New DataSet
        Dim SqlTemp As String
        Dim TempTbanme As String

        TempTbanme = "SkyDepartMent"

        Dim Result As String
        If Application(TempTbanme) Is Nothing Then
            SqlTemp = "Select * From " & TempTbanme & " Order by ShowID Asc"
            Dstemp = SkyDataCreateDs(SqlTemp, TempTbanme)
            Application(TempTbanme) = Dstemp
        Else
            Dstemp = Application(TempTbanme)
        End If

        Dim i As Integer
        For i = 0 To Dstemp.Tables(TempTbanme).Rows.Count - 1
            If Dstemp.Tables(TempTbanme).Rows(i).Item("SkyDID") = ID Then
                Result = Dstemp.Tables(TempTbanme).Rows(i).Item("SkyDepart")
                Exit For
            End If
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Same pattern over SkyClass, matching SkyCID and returning SkyCName.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String

        Dim Dstemp As New DataSet
        Dim SqlTemp As String
        Dim TempTbanme As String

        TempTbanme = "SkyClass"
        Dim Result As String

        If Application(TempTbanme) Is Nothing Then
            SqlTemp = "Select * From " & TempTbanme & " Order by ID Desc"
            Dstemp = SkyDataCreateDs(SqlTemp, TempTbanme)
            Application(TempTbanme) = Dstemp
        Else
            Dstemp = Application(TempTbanme)
        End If

        Dim i As Integer
        For i = 0 To Dstemp.Tables(TempTbanme).Rows.Count - 1
            If Dstemp.Tables(TempTbanme).Rows(i).Item("SkyCID") = ID Then
                Result = Dstemp.Tables(TempTbanme).Rows(i).Item("SkyCName")
                Exit For
            End If
        Next
        Return Result


    End Function
    ''' <summary>
    ''' Only the "admin" command, compared case-insensitively, acts. It redirects to
    ''' TeacherCxjgInfo.aspx with cell 0 as ID and cells 2 to 8 as parameters a to g.
    ''' </summary>
    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim CID As String
        CID = e.Item.Cells(0).Text.ToString
        Dim TempSkyCommand As String
        TempSkyCommand = e.CommandName.ToLower

        Dim a As String

        If TempSkyCommand = "admin" Then
            Dim ttemp As String
            ' Parameter c takes cell 4's ToolTip, which ItemDataBound set to the raw teacher ID.
            ' Parameters d, e and f take the display names that replaced the IDs in cells 5 to 7.
            ttemp = "&a=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(2))) & "&b=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(3))) & "&c=" & e.Item.Cells(4).ToolTip & _
                    "&d=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(5))) & "&e=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(6)))
            ttemp = ttemp & "&f=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(7))) & "&g=" & Server.UrlEncode(SkyToolCellText(e.Item.Cells(8)))


            Dim Usertemp As Integer
            Usertemp = Session(SkyUserType)

            a = "TeacherCxjgInfo.aspx?ID=" & CID.ToString & ttemp

            Response.Redirect(a)
        End If

    End Sub

    ''' <summary>
    ''' For data rows only, each ID in cells 5, 6 and 7 is swapped for its name, and the original ID
    ''' is kept in the cell's title attribute.
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        'Execute the following logic for Items and Alternating Items.
        If e.Item.ItemType = ListItemType.Item Or _
           e.Item.ItemType = ListItemType.AlternatingItem Then

            'Add mouseover behavior

            e.Item.Attributes.Add("onmouseover", _
              "currentcolor=this.style.backgroundColor;" + _
              "this.style.backgroundColor='#EEEEEE'")

            e.Item.Attributes.Add("onmouseout", _
              "this.style.backgroundColor=currentcolor")

            Dim TempA As String
            Dim TempID As String

            TempID = e.Item.Cells(6).Text.ToString
            TempA = SkyDepart(TempID)

            e.Item.Cells(6).Text = TempA
            e.Item.Cells(6).Attributes.Add("title", TempID)

            TempID = e.Item.Cells(7).Text.ToString
            TempA = SkyClass(TempID)
            e.Item.Cells(7).Text = TempA
            e.Item.Cells(7).Attributes.Add("title", TempID)

            TempID = e.Item.Cells(5).Text.ToString
            TempA = SkyTerm(TempID)
            e.Item.Cells(5).Text = TempA
            e.Item.Cells(5).Attributes.Add("title", TempID)


            ' Cell 4 keeps the raw teacher ID as its ToolTip before its text becomes the name, and
            ' the admin command reads that ToolTip.
            TempA = e.Item.Cells(4).Text.ToString
            e.Item.Cells(4).ToolTip = TempA

            e.Item.Cells(4).Text = TeahcerIDtoName(TempA)

        End If
    End Sub
    ''' <summary>
    ''' Looks up a teacher name by UserID in a SkyTeacher table cached in Application state. It
    ''' returns "错误" when no row matches.
    ''' </summary>
    Public Function TeahcerIDtoName(ByVal TID) As String
        Dim TableNameTitle As String = "SkyTeacher"
        Dim SkyQueryString1 As String

        SkyQueryString1 = "Select UserID,UserName From " & TableNameTitle
        '-------数据库准备

        Dim SkyDs As DataSet
        Dim SkyDr() As DataRow
        If Application(TableNameTitle) Is Nothing Then
            SkyDs = SkyDataCreateDs(SkyQueryString1, TableNameTitle)

            Application(TableNameTitle) = SkyDs

        Else
            SkyDs = Application(TableNameTitle)

        End If

        ' TID is placed inside the quotes of a DataTable.Select filter expression.
        SkyDr = SkyDs.Tables(TableNameTitle).Select("UserID='" & TID & "'")

        If UBound(SkyDr) <> -1 Then
            TeahcerIDtoName = SkyDr(0).Item("UserName")
        Else
            TeahcerIDtoName = "错误"
        End If


    End Function

    Private Sub BtnJs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' For each grid row, takes the key in cell 2 and averages SkyCorseInt separately over
    ''' SkyTeacherCorse rows with InUserType 1 and with InUserType 2. It writes both averages and
    ''' their weighted combination into cells 11 to 13, then charts cell 13 against the teacher name
    ''' in cell 4.
    ''' </summary>
    Private Sub ShowCourse()
        Dim i, c As Integer

        Dim mA() As String
        Dim CourseNameA() As String
        Dim GDIchartA As New CheckBox

        Dim TeacherBlockA As New DataTable

        ' The full table is loaded once here and filtered in memory for every grid row.
        TeacherBlockA = GetSkyTeacherCorse()


        For Each TeacherCourse As DataGridItem In DataArtList.Items

            Dim keyA As String
            keyA = TeacherCourse.Cells(2).Text.ToString
            Dim rows() As DataRow

            Dim SumDayN, NumDayN, SumOneN As Single
            Dim OneCorse As Single

            rows = TeacherBlockA.Select("SkyCID='" & keyA & "' and InUserType=1")  '班长
            NumDayN = 0
            SumDayN = 0

            If UBound(rows) >= 0 Then
                For i = 0 To UBound(rows)
                    OneCorse = rows(i).Item("SkyCorseInt")
                    SumDayN = SumDayN + OneCorse
                    NumDayN = NumDayN + 1
                Next
                ' For example, scores 80 and 90 give a sum of 170 over 2 people, so the average is
                ' 85. With no matching rows, the else branch sets the average to 0 and no division
                ' happens.
                SumOneN = CType((SumDayN / NumDayN), Single)


            Else
                SumDayN = 0
                NumDayN = 0
                SumOneN = 0
            End If
            Dim SumDayS, NumDayS, SumOneS As Single
            rows = TeacherBlockA.Select("SkyCID='" & keyA & "' and InUserType=2")  '辅导员
            NumDayS = 0
            SumDayS = 0


            If UBound(rows) >= 0 Then
                For i = 0 To UBound(rows)
                    OneCorse = rows(i).Item("SkyCorseInt")
                    SumDayS = SumDayS + OneCorse
                    NumDayS = NumDayS + 1
                Next
                SumOneS = CType((SumDayS / NumDayS), Single)


            Else
                SumDayS = 0
                NumDayS = 0
                SumOneS = 0
            End If

            ' The ToolTip shows the sum and count behind the displayed average.
            TeacherCourse.Cells(11).Text = SkyToolS2Single(SumOneN.ToString)
            TeacherCourse.Cells(11).ToolTip = "总分:" & SumDayN.ToString & "/" & "人数:" & NumDayN.ToString
            TeacherCourse.Cells(12).Text = SkyToolS2Single(SumOneS.ToString)
            TeacherCourse.Cells(12).ToolTip = "总分:" & SumDayS.ToString & "/" & "人数:" & NumDayS.ToString


            Dim OneSkyGL, TwoSkyGL, SkyKS As Single

            OneSkyGL = 60
            TwoSkyGL = 40


            Dim strSQL As String
            Dim SkyAdmin As String

            SkyAdmin = "SkyAdmin"
            strSQL = "Select * From " & SkyAdmin
            Dim DsTemp As DataSet

            ' SkyAdmin is queried again for every grid row. Only its first row supplies the two
            ' weights, and 60 and 40 are used when the table is empty.
            DsTemp = SkyDataCreateDs(strSQL, SkyAdmin)
            If DsTemp.Tables(SkyAdmin).Rows.Count <> 0 Then
                OneSkyGL = DsTemp.Tables(SkyAdmin).Rows(0).Item("SgStudent")
                TwoSkyGL = DsTemp.Tables(SkyAdmin).Rows(0).Item("Sgteacher")
            Else
                OneSkyGL = 60
                TwoSkyGL = 40
            End If

            ' For example, averages 85 and 90 with weights 60 and 40 give (5100 + 3600) / 100 =
            ' 87. The result is a weighted mean only when the two weights add up to 100.
            SkyKS = CType(((SumOneN * OneSkyGL + SumOneS * TwoSkyGL) / (100)), Single)

            TeacherCourse.Cells(13).Text = SkyToolS2Single(SkyKS)

            Dim TempToolTip As String = "(" & SumOneN.ToString & "*" & OneSkyGL.ToString & _
                                            "+" & SumOneS.ToString & "*" & TwoSkyGL.ToString & _
                                            ")/100=" & SkyToolS2Single(SkyKS)
            TeacherCourse.Cells(13).ToolTip = TempToolTip


        Next
        ' With an empty grid, c is -1 and both chart arrays come out empty.
        c = DataArtList.Items.Count - 1

        ReDim Preserve mA(c)
        ReDim Preserve CourseNameA(c)

        i = 0
        If c >= 0 Then
            For Each TeacherCourse As DataGridItem In DataArtList.Items

                mA(i) = TeacherCourse.Cells(13).Text.ToString
                CourseNameA(i) = TeacherCourse.Cells(4).Text.ToString
                i = i + 1
            Next
        End If

        GDIChartImages.ShowIMGInfo(MyChartConfigString, CourseNameA, mA)
    End Sub

    ''' <summary>
    ''' Unlike the name lookups, this reads the whole SkyTeacherCorse table on every call, with no
    ''' Application cache.
    ''' </summary>
    Private Function GetSkyTeacherCorse() As DataTable
        '读记录
        Dim TableNameTitle As String = "SkyTeacherCorse"
        Dim SkyQueryString1 As String

        SkyQueryString1 = "Select * From " & TableNameTitle
        Dim SkyDs As DataSet


        SkyDs = SkyDataCreateDs(SkyQueryString1, TableNameTitle)

        Return SkyDs.Tables(TableNameTitle)


    End Function

    ''' <summary>
    ''' Rebuilds the grid and chart for whatever term is currently selected in DropTerm.
    ''' </summary>
    Private Sub BtnKC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKC.Click
        NewJSScourse()
    End Sub
    ''' <summary>
    ''' ShowFpage must bind the grid first, because ShowCourse reads and rewrites the rows it
    ''' produced.
    ''' </summary>
    Private Sub NewJSScourse()
        ShowFpage()
        ShowCourse()
    End Sub
End Class
