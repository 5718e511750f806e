Imports System.IO
Imports System.Text.RegularExpressions

'Documents under /upload: the folder tree (DocumentLeft), one folder's files (DocumentListT) with filters,
'paging, new and deleted folders and deleted files, renaming a file (DocumentReName), uploading (DocumentBigMul).
<Collection("Site")>
Public Class DocumentTests

    ''' <summary>
    ''' Exercises the document manager pages with an admin SiteClient and checks both the returned
    ''' HTML and the files on disk under the site's upload folder. Each test first makes its own
    ''' uniquely named folder through OpenNewFolder, which leaves the client on that folder's list
    ''' page. Upload continues from that page to the upload form and posts the files. FolderPath
    ''' maps a folder to its physical path, so tests can confirm what was saved, renamed or deleted.
    ''' </summary>
    Private ReadOnly Site As SiteFixture

    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
    End Sub

    '从文档管理（目录树）进入，建立一个新目录并打开它，返回目录名
    Private Function OpenNewFolder(ByVal Client As SiteClient) As String
        ' "f" plus eight hex digits of a new GUID keeps folder names distinct between tests.
        Dim Folder As String = "f" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Client.Get("/DocumentLeft.aspx")
        Client.Get("/DocumentListT.aspx")
        ' gorefresh(); in the reply is checked as the sign that the folder was created.
        Client.Post("/DocumentListT.aspx", "TxtPath", "/upload/", "TxtCreate", Folder, "BtnCreate", "建立目录")
        Assert.Contains("gorefresh();", Client.Html)
        ' This is the tree's link for the folder. It ends on the folder's list page, as the tree
        ' test confirms by URL.
        Client.Get("/documentrename.aspx?path=" & Folder)
        Return Folder
    End Function

    '在打开的目录中上传：Files 为 控件名, 文件名, 内容 …
    Private Sub Upload(ByVal Client As SiteClient, ByVal Folder As String, ByVal Files() As String, ByVal ParamArray Fields() As String)
        ' btnUpload on the list page moves on to DocumentBigMul.aspx, with TxtPath naming the
        ' folder.
        Client.Post(Client.Url, "TxtPath", "/upload/" & Folder, "btnUpload", "上传文件")
        Assert.EndsWith("/DocumentBigMul.aspx", Client.Url)
        Dim All As New List(Of String)(Fields)
        ' Files come in triples of control, file name and content, e.g. File1, a.gif, GIF89a.
        ' Fields add per-file options such as TxtName1 or ChkRName.
        All.AddRange({"BtnUpBig", "上传"})
        Client.PostFiles(Client.Url, Files, All.ToArray)
    End Sub

    Private Function FolderPath(ByVal Folder As String) As String
        Return Path.Combine(Site.WebRoot, "upload", Folder)
    End Function

    <Fact>
    Public Sub TreeShowsTheUploadFoldersAndOpensOneInTheList()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim Folder As String = OpenNewFolder(Client)
        Assert.EndsWith("/documentlistt.aspx?path=" & Folder, Client.Url)
        Assert.Contains("value=""/upload/" & Folder & """", Client.Html)
        Assert.Contains("文件数:0 个", Client.Html)
        Dim Tree As String = Client.Get("/DocumentLeft.aspx")
        Assert.Contains("'" & Folder & "','documentrename.aspx?path=" & Folder & "','maininfo'", Tree)
        Assert.Contains("name=""maininfo""", Tree)
    End Sub

    <Fact>
    Public Sub UploadSavesFilesUnderTheirNewNamesAndRefusesOtherTypes()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim Folder As String = OpenNewFolder(Client)
        Upload(Client, Folder, {"File1", "a.gif", "GIF89a", "File2", "note.txt", "hello"}, "TxtName1", "My Photo", "TxtName2", "note")
        ' TxtName1 "My Photo" is saved as MyPhoto.gif, dropping the space and keeping the uploaded
        ' extension. Messages are numbered by upload control.
        Assert.Contains("1:文件上传成功！文件名称为:MyPhoto.gif", Client.Html)
        Assert.Contains("2:不支持的文件格式", Client.Html)
        Assert.True(File.Exists(Path.Combine(FolderPath(Folder), "MyPhoto.gif")))
        ' The .txt upload is refused and never written.
        Assert.False(File.Exists(Path.Combine(FolderPath(Folder), "note.txt")))
        Dim List As String = Client.Get("/DocumentListT.aspx?path=" & Folder)
        ' The link uses the lower-cased path, while the link text keeps the saved case.
        Assert.Contains("href='/upload/" & Folder & "/myphoto.gif'>MyPhoto.gif</a>", List)
        Assert.Contains("文件数:1 个", List)
    End Sub

    <Fact>
    Public Sub UploadNamedByTimeGetsADigitsOnlyName()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim Folder As String = OpenNewFolder(Client)
        Upload(Client, Folder, {"File3", "a.JPG", "x"}, "ChkRName", "on")
        ' The name is captured from between the colon and 文件大小 in the control-3 message.
        Dim Name As String = Regex.Match(Client.Html, "3:文件上传成功！文件名称为:([^文]+)文件大小").Groups(1).Value
        ' With ChkRName the name is digits, then the control number 3, then the lower-cased
        ' extension, e.g. ending in 3.jpg.
        Assert.Matches("^\d+3\.jpg$", Name)
        Assert.True(File.Exists(Path.Combine(FolderPath(Folder), Name)))
    End Sub

    <Fact>
    Public Sub ListShowsEightFilesAPageAndAnotherPageOnChoice()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim Folder As String = OpenNewFolder(Client)
        Dim Files As New List(Of String)
        For I As Integer = 1 To 9
            Files.AddRange({"File" & I, "p.gif", "GIF89a"})
        Next
        ' ChkRName gives each upload a name ending in its control number, so the nine p.gif
        ' uploads stay nine files.
        Upload(Client, Folder, Files.ToArray, "ChkRName", "on")
        Dim List As String = Client.Get("/DocumentListT.aspx?path=" & Folder)
        Assert.Contains("文件数:9 个", List)
        ' Each shown file has one delete link, so counting the links counts the page's files: 8 of
        ' the 9 on page 1.
        Assert.Equal(8, Regex.Matches(List, "id=""DataShow_ctl\d+_LnkDelFile").Count)
        ' Page 2 is chosen by posting DrpPage as the event target, and it holds the 1 remaining
        ' file.
        Client.Post(Client.Url, "TxtPath", "/upload/" & Folder, "DrpPage", "2", "__EVENTTARGET", "DrpPage", "__EVENTARGUMENT", "")
        Assert.Contains("当前页:2页", Client.Html)
        Assert.Equal(1, Regex.Matches(Client.Html, "id=""DataShow_ctl\d+_LnkDelFile").Count)
    End Sub

    <Fact>
    Public Sub TypeLinksShowOnlyThatKindOfFile()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim Folder As String = OpenNewFolder(Client)
        Upload(Client, Folder, {"File1", "a.gif", "GIF89a", "File2", "b.zip", "PK"}, "TxtName1", "pic", "TxtName2", "pack")
        Client.Get("/DocumentListT.aspx?path=" & Folder)
        ' btnimg lists image files only, and btnother lists everything else; each is posted with
        ' TxtPath for the folder.
        Client.PostBack("btnimg", "TxtPath", "/upload/" & Folder)
        Assert.Contains(">pic.gif</a>", Client.Html)
        Assert.DoesNotContain(">pack.zip</a>", Client.Html)
        Client.PostBack("btnother", "TxtPath", "/upload/" & Folder)
        Assert.Contains(">pack.zip</a>", Client.Html)
        Assert.Contains("/upload/filetype/zip.gif", Client.Html)
        Assert.DoesNotContain(">pic.gif</a>", Client.Html)
    End Sub

    <Fact>
    Public Sub RenameGivesTheFileItsNewNameAndGoesBackToTheList()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim Folder As String = OpenNewFolder(Client)
        Upload(Client, Folder, {"File1", "a.gif", "GIF89a"}, "TxtName1", "Old")
        Client.Get("/DocumentListT.aspx?path=" & Folder)
        ' ctl00 is the first row, here the only file.
        Client.PostBack("DataShow$ctl00$LnkReName", "TxtPath", "/upload/" & Folder)
        Assert.EndsWith("/DocumentReName.aspx", Client.Url)
        ' The rename box holds the file name without its extension.
        Assert.Contains("value=""Old""", Client.Html)
        Client.Post(Client.Url, "TextBox2", "New Name", "Button1", "更名")
        Assert.Contains("alert('更名成功！');window.location.href='" & Site.BaseUrl & "/DocumentListT.aspx?path=" & Folder & "'", Client.Html)
        ' The new name drops the space and keeps .gif.
        Assert.True(File.Exists(Path.Combine(FolderPath(Folder), "NewName.gif")))
        Assert.False(File.Exists(Path.Combine(FolderPath(Folder), "Old.gif")))
    End Sub

    <Fact>
    Public Sub RenameToANameThatExistsIsRefused()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim Folder As String = OpenNewFolder(Client)
        Upload(Client, Folder, {"File1", "a.gif", "1", "File2", "b.gif", "2"}, "TxtName1", "one", "TxtName2", "two")
        Client.Get("/DocumentListT.aspx?path=" & Folder)
        Client.PostBack("DataShow$ctl00$LnkReName", "TxtPath", "/upload/" & Folder)
        ' The list order of "one" and "two" is not fixed, so the target is whichever name the
        ' first row does not have.
        Dim Other As String = If(Client.Html.Contains("value=""one"""), "two", "one")
        Client.Post(Client.Url, "TextBox2", Other, "Button1", "更名")
        Assert.Contains("已经存在这个文件了", Client.Html)
        ' Both files remain under their own names.
        Assert.Equal(2, Directory.GetFiles(FolderPath(Folder)).Length)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheFile()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim Folder As String = OpenNewFolder(Client)
        Upload(Client, Folder, {"File1", "a.gif", "GIF89a"}, "TxtName1", "gone")
        Client.Get("/DocumentListT.aspx?path=" & Folder)
        Client.PostBack("DataShow$ctl00$LnkDelFile", "TxtPath", "/upload/" & Folder)
        Assert.Contains("文件数:0 个", Client.Html)
        Assert.False(File.Exists(Path.Combine(FolderPath(Folder), "gone.gif")))
    End Sub

    <Fact>
    Public Sub DeleteFolderRemovesItWithItsFilesButNothingOutsideUpload()
        Dim Client As SiteClient = Site.LoginAdmin()
        Dim Folder As String = OpenNewFolder(Client)
        Upload(Client, Folder, {"File1", "a.gif", "GIF89a"}, "TxtName1", "inside")
        Client.Get("/DocumentListT.aspx?path=" & Folder)
        ' A path that leaves /upload through .. is refused: there is no gorefresh(), and App_Data
        ' still exists.
        Client.Post(Client.Url, "TxtPath", "/upload/../App_Data", "Btndel", "删除目录")
        Assert.DoesNotContain("gorefresh();", Client.Html)
        Assert.True(Directory.Exists(Path.Combine(Site.WebRoot, "App_Data")))
        ' The test folder itself is removed together with the file inside it.
        Client.Post(Client.Url, "TxtPath", "/upload/" & Folder, "Btndel", "删除目录")
        Assert.Contains("gorefresh();", Client.Html)
        Assert.False(Directory.Exists(FolderPath(Folder)))
    End Sub

End Class
