Imports System.IO
Public Class DocumentListT
    Inherits PriteTecSoft
    Public AddPath As String

    '***********************************************************************************248****
#Region "Web Form 设计器生成的代码 "
    Public Dad As String = "/user/demo/upload/" '为与数据库服务器的UpLoad目录同步，我们建立一个相同的目录，以保持其子目录的路径一致性，当
    '********
    Protected WithEvents TxtPath As System.Web.UI.WebControls.TextBox
    '用户点击一个子目录的时候，我们在数据库目录产生一个同名的目录。当用户点击新建目录时候，我们在数据库服务器
    Protected WithEvents TxtCreate As System.Web.UI.WebControls.TextBox '于是，我们所有的操作，除原始根目录，真
    Protected WithEvents BtnCreate As System.Web.UI.WebControls.Button '实路径（即数据库服务器路径）和Server.MapPaht(进行逻辑存存储)
    Protected WithEvents Btndel As System.Web.UI.WebControls.Button

    '注意: 以下占位符声明是 Web 窗体设计器所必需的。
    '不要删除或移动它。
    Private designerPlaceholderDeclaration As System.Object

    '*************************************************************************************************
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        '需要 Web 窗体设计器的此调用。
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '在此处放置初始化页的用户代码
        SkyUserJWCLogin()
        If Page.IsPostBack = False Then
        End If

        Session("MeOpenDir1") = Server.MapPath("/") '获取本地根目录的实际路径
        If Page.IsPostBack = False Then
            InitList()
            ' The confirm dialog's result is returned to the browser, so choosing Cancel stops the
            ' postback and Btndel_Click never runs.
            Btndel.Attributes.Add("onclick", "return confirm('您确实要删除目录吗？删除后该目录的文件和子目录都将丢失！');")
            ' The postback for BtnCreate happens only if the client function folderisok returns
            ' true.
            BtnCreate.Attributes.Add("onclick", "return folderisok();")
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the listing from the URL's path query value and always shows the first page (index
    ''' 0), so every filter button and a file delete return the user to page one.
    ''' </summary>
    Private Sub InitList() '初始化数据
        '导航树生成
        Dim CPath As String
        Dim path As String = Request.QueryString("path")
        If path Is Nothing Then
            CPath = "/upload/" '如果URL没有地址，则默认本地根目录(虚拟路径)
        Else

            ' All dots are removed from the query value and backslashes become slashes, then
            ' "/upload/" is prefixed, so a value of "docs\img" lists "/upload/docs/img".
            path = path.Replace(".", "")
            CPath = path
            CPath = CPath.Replace("\", "/")
            CPath = "/upload/" & CPath   '这是自己加上的,过滤URL
        End If


        '给出本地根目录，如果现实导航目录，则将本地路径改变为此目录，服务器路径为其子目录
        TxtPath.Text = CPath
        ' TxtPath keeps this virtual path across postbacks, and the create, delete, rename and
        ' upload handlers read it.
        DisplayTable(CPath, "", "", 0)
        '输入参数：(路径(默认:""),文件类型,排列次序(Desc),现实页号)
    End Sub
    ''' <summary>
    ''' Builds an empty table whose five columns hold one row per listed file; FName and FSrc hold
    ''' ready-made HTML rather than plain text.
    ''' </summary>
    Function CreateData() As DataTable
        Dim table1 As New DataTable("File")

        '通过建立table1 的DataColumn列，加入到table中去
        Dim column1 As DataColumn
        column1 = New DataColumn("FName", GetType(System.String)) '文件名（字符型）
        ' Add the column to the table. 
        table1.Columns.Add(column1)

        ' Create second column. 
        column1 = New DataColumn("FSize", GetType(System.String)) '文件大小
        table1.Columns.Add(column1)

        column1 = New DataColumn("FType", GetType(System.String)) '文件类型（字符型，大小不超十字符）
        table1.Columns.Add(column1)

        ' FDate is typed as DateTime so the default "Fdate Desc" sort in DisplayTable orders rows
        ' by time instead of by text.
        column1 = New DataColumn("FDate", GetType(System.DateTime)) '文件建立时间(日期)
        table1.Columns.Add(column1)
        column1 = New DataColumn("FSrc", GetType(System.String)) '文件图标
        table1.Columns.Add(column1)

        Return table1

    End Function
    ''' <summary>
    ''' Lists the files of one directory into a DataView, applies the extension filter from
    ''' TxtFileType, sorts the rows, builds the page drop-down and binds one page of eight items to
    ''' DataShow; pageNum is zero-based.
    ''' </summary>
    Function DisplayTable(ByVal src As String, ByVal FlType As String, ByVal OrderT As String, ByVal pageNum As Integer)
        ' 输入参数：(路径(默认:""),文件类型,排列次序(Desc),现实页号)
        ' 认定 该入口调用时，实际为 根目录的实际路径＋一级子路径 ，
        '例如"f:/webroot/upload/"+"f:/webroot/upload/subdirector/" 
        Dim FullPath As String = Session("MeOpenDir1") + src
        Dim dirInfo As New System.IO.DirectoryInfo(FullPath)


        Dim fInfo As System.IO.FileInfo
        ' 用于获取服务器上的文件、文件名、大小、日期，等等
        Dim newProtein As DataRow
        Dim table1 As DataTable = New DataTable

        table1 = CreateData() '建立文件的DataTable表
        Dim dataView1 As DataView

        Dim i As Integer = 0
        Dim rowsPerPage As Integer = 0
        'i为文件数，rowsPerPage为文件大小总和(K)
        Dim FExtension As String
        ' The active filter is a lower-case, pipe-separated list of extensions set by the filter
        ' buttons; an empty value means every file.
        Dim ThisFileType As String = Me.TxtFileType.Text.ToLower '传递的文件类型
        Dim Filter_ext As Boolean
        Dim filename_ext As String

        For Each fInfo In dirInfo.GetFiles()

            '设定变量默认为假（不合要求）以过滤文件，只有满足下面的设定才被置为真
            Filter_ext = False
            If ThisFileType = "" Then
                '约定如果文件类型为空，则传递返回全部文件
                '处理所有文件的时候
                Filter_ext = True

            Else '        '很重要的一步，先过滤要求格式的文件
                'FExtension比照处理的实际文件的后缀，Filter_ext比照其是否符合要求
                '剔除前面带点的符号
                FExtension = fInfo.Extension.ToLower.Trim("."c)
                'ThisFileType是限定的文件类型，我们只处理该类型文件
                'ThisFileType==""约定为处理全部文件，ThisFileType为处理文件的后缀！
                '如果符合要求就设置为真，真开查询表设定
                If Array.IndexOf(ThisFileType.ToLower.Split("|"c), FExtension.ToLower) >= 0 Then
                    Filter_ext = True
                Else
                    Filter_ext = False
                End If
            End If
            ''注意当Filter_ext为真才执行，为真则符合文件类型设定需求，进行下一步操作
            '1.按照文件进行分页处理
            '2.按照文件后缀限定进行资源限定

            If fInfo.Name.ToString.ToLower = "thumbs.db" Or fInfo.Name.ToString.ToLower = "desktop.ini" Then
                Filter_ext = False
            End If


            If Filter_ext = True Then
                newProtein = table1.NewRow()
                Dim tmppath As String
                ' Builds the link path from the lower-cased full name: backslashes become slashes,
                ' the Session("MeOpenWlPath") text is removed, and a leading slash is added.
                tmppath = "/" & fInfo.FullName.ToLower.Replace("\", "/").Replace(Session("MeOpenWlPath"), "") '以/开头的虚路径

                ' DataKeyField points at this column, so DataShow_ItemCommand later gets this
                ' anchor HTML back and strips the tags to recover the name.
                newProtein("FName") = "<a title='查看详细' target='_blank' href='" & Server.HtmlEncode(tmppath) & "'>" & Server.HtmlEncode(fInfo.Name.ToString()) & "</a>"
                ' Row values are looked up by a different letter case than the column names
                ' ("Fsrc", "Fsize", "Ftype"); this works because DataTable column names match
                ' case-insensitively when no column differs only by case.
                newProtein("Fsrc") = FFNameToIMG(tmppath)

                Dim FSize As Long
                FSize = CLng(fInfo.Length) '大小，对应大小为
                i = i + 1 '文件数
                ' The total adds each file's size truncated to whole KB, so files under 1024 bytes
                ' add nothing to it.
                rowsPerPage = rowsPerPage + CInt(FSize \ 1024)
                ' Only sizes above 1024 are shown in KB, using integer division: 1536 bytes shows
                ' "1 KB", while exactly 1024 shows "1024 B".
                If FSize > 1024 Then
                    newProtein("Fsize") = (FSize \ 1024).ToString + " KB"
                Else
                    newProtein("Fsize") = FSize.ToString + " B"
                End If

                newProtein("Ftype") = fInfo.Extension.ToLower.Trim("."c) '文件类型
                newProtein("FDate") = fInfo.CreationTime() '文件日期
                table1.Rows.Add(newProtein)
            End If

        Next

        Literalall.Text = "文件数:" & i.ToString & " 个 总大小:" & rowsPerPage.ToString & " K 当前页:" & (pageNum + 1).ToString & "页"
        dataView1 = New DataView
        dataView1 = table1.DefaultView
        If OrderT = "" Then
            OrderT = "Fdate Desc"
        End If
        dataView1.Sort = OrderT '默认以文件的日期,降序排列

        If i <= 0 Then
            DrpPage.Visible = False
            DataShow.Visible = False
        Else
            DrpPage.Visible = True
            DataShow.Visible = True
            Dim PageSize As Integer = 8
            Dim TotalNumber As Integer = i '总数
            Dim TotalPage As Integer
            '计算总页数
            TotalPage = TotalNumber \ PageSize
            ' TotalPage ends up as the last zero-based page index: 8 files give 8\8=1, minus 1
            ' gives 0 (one page), while 9 files give 1 (two pages).
            If TotalNumber Mod PageSize = 0 Then TotalPage -= 1
            DrpPage.Items.Clear()
            Dim jjjj As System.Web.UI.WebControls.ListItem
            Dim page As System.Web.UI.WebControls.PagedDataSource
            Dim DpjjjjItem As Integer
            For DpjjjjItem = 0 To TotalPage
                jjjj = New System.Web.UI.WebControls.ListItem
                jjjj.Text = (DpjjjjItem + 1).ToString() & "页"
                jjjj.Value = (DpjjjjItem + 1).ToString()
                DrpPage.Items.Add(jjjj)
            Next

            page = New System.Web.UI.WebControls.PagedDataSource
            page.DataSource = dataView1
            page.AllowPaging = True
            page.PageSize = PageSize
            DrpPage.ClearSelection()
            ' pageNum must be an index of an item that was just added here; the drop-down handler
            ' passes its 1-based Value minus one.
            DrpPage.Items(pageNum).Selected = True
            page.CurrentPageIndex = pageNum
            DataShow.DataSource = page
            DataShow.DataKeyField = "FName" ' 这个带有路径
            DataShow.DataBind()
        End If

    End Function
    ''' <summary>
    ''' Maps an extension to an icon tag under images/Ft/, for example ".pdf" gives pdf.gif; any
    ''' extension not in the list gets unknown.gif.
    ''' </summary>
    Private Function FNameToImg(ByVal FName As String) As String '获取文件全名，返回对应的图片目录
        '文件为图片的返回自己，文件为其它类型的则返回一个其它类型的图片！
        Dim ext As String
        Dim ImgPath As String
        Dim FilterImg As String
        ext = FName.Trim("."c).ToLower()

        '图形限定的后缀
        FilterImg = "css|doc|exe|gif|htm|html|inc|jpg|js|mdb|pdf|shtml|swf|txt|xls|zip"
        If Array.IndexOf(FilterImg.Split("|"c), ext) >= 0 Then '表示找到
        Else
            ext = "unknown"
        End If

        ImgPath = "<img src='images/Ft/" & ext.ToString() & ".gif' title='" & ext.ToString() & "'>"
        Return ImgPath
    End Function
    ''' <summary>
    ''' Picks the icon markup from the text after the last dot in the virtual path; a path without a
    ''' dot gets back only the onload attribute text, not an img tag.
    ''' </summary>
    Private Function FFNameToIMG(ByVal Fsrc As String) As String '通过打开文件路径获取要模拟的图标
        Dim PathX() As String
        Dim FullPathSrc As String
        Dim TPath As String
        Dim ImgSrc As String
        ImgSrc = "onload='imgresize(this);'"
        TPath = "Images/FileType/"
        PathX = Fsrc.Split("."c)
        If UBound(PathX) < 1 Then
            Return ImgSrc
        End If
        Select Case PathX(UBound(PathX)).ToLower
            ' Image files are shown as their own thumbnail, and clicking one passes the path to
            ' the page script jsuserd.
            Case "gif", "jpg", "jpeg", "bmp", "png"
                ImgSrc = "<img  onload='imgresize(this);' src=""" & Server.HtmlEncode(Fsrc) & """ border=0" & " title=""鼠标单击应用 " & Server.HtmlEncode(Fsrc) & """ onClick=""jsuserd('" & JsAttr(Fsrc) & "');"">"
            Case "swf"
                ImgSrc = GoIMGJudge("swf", Fsrc)
            Case "rar"
                ImgSrc = GoIMGJudge("rar", Fsrc)
            Case "zip"
                ImgSrc = GoIMGJudge("zip", Fsrc)
            Case "exe"
                ImgSrc = GoIMGJudge("exe", Fsrc)
            ' Several audio and video extensions share the single "mp3" icon, so
            ' "/upload/a/song.midi" is shown with mp3.gif.
            Case "mp3", "avi", "rm", "rmvb", "mid", "midi"
                ImgSrc = GoIMGJudge("mp3", Fsrc)
            Case "doc", "xls", "ppt", "mdb"
                ImgSrc = GoIMGJudge("office", Fsrc)
            Case Else
                ImgSrc = GoIMGJudge("other", Fsrc)
        End Select
        Return ImgSrc

    End Function
    Private Function JsAttr(ByVal s As String) As String '将字符串转为可放入双引号属性内脚本字符串的形式
        ' The path is first escaped as a JavaScript string and then HTML-encoded, because the
        ' browser decodes the attribute before running the script; reversing the order would leave
        ' quotes able to end the string.
        Return Server.HtmlEncode(HttpUtility.JavaScriptStringEncode(s))
    End Function
    Private Function GoIMGJudge(ByVal t As String, ByVal Fsrc As String) As String '替换，返回替换后的内容，用于FFNameToIMG的一个子程序
        Return "<img  src='/upload/filetype/" & t & ".gif' border=0" & " title=""鼠标单击应用 " & Server.HtmlEncode(Fsrc) & """ onClick=""jsuserd('" & JsAttr(Fsrc) & "');"">"
    End Function

    ''' <summary>
    ''' Creates a subfolder named by TxtCreate under the folder being listed; the name and path are
    ''' lower-cased first.
    ''' </summary>
    Private Sub BtnCreate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCreate.Click
        Dim logicdir, Diritem As String '为Dir
        Dim dirpath As String '为文件的全路径(服务器路径)
        Diritem = TxtCreate.Text.ToString.ToLower
        Dim tmppath As String
        tmppath = TxtPath.Text.ToString.ToLower '获取相对跟目录，如"/upload"
        logicdir = tmppath + "/" + Diritem '要显示的目录，但不是文件保持的目录(因为相对目录在asp.net中不成立）
        dirpath = Server.MapPath(tmppath) & "/" & Diritem '创建目录的物理地址
        ' Stops without any message if the mapped path would fall outside the upload root, for
        ' example when the name contains "..".
        If Not IsInUploadFolder(dirpath) Then
            Exit Sub
        End If
        ' If the folder already exists, the handler exits without logging and without refreshing.
        If Directory.Exists(dirpath) Then
            Exit Sub
        End If
        Directory.CreateDirectory(dirpath)
        SkyLogInfo("建立目录", "目录:" & logicdir.ToString)
        ' Writes a script call to gorefresh into the page so the browser reloads the listing after
        ' the postback.
        Literal1.Text = "<script language='javascript'>gorefresh();</script>"
    End Sub

    Private Sub Btndel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btndel.Click
        Dim tmppath As String
        Dim logicdir, dirpath As String
        tmppath = TxtPath.Text.ToString
        ' A path ending in "/" is refused; the default "/upload/" ends that way, so the root
        ' itself can never be deleted, while a query path such as "/upload/docs" can.
        If tmppath.Substring(tmppath.Length - 1, 1) = "/" Then
            Exit Sub
        End If
        dirpath = Server.MapPath(tmppath) '获取目录的物理地址
        If Not IsInUploadFolder(dirpath) Then
            Exit Sub
        End If
        If Directory.Exists(dirpath) Then
            ' The delete is recursive, so every file and subfolder beneath the folder is removed
            ' with it.
            Directory.Delete(dirpath, True)
            SkyLogInfo("删除目录", "目录:" & tmppath.ToString)
            Literal1.Text = "<script language='javascript'>gorefresh();</script>"
        End If

    End Sub

    Private Sub DataShow_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataListCommandEventArgs) Handles DataShow.ItemCommand
        '文件更名、删除：DataKeys 为文件链接，其文字为文件名
        Dim FName As String = System.Text.RegularExpressions.Regex.Replace(CStr(DataShow.DataKeys(e.Item.ItemIndex)), "<[^>]*>", "")
        ' Any trailing slash is trimmed before joining, so "/upload/" plus "a.txt" gives
        ' "/upload/a.txt" and not a doubled slash.
        Dim FPath As String = TxtPath.Text.ToString.TrimEnd("/"c) & "/" & FName '文件的虚路径
        If e.CommandName = "ReName" Then
            ' DocumentReName.aspx reads the target file from these two session values and then
            ' returns to the current URL.
            Session("MeRename") = FPath
            Session("MeReNameGoUrl") = Request.Url.ToString
            Response.Redirect("DocumentReName.aspx")
        ElseIf e.CommandName = "DelFile" Then
            Dim FullName As String = Server.MapPath(FPath)
            If IsInUploadFolder(FullName) AndAlso File.Exists(FullName) Then
                File.Delete(FullName)
                SkyLogInfo("删除文件", "文件:" & FPath)
            End If
            ' The listing is rebuilt whether or not the delete ran, and this resets the view to
            ' the first page.
            InitList()
        End If
    End Sub

    Private Function IsInUploadFolder(ByVal fullPath As String) As Boolean '判断物理路径是否位于上传根目录之下
        Dim root As String = System.IO.Path.GetFullPath(Server.MapPath("/upload/")).TrimEnd("\"c, "/"c) & System.IO.Path.DirectorySeparatorChar
        Dim target As String = System.IO.Path.GetFullPath(fullPath)
        Return target.ToLower().StartsWith(root.ToLower())
    End Function

    '******************************************************************************************************************************************8
    Private Sub Btnall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnall.Click
        TxtFileType.Text = ""
        InitList()
    End Sub

    Private Sub btnimg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnimg.Click
        ' Each filter button only sets the extension list; DisplayTable reads it from TxtFileType
        ' when InitList runs.
        TxtFileType.Text = "png|gif|jpg|jpeg|bmp"
        InitList()
    End Sub

    Private Sub Btnswf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Btnswf.Click
        TxtFileType.Text = "swf|fla"
        InitList()
    End Sub

    Private Sub btnavi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnavi.Click
        TxtFileType.Text = "rm|mp3|wav|mid|midi|ra|avi|mpg|mpeg|asf|asx|wma|mov|ram"
        InitList()
    End Sub

    Private Sub btnother_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnother.Click
        TxtFileType.Text = "rar|zip|exe|doc|xls|chm|hlp|cur|cert|cert"
        InitList()
    End Sub

#Region "文件上传相关事宜"

    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        Dim UpLoadUrl As String = "DocumentBigMul.aspx"
        ' The upload page gets the destination folder and a return URL through the session before
        ' the redirect.
        Session("MeReNameGoUrl") = Request.Url.ToString
        Session("MeUpLoadPath") = TxtPath.Text.ToString
        Response.Redirect(UpLoadUrl)

    End Sub

#End Region

    '*****************************************************************************************************************
    Private Sub DrpPage_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DrpPage.SelectedIndexChanged
        ' Item values are 1-based page numbers, so one is subtracted before the call below.
        Dim i As Integer = CType(DrpPage.Items(DrpPage.SelectedIndex).Value, Integer)
        '绑定DataList
        Dim CPath As String
        Dim path As String = Request.QueryString("path")
        If path Is Nothing Then
            CPath = "/upload/" '如果URL没有地址，则则本地根目录(虚拟路径)
        Else
            ' The path is rebuilt from the query string in the same way as InitList, so the page
            ' shown always belongs to the folder in the URL.
            path = path.Replace(".", "")
            CPath = path
            CPath = CPath.Replace("\", "/")
            CPath = "/upload/" & CPath   '这是自己加上的,过滤URL
        End If

        TxtPath.Text = CPath
        DisplayTable(CPath, "", "", i - 1) '给出本地根目录，如果现实导航目录，则将本地路径改变为此目录，服务器路径为其子目录
    End Sub

    '*************************************************************************************************************
    Private Sub btnxixin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnxixin.Click
        Dim xixin() As String
        ReDim xixin(2)
        xixin(1) = "documentlist.aspx"
        xixin(2) = "documentlistt.aspx"
        Dim mstring As String = Request.Url.ToString.ToLower
        ' The lower-cased current URL, including its query string, is sent to documentlist.aspx,
        ' and the session flag records the "xiangxi" display mode.
        mstring = mstring.Replace(xixin(2), xixin(1))
        Session("meuploaddisplay") = "xiangxi"
        Response.Redirect(mstring)

    End Sub
End Class
