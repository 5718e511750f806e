Imports Sky.Education.Data
Imports Microsoft.Office.Interop
Imports System
Imports System.Web.UI.WebControls
Public Class excel_student
    Inherits PriteTecSoft

#Region " Web 窗体设计器生成的代码 "

    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    Protected WithEvents DrpYx As System.Web.UI.WebControls.DropDownList
    Protected WithEvents BtnOk As System.Web.UI.WebControls.Button
    Protected WithEvents BtnClose As System.Web.UI.WebControls.Button
    Protected WithEvents TxtExcel As System.Web.UI.WebControls.TextBox
    Protected WithEvents DataGridInfo As System.Web.UI.WebControls.DataGrid
    Protected WithEvents BtnExcelC As System.Web.UI.WebControls.Button
    Protected WithEvents DrpClass As System.Web.UI.WebControls.DropDownList

    'NOTE: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '不得更改或删除占位符。使用上面的代码约定在此处初始化页。
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Each request re-runs the login check, while the error setup, department list and client-side
    ''' button hooks run only on the first load. Returning the script's result from onclick lets a
    ''' false value cancel the postback.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not Page.IsPostBack Then
            SkySQLErrorInit()
        End If
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
            '----------------------------------------
            SkyInitDepart()
            BtnOk.Attributes.Add("onclick", "return SkyExcelStudent()")
            BtnExcelC.Attributes.Add("onclick", "return SkyExcelStudentOut()")
        End If
    End Sub
    '      初始化所屬部門
    '---------------------------------------
    Private Sub SkyInitDepart()
        ' TName and SQL are not declared here, so they are inherited members; later code reading
        ' them sees these values.
        TName = "SkyDepartMent"
        SQL = "Select * From " & TName & "  Order by ShowID Asc"
        Dim i As Integer
        Dim ItemT As System.Web.UI.WebControls.ListItem
        Dim Ds As New System.Data.DataSet
        Ds = SkyDataCreateDs(SQL, TName)
        ' With no department rows the list is left untouched rather than cleared, so it keeps
        ' whatever items it already had.
        If Ds.Tables(TName).Rows.Count <> 0 Then
            DrpYx.Items.Clear()
            ItemT = New System.Web.UI.WebControls.ListItem
            ItemT.Text = "请选择院系"
            ' Value "0" marks the prompt item, and the import and class-loading code test for it.
            ItemT.Value = "0"
            DrpYx.Items.Add(ItemT)
            For i = 0 To Ds.Tables(TName).Rows.Count - 1
                ItemT = New System.Web.UI.WebControls.ListItem
                ItemT.Text = CType(Ds.Tables(TName).Rows(i)("SkyDepart"), String)
                ItemT.Value = CType(Ds.Tables(TName).Rows(i)("SkyDID"), String)
                DrpYx.Items.Add(ItemT)
            Next
        End If
    End Sub
    '-----------------------------------------------
    '------------------------------
    '根据系部得到相应的信息
    '------------------------------
    Private Function InitClass(ByVal did As String)
        Try
            Dim ItemT As ListItem
            Dim i As Integer
            Dim ds As DataSet
            ' The class list is reset and given its "0" prompt before the department check, so
            ' choosing the department prompt leaves only that prompt item.
            DrpClass.Items.Clear()
            ItemT = New ListItem
            ItemT.Text = "请选择班级"
            ItemT.Value = "0"
            DrpClass.Items.Add(ItemT)
            If (did = "0") Then
                Exit Function
            End If
            Dim SQL As String
            Dim SkyTName As String
            SkyTName = "SkyClass"
            ' Doubling single quotes keeps a quote in the department value from ending the SQL
            ' literal early.
            SQL = "Select * From " & SkyTName & " Where SkyDID='" & Replace(did, "'", "''") & "' Order by ID Desc"
            ds = New DataSet
            ds = SkyDataCreateDs(SQL, SkyTName)
            For i = 0 To ds.Tables(SkyTName).Rows.Count - 1
                ItemT = New ListItem
                ItemT.Text = CType(ds.Tables(SkyTName).Rows(i)("SkyCName"), String)
                ItemT.Value = CType(ds.Tables(SkyTName).Rows(i)("SkyCID"), String)
                DrpClass.Items.Add(ItemT)
            Next
        Catch ex As Exception
            LiteralScript.Text = SkyToolAlertMessage("加载班级信息失败！")
        End Try
    End Function


    Private Sub DrpYx_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpYx.SelectedIndexChanged
        ' The selected department value drives the class list, so it is always rebuilt from the
        ' current department choice.
        Dim SkyDepart As String = Me.DrpYx.Items(DrpYx.SelectedIndex).Value.Trim
        Call InitClass(SkyDepart)

    End Sub

    Private Sub BtnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOk.Click
        ' Only slots 1 to 4 are filled; they carry the table name, the department value, the class
        ' value and the Excel path.
        Dim ArrPara(4) As String
        ArrPara(1) = "SkyStudent"
        ArrPara(2) = DrpYx.Items(DrpYx.SelectedIndex).Value.ToString
        ArrPara(3) = DrpClass.Items(DrpClass.SelectedIndex).Value.ToString
        ArrPara(4) = Me.TxtExcel.Text.ToString
        Dim SkyData As New Sky.Education.Data.SkyData
        ' The import runs in the data library, and its returned message is shown to the user as an
        ' alert.
        LiteralScript.Text = SkyToolAlertMessage(SkyData.SkyExcelDBTeacherStudent(ArrPara(1), ArrPara(2), ArrPara(3), ArrPara(4)))
    End Sub
    Public Function SkyExcelDBTeacherStudent(ByVal SkyTName As String, _
    ByVal SkyDepartMent As String, _
    ByVal SkyClass As String)
        Dim SkyData As New Sky.Education.Data.SkyData
        Dim ExcelPath As String = Me.TxtExcel.Text.ToString
        Dim m_Dt As DataTable
        Dim sBackMsg As String
        Dim SQL As String
        ' Only the sheet named Sheet1 is read. The read happens before the department and class
        ' check below, so the file is opened even when that check fails.
        SQL = "Select * From [Sheet1$]"
        m_Dt = SkyData.DataskyDataCreateExcelDT(SQL, ExcelPath)
        Dim m_DBURL As String
        m_DBURL = SkyData.SkyDBConnStr.ToString
        '-----------------------------------------------
        Dim m_TName As String
        m_TName = SkyTName
        Dim i, j As Integer
        Dim SkySchoolNo As String
        Dim TbName, m_ColumnName As String
        If SkyDepartMent = "0" Or SkyClass = "0" Then
            sBackMsg = "请选择需要导入数据的院系和班级信息！"
        Else

            ' Existing students of the class are loaded so the command builder can generate an
            ' insert command from the table schema. New rows are then appended to this same
            ' DataSet table.
            SQL = "Select * From " & m_TName & " Where SkyClass='" & Replace(SkyClass, "'", "''") & "'"
            Dim m_Conn As OleDb.OleDbConnection
            Dim Myda As OleDb.OleDbDataAdapter
            Dim Mycb As OleDb.OleDbCommandBuilder
            m_Conn = New OleDb.OleDbConnection(m_DBURL)
            Myda = New OleDb.OleDbDataAdapter(SQL, m_Conn)
            Mycb = New OleDb.OleDbCommandBuilder(Myda)
            '-----读取数据。
            Dim ds As DataSet = New DataSet()
            Dim Dr As DataRow
            Myda.Fill(ds, m_TName)
            Dim SkyBackSum, SkyFailureSum As Integer
            SkyBackSum = 0 : SkyFailureSum = 0
            For i = 0 To m_Dt.Rows.Count - 1
                ' SkyCETName maps a table and field key to a spreadsheet column name. The ID
                ' column found here is the one each row is checked against.
                TbName = SkyData.SkyCETName(m_TName, "UserID")
                SkySchoolNo = SkyToolDBNull(m_Dt.Rows(i)(TbName))
                If SkySchoolNo = "" Then
                    SkyFailureSum = SkyFailureSum + 1
                Else
                    '---------------------------------------------------
                    Dim MySystemNo As String = SkyGetUserName(SkySchoolNo)
                    'SkyChinaSystemNo记录的是不存在的编号！
                    If MySystemNo = SkyChinaSystemNo Or MySystemNo = "" Then
                        SkyBackSum = SkyBackSum + 1
                        Dr = ds.Tables(m_TName).NewRow
                        '按列逐个对应到数据表字段。
                        For j = 0 To m_Dt.Columns.Count - 1
                            m_ColumnName = m_Dt.Columns(j).ColumnName.ToString
                            ' Spreadsheet columns with no mapped table field, where SkyCETName
                            ' returns "", are skipped. Extra columns in the sheet are therefore
                            ' ignored.
                            TbName = SkyData.SkyCETName(m_TName, m_ColumnName)
                            If TbName <> "" Then
                                Dr(TbName) = SkyToolDBNull(m_Dt.Rows(i)(m_ColumnName))
                            End If
                        Next
                        ' Class and department always come from the dropdowns, overwriting any
                        ' mapped spreadsheet values for those fields.
                        Dr("SkyClass") = SkyClass
                        Dr("SkyDepart") = SkyDepartMent
                        ds.Tables(m_TName).Rows.Add(Dr)
                    Else
                        '-----------------
                        SkyFailureSum = SkyFailureSum + 1
                    End If
                End If
            Next
            Try
                ' The database is touched only when at least one row was added, so a sheet with no
                ' new IDs writes nothing.
                If SkyBackSum = 0 Then
                Else
                    Myda.Update(ds, m_TName)
                End If
                ' The total is added plus failed, which equals the number of spreadsheet rows
                ' read.
                sBackMsg = "更新数据[" & CType(SkyBackSum + SkyFailureSum, String) & "] 条，其中成功入库[" & SkyBackSum.ToString & "] 条,没有入库[" & SkyFailureSum.ToString & "] 条。"
            Catch ex As Exception
                ' Any error during the update replaces the counts with a generic format message,
                ' so partial progress is not reported.
                sBackMsg = "数据导入失败，可能是数据格式不正确，请下载标准的Excel格式文件，并不能修改列标题！"
            End Try
        End If
        LiteralScript.Text = SkyToolAlertMessage(sBackMsg)
    End Function

    Private Sub BtnExcelC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExcelC.Click
        Dim SkyTName As String = "SkyStudent"
        ' The selected class value selects the rows to export and also supplies the class name
        ' used for the file name and sheet title.
        Dim SkyClassNO As String = DrpClass.Items(DrpClass.SelectedIndex).Value.ToString
        Dim SQL As String
        SQL = "Select * From " & SkyTName & " Where SkyClass='" & Replace(SkyClassNO, "'", "''") & "'"
        Dim SkyData As New Sky.Education.Data.SkyData
        Dim dt As DataTable
        dt = SkyData.DataskyDataCreateDT(SQL)
        Dim ClassName As String = SkyGetClass(SkyClassNO)
        Dim SheetBT As String = ClassName.ToString & "学生基本信息表"
        ' A blank school name in the session falls back to a fixed placeholder name before the
        ' workbook is built.
        Dim SkySchool As String = Session("SchoolName")
        If SkySchool = "" Then
            SkySchool = "无名"
        End If
        Dim SkyFileName As String
        SkyFileName = ClassName.ToString & "学生基本信息表.xls"
        ' The workbook is written under the site's /Upload/Excel folder. Exporting the same class
        ' again reuses the same file name.
        Dim FilePath As String = Server.MapPath("/Upload/Excel/" & SkyFileName)
        ' The file is sent only if the workbook writer reports success; otherwise an alert is
        ' shown instead.
        If SkyExcelApplicationDataTable(dt, FilePath, SheetBT, SkySchool, SkyTName) = True Then
            Response.Clear()
            Response.Charset = "GB2312"
            Response.Buffer = True
            ' View state is turned off because the response body is replaced by the file.
            EnableViewState = False
            Response.ContentEncoding = System.Text.Encoding.GetEncoding("GB2312")
            ' The attachment disposition makes the browser download the file rather than display
            ' it.
            Response.AddHeader("Content-Disposition", "attachment; filename=" & SkyFileName)
            Response.ContentType = "application/ms-excel"
            Response.WriteFile(FilePath)
            Response.Flush()
            Response.Close()
            ' Response.End stops the rest of the page from rendering, so nothing is appended after
            ' the file bytes.
            Response.End()
        Else
            Me.LiteralScript.Text = SkyToolAlertMessage("系统提示您导出数据失败！")
        End If
    End Sub
End Class
