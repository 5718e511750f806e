Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Score analysis for one course: the query string supplies the header texts and the score code,
''' and InitScoreStudent loads that code's SkyScore rows to show the highest and lowest score with
''' names, the count, total, average, counts above and below the average, and a percentage bar per
''' score band.
''' </summary>
Public Class ScoreAdmin_ScoreAn
    Inherits PriteTecSoft
    ''' <summary>
    ''' Set to the current time on every request, postbacks included.
    ''' </summary>
    Public DTime As DateTime
#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '已修改
        InitializeComponent()
    End Sub

#End Region
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' These checks run only on the first request; postbacks skip them.
        If Not Me.Page.IsPostBack Then
            Call SkySQLErrorInit()
            Call SkyUserJWCLogin()
            Call SkyUserJwcNoUser()
        End If
        DTime = Now
        If Not Page.IsPostBack Then
            Dim StrArr(10) As String
            ' Two keys are read: ID looks up the SkyCourse row, while a is the code matched
            ' against SkyScore.SkyCID and also shown in LiteralNum.
            Dim id As String = SkyToolReplaceBadR(Request.QueryString("ID"))
            Dim Num As String = SkyToolReplaceBadR(Request.QueryString("a"))
            LiteralNum.Text = Server.HtmlEncode(Num)
            StrArr(0) = id.ToString
            StrArr(1) = SkyToolReplaceBadR(Request.QueryString("a"))
            StrArr(2) = SkyToolReplaceBadR(Request.QueryString("b"))
            StrArr(3) = SkyToolReplaceBadR(Request.QueryString("c"))
            StrArr(4) = SkyToolReplaceBadR(Request.QueryString("d"))
            StrArr(5) = SkyToolReplaceBadR(Request.QueryString("e"))
            StrArr(6) = SkyToolReplaceBadR(Request.QueryString("f"))
            StrArr(7) = SkyToolReplaceBadR(Request.QueryString("g"))
            ' Header texts come from the query string and are HTML-encoded before display.
            LiteralfName.Text = Server.HtmlEncode(StrArr(2))
            LiteralTeacher.Text = Server.HtmlEncode(StrArr(3))
            LiteralTerm.Text = Server.HtmlEncode(StrArr(4))
            LiteralYx.Text = Server.HtmlEncode(StrArr(5))
            LiteralClass.Text = Server.HtmlEncode(StrArr(6))

            Dim Sql As String
            Dim Table As String
            Dim Ds As DataSet
            Table = "SkyCourse"
            ' Val turns a non-numeric ID into 0, so the lookup stays numeric and simply finds no
            ' course.
            Sql = "Select * From " & Table & " Where ID=" & CLng(Val(id))
            Ds = New DataSet
            Ds = SkyDataCreateDs(Sql, Table)
            ' With no course row, elements 8 to 10 stay Nothing; InitScoreStudent reads only
            ' elements 1 and 7.
            If Ds.Tables(Table).Rows.Count <> 0 Then
                StrArr(8) = Ds.Tables(Table).Rows(0).Item("SkyTerm")
                StrArr(9) = Ds.Tables(Table).Rows(0).Item("SkyDID")
                StrArr(10) = Ds.Tables(Table).Rows(0).Item("SkyClass")
            End If
            Call InitScoreStudent(StrArr)
        End If
    End Sub
    ''' <summary>
    ''' Returns no value; every result is written into the page's literals, and a course without
    ''' scores ends in an alert that sends the user to the course list.
    ''' </summary>
    Private Function InitScoreStudent(ByVal A As String())
        'List
        Dim Cid As String = A(1)
        Dim Num As String = A(7)
        Dim Cou As Integer
        Dim Sql As String
        Dim Table As String
        Dim Num1 As Integer = 0
        Dim Num2 As Integer = 0
        ' Doubling quotes keeps the code inside the SQL string literal; the DataTable filter below
        ' reuses the same escaped text.
        Cid = Replace(Cid, "'", "''")
        Table = "SkyScore"
        Sql = "Select Count(*) From " & Table & " Where SkyCID='" & Cid & "'"
        Cou = SkyDataSQLExecuteScalar(Sql)
        ' This guard is what keeps DS_(0) below from failing on an empty result.
        If Cou = 0 Then
            LiteralScript.Text = SkyToolAlertShowMess("该课程没有输入成绩,不能分析!\n进入课程列表!", "ScoreAdmin_ScoreList.aspx")
            Exit Function
        End If
        Table = "SkyScore"
        ' The descending order makes the first row the highest score and the last row the lowest.
        Sql = "Select * From " & Table & " Where SkyCID='" & Cid & "' Order by ScoreZh Desc"
        Dim Ds As New DataSet
        Ds = SkyDataCreateDs(Sql, Table)
        ' Filters the loaded table again on SkyCID to get a DataRow array; its upper bound serves
        ' as the row count from here on.
        Dim DS_ As Data.DataRow() = Ds.Tables(Table).Select("SkyCID='" & Cid & "'")
        Dim Zg As String = DS_(0).Item("ScoreZh")
        Dim Zd As String = DS_(UBound(DS_)).Item("ScoreZh")
        ' Highest score in red and lowest in blue, each with the student's name as an encoded
        ' tooltip.
        LtZG.Text = "<font color='#FF0000' title='" & Server.HtmlEncode(DS_(0).Item("UserName").ToString) & "'>" & Zg.ToString & "</font>"
        LTZD.Text = "<font color='#0000FF' title='" & Server.HtmlEncode(DS_(UBound(DS_)).Item("UserName").ToString) & "'>" & Zd.ToString & "</font>"
        Dim Num_ As String = UBound(DS_) + 1
        LTall.Text = Num_.ToString
        '总分,平均分
        Dim Ss As Single = 0.0
        Dim I As Integer
        Dim N_ As Single
        For I = 0 To UBound(DS_)
            ' Values are added late-bound into a Single, and the average below is shown unrounded.
            Ss = Ss + DS_(I).Item("ScoreZh")
        Next
        ' Num_ is always at least 1 here. Example: scores 90, 80 and 70 give a total of 240 and an
        ' average of 80.
        N_ = Ss / CType(Num_, Double)
        LTPJ.Text = N_.ToString
        LTZF.Text = Ss.ToString
        '几分以上，几分以下 
        Num1 = 0 : Num2 = 0
        For I = 0 To UBound(DS_)
            ' A score equal to the average counts as below; for 90, 80 and 70 that gives 1 above
            ' and 2 below.
            If DS_(I).Item("ScoreZh") > N_ Then
                Num1 = Num1 + 1
            Else
                Num2 = Num2 + 1
            End If
        Next
        LTJFS.Text = Num1.ToString
        LTJFX.Text = Num2.ToString
        'ShowData 
        L1.Text = RetTable(Num_, Num_, "1.jpg")
        ' Bands: 90 to 100 inclusive, then 80, 70 and 60 up to but not including the next band,
        ' and 0 to under 60; scores above 100 or below 0 fall in no band. Example: 89.5 counts in
        ' the 80 band.
        Dim DSl As Data.DataRow() = Ds.Tables(Table).Select("ScoreZh>=90 And ScoreZh<=100")
        ' An empty band gives an empty array whose UBound is -1, so the count is 0.
        Dim Nd As Integer = UBound(DSl) + 1
        L2.Text = RetTable(Nd, Num_, "2.jpg")

        Dim DSh As Data.DataRow() = Ds.Tables(Table).Select("ScoreZh>=80 And ScoreZh<90")
        Dim Nd1 As Integer = UBound(DSh) + 1
        L3.Text = RetTable(Nd1, Num_, "3.jpg")

        Dim DSh_ As Data.DataRow() = Ds.Tables(Table).Select("ScoreZh>=70 And ScoreZh<80")
        Dim Nd2 As Integer = UBound(DSh_) + 1
        L4.Text = RetTable(Nd2, Num_, "4.jpg")

        Dim DSh__ As Data.DataRow() = Ds.Tables(Table).Select("ScoreZh>=60 And ScoreZh<70")
        Dim Nd3 As Integer = UBound(DSh__) + 1
        L5.Text = RetTable(Nd3, Num_, "5.jpg")

        Dim DSh___ As Data.DataRow() = Ds.Tables(Table).Select("ScoreZh>=0 And ScoreZh<60")
        Dim Nd4 As Integer = UBound(DSh___) + 1
        L6.Text = RetTable(Nd4, Num_, "6.jpg")

        LitNow.Text = Now.ToString
    End Function
    Public Function RetTable(ByVal Sj As Integer, ByVal Z As Integer, ByVal Pic As String) As String
        Dim Str, Str_ As String
        Dim Num, Num_ As Integer
        ' Z must be above zero, which the caller guarantees. Example: 7 of 30 gives 23.33, shown
        ' as 23%.
        Num = CInt(Sj * 100 / Z)
        Num_ = Num
        ' An empty band still gets a 1% bar, while the tooltip keeps the true 0%.
        If Num = 0 Then Num = 1
        ' The bar is a table whose width is the percentage and whose background image comes from
        ' /upload/an/.
        Str = "<table width=" & Num.ToString & "% height=10 border=0 cellpadding=0 cellspacing=0 background=/upload/an/" & Pic.ToString & ">"
        Str = Str & "<tr><td align=right title='" & Sj.ToString & "人 " & Num_.ToString & "%" & "'>"
        ' The cell stays empty; this only closes the row and the table.
        Str_ = Str & "</td></tr></table>"
        Return Str_
    End Function
End Class
