'SkyEduBase's own filters and helpers that the pages rest on. The base is made without running the
'Page constructor: under Mono that hands the configuration over to System.Web, after which the data
'layer tests no longer see their database setting.
Public Class BaseToolTests

    Private ReadOnly Base As PriteTec.PriteTecSoft = System.Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(PriteTec.PriteTecSoft))

    Public Sub New()
        Base.InitDefaultStr()
    End Sub

    <Fact>
    Public Sub ReplaceBadRStripsSqlAndMarkupCharacters()
        Assert.Equal("abc", Base.SkyToolReplaceBadR("a'b +c"))
        Assert.Equal("1or11", Base.SkyToolReplaceBadR("1' or '1'='1".Replace("=", "")))
        Assert.Equal("scriptx", Base.SkyToolReplaceBadR("<script%*;x"))
        Assert.Equal("", Base.SkyToolReplaceBadR(""))
    End Sub

    <Fact>
    Public Sub SessionKeyOfTheTermIsNamed()
        Assert.Equal("SkyTermIDInfo", Base.SkyTermIDInfo)
    End Sub

    <Fact>
    Public Sub CourseSlotCodeIsTheDayAndPeriod()
        Dim Slot As New PriteTec.SkyCourseClass
        Slot.SkySetCourseStr("35@|开课周期:全部学期")
        Assert.Equal("35", Slot.SkyGetID)
        Slot.SkySetCourseStr("72")
        Assert.Equal("72", Slot.SkyGetID)
    End Sub

End Class
