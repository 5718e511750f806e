'课程时间段编码：一个课表选项的值以两位的"星期+节次"开头（如 "13" 星期一第三节），
'标上课程以后在后面接 "@" 和课程信息。
Public Class SkyCourseClass

    Private CourseStr As String = ""

    Public Sub SkySetCourseStr(ByVal Str As String)
        CourseStr = Str
    End Sub

    '返回时间段编码
    Public Function SkyGetID() As String
        ' Split leaves a value without "@" whole, so "13" returns "13" and "13@..." also returns
        ' "13".
        Return CourseStr.Split("@"c)(0)
    End Function

End Class
