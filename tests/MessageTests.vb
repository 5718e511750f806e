Imports System.Text.RegularExpressions

'Internal messages: compose (BoxIn, StudentSendBox), inbox and outbox with delete (BoxOut, StudentBox),
'reading one message (DisplayEmail).
<Collection("Site")>
Public Class MessageTests

    ''' <summary>
    ''' The fixture shared by the "Site" collection, used for direct SQL and for logins.
    ''' </summary>
    Private ReadOnly Site As SiteFixture

    Public Sub New(ByVal Fixture As SiteFixture)
        Site = Fixture
    End Sub

    '一名学生、一名教师（编号不重复），返回 {学生编号, 教师编号}
    Private Function NewStudentAndTeacher() As String()
        ' Eight hex characters of a new Guid make the two IDs unique per call without any shared
        ' generator, so no locking is needed here.
        Dim Key As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        ' Both users are put in class and department '1'. The student needs no real class because
        ' the messaging pages only need the two accounts.
        Site.Sql("Insert Into SkyStudent (UserID, UserName, UserPwd, SkyClass, SkyDepart) Values ('S" & Key & "', '学生" & Key & "', 'pw', '1', '1');" & _
                 "Insert Into SkyTeacher (UserID, UserName, UserPwd, SkyDepart) Values ('T" & Key & "', '教师" & Key & "', 'pw', '1');")
        ' The order is fixed: index 0 is the student and index 1 the teacher.
        Return {"S" & Key, "T" & Key}
    End Function

    Private Shared Function MessageID(ByVal Html As String, ByVal Title As String) As String
        ' Captures the numeric ID from the DisplayEmail link whose text is exactly Title. Title
        ' goes into the pattern unescaped, and an empty string comes back when no link matches.
        Return Regex.Match(Html, "DisplayEmail\.aspx\?ID=(\d+)"">" & Title & "<").Groups(1).Value
    End Function

    <Fact>
    Public Sub TeacherWritesToAStudentWhoReadsItInTheInbox()
        Dim Users As String() = NewStudentAndTeacher()
        Dim Teacher As SiteClient = Site.Login("2", Users(1), "pw")
        ' The teacher's compose page offers the new student as a recipient.
        Assert.Contains("<option value=""" & Users(0) & """>", Teacher.Get("/BoxIn.aspx"))
        Teacher.Post("/BoxIn.aspx", "EasyMail_To", Users(0), "TxtTitle", "作业通知", "TxtInfo", "明天交第三章作业", "BtnSend", "发送")
        Assert.Contains("成功发送〖1〗条", Teacher.Html)

        Dim Student As SiteClient = Site.Login("1", Users(0), "pw")
        Dim Inbox As String = Student.Get("/BoxOut.aspx?para=in")
        Assert.Contains("收件箱", Inbox)
        ' An unopened message is marked 未读 in bold.
        Assert.Contains("<b>未读</b>", Inbox)
        Dim ID As String = MessageID(Inbox, "作业通知")
        Dim Message As String = Student.Get("/DisplayEmail.aspx?ID=" & ID)
        Assert.Contains("明天交第三章作业", Message)
        ' The message page shows the sender's ID.
        Assert.Contains(Users(1), Message)
        ' Opening the message by its recipient turns the inbox mark into underlined 已读.
        Assert.Contains("<u>已读</u>", Student.Get("/BoxOut.aspx?para=in"))
    End Sub

    <Fact>
    Public Sub StudentWritesToSeveralTeachersAndSeesItInTheOutbox()
        Dim Users As String() = NewStudentAndTeacher()
        Dim Other As String() = NewStudentAndTeacher()
        Dim Student As SiteClient = Site.Login("1", Users(0), "pw")
        Dim Page As String = Student.Get("/StudentSendBox.aspx")
        Assert.Contains("<option value=""" & Users(1) & """>", Page)
        ' The student's compose page offers teachers but not other students.
        Assert.DoesNotContain("<option value=""" & Other(0) & """>", Page)
        ' EasyMail_To holds comma-separated recipient IDs, and the trailing comma adds no third
        ' recipient.
        Student.Post("/StudentSendBox.aspx", "EasyMail_To", Users(1) & "," & Other(1) & ",", "TxtTitle", "请假", "TxtInfo", "生病请假一天", "BtnSend", "发送")
        Assert.Contains("成功发送〖2〗条", Student.Html)
        Dim Outbox As String = Student.Get("/StudentBox.aspx")
        Assert.Contains("发件箱", Outbox)
        ' The outbox keeps one row per recipient, so the two-recipient send shows the title twice.
        Assert.Equal(2, Regex.Matches(Outbox, ">请假<").Count)
        ' The second teacher finds the message in the inbox view of StudentBox.
        Assert.Contains("请假", Site.Login("2", Other(1), "pw").Get("/StudentBox.aspx?para=in"))
    End Sub

    <Fact>
    Public Sub SendingWithNoRecipientSendsNothing()
        Dim Users As String() = NewStudentAndTeacher()
        Dim Teacher As SiteClient = Site.Login("2", Users(1), "pw")
        Teacher.Get("/BoxIn.aspx")
        ' A recipient list of only a comma holds no IDs.
        Teacher.Post("/BoxIn.aspx", "EasyMail_To", ",", "TxtTitle", "无人", "TxtInfo", "x", "BtnSend", "发送")
        ' No send-result notice appears, and no SkyEmail row is written from this teacher.
        Assert.DoesNotContain("发送内部信息提示", Teacher.Html)
        Assert.Equal("0", Site.Sql("Select Count(*) From SkyEmail Where SkyFrom='" & Users(1) & "';"))
    End Sub

    <Fact>
    Public Sub ReadingItsOwnSentMessageLeavesItUnread()
        Dim Users As String() = NewStudentAndTeacher()
        Dim Teacher As SiteClient = Site.Login("2", Users(1), "pw")
        Teacher.Get("/BoxIn.aspx")
        Teacher.Post("/BoxIn.aspx", "EasyMail_To", Users(0), "TxtTitle", "已发", "TxtInfo", "x", "BtnSend", "发送")
        Dim Outbox As String = Teacher.Get("/BoxOut.aspx")
        Assert.Contains("发件箱", Outbox)
        ' The sender opens the message from the outbox.
        Assert.Contains("已发", Teacher.Get("/DisplayEmail.aspx?ID=" & MessageID(Outbox, "已发")))
        ' Reading by the sender does not mark the message as read.
        Assert.Contains("<b>未读</b>", Teacher.Get("/BoxOut.aspx"))
    End Sub

    <Fact>
    Public Sub InboxDeletesTheCheckedMessages()
        Dim Users As String() = NewStudentAndTeacher()
        Dim Teacher As SiteClient = Site.Login("2", Users(1), "pw")
        Teacher.Get("/BoxIn.aspx")
        Teacher.Post("/BoxIn.aspx", "EasyMail_To", Users(0), "TxtTitle", "第一封", "TxtInfo", "x", "BtnSend", "发送")
        Teacher.Get("/BoxIn.aspx")
        Teacher.Post("/BoxIn.aspx", "EasyMail_To", Users(0), "TxtTitle", "第二封", "TxtInfo", "x", "BtnSend", "发送")
        Dim Student As SiteClient = Site.Login("1", Users(0), "pw")
        Student.Get("/BoxOut.aspx?para=in")
        'ID 降序：第一行是第二封
        Student.PostBack("LnkBDelete", "DataArtList$ctl01$ChkSelect", "on")
        Assert.Contains("删除信箱信息成功", Student.Html)
        Dim Inbox As String = Student.Get("/BoxOut.aspx?para=in")
        Assert.DoesNotContain("第二封", Inbox)
        Assert.Contains("第一封", Inbox)
    End Sub

    <Fact>
    Public Sub StudentBoxDeletesTheCheckedMessages()
        Dim Users As String() = NewStudentAndTeacher()
        Dim Student As SiteClient = Site.Login("1", Users(0), "pw")
        Student.Get("/StudentSendBox.aspx")
        Student.Post("/StudentSendBox.aspx", "EasyMail_To", Users(1), "TxtTitle", "要删的", "TxtInfo", "x", "BtnSend", "发送")
        Student.Get("/StudentBox.aspx")
        ' StudentBox deletes with a plain button post rather than a link postback.
        Student.Post("/StudentBox.aspx", "DataArtList$ctl01$ChkSelect", "on", "BtnDel", "删除选中的信件")
        Assert.Contains("删除成功", Student.Html)
        Assert.DoesNotContain("要删的", Student.Get("/StudentBox.aspx"))
    End Sub

    <Fact>
    Public Sub DeletingWithNothingCheckedAsksToChoose()
        Dim Users As String() = NewStudentAndTeacher()
        Dim Teacher As SiteClient = Site.Login("2", Users(1), "pw")
        Teacher.Get("/BoxIn.aspx")
        Teacher.Post("/BoxIn.aspx", "EasyMail_To", Users(0), "TxtTitle", "留着", "TxtInfo", "x", "BtnSend", "发送")
        Teacher.Get("/BoxOut.aspx")
        ' No checkbox field is posted, so nothing is selected.
        Teacher.PostBack("LnkBDelete")
        Assert.Contains("请选择要删除的记录", Teacher.Html)
        Teacher.Get("/StudentBox.aspx")
        Teacher.Post("/StudentBox.aspx", "BtnDel", "删除选中的信件")
        Assert.Contains("请选择要删除的记录", Teacher.Html)
        ' Neither empty delete removed the message.
        Assert.Contains("留着", Teacher.Get("/BoxOut.aspx"))
    End Sub

End Class
