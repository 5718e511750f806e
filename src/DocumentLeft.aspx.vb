Imports System.Data.SqlClient
Imports Sky.Education.Data
Imports System.IO

''' <summary>
''' Page that walks the upload folder under the site root and writes it into Literal1 as a dTree
''' script, one node per directory, each linking to documentrename.aspx.
''' </summary>
Public Class DocumentLeft
    Inherits PriteTecSoft
    ''' <summary>
    ''' Lowercase, forward-slash path of the upload folder; it is both the root of the walk and the
    ''' prefix AddStr strips from each path.
    ''' </summary>
    Public Fdir As String
    Public FdirNoUser As String
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '此调用是 Web 窗体设计器所必需的。
        InitializeComponent()
    End Sub

#Region " Web 窗体设计器生成的代码 "
    '该调用是 Web 窗体设计器所必需的。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub
    Protected WithEvents LiteralCss As System.Web.UI.WebControls.Literal
    Protected WithEvents Literal1 As System.Web.UI.WebControls.Literal
    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object
#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置清理页面的用户代码
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
        End If
        If Not Page.IsPostBack Then

            Dim MeOpenWlPath As String = ""

            ' Normalising to lowercase forward slashes lets AddStr match Fdir against lowercased
            ' paths: "C:\Site\" becomes "c:/site/", then "/upload" is appended and the doubled
            ' slash collapsed to give "c:/site/upload".
            MeOpenWlPath = Server.MapPath("/").Replace("\", "/").ToLower


            MeOpenWlPath = MeOpenWlPath.Replace("//", "/")

            Dim MeOpenWlPathUser As String

            MeOpenWlPathUser = MeOpenWlPath & "/upload"
            MeOpenWlPathUser = MeOpenWlPathUser.Replace("//", "/").ToLower

            Session("MeOpenWlPath") = MeOpenWlPath
            Session("MeOpenWlPathUser") = MeOpenWlPathUser
            ' Fdir must be set before InitDir, which starts the walk from it.
            Me.Fdir = Session("MeOpenWlPathUser")
            Me.FdirNoUser = Session("MeOpenWlPath")
            InitDir()


        End If

    End Sub
    ''' <summary>
    ''' Turns rows with ID, PID, NName, NUrl, IsE, NtoolTip and NTarget columns into d.add calls in
    ''' NN under a root node '0'; a NUrl of "#" becomes an empty link, and IsE "1" adds a trailing
    ''' true.
    ''' </summary>
    Private Sub InitPath()
        Dim oDS As New DataSet
        Dim NN As String
        Dim FF As String


        Dim IsE As String
        Dim StrSplit, StrAB, StrNAre As String
        StrSplit = vbCrLf
        StrAB = Chr(34)

        NN = "<script language=" & Chr(34) & "javascript" & Chr(34) & ">" & StrSplit & "d = new dTree(" & StrAB & "d" & StrAB & "," & StrAB & "" & StrAB & "," & StrAB & StrAB & ");" & StrSplit
        NN = NN & "d.add('0','-1','文档','','文档','','','');" & StrSplit

        Dim TempStr As String = ""

        For K As Integer = 0 To oDS.Tables(FF).Rows.Count - 1

            Dim TempName, TempUrl As String

            TempName = "d.add('" & Me.XcSetObjTostr(oDS.Tables(FF).Rows(K)("ID")) & "','" & Me.XcSetObjTostr(oDS.Tables(FF).Rows(K)("PID")) & "'," & "'" & Me.XcSetObjTostr(oDS.Tables(FF).Rows(K)("NName")) & "','"


            TempUrl = Me.XcSetObjTostr(oDS.Tables(FF).Rows(K)("NUrl"))
            If TempUrl = "#" Then

                TempUrl = ""

            End If
            TempName = TempName & TempUrl & "','"

            IsE = Me.XcSetObjTostr(oDS.Tables(FF).Rows(K)("IsE"))

            If IsE = "1" Then
                TempName = TempName & Me.XcSetObjTostr(oDS.Tables(FF).Rows(K)("NtoolTip")) & "','" & XcSetObjTostr(oDS.Tables(FF).Rows(K)("NTarget")) & "','','',true);" & StrSplit
            Else
                TempName = TempName & Me.XcSetObjTostr(oDS.Tables(FF).Rows(K)("NtoolTip")) & "','" & XcSetObjTostr(oDS.Tables(FF).Rows(K)("NTarget")) & "','','');" & StrSplit
            End If


            TempStr = TempStr & TempName

        Next


        NN = NN & TempStr
        NN = NN & "document.write(d);" & StrSplit

        NN = NN & "</script>"

    End Sub
    Private Function XcSetObjTostr(ByVal O As Object) As String
    End Function
    Private Sub InitDir()
        Dim StrSplit As String
        Dim StrAB As String
        Dim StrScrip As String
        StrSplit = vbCrLf
        StrAB = Chr(34)
        StrScrip = "<script language=" & Chr(34) & "javascript" & Chr(34) & ">" & StrSplit & "d = new dTree(" & StrAB & "d" & StrAB & "," & StrAB & "" & StrAB & "," & StrAB & StrAB & ");" & StrSplit
        ' AA collects every node line, so it is emptied first; J starts at 1000, making the root
        ' folder node 1000 with parent -1.
        AA = ""
        BB = ""
        J = 1000
        GetChildPath(Me.Fdir, J, -1)

        StrScrip = StrScrip & AA

        StrScrip = StrScrip & "document.write(d);" & StrSplit
        StrScrip = StrScrip & "</script>"

        Me.Literal1.Text = StrScrip
    End Sub
    ''' <summary>
    ''' AA holds the node lines, BB the latest one, and J the highest id used so far.
    ''' </summary>
    Public AA As String
    Public BB As String
    Public J As Integer
    Private Function GetChildPath(ByVal SrcPath As String, ByVal I As Integer, ByVal PID As Integer)
        Dim drSrc As New DirectoryInfo(SrcPath)

        AddStr(drSrc.FullName.ToString, drSrc.Name.ToString, I, PID)
        J = I
        Dim di As DirectoryInfo
        For Each di In drSrc.GetDirectories
            J = J + 1
            GetChildPath(di.FullName.ToString, J, I)

        Next
    End Function
    ''' <summary>
    ''' Writes one d.add line whose link carries the folder's path relative to Fdir, with "maininfo"
    ''' used for both following arguments.
    ''' </summary>
    Private Function AddStr(ByVal PathName As String, ByVal TName As String, ByVal I As Integer, ByVal PID As Integer)
        Dim StrSplit As String
        Dim StrAB As String
        Dim StrScrip As String
        BB = ""
        PathName = PathName.Replace("\", "/")
        PathName = (PathName.ToLower).Replace(Me.Fdir, "")
        PathName = PathName.Trim("\").Trim("/")
        PathName = PathName.Replace("\", "\\")
        TName = TName.ToString
        StrSplit = vbCrLf
        StrAB = Chr(34)
        StrScrip = "d.add('" & I.ToString & "','" & PID.ToString.ToString & "','"
        StrScrip = StrScrip & TName & "','"
        Dim TU As String
        TU = "documentrename.aspx?path=" & PathName
        StrScrip = StrScrip & TU & "','"
        TU = "maininfo"
        StrScrip = StrScrip & TU & "','" & TU & "','',true);" & StrSplit
        BB = StrScrip
        AA = AA & BB
    End Function
End Class
