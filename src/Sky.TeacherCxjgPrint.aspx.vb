' Lists course rows from SkyCourse for the term chosen in DropTerm, pages them into DataArtList,
' and then adds evaluation scores to each shown row. On the first request Page_Load fills the term
' list and calls NewJSScourse, which runs ShowFpage to query and bind and then ShowCourse to score
' the bound rows. While binding, ItemDataBound swaps the raw term, department, class and teacher
' IDs for names. Those names come from lookup DataSets cached in Application state, which every
' session shares. Clicking a row's admin command redirects to TeacherCxjgInfo.aspx with that row's
' cell values in the query string.
#Region "引用空间"
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Mail
Imports System.Web.UI.HtmlControls
Imports System.Drawing
#End Region
Public Class TeacherCxjgPrint
    Inherits PriteTecSoft

#Region "Web 窗体设计器生成的代码"
    '该调用是 Web 窗体设计器所必需的。
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '以下占位符声明是 Web 窗体设计器所必需的。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '在 InitializeComponent() 调用之上放置用户代码以初始化页面
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' SkyUserJWCLogin runs on every request, postbacks included, before any list is built.
    ''' SkyInitTerm must come before NewJSScourse because ShowFpage reads the selected item of
    ''' DropTerm.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置用户代码以初始化页面
        If Page.IsPostBack = False Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
            Call SkyInitTerm(DropTerm)
            Call NewJSScourse()
            Call SkyShowDefaultInfo()
        End If
    End Sub
    ''' <summary>
    ''' Builds the count query in Fsql(1) and the row query in Fsql(2), leaving Fsql(0) empty. User
    ''' type 1 gets an alert and the response ends. Type 2 sees only rows whose UserID matches the
    ''' session user. Any other type sees all rows. A term value of "0" drops the term filter.
    ''' </summary>
    Public Function ShowFpage()
        Dim Fsql() As String
        '只允许管理员和教师查看

        Dim usertype As Integer
        usertype = Session(SkyUserType)
        If usertype = 1 Then
            Response.Write(SkyToolAlertShowMess("成绩查询界面，只允许教师和管理员查看信息！", "TeacherPjrk.aspx"))
            Response.End()
        End If


        Dim uid As String
        uid = Session(SkyUserID)
        Dim tbname As String
        ReDim Fsql(4)
        Dim SkyTerm As String
        ' Needs DropTerm to hold at least one item; with none, SelectedIndex is -1 and Items(-1)
        ' throws.
        SkyTerm = DropTerm.Items(DropTerm.SelectedIndex).Value
        tbname = "SkyCourse"
        If usertype = 1 Then
        ElseIf usertype = 2 Then
            '教师
            If SkyTerm = "0" Then
                Fsql(1) = "Select Count(*) From " & tbname & " Where UserID='" & Replace(CStr(Session(SkyUserID)), "'", "''") & "'"
                Fsql(2) = "Select * From " & tbname & " Where UserID='" & Replace(CStr(Session(SkyUserID)), "'", "''") & "'  Order by ID Desc"
            Else
                ' Single quotes are doubled before the values go into the SQL literal, so a term
                ' value O'1 becomes 'O''1'.
                Fsql(1) = "Select Count(*) From " & tbname & " Where UserID='" & Replace(CStr(Session(SkyUserID)), "'", "''") & "' And SkyTerm='" & Replace(SkyTerm.ToString, "'", "''") & "'"
                Fsql(2) = "Select * From " & tbname & " Where UserID='" & Replace(CStr(Session(SkyUserID)), "'", "''") & "' And SkyTerm='" & Replace(SkyTerm.ToString, "'", "''") & "' Order by ID Desc"
            End If
        Else
            If SkyTerm = "0" Then
                Fsql(1) = "Select Count(*) From " & tbname
                Fsql(2) = "Select * From " & tbname & "   Order by ID Desc"
            Else
                Fsql(1) = "Select Count(*) From " & tbname & " Where SkyTerm='" & Replace(SkyTerm.ToString, "'", "''") & "'"
                Fsql(2) = "Select * From " & tbname & " Where SkyTerm='" & Replace(SkyTerm.ToString, "'", "''") & "'  Order by ID Desc"
            End If
        End If

        Fsql(3) = tbname
        Fsql(4) = "id"
        Dim CurrentPage As String
        CurrentPage = SkyToolPageCurrent()
        Call SkyPageDataGrid(DataArtList, Fsql, LiteralFY, CurrentPage)
    End Function

    ''' <summary>
    ''' Loads the SkyTerm table into Application state on first use and reuses it afterwards, so
    ''' rows added later are not seen until that entry is cleared. It scans the rows for the first
    ''' ID equal to the argument and returns its Skyterm text, or Nothing when no row matches.
    ''' </summary>
    Private Function SkyTerm(ByVal ID As String) As String
        Dim SkySql As String
        Dim SkyHz As String
        Dim Ads As New DataSet
        Dim ii As Integer
        Dim Tbname As String
        Tbname = "SkyTerm"
        SkySql = "Select * From " & Tbname & " Order by ShowID Asc"
        If Application(Tbname) Is Nothing Then
            Ads = SkyDataCreateDs(SkySql, Tbname)
            Application(Tbname) = Ads
        Else
            Ads = CType(Application(Tbname), DataSet)
        End If
        For ii = 0 To Ads.Tables(Tbname).Rows.Count - 1
            If Ads.Tables(Tbname).Rows(ii).Item("ID") = ID Then
                SkyHz = CType(Ads.Tables(Tbname).Rows(ii).Item("Skyterm"), String)
                Exit For
            End If
        Next
        Return SkyHz
    End Function

    ''' <summary>
    ''' Uses the same cached-scan pattern as SkyTerm, matching SkyDID and returning SkyDepart. It
    ''' returns Nothing when no row matches.
    ''' </summary>
    Private Function SkyDepart(ByVal ID As String) As String
        Dim SkySql As String
        Dim SkyHz As String
        Dim Ads As New DataSet
        Dim ii As Integer
        Dim Tbname As String
        Tbname = "SkyDepartMent"
        SkySql = "Select * From " & Tbname & " Order by ShowID Asc"
        If Application(Tbname) Is Nothing Then
            Ads = SkyDataCreateDs(SkySql, Tbname)
            Application(Tbname) = Ads
        Else
            Ads = CType(Application(Tbname), DataSet)
        End If
        For ii = 0 To Ads.Tables(Tbname).Rows.Count - 1
            If Ads.Tables(Tbname).Rows(ii).Item("SkyDID") = ID Then
                SkyHz = CType(Ads.Tables(Tbname).Rows(ii).Item("SkyDepart"), String)
                Exit For
            End If
        Next
        Return SkyHz
    End Function

    ''' <summary>
    ''' Uses the same cached-scan pattern, matching SkyCID and returning SkyCName. The table is
    ''' cached under the key "SkyClass" in Application state.
    ''' </summary>
    Private Function SkyClass(ByVal ID As String) As String
        Dim SkySql As String
        Dim SkyHz As String
        Dim Ads As New DataSet
        Dim ii As Integer
        Dim Tbname As String
        Tbname = "SkyClass"
        SkySql = "Select * From " & Tbname & " Order by ID Desc"
        If Application(Tbname) Is Nothing Then
            Ads = SkyDataCreateDs(SkySql, Tbname)
            Application(Tbname) = Ads
        Else
            Ads = CType(Application(Tbname), DataSet)
        End If
        For ii = 0 To Ads.Tables(Tbname).Rows.Count - 1
            If Ads.Tables(Tbname).Rows(ii).Item("SkyCID") = ID Then
                SkyHz = CType(Ads.Tables(Tbname).Rows(ii).Item("SkyCName"), String)
                Exit For
            End If
        Next
        Return SkyHz
    End Function

    Private Sub DataArtList_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataArtList.ItemCommand
        Dim ArtID As String
        Dim AS_Str As String
        Dim zsql As String
        Dim usertype As Integer
        ' Cell 0 holds the row's record ID, which becomes the ID parameter placed ahead of a to g.
        ArtID = CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(0).Text.ToString
        If e.CommandName.ToLower = "admin" Then

            ' Cells 2 to 8 are passed as query values a to g in column order. The a to g names
            ' must stay in step with what TeacherCxjgInfo.aspx reads. Cell 4 shows the teacher's name, so c
            ' takes the teacher ID kept in its tooltip.
            AS_Str = "&a=" + Server.UrlEncode(SkyToolCellText(CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(2)))
            AS_Str = AS_Str + "&b=" + Server.UrlEncode(SkyToolCellText(CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(3)))
            ' Reads the ToolTip rather than the text, because ItemDataBound has already replaced
            ' cell 4's text with the teacher's name.
            AS_Str = AS_Str + "&c=" + CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(4).ToolTip
            AS_Str = AS_Str + "&d=" + Server.UrlEncode(SkyToolCellText(CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(5)))
            AS_Str = AS_Str + "&e=" + Server.UrlEncode(SkyToolCellText(CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(6)))
            AS_Str = AS_Str + "&f=" + Server.UrlEncode(SkyToolCellText(CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(7)))
            AS_Str = AS_Str + "&g=" + Server.UrlEncode(SkyToolCellText(CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(8)))
            usertype = Session(SkyUserType)
            zsql = "TeacherCxjgInfo.aspx?ID=" + ArtID.ToString + AS_Str
            Response.Redirect(zsql)
        End If
    End Sub

    ''' <summary>
    ''' Only Item and AlternatingItem rows are changed, so header and footer rows keep their text.
    ''' Cells 6, 7 and 5 have their text replaced by the looked-up name, and the raw ID is kept in
    ''' the cell's title attribute for display on hover.
    ''' </summary>
    Private Sub DataArtList_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataArtList.ItemDataBound
        Dim sString As String
        Dim SKid As String
        If (e.Item.ItemType = ListItemType.AlternatingItem) Or (e.Item.ItemType = ListItemType.Item) Then
            e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            '院部
            SKid = CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(6).Text.ToString
            sString = SkyDepart(SKid)
            CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(6).Text = sString
            CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(6).Attributes.Add("title", SKid)
            '班级
            SKid = CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(7).Text.ToString
            sString = SkyClass(SKid)
            CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(7).Text = sString
            CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(7).Attributes.Add("title", SKid)
            '学期
            SKid = CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(5).Text.ToString
            sString = SkyTerm(SKid)
            CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(5).Text = sString
            CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(5).Attributes.Add("title", SKid)
            ' The raw teacher ID has to be copied into the ToolTip before the text is overwritten
            ' with the name. Otherwise DataArtList_ItemCommand could no longer recover it.
            sString = CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(4).Text.ToString
            CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(4).ToolTip = sString
            CType(e.Item, System.Web.UI.WebControls.TableRow).Cells(4).Text = TeahcerIDtoName(sString)

        End If
    End Sub

    ''' <summary>
    ''' Caches UserID and UserName from SkyTeacher in Application state and filters them with
    ''' DataTable.Select. The first match's UserName is returned. An empty match array has UBound
    ''' -1, in which case the fixed text "错误" is returned instead.
    ''' </summary>
    Public Function TeahcerIDtoName(ByVal TID As Object) As String
        Dim Fihz As String
        Dim ATname As String
        Dim ATsql As String
        Dim Ata As DataSet
        Dim Aia As DataRow()
        ATname = "SkyTeacher"
        ATsql = "Select UserID,UserName From " & ATname
        If Application(ATname) Is Nothing Then
            Ata = SkyDataCreateDs(ATsql, ATname)
            Application(ATname) = Ata
        Else
            Ata = CType(Application(ATname), DataSet)
        End If
        Aia = Ata.Tables(ATname).Select("UserID='" + TID + "'")
        If UBound(Aia) <> -1 Then
            Fihz = CType(Aia(0).Item("UserName"), String)
        Else
            Fihz = "错误"
        End If
        TeahcerIDtoName = Fihz
    End Function

    Private Sub BtnJs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Runs after ShowFpage has bound the grid, so it only scores the rows on the current page.
    ''' Cell 2 of each row is used as the SkyCID key. Rows with InUserType 1 give the student
    ''' average in cell 11, and rows with InUserType 2 give the peer average in cell 12. Cell 13
    ''' holds the weighted total.
    ''' </summary>
    Private Sub ShowCourse()
        Dim CkItem As New System.Web.UI.WebControls.CheckBox
        Dim Jsid, Jsname As String
        Dim Skysql As String
        Dim Cok As New DataTable
        ' Read fresh from the database on each call, unlike the Application-cached lookup tables.
        Cok = GetSkyTeacherCorse()
        Dim NewKC As DataGridItem
        Dim Drs() As DataRow
        Dim OKC As String
        Dim ZRenshu, ZF, ZPing As Single
        Dim TT As Integer
        Dim ZRenshu1, ZF1, ZPing1, SCF1, SCF2, DJCF As Single
        Dim AtDs As DataSet
        Dim AtTable, AtSql As String
        Dim SgStudent, SgTeacher As Single
        For Each NewKC In DataArtList.Items
            Jsid = CType(NewKC, System.Web.UI.WebControls.TableRow).Cells(2).Text.ToString
            Drs = Cok.Select("SkyCID='" + Jsid + "' and InUserType=1") '学生评教
            ZF = 0 : ZRenshu = 0
            ' With no matching rows the sum, count and average are all set to 0. This keeps the
            ' average from being divided by a zero count.
            If UBound(Drs) >= 0 Then
                For TT = 0 To UBound(Drs)
                    SCF2 = CType(Drs(TT).Item("SkyCorseInt"), Single)
                    ZF = ZF + SCF2
                    ZRenshu = ZRenshu + 1
                Next
                ' For example, student scores 80 and 90 give ZF 170 and ZRenshu 2, so ZPing is 85.
                ZPing = CType(ZF / ZRenshu, Single)
            Else
                ZF = 0 : ZRenshu = 0 : ZPing = 0
            End If
            Drs = Cok.Select("SkyCID='" + Jsid + "' and InUserType=2") '同行评教


            ZF1 = 0 : ZRenshu1 = 0
            If UBound(Drs) >= 0 Then
                For TT = 0 To UBound(Drs)
                    SCF1 = CType(Drs(TT).Item("SkyCorseInt"), Single)
                    ZF1 = ZF1 + SCF1
                    ZRenshu1 = ZRenshu1 + 1
                Next
                ZPing1 = CType(ZF1 / ZRenshu1, Single)
            Else
                ZF1 = 0 : ZRenshu1 = 0 : ZPing1 = 0
            End If
            CType(NewKC, System.Web.UI.WebControls.TableRow).Cells(11).Text = SkyToolS2Single(ZPing.ToString)
            ' The tooltip shows the total and the count behind the average, for example
            ' 总分:170/人数:2.
            CType(NewKC, System.Web.UI.WebControls.TableRow).Cells(11).ToolTip = "总分:" + ZF.ToString + "/" + "人数:" + ZRenshu.ToString
            CType(NewKC, System.Web.UI.WebControls.TableRow).Cells(12).Text = SkyToolS2Single(ZPing1.ToString)
            CType(NewKC, System.Web.UI.WebControls.TableRow).Cells(12).ToolTip = "总分:" + ZF1.ToString + "/" + "人数:" + ZRenshu1.ToString
            '获取数据库中的比例
            SgStudent = 60 : SgTeacher = 40
            AtTable = "SkyAdmin"
            AtSql = "Select * From " & AtTable
            ' SkyAdmin is queried once per grid row, inside the loop. Only its first row supplies
            ' the weights.
            AtDs = SkyDataCreateDs(AtSql, AtTable)
            If AtDs.Tables(AtTable).Rows.Count <> 0 Then
                SgStudent = CType(AtDs.Tables(AtTable).Rows(0).Item("SgStudent"), Single)
                SgTeacher = CType(AtDs.Tables(AtTable).Rows(0).Item("Sgteacher"), Single)
            Else
                ' When SkyAdmin has no rows, the weights fall back to 60 for students and 40 for
                ' peers.
                SgStudent = 60 : SgTeacher = 40
            End If
            ' Weights are treated as percentages, so the result is a true weighted mean only when
            ' they add up to 100. For example, ZPing 85 and ZPing1 70 with weights 60 and 40 give
            ' (5100+2800)/100 = 79.
            DJCF = (ZPing * SgStudent + ZPing1 * SgTeacher) / 100
            CType(NewKC, System.Web.UI.WebControls.TableRow).Cells(13).Text = SkyToolS2Single(DJCF)
            ' The tooltip spells out the formula with the actual numbers used, for example
            ' (85*60+70*40)/100=79.
            OKC = "(" + ZPing.ToString + "*" + SgStudent.ToString + "+" + ZPing1.ToString + "*" + SgTeacher.ToString + ")/100=" + SkyToolS2Single(DJCF)
            CType(NewKC, System.Web.UI.WebControls.TableRow).Cells(13).ToolTip = OKC
        Next
    End Sub

    Private Function GetSkyTeacherCorse() As DataTable
        Dim Atable, Skysql As String
        Dim Ata As DataSet
        Atable = "SkyTeacherCorse"
        Skysql = "Select * From " & Atable
        Ata = SkyDataCreateDs(Skysql, Atable)
        Return Ata.Tables(Atable)
    End Function

    ''' <summary>
    ''' Rebuilds the list and scores for whatever term is now selected in DropTerm.
    ''' </summary>
    Private Sub BtnKC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnKC.Click
        Call NewJSScourse()
    End Sub

    ''' <summary>
    ''' ShowFpage has to run first. ShowCourse reads the grid rows that ShowFpage binds and writes
    ''' into their score cells.
    ''' </summary>
    Private Sub NewJSScourse()
        Call ShowFpage()
        Call ShowCourse()
    End Sub

End Class
