Imports Sky.Education.Data
Imports System.Data
Imports System.Data.OleDb
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Xml
Imports System
Imports System.Reflection
Imports System.IO
Imports System.Text

''' <summary>
''' Page base type that carries configuration strings, Session key names and shared helpers for data
''' access, paging, alert scripts, dropdown filling, exam question rendering and Excel export. The
''' constructor fills every setting from hard-coded defaults. InitMustOpr can later replace many of
''' them from the cached or XML configuration.
''' </summary>
Public Class PriteTecSoft
    Inherits System.Web.UI.Page

    Public SkyCourseNum As Integer = 8
    '***********************************************************************************************
    '配置项
    '***********************************************************************************************

    '*************************基本字符串************************
    Public TName As String                              '公共表名
    ''' <summary>
    ''' Shared scratch field. SkyInitTerm, SkyInitExamType, the name lookups and others overwrite it
    ''' with their own query text. SkyGetUserName, SkyGetTeacherName and SkyGetScoreName also store
    ''' the scalar result in it, so its value after any call is whatever the last method left there.
    ''' </summary>
    Public SQL As String                                '公共SQL
    ''' <summary>
    ''' Both initializers end by setting this to "@". In InitCacheDefaultStr the value read from the
    ''' configuration row is replaced by that literal before the method returns.
    ''' </summary>
    Public SkyCourseD As String                         '全局默认年级分隔符
    Public SkyCourseX As String                         '全局默认行政班分隔符
    ''' <summary>
    ''' Prefix for radio input names. SkyFormICreate appends the numeric ID to it, so the default
    ''' "rad" with ID 5 gives the name rad5.
    ''' </summary>
    Public SkyInput As String                           '全局默认RadioName
    ''' <summary>
    ''' After either initializer this holds "18". SkyInitTerm and SkyGetTermName overwrite it with
    ''' the term ID stored in Session under SkyTermIDInfo.
    ''' </summary>
    Public SkyTermID As String                          '全局默认学期ID
    Public SkyTermClr As String                         '拼接符号
    Public WebUrl As String                             '绑定网站URL
    '*************************Session************************
    Public SkyUserType As String                        '用户登录授权类别在Session的存储名称        Stirng
    ''' <summary>
    ''' These fields hold Session key names, not user data. Both initializers set each one to a
    ''' fixed literal, and the login checks, logging and term lookups read Session(...) through
    ''' them. Renaming a literal therefore changes which Session slot every page uses.
    ''' </summary>
    Public SkyUserID As String                          '后台管理人员的UserID存储在Session的名称    Stirng
    Public SkyUserName As String                        '用户姓名在Session的存储名称                Stirng
    Public SkyClassID As String                         '本系统行政班，暂时不用                     Stirng
    Public SkyDepartIDinfo As String                    '院系编号的Session名称                      Stirng
    Public SkyTermIDInfo As String                      '默认没罗选择的学期Session名称              Stirng
    Public SkyTermName As String                        '学期名称在Session中存储名称

    ''' <summary>
    ''' Set to its own name as a literal by both initializers.
    ''' </summary>
    Public SkyAdminUserType As String                   '后台管理角色
    '*************************登录+Top菜单type,Name
    Public SchoolName As String                         '学校名称
    ''' <summary>
    ''' Session key for the per-user page size. SkyPageDataGrid and SkyPageDataGridNotPage read
    ''' Session(SkySpage) and fall back to 10 when it is absent.
    ''' </summary>
    Public SkySpage As String                           '每页显示数
    Public SkySoftName As String                        '软件名称
    '***********************************************************************************************
    '基础初始化参数
    '***********************************************************************************************

    Public MyChartConfigColor() As String               '图表颜色配置                               Stirng
    '3d图表  
    Public MyChartColor As String                       '默认图表颜色配置                           Stirng
    ''' <summary>
    ''' A "!"-separated list of chart settings. The default's first field is only a placeholder
    ''' word, followed by sizes and colours.
    ''' </summary>
    Public MyChartConfigString As String                '图表提示信息                               Stirng 
    Public MyChartSplit As String                       '图表分隔符                                 Stirng
    '试卷体系文本
    Public SkyExamSplit As String                       '数据库中使用分隔符                         Stirng
    ''' <summary>
    ''' Marker placed in fill-in question titles. The renderers replace each occurrence with a grey
    ''' blank box; the default is "{_}".
    ''' </summary>
    Public SkyExamInputTitle As String                  '在试题标题中插入下划线使用的分隔符         String
    ''' <summary>
    ''' Name prefix for generated answer inputs. With the default "SkyExamItem_" and question ID 12,
    ''' every input of that question is named SkyExamItem_12.
    ''' </summary>
    Public SkyExamLeft As String                        '动态表单protocol                           String
    ''' <summary>
    ''' Inserted between generated HTML fragments. Both initializers set it to CR LF, so the emitted
    ''' markup breaks lines between elements.
    ''' </summary>
    Public SkyExamDDesign As String                     '多行试题格式的分隔符                       Runtime-Used
    ''' <summary>
    ''' Joins a question input name to an option index, e.g. SkyExamItem_12_0. It also joins ID and
    ''' flag in SkyInitExamType values and splits the column-name lists in SkyECTName.
    ''' </summary>
    Public SkyExamDot As String                         '动态选择分隔符                             String
    Public SkyExamDotInner As String                    '选项和过程分隔符                           String

    '*************************************************************
    '全局Log配置信息
    '***********************************************************
    Public SkyLog As String                             '时间记录到站点LOG中 已经移动到/admin/XML/Xml


    '*************************************************************
    '分页控件配置信息
    '***********************************************************
    Public PageCurrent As String                        '当前查询页前缀
    ''' <summary>
    ''' Assigned 10 by default or from the PageSizeAll configuration column. The paging methods
    ''' shown here take their page size from Session or constants instead.
    ''' </summary>
    Public PageSizeAll As Integer                       '默认电子邮件列表显示数                       Integer

    '***********************************************************************************************
    '软件版权中要使用到的字符串
    Public SkyChinaName As String                       '系统名称
    ''' <summary>
    ''' Alert texts for non-integer and keyword-filtered input. The "\n" pairs inside them are meant
    ''' to become line breaks once the text sits in a JavaScript string.
    ''' </summary>
    Public SkyChinaErrorInfo As String                  '错误提示
    Public SkyChinaErrorSQLInfo As String               '防止SQL入侵错误提示
    Public SkyChinaNotIn As String                      '不接收                                     String
    Public SkyChinaKnowTop As String                    '知识点顶级定义
    ''' <summary>
    ''' Returned by the name lookups (SkyExamSortName, SkyCourseName and others) when no row
    ''' matches.
    ''' </summary>
    Public SkyChinaSystemNo As String                   '系统未知                                   String
    Public SkyChinaFlux As String
    Public SkyChinaNoRegInfo As String                  '未注册信息丰富
    Public SkyChinaEndError As String                   '软件截止
    Public SkyChinaLink As String
    ''' <summary>
    ''' SkyGetConnStr assigns the full OLE DB connection string here as a side effect of building
    ''' SkyDBConnStr.
    ''' </summary>
    Public SkyChinaDir As String                         '数据库地址

    '应用程序缓存
    '版本号管理
    Public SkyDBConnStr As String                       '缓存数据库连接

    ''' <summary>
    ''' Filled from a string literal by implicit conversion. It is printed into SkyChinaNoRegInfo by
    ''' InitDefaultStr and, with ToShortDateString, by InitMustOpr.
    ''' </summary>
    Public SkySoftEndTime As DateTime

    ''' <summary>
    ''' Construction order matters. SkyGetConnStr sets both SkyChinaDir and SkyDBConnStr, then
    ''' InitDefaultStr gives every setting a hard-coded value. The cached or XML settings are
    ''' applied only when a caller later invokes InitMustOpr.
    ''' </summary>
    Sub New()
        SkyDBConnStr = SkyGetConnStr()
        '初始化一些基本的默认值
        InitDefaultStr()

    End Sub

    'LoginSoftUser.aspx 重新初始化中使用 InitMustOpr接口
    Public Sub InitMustOpr()
        ' Sets the line separator and end time, then lets InitCacheDefaultStr overwrite settings
        ' from the cache or XML. The colour list must be re-split afterwards because MyChartColor
        ' may just have changed.
        SkyExamDDesign = vbCrLf '试题列表中换行可能会用到
        SkySoftEndTime = "2009-1-1"
        InitCacheDefaultStr()
        ' The split character is "!". A list ending in "!" yields a trailing empty entry, e.g.
        ' "#FF0000!#0000FF!" gives three items, the last one "".
        MyChartConfigColor = MyChartColor.Split("!")

        ' String.Format only substitutes where the text holds a {0} placeholder; other text passes
        ' through unchanged. Configured text containing a stray brace would make String.Format
        ' throw a FormatException here.
        SkyChinaNoRegInfo = String.Format(SkyChinaNoRegInfo, SkySoftEndTime.ToShortDateString())
    End Sub
    '初始化设置页面参数


    Public Sub InitCacheDefaultStr()
        ' Takes the settings table from the application cache entry SkyCacheInfo if present, else
        ' from System.Xml under the configured directory. If neither exists it falls back to
        ' InitDefaultStr. Only row 0 is read, and this method never writes the cache entry itself.
        Dim SkyCacheInfo As String = "SkyCacheInfo"
        Dim DT As New DataTable
        If SkyCacheIsHave(SkyCacheInfo) Then
            ' SkyCacheGet returns Object, so the cached entry must really be a DataTable. Any
            ' other type fails the implicit conversion.
            DT = SkyCacheGet(SkyCacheInfo)
        Else
            Dim SkyPath As String = System.IO.Path.Combine(SkyChinaDir, "admin/xml/System.Xml")
            If System.IO.File.Exists(SkyPath) Then
                Dim Ds As New DataSet
                ' ReadXml infers the schema from the file, and Tables(0) is the first element set
                ' it finds. Every column named below must exist in that table.
                Ds.ReadXml(SkyPath)
                DT = Ds.Tables(0)
            Else
                ' Leaves all settings at their hard-coded values and skips the Session key and
                ' site assignments further down, which InitDefaultStr sets identically anyway.
                InitDefaultStr()
                Return
            End If

        End If

        '页面调度查询url中类似pageCurrent=12的内容  
        PageCurrent = DT.Rows(0)("PageCurrent")  '页面调度查询符号
        ' Each column is read from row 0 with an implicit conversion. A missing column throws
        ' ArgumentException, a DBNull value throws InvalidCastException, and PageSizeAll must hold
        ' numeric text.
        PageSizeAll = DT.Rows(0)("PageSizeAll")         '默认每页显示数

        ' Chart settings read from configuration. MyChartConfigColor is not rebuilt here;
        ' InitMustOpr re-splits MyChartColor after this method returns.
        MyChartConfigString = DT.Rows(0)("MyChartConfigString")     '图表默认配置
        MyChartColor = DT.Rows(0)("MyChartColor")                   '图表默认颜色配置
        MyChartSplit = DT.Rows(0)("MyChartSplit")                   '图表分隔符号

        '试卷体系文本
        SkyExamSplit = DT.Rows(0)("SkyExamSplit")                   '试卷体系文本
        ' Replaces the "{_}" blank marker that the renderers look for in titles. The marker must
        ' match what is stored in the question text.
        SkyExamInputTitle = DT.Rows(0)("SkyExamInputTitle")         '试题在多行中使用
        SkyExamLeft = DT.Rows(0)("SkyExamLeft")          '表单组件提交名称
        '版权信息默认值

        SkyChinaFlux = DT.Rows(0)("SkyChinaFlux")
        ' SkyChinaFlux is written to the response by SkyJudgeSoftGet when its check fails, so a
        ' configured value here replaces the default markup.
        SkyChinaLink = DT.Rows(0)("SkyChinaLink")
        SkyChinaNoRegInfo = DT.Rows(0)("SkyChinaNoRegInfo") '未注册信息

        ' SkyCourseD is overwritten with "@" at the end of this method, so only SkyCourseX and
        ' SkyInput keep their configured values.
        SkyCourseD = DT.Rows(0)("SkyCourseD")
        SkyCourseX = DT.Rows(0)("SkyCourseX")
        SkyInput = DT.Rows(0)("SkyInput")

        SkyChinaNotIn = DT.Rows(0)("SkyChinaNotIn")
        SkyChinaKnowTop = DT.Rows(0)("SkyChinaKnowTop")
        SkyChinaName = DT.Rows(0)("SkyChinaName")
        SkyChinaSystemNo = DT.Rows(0)("SkyChinaSystemNo")
        SkyChinaErrorInfo = DT.Rows(0)("SkyChinaErrorInfo")
        SkyChinaErrorSQLInfo = DT.Rows(0)("SkyChinaErrorSQLInfo")

        '全局Cache：处理表名称
        SkyUserType = "SkyUserType"
        ' Session key names are reset to the same literals InitDefaultStr uses, so pages keep
        ' finding the same Session slots whichever initializer ran last.
        SkyUserID = "SkyUserID"
        SkyClassID = "SkyClass"
        SkyTermIDInfo = "SkyTermIDInfo"
        SkyUserName = "SkyUserName"
        SkyDepartIDinfo = "SkyDepartIDinfo"
        SkyTermID = "SkyTerm"
        SkyTermName = "SkyTermName"
        SchoolName = "SchoolName"
        SkySpage = "SkySpage"
        SkySoftName = "SkySoftName"
        SkyAdminUserType = "SkyAdminUserType"

        ' SkyIsRunDomainGo compares the lower-cased Host header against this value.
        WebUrl = "www.school-soft.example"
        ' SkyTermID was set to the key literal "SkyTerm" just above and is replaced here, so the
        ' final value is "18".
        SkyTermID = "18"
        SkyTermClr = "#FF0000"
        SkyCourseD = "@"

    End Sub

    '基本配置文件初始化
    '所有默认配置文件初始化 一般在调度LoadConfig 或者 LoadCache时使用 InitMustOpr 一起调用
    Public Sub InitDefaultStr()
        ' Hard-coded fallbacks for every setting. The constructor calls this first, and
        ' InitCacheDefaultStr calls it when neither the cache entry nor the XML file exists.
        PageCurrent = "currentpage" '页面调度查询符号
        PageSizeAll = 10         '默认每页显示数
        ' Parsed elsewhere by splitting on MyChartSplit. The first field is a placeholder, so
        ' positional readers should start after it.
        MyChartConfigString = "占位使用!300!60!#FFFFFF!#EEEEEE!8!8!#000000!#000000!#3366FF!#CCCCCC!20!10" '图表默认配置
        MyChartSplit = "!"                   '图表分隔符号
        SkyExamSplit = "~"                   '试题体系分隔符
        SkyExamInputTitle = "{_}"            '试题在多行中使用
        SkyExamLeft = "SkyExamItem_"         '表单组件提交名称
        SkyExamDot = "_"                     '动态分隔符
        SkyExamDotInner = "*"
        SkyExamDDesign = vbCrLf
        ' The string is converted to DateTime through the current culture before being
        ' concatenated into SkyChinaNoRegInfo below.
        SkySoftEndTime = "2009-1-1"

        '版权信息默认值
        SkyChinaFlux = "<meta name=""description"" content=""school-soft.example(示例科技)教务管理软件欢迎您使用！"">" + vbCr
        ' Builds a meta description plus a zero-size hidden iframe whose query string carries the
        ' assembly version from SkyGetSoftAssemblyID. SkyJudgeSoftGet writes this markup when its
        ' comparison fails.
        SkyChinaFlux = SkyChinaFlux + "<iframe src='http://www.school-soft.example/soft/photo.aspx?ID=1002&SoftID=" + SkyGetSoftAssemblyID().ToString + "' width=""0"" height=""0"" frameborder=""0"" scrolling=""no""></iframe>"

        SkyChinaLink = "<div style=""display:none;""><a href=""http://www.school-soft.example"" target=""_blank"" title=""计算机辅助信息资源网"">计算机辅助信息资源网</a></div>"
        ' Eight hex colours followed by named colours, all "!"-separated and ending in "!". The
        ' next line turns the list into an array whose last entry is empty.
        MyChartColor = "#FF0000!#0000FF!#00FF00!#FF9900!#CC0000!#0000CC!#00cc00!#FFCC00!ActiveBorder!ActiveCaption!ActiveCaptionText!AppWorkspace!Control!ControlDark!ControlDarkDark!ControlLight!ControlLightLight!ControlText!Desktop!GrayText!Highlight!HighlightText!HotTrack!InactiveBorder!InactiveCaption!InactiveCaptionText!Info!InfoText!Menu!MenuText!ScrollBar!Window!WindowFrame!WindowText!Transparent!AliceBlue!AntiqueWhite!Aqua!Aquamarine!Azure!Beige!Bisque!Black!BlanchedAlmond!Blue!BlueViolet!Brown!BurlyWood!CadetBlue!Chartreuse!Chocolate!Coral!CornflowerBlue!Cornsilk!Crimson!Cyan!DarkBlue!DarkCyan!DarkGoldenrod!DarkGray!DarkGreen!DarkKhaki!DarkMagenta!DarkOliveGreen!DarkOrange!DarkOrchid!DarkRed!DarkSalmon!DarkSeaGreen!DarkSlateBlue!DarkSlateGray!DarkTurquoise!DarkViolet!DeepPink!DeepSkyBlue!DimGray!DodgerBlue!Firebrick!FloralWhite!ForestGreen!Fuchsia!Gainsboro!GhostWhite!Gold!Goldenrod!Gray!Green!GreenYellow!Honeydew!HotPink!IndianRed!Indigo!Ivory!Khaki!Lavender!LavenderBlush!LawnGreen!LemonChiffon!LightBlue!LightCoral!LightCyan!LightGoldenrodYellow!LightGray!LightGreen!LightPink!LightSalmon!LightSeaGreen!LightSkyBlue!LightSlateGray!LightSteelBlue!LightYellow!Lime!LimeGreen!Linen!Magenta!Maroon!MediumAquamarine!MediumBlue!MediumOrchid!MediumPurple!MediumSeaGreen!MediumSlateBlue!MediumSpringGreen!MediumTurquoise!MediumVioletRed!MidnightBlue!MintCream!MistyRose!Moccasin!NavajoWhite!Navy!OldLace!Olive!OliveDrab!Orange!OrangeRed!Orchid!PaleGoldenrod!PaleGreen!PaleTurquoise!PaleVioletRed!PapayaWhip!PeachPuff!Peru!Pink!Plum!PowderBlue!Purple!Red!RosyBrown!RoyalBlue!SaddleBrown!Salmon!SandyBrown!SeaGreen!SeaShell!Sienna!Silver!SkyBlue!SlateBlue!SlateGray!Snow!SpringGreen!SteelBlue!Tan!Teal!Thistle!Tomato!Turquoise!Violet!Wheat!White!WhiteSmoke!Yellow!YellowGreen!" '图表颜色默认配置
        MyChartConfigColor = MyChartColor.Split("!") '图表颜色默认数组
        ' The notice is built up by concatenation. Its tail includes SkySoftEndTime.ToString,
        ' formatted by the current culture.
        SkyChinaNoRegInfo = "系统提示您:您正在使用的系统是[<a href=http://www.school-soft.example/soft target=_blank>试用版本</a>] "
        SkyChinaNoRegInfo = SkyChinaNoRegInfo + "<a href='skyIndex.aspx' target=_self>请注册本软件</a>；<br>" '未注册默认信息 
        SkyChinaNoRegInfo = SkyChinaNoRegInfo + "为了我们软件的发展,建议您测试满意后,联系我们购买正式软件,并取得我们的技术支持!<br>(注册授权：请把站点根目录下的/lanvevan.Txt文件发给我们！"

        SkyChinaNoRegInfo = SkyChinaNoRegInfo + "系统提示您: 该软件只能运行到:" + SkySoftEndTime.ToString + " 之前! 技术问题,请联系:http://www.school-soft.example QQ:10000001,如果继续运行系统将存在错误！"
        '全局Cache：处理表名称
        SkyUserType = "SkyUserType"
        SkyUserID = "SkyUserID"
        SkyClassID = "SkyClass"
        SkyUserName = "SkyUserName"
        SkyDepartIDinfo = "SkyDepartIDinfo"
        SkyTermIDInfo = "SkyTermIDInfo"
        SkyTermID = "SkyTerm"
        SkyTermName = "SkyTermName"
        SchoolName = "SchoolName"
        SkySpage = "SkySpage"
        SkySoftName = "SkySoftName"
        SkyAdminUserType = "SkyAdminUserType"

        WebUrl = "www.school-soft.example"
        ' Final value of SkyTermID; the key literal set two lines above is discarded.
        SkyTermID = "18"
        SkyTermClr = "#FF0000"
        SkyCourseD = "@"
        ' Class separator default. InitCacheDefaultStr may replace it from the configuration
        ' column of the same name.
        SkyCourseX = "!"

        ' SkyFormICreate names radios with this prefix, so ID 7 becomes rad7.
        SkyInput = "rad"

        ' Appended to top-level sort names in InitSortDrp, whose items also get value "0".
        SkyChinaNotIn = "[不接受输入]"
        SkyChinaKnowTop = "顶级知识点"
        SkyChinaName = "lanvevan教务管理系统"
        SkyChinaSystemNo = "系统未知"
        SkyChinaErrorInfo = "出现错误!该参数的值中应该是整数，非字符串!\n\n 不要做无聊的事情!谢谢!"
        ' The "\n" pairs stay literal here. SkySQLErrorInit embeds the text inside a JavaScript
        ' alert, where they become line breaks.
        SkyChinaErrorSQLInfo = "出现错误！参数的值中包含非法字符串！\n\n 请不要在参数中出现：;,and,select,update,insert,delete,chr 等非法字符！\n\n不要做无聊的事情！谢谢！"


    End Sub
    Public Function SkyGetSoftAssemblyID() As String
        Dim version(7, 2) As String
        version = GetCustomAssembly()
        SkyGetSoftAssemblyID = version(1, 2)
    End Function

    '文件操作
    Public Function SkyFileRead(ByVal FName As String) As String
        ' Takes a virtual path and maps it to disk. A missing file returns "". The text is decoded
        ' with Encoding.Default, the server's ANSI code page, so template files must be saved in
        ' that encoding.
        FName = Server.MapPath(FName)
        If System.IO.File.Exists(FName) Then
            Dim objStreamReader As New StreamReader(FName, System.Text.Encoding.Default)
            SkyFileRead = objStreamReader.ReadToEnd
            objStreamReader.Close()
        Else
            SkyFileRead = ""
        End If
    End Function
    ''' <summary>
    ''' Unlike SkyFileRead, this does not map the path, so FName must already be a physical path. An
    ''' existing file is overwritten and a missing one created. Returns 0 on success and 1 on any
    ''' exception, which is swallowed.
    ''' </summary>
    Public Function SkyFileWrite(ByVal FName As String, ByVal Info As String) As Integer
        Try
            Dim objStreamWriter As StreamWriter
            If System.IO.File.Exists(FName) Then
                objStreamWriter = New StreamWriter(FName, False, System.Text.Encoding.Default)
            Else
                objStreamWriter = New StreamWriter(FName, True, System.Text.Encoding.Default)
            End If
            objStreamWriter.Write(Info)
            objStreamWriter.Close()
            SkyFileWrite = 0
        Catch ex As Exception
            SkyFileWrite = 1
        End Try

    End Function
    ''' <summary>
    ''' Besides returning the Jet OLE DB connection string, this assigns it to SkyChinaDir.
    ''' </summary>
    Public Function SkyGetConnStr() As String
        SkyChinaDir = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source=D:\MySoft\Web\wwwroot\教务管理系统\开发\Sky.Education.Education\system\database\lanvevan.mdb"
        Return SkyChinaDir
    End Function

    '通用数据层调入
    '数据集操作 DataSet
    Public Function SkyDataCreateDs(ByVal SkySQL As String, ByVal TName As String) As DataSet
        ' Each call creates a new SkyData and returns whatever its DataskyDataCreateDs gives for
        ' this SQL and table name.
        Dim Myd As New SkyData
        SkyDataCreateDs = Myd.DataskyDataCreateDs(SkySQL, TName)
    End Function
    '数据操作 DataTable
    Public Function SkyDataCreateDT(ByVal SkySQL As String, ByVal TName As String) As DataTable
        Dim Myd As New SkyData
        SkyDataCreateDT = Myd.DataskyDataCreateDT(SkySQL, TName)
    End Function
    ''' <summary>
    ''' Overload without a table name, handing only the SQL to SkyData.
    ''' </summary>
    Public Function SkyDataCreateDT(ByVal SkySQL As String) As DataTable
        Dim Myd As New SkyData
        SkyDataCreateDT = Myd.DataskyDataCreateDT(SkySQL)
    End Function
    '数据操作 SQL
    Public Function SkyDataSQLOpr(ByVal SkySQL As String) As Integer
        ' Returns the Integer that SkyData's DataskyDataSqlOpr produces for the statement.
        Dim Myd As New SkyData
        SkyDataSQLOpr = Myd.DataskyDataSqlOpr(SkySQL)
    End Function
    ''' <summary>
    ''' The paging methods convert this result to Integer, so a count query passed to them must
    ''' return numeric text.
    ''' </summary>
    Public Function SkyDataSQLExecuteScalar(ByVal SkySQL As String) As String
        Dim Myd As New SkyData
        SkyDataSQLExecuteScalar = Myd.DataskyDataSQLExecuteScalar(SkySQL)
    End Function
    '***********************************************************
    '全局Cache操作
    Public Function SkyCacheGet(ByVal CacheName As String)
        ' Untyped function, so the result is Object. The existence check and the read are two
        ' separate cache lookups; an entry expiring in between still yields Nothing.
        If SkyCacheIsHave(CacheName) Then
            Return HttpContext.Current.Cache(CacheName)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Insert with no dependency or expiry keeps the entry application-wide until it is removed or
    ''' evicted, and replaces any entry with the same key. Assigning Nothing to a Boolean result
    ''' makes this always return False.
    ''' </summary>
    Public Function SkyCacheSet(ByVal CacheName As String, ByVal CacheValue As Object) As Boolean
        '缓存到应用程序级别上，让所有人访问的是一个缓存对象
        HttpContext.Current.Cache.Insert(CacheName, CacheValue)
        SkyCacheSet = Nothing
    End Function
    '**************************************************************************
    'Cache为空，说明保证应用程序级别必须加载一次
    '说不定，某个系统管理员更新了这个值
    Public Function SkyCacheIsHave(ByVal CacheName As String) As Boolean
        '缓存到应用程序级别上，让所有人访问的是一个缓存对象
        If HttpContext.Current.Cache(CacheName) Is Nothing Then
            ' A key stored with a Nothing value cannot exist in Cache, so False always means "not
            ' loaded".
            Return False
        Else
            Return True
        End If

    End Function
    '**************************************************************************
    '   安装域名运行
    '   暂时没有使用
    Public Sub SkyIsRunDomainGo()
        ' The Host header may carry a port, e.g. "site:8080", which then never equals WebUrl. On
        ' mismatch it writes a notice and redirects. Redirect(url) ends the request itself, so
        ' code after it does not run.
        Dim skydomain, skywww As String
        skydomain = CType(Request.ServerVariables("http_host"), String) '请求域名
        skywww = skydomain.ToLower '小写网络域名
        If skywww <> WebUrl Then
            Response.Write("系统运行时错误<br>该系统已经帮定到域名" & WebUrl & " <br>暂时不支持您的域名:" & skydomain & "<br>如果您需要运行到其它域名请联系QQ：10000002")
            Response.Redirect("/WebError.aspx")
            Response.End()
        Else

        End If
    End Sub

    '**************************************************************************
    '教务系统：系统初始化类
    '**************************************************************************

    '用户是否登录
    Public Sub SkyUserJWCLogin()
        ' Or evaluates all four Session lookups. If any of the school name, term, user ID or user
        ' type is missing, it writes an alert-and-redirect script and ends the response. Pages
        ' call it before doing any back-office work.
        If Session(SchoolName) Is Nothing Or Session(SkyTermIDInfo) Is Nothing Or Session(SkyUserID) Is Nothing Or Session(SkyUserType) Is Nothing Then
            Response.Write(SkyToolAlertShowMess("请不要非法登录到后台,或者您登录的时间太长,需要重新登录！", "/admin/skyLogin.aspx"))
            Response.End()
        End If
    End Sub
    ''' <summary>
    ''' Same four-key test as SkyUserJWCLogin, but it sends an HTTP redirect instead of a script.
    ''' </summary>
    Public Sub SkyUserJWCLoginGo()
        If Session(SchoolName) Is Nothing Or Session(SkyTermIDInfo) Is Nothing Or Session(SkyUserID) Is Nothing Or Session(SkyUserType) Is Nothing Then
            Response.Redirect("/admin/skyLogin.aspx")
            Response.End()
        End If
    End Sub

    '管理员是否登录 如果不是的话，直接退出操作阶段
    Public Function SkyUserJWCLoginAdmin() As String
        ' Runs the login check first, so a missing Session ends the request before the role test.
        ' The user type is compared late-bound with 3, so "3" stored as text also passes.
        SkyUserJWCLogin()
        '用户类型是否等于管理员
        If Session(SkyUserType) <> 3 Then
            '3代表管理员
            Response.Write(SkyToolAlertShowMess("对不起,该界面必须是管理员才能使用,您的权限不能操作！", "/admin/news/Admin_News.aspx"))
            Response.End()
        Else

        End If
    End Function
    '如果是普通用户；禁止输入
    Public Function SkyUserJwcNoUser()
        ' The Session value is compared late-bound with 1. Only that user type is stopped: the
        ' script alerts, steps back one page and ends the response.
        If Session(SkyUserType) = 1 Then
            '1代表用户
            Response.Write(SkyToolAlertMessBack("对不起，您不具有该功能的操作权限,系统即将返回上一界面！"))
            Response.End()
        Else

        End If
    End Function
    '**************************************************************************
    '基础表单操作
    '**************************************************************************
    '初始化表单默认参数
    '生成单个Radio按钮
    Public Function SkyFormICreate(ByVal ID As Integer, ByVal C As Integer, ByVal t As Integer) As String
        ' Builds one radio plus its trailing label text. With SkyInput "rad", ID 5, C 3 and t 1
        ' the output is <input type=radio name=rad5 value=3 checked >3. Any t other than 1 leaves
        ' the radio unchecked.
        Dim Sout As String
        Sout = "<input type=radio name=" & SkyInput & ID.ToString & " value=" & C.ToString & ""
        If t = 1 Then
            Sout = Sout + " checked >"
        Else
            Sout = Sout + " >"
        End If
        Sout = Sout & C.ToString
        Return Sout
    End Function
    '生成表单Button 采用式样表单
    '注意色的异同
    Public Function SkyFormButtonStyle(ByVal title As String, ByVal url As String) As String

        ' Emits a button that navigates on click. With title Back and url list.aspx the start is
        ' <input onClick="window.location.href='list.aspx';"  title=Back  value=Back, and the
        ' caption uses the same text as the tooltip.
        Dim Sout, BTitle As String
        BTitle = title
        Sout = "<input onClick=""window.location.href='" + url + "';"""
        Sout = Sout + "  title=" + title + ""
        Sout = Sout + "  value=" + BTitle + " "
        ' The mouse handlers swap the element's class between buttonclickfocus and
        ' buttonclickblur, and buttonclickblur is the initial class.
        Sout = Sout + " type='button' name='Submit1' onMouseOut=""this.className='buttonclickblur'"" onMouseOver=""this.className='buttonclickfocus'"""
        Sout = Sout + " class='buttonclickblur'>"

        Return Sout
    End Function

    '**************************************************************************
    'IP读取常用代码，获取IP Brower OS IP地址 时间等客户端信息
    '**************************************************************************
    '处理OS
    Public Function SkyToolGetSystem() As String
        ' ALL_HTTP holds every request header, including the user agent. The tests run from most
        ' to least specific because "NT 5" is contained in "NT 5.1" and "NT 5.2". For example
        ' "Windows NT 5.1" fails the first test and yields "Windows XP".
        Dim ts, Sky_AllLths As String
        Sky_AllLths = Request.ServerVariables("ALL_HTTP") '获取所有客户端信息
        If InStr(Sky_AllLths, "NT 5.2") > 0 Then
            ts = "Windows 2003"
        ElseIf InStr(Sky_AllLths, "NT 5.1") > 0 Then
            ts = "Windows XP"
        ElseIf InStr(Sky_AllLths, "NT 5") > 0 Then
            ts = "Windows 2000"
        ElseIf InStr(Sky_AllLths, "NT 4") > 0 Then
            ts = "Windows NT4"
        ElseIf InStr(Sky_AllLths, "4.9") > 0 Then
            ts = "Windows ME"
        ElseIf InStr(Sky_AllLths, "98") > 0 Then
            ts = "Windows 98"
        ElseIf InStr(Sky_AllLths, "95") > 0 Then
            ts = "Windows 95"
        Else
            ts = "Un Know"
        End If
        SkyToolGetSystem = ts
    End Function
    '处理Brower 
    Public Function SkyToolGetBrower() As String
        ' "MSIE 5.01" is tested before "MSIE 5.0" because the shorter text is contained in the
        ' longer one. Any unmatched agent, including newer browsers, returns "Un Know".
        Dim tb, Sky_AllLths As String
        Sky_AllLths = Request.ServerVariables("ALL_HTTP") '获取所有客户端信息
        If InStr(Sky_AllLths, "MSIE 5.5") > 0 Then
            tb = "IE 5.5"
        ElseIf InStr(Sky_AllLths, "MSIE 6.0") > 0 Then
            tb = "IE 6.0"
        ElseIf InStr(Sky_AllLths, "MSIE 5.01") > 0 Then
            tb = "IE 5.01"
        ElseIf InStr(Sky_AllLths, "MSIE 5.0") > 0 Then
            tb = "IE 5.00"
        ElseIf InStr(Sky_AllLths, "MSIE 4.0") > 0 Then
            tb = "IE 4.01"
        ElseIf InStr(Sky_AllLths, "Firefox") > 0 Then
            tb = "FireFox"
        Else
            tb = "Un Know"
        End If
        SkyToolGetBrower = tb
    End Function
    '处理IP
    Public Function SkyToolGetIP() As String
        ' REMOTE_ADDR is the address of the direct peer. Behind a proxy this is the proxy's
        ' address.
        SkyToolGetIP = Request.ServerVariables("REMOTE_ADDR")
    End Function
    '处理时间
    Public Function SkyToolGetTime() As String
        Dim stime As String
        ' Server local time, formatted by the current culture.
        stime = Date.Now.ToString
        Return stime
    End Function
    '调用每个系统的更新程序的时候，代码自动更新，避免重复
    Public Function SkyToolNowStr() As String
        '得到带有目录的文件名
        Dim StrName As String
        ' Now() becomes text in the current culture. Spaces, 上午/下午, colons, dashes and slashes are
        ' then removed, leaving mostly digits, e.g. a time part 下午 02:07:09 becomes 020709. The
        ' Excel exports use the result as the download file name.
        StrName = Now()
        StrName = StrName.Replace(" ", "").Replace("上午", "").Replace("下午", "").Replace(":", "").Replace("-", "").Replace("/", "")
        '文件名组成：时间-图片文件名(带有扩展名)
        Return StrName
    End Function
    ''常用函數
    ''清特殊字符
    '文本输入框和Textarea处理两种处理方式
    '用于直接显示在输入框中的
    Public Function SkyToolNull(ByVal s As Object) As String
        ' DBNull and Nothing become "". A DataSet or DataTable becomes a fixed notice. Anything
        ' else goes through CType to String, which throws InvalidCastException for types without a
        ' string conversion.
        Dim str As String
        If IsDBNull(s) = True Then
            str = ""
        Else
            If s Is Nothing Then
                str = ""
            Else
                ' Compares the lower-cased full type name, so only System.Data.DataSet and
                ' System.Data.DataTable themselves match, not other types.
                Dim T As String = s.GetType.ToString.ToLower
                If T = "system.data.dataset" Or T = "system.data.datatable" Then
                    str = "数据表类型，不能直接显示"
                Else
                    str = CType(s, String)
                End If
            End If
        End If
        ' After conversion, single quotes are removed and ASCII commas become 、, e.g. "O'Neil, Jr"
        ' becomes "ONeil、 Jr". Every value shown through this helper, including the Excel exports,
        ' is altered this way.
        If str = "" Then
            str = ""
        Else
            str = str.Replace("'", "")
            str = str.Replace(",", "、")
        End If
        Return str
    End Function
    '用于处理数据库中的数据
    '旨在目的返回的不是空 
    Public Function SkyToolDBNull(ByVal s As Object) As String
        ' Same result as SkyToolNull. The separate name lets callers mark values taken straight
        ' from data rows.
        Return SkyToolNull(s)
    End Function

    '实际中使用了MAIL
    '进行初步处理，该函数还需要调用大量的东西
    Public Function SkyToolReplace(ByVal SChar As String) As String
        ' In VB, Nothing = "" is True, so a Nothing argument also returns "". Otherwise single
        ' quotes, plus signs and every space are removed, e.g. "a' + b" becomes "ab".
        SChar = CType(SChar, String)
        If SChar = "" Then
            Return ""
        End If
        Dim ReStr As String
        ReStr = Replace(Replace(SChar, "'", ""), "+", "").Replace(" ", "").Trim(" ")
        Return ReStr

    End Function
    '**********************************************
    '进入数据库处理常用字符串进行批量处理
    '加入了特殊字符的过滤
    Public Function SkyToolReplaceBadR(ByVal StrChar As String) As String
        ' Removes the same characters as SkyToolReplace plus %, <, * and ;, e.g. "x; y%<" becomes
        ' "xy". Nothing also returns "" here.
        If StrChar = "" Then
            Return ""
        Else
            Dim ReStr As String

            ReStr = Replace(Replace(StrChar, "'", ""), "+", "").Replace(" ", "").Trim(" ").Replace("%", "").Replace("<", "").Replace("*", "").Replace(";", "")
            Return ReStr
        End If
    End Function
    ''' <summary>
    ''' Despite the name, the result is a flag: 1 if any character's Asc value exceeds 255, else 0.
    ''' For example "abc" gives 0 and "a中" gives 1. The lengths computed alongside are not returned,
    ''' and On Error Resume Next turns failures into the default 0.
    ''' </summary>
    Public Function SkyToolChinaLength(ByVal str As String) As Integer
        On Error Resume Next
        Dim n As Integer
        Dim I, L As Integer
        Dim str1 As Integer = 0  ''截取的字符串
        Dim StrLen1 As Integer  ''截取长度包括汉字
        Dim StrLen As Integer
        ' Len counts UTF-16 characters in .NET, so this test is always true and the Else branch
        ' never runs.
        If Len("中国") = 2 Then
            StrLen = Len(str)
            StrLen1 = StrLen
            For I = 1 To StrLen
                n = Asc(Mid(str, I, 1))
                If n < 0 Then
                    n = n + 65536
                End If
                If n > 255 Then
                    StrLen1 = StrLen1 + 1
                    ' Stops at the first wide character, so the flag cannot exceed 1.
                    str1 = 1
                    Exit For
                End If
            Next
            L = StrLen1
        Else
            L = Len(str)
        End If
        SkyToolChinaLength = str1
        If Err.Number <> 0 Then Err.Clear()

    End Function

    '警告对话框处理 Vbscript Javascript大量代码，在顶部Top块处，直接添加！
    Public Function SkyToolAlertMessage(ByVal SkyInfo As String) As String
        ' Produces a script block that alerts the system name, "提示您:" and the message. SkyInfo is
        ' placed inside a single-quoted JavaScript string as given, so callers pass text meant for
        ' that position.
        Dim SMO As String = SkyChinaName + "提示您:"
        Dim StrR As String
        StrR = StrR + "<script Language=""JavaScript"">"
        StrR = StrR + "window.alert('" & SMO & SkyInfo & "');"
        StrR = StrR + "</" & "script>"
        Return StrR
    End Function
    Public Function SkyToolAlertMessageJS(ByVal SkyJS As String) As String
        ' Wraps caller-supplied JavaScript in a script element without changing it.
        Return "<script Language=""JavaScript"">" & SkyJS & "</" & "script>"
    End Function
    Public Function SkyToolAlertMessDiv(ByVal SkyInfo As String) As String
        ' Emits an include of /js/lanvevanMove.js, then a call to setTexttoDiv with the message in
        ' double quotes. setTexttoDiv has to be defined by that included script; the prefix built
        ' into SMO is not part of the output.
        Dim SMO As String = SkyChinaName + "提示您:"
        SMO = SkyInfo
        Dim StrR As String
        StrR = "<script language='javascript' src='/js/lanvevanMove.js'></script>"
        StrR = StrR + "<script language='javascript'>setTexttoDiv(""" & SkyInfo & """);</script>"
        Return StrR
    End Function
    Public Function SkyToolAlertMessClose(ByVal SkyInfo As String) As String
        ' Alerts with the system-name prefix, then closes the window. This only suits windows that
        ' script is allowed to close, such as pop-ups it opened.
        Dim SMO As String = SkyChinaName + "提示您:"
        Dim StrR As String
        StrR = StrR + "<script Language=""JavaScript"">"

        StrR = StrR + "window.alert('" & SMO & SkyInfo & "');"
        StrR = StrR + "window.close();"

        StrR = StrR + "</" & "script>"
        Return StrR
    End Function
    Public Function SkyToolAlertMessBack(ByVal SkyInfo As String) As String
        ' Alerts, then steps back one entry in browser history. SkyUserJwcNoUser, SkyToolChkIsInt
        ' and ShowStopInfo use this to reject input.
        Dim SMO As String = SkyChinaName + "提示您:"
        Dim StrR As String
        StrR = StrR + "<script Language=""JavaScript"">"
        StrR = StrR + "window.alert('" & SMO & SkyInfo & "');"
        StrR = StrR + "history.go(-1);"
        StrR = StrR + "</" & "script>"
        Return StrR
    End Function
    ''' <summary>
    ''' Untyped function returning the script string. It alerts, then sets window.location to URL.
    ''' The login checks use it to send users to the login page.
    ''' </summary>
    Public Function SkyToolAlertShowMess(ByVal SkyInfo As String, ByVal URL As String)
        Dim SMO As String = SkyChinaName + "提示您:"
        Dim StrR As String
        StrR = StrR + "<script Language=""JavaScript"">"
        StrR = StrR + "window.alert('" & SMO & SkyInfo & "');"
        StrR = StrR + "window.location='" & URL & "';"
        StrR = StrR + "</" & "script>"
        Return StrR
    End Function
    ''' <summary>
    ''' Produces exactly the same output as SkyToolAlertShowMess.
    ''' </summary>
    Public Function SkyToolAlertShowMessDiv(ByVal SkyInfo As String, ByVal URL As String)
        Dim SMO As String = SkyChinaName + "提示您:"
        Dim StrR As String
        StrR = StrR + "<script Language=""JavaScript"">"
        StrR = StrR + "window.alert('" & SMO & SkyInfo & "');"
        StrR = StrR + "window.location='" & URL & "';"
        StrR = StrR + "</" & "script>"
        Return StrR
    End Function

    '常用函數-以送郵件為例
    Public Function SkyToolRandomize(ByVal INumber As Integer) As String
        ' Returns INumber decimal digits from a cryptographic generator. Bytes of 252 or more are
        ' redrawn because 0 to 251 holds exactly 28 values for each remainder mod 9, keeping the
        ' digits 0 to 8 equally likely; 9 never appears. INumber 4 gives text like "0736", and
        ' INumber 0 returns Nothing.
        Dim SkyExamPassword As String
        Dim RGen As System.Security.Cryptography.RandomNumberGenerator = System.Security.Cryptography.RandomNumberGenerator.Create()
        Dim RByte(0) As Byte
        Dim I As Integer
        For I = 1 To INumber
            Do
                RGen.GetBytes(RByte)
            Loop While RByte(0) >= 252
            SkyExamPassword = SkyExamPassword & CStr(RByte(0) Mod 9)
        Next I
        Return SkyExamPassword
    End Function

    '获取短信字符 ，中文占两个，英文占一个 必须是Integer
    Public Function SkyToolgetTopic(ByVal str, ByVal strlen) As String
        '对2bytes编码、4bytes编码字符进行中文字符截字
        Dim strcut
        ' Cuts text to a display width where characters with Asc above 255 count 2 and others 1.
        ' It first decodes four entities, then HTML-encodes spaces, quotes and angle brackets in
        ' the result. Parameters are untyped and late-bound, so strlen must be numeric.
        Dim c, i, charcode, j
        '检查是否为空
        If str = "" Then
            SkyToolgetTopic = ""
            Exit Function
        End If
        ' Entity decoding runs before measuring, so "&nbsp;" counts as one narrow character rather
        ' than six.
        str = Replace(Replace(Replace(Replace(str, "&nbsp;", " "), "&quot;", Chr(34)), "&gt;", ">"), "&lt;", "<")
        '检查文章字节数
        c = Len(str)
        '初始化标志为零
        i = 0
        For j = 1 To c
            ' Math.Abs folds any negative Asc result into a positive code before the width test.
            charcode = Math.Abs(Asc(Mid(str, j, 1)))
            If charcode > 255 Then
                i = i + 2
            Else
                i = i + 1
            End If
            ' The character that reaches or passes the limit is kept. With "ab中文" and strlen 3 the
            ' count runs 1, 2, 4, so the result is "ab中", which is width 4.
            If i >= strlen Then
                strcut = Left(str, j) & ""
                Exit For
            Else
                strcut = str
            End If
        Next

        ' Every space in the result becomes &nbsp;, including spaces that arrived as plain spaces.
        strcut = Replace(Replace(Replace(Replace(strcut, " ", "&nbsp;"), Chr(34), "&quot;"), ">", "&gt;"), "<", "&lt;")
        Return strcut
    End Function


    '***********************************************
    '   判断函数/是否抛出正确的值
    Public Function SkyToolChkIsInt(ByVal Para As String) As String
        ' IsNumeric accepts decimals and signs such as "3.5" or "-2", which are returned
        ' unchanged. Empty text returns "0". Anything else writes a back-navigation alert and
        ' returns "error" without ending the response, so callers must test for that value.
        If IsNumeric(Para) = True Then
            Return Para
        Else
            If Para = "" Then
                Return 0
            Else
                ' The rejected text is escaped by SkyToolJsStringEncode before it is placed in the
                ' alert's single-quoted string.
                Response.Write(SkyToolAlertMessBack(SkyToolJsStringEncode(Para)))
                Return "error"
            End If
        End If
    End Function
    '转换为JavaScript单引号字符串中可直接输出的文本
    Private Function SkyToolJsStringEncode(ByVal S As String) As String
        ' Maps each character that could end a single-quoted JavaScript string or an HTML script
        ' block to an escape, e.g. a'b< becomes a\'b\x3c. CR and LF become \r and \n, and Nothing
        ' becomes "".
        If S Is Nothing Then
            Return ""
        End If
        Dim SB As New StringBuilder
        Dim Ch As Char
        For Each Ch In S
            Select Case Ch
                Case "\"c
                    SB.Append("\\")
                Case "'"c
                    SB.Append("\'")
                Case """"c
                    SB.Append("\""")
                Case "<"c
                    SB.Append("\x3c")
                Case ">"c
                    SB.Append("\x3e")
                Case "&"c
                    SB.Append("\x26")
                Case ControlChars.Cr
                    SB.Append("\r")
                Case ControlChars.Lf
                    SB.Append("\n")
                Case Else
                    If AscW(Ch) < 32 OrElse AscW(Ch) = &H2028 OrElse AscW(Ch) = &H2029 Then
                        SB.Append("\u" + AscW(Ch).ToString("x4"))
                    Else
                        SB.Append(Ch)
                    End If
            End Select
        Next
        Return SB.ToString()
    End Function
    Public Function SkyToolIsInt(ByVal Para As String) As String
        ' Accepts any text IsNumeric accepts, including decimals such as "3.5". Otherwise it
        ' alerts, steps back and ends the response. Response.End stops the request, so no value is
        ' returned on that path.
        If IsNumeric(Para) = True Then
            Return Para
        Else
            Response.Write(SkyToolAlertMessBack("对不起，您输入的内容需要是整数才能执行操作！"))
            Response.End()
        End If
    End Function
    '需要是数字：空值返回0
    Public Function SkyToolIsFloat(ByVal Para As String) As String
        ' Empty or Nothing becomes "0". Numeric text is returned unchanged, and anything else is
        ' rejected like in SkyToolIsInt.
        If Para Is Nothing OrElse Para = "" Then Return "0"
        If IsNumeric(Para) = True Then Return Para
        Response.Write(SkyToolAlertMessBack("对不起，您输入的内容需要是数字才能执行操作！"))
        Response.End()
    End Function
    Public Sub ShowStopInfo(ByVal Info As String)
        ' Alerts the given text, steps back and ends the request. Nothing after a call to it runs.
        Response.Write(SkyToolAlertMessBack(Info))
        Response.End()
    End Sub
    Public Function SkyToolS2Single(ByVal S As Object) As String
        ' Converts to text; Nothing, "" and " " become "0". Text of 8 or more characters is cut to
        ' its first 8, e.g. "1234.5678" becomes "1234.567". It is then converted to Double, so
        ' non-numeric text throws InvalidCastException, and formatted with the current culture's
        ' currency pattern minus the full-width ￥ sign.
        Dim SDouble As Double    '投票数字
        Dim sStr As String
        sStr = CType(S, String)
        If sStr = "" Or sStr = " " Then sStr = "0"
        If sStr.Length >= 8 Then sStr = sStr.Substring(0, 8)
        SDouble = sStr
        sStr = String.Format("{0:c}", SDouble).ToString
        Return sStr.Replace("￥", "")
    End Function

    '去掉左右所有空格,与___;C___;___C;___D___;与__;C__;__C;__D__组合
    Public Function SkyToolRSkyExamTrim(ByVal SString As String) As String
        ' Trims whitespace first and then any leading or trailing SkyExamSplit characters. With
        ' "~", " ~a~b~ " becomes "a~b", while "~ a ~" becomes " a " because the spaces sit inside
        ' the separators.
        SString = SString.Trim
        Dim SkyExamSplit_chars As Char() = SkyExamSplit.ToCharArray()
        SString = SString.Trim(SkyExamSplit_chars)
        Return SString
    End Function
    ''' <summary>
    ''' Same trimming with a caller-chosen set of characters; every character of Split is trimmed,
    ''' not the string as a whole.
    ''' </summary>
    Public Function SkyToolRSkyExamTrim(ByVal SString As String, ByVal Split As String) As String
        SString = SString.Trim
        Dim SkyExamSplit_chars As Char() = Split.ToCharArray()
        SString = SString.Trim(SkyExamSplit_chars)
        Return SString
    End Function


    ''' <summary>
    ''' SqlAll(1) is the count query, (2) is passed as the first argument of DataskyDataCreateDs,
    ''' (3) is the table name and (4) the grid's key field; index 0 is not read. It counts rows,
    ''' clamps the page, builds navigation into a template shown in LitPage, then binds one page of
    ''' rows to DataShow.
    ''' </summary>
    Public Function SkyPageDataGrid(ByRef DataShow As DataGrid, ByVal SqlAll() As String, ByRef LitPage As Literal, ByVal CPage As Integer)

        Dim CPageSTemp, CPageS, LPageStr As String  '返回上一页,下一页
        Dim IAllNum As Integer  '数据总数
        Dim SIAllNum As String ''数据总数
        Dim ShowPageButton As Integer    '此次页面显示数量
        Dim IAllPage As Integer  '总页数
        Dim SWYym As String  '完整页面地址
        Dim CPageSTemp1, CPageSTemp2, CPageSTemp0, SkyPageStyle As String  '分页内容
        ''加入SKyPoint 分页组件
        Dim ASkyPoint, ShowPageButtonMax, SkyDefaultPagePath As String
        Dim ShowNum As Integer

        Dim ASkyCount As Integer ''设置多少显示按钮
        Dim SQLstr, TableStr, FName, DataKey As String
        Dim SCPage As Integer
        Dim I As Integer
        SQLstr = SqlAll(1)
        FName = SqlAll(2)
        TableStr = SqlAll(3)
        DataKey = SqlAll(4)
        ' Page size comes from Session under the SkySpage key and is held as text. A missing value
        ' becomes "10", and later arithmetic converts it back to a number.
        ShowPageButtonMax = Session(SkySpage)
        If ShowPageButtonMax Is Nothing Then ShowPageButtonMax = 10
        DataShow.PageSize = ShowPageButtonMax
        ASkyCount = 5
        SCPage = CPage
        '0.返回数据总数用于分页
        SIAllNum = CType(SkyDataSQLExecuteScalar(SQLstr), Integer)
        IAllNum = CType(SIAllNum, Integer)

        '计算总页数
        If (IAllNum Mod CType(ShowPageButtonMax, Double) = 0) Then
            IAllPage = IAllNum / ShowPageButtonMax
        Else
            IAllPage = (IAllNum \ ShowPageButtonMax) + 1
        End If
        ' Zero rows still show one page, so the links and the page select always have at least one
        ' entry.
        If IAllPage = 0 Then IAllPage = 1
        ' A page past the end is pulled back to the last page. SCPage follows it so the data
        ' offset matches the displayed page number.
        If CPage > IAllPage Then
            CPage = IAllPage
            SCPage = CPage
        End If
        '3.3.处理LPageStr 
        SWYym = Request.Url.ToString
        ' SkyPageJChar returns the lower-cased current URL ending in "pagekey=", so appending a
        ' page number gives a link to that page.
        SWYym = SkyPageJChar(SWYym)
        LPageStr = SWYym

        '4.处理返回上一页,下一页
        Dim SkyQM As String
        SkyQM = """"
        '用于上一页
        If CPage > 1 Then
            ' First and previous links appear only after page 1. With LPageStr ending
            ' "currentpage=" and CPage 3 they point to currentpage=1 and currentpage=2.
            CPageS = SkyExamDDesign + "<a class=""skyButtonLink"" href=" & LPageStr & "1" & ">首&nbsp;页</a>" + SkyExamDDesign + "<a class=""skyButtonLink"" href=" & LPageStr & (CPage - 1) & ">上一页</a>"
        Else
            CPageS = ""
        End If
        '用于下一页
        If IAllPage = CPage Then
            ' On the last page the next and last links are omitted.
            CPageSTemp = ""
        Else
            CPageSTemp = SkyExamDDesign + "<a class=""skyButtonLink"" href=" & LPageStr & (CPage + 1) & ">下一页</a>" + SkyExamDDesign + "<a class=""skyButtonLink"" href=" & LPageStr & IAllPage.ToString & ">尾&nbsp;页</a>"
        End If

        '9.处理SELECT 
        '成组使用
        Dim Pages As String
        ' The page select navigates by appending the chosen option's value, the page number, to
        ' LPageStr.
        Pages = "<select class=""SkyDrpInfo"" name='pagef' size='1' onchange=""javascript:window.location='" + LPageStr + "'+this.options[this.selectedIndex].value;"">"
        For I = 1 To IAllPage
            Pages = Pages & "<option value='" & I.ToString & "'"
            If CPage = I Then
                Pages = Pages & " selected "
            End If
            Pages = Pages & ">第" & I.ToString & "页" & "</option>" + SkyExamDDesign
        Next
        Pages = Pages & "</select>"

        '10.SHOW INFO
        Dim CPageInfo, SkyPageCurrentStr As String
        ' Summary text, e.g. 共有 23 条记录，当前第 3/3 页.
        CPageInfo = "共有 " & SIAllNum.ToString & " 条记录，当前第 " & CPage.ToString & "/" & IAllPage.ToString & " 页" + SkyExamDDesign
        ' The pager layout comes from this HTML template, read on every call. Its {$config.info},
        ' {$config.select} and {$config.page} markers receive the summary, the select and the
        ' links.
        SkyPageCurrentStr = SkyFileRead("/admin/xml/systempage.html")
        SkyPageCurrentStr = SkyPageCurrentStr.Replace("{$config.info}", CPageInfo)
        SkyPageCurrentStr = SkyPageCurrentStr.Replace("{$config.select}", Pages)
        SkyPageCurrentStr = SkyPageCurrentStr.Replace("{$config.page}", CPageS + CPageSTemp)

        LitPage.Text = CPageS & CPageSTemp & CPageInfo & " 转到:" & Pages
        ' This assignment replaces the plain text set just above, so a missing template leaves the
        ' pager empty.
        LitPage.Text = SkyPageCurrentStr

        '11.根据数据总数绑定DATATABLE CONTROL

        Dim DSaa As New DataSet
        Dim DS As New SkyData
        ' Rows are fetched by offset and count. Page 3 at 10 per page starts at row 20 ((3 - 1) *
        ' 10) and takes 10 rows.
        DSaa = DS.DataskyDataCreateDs(FName, TableStr, (SCPage - 1) * ShowPageButtonMax, ShowPageButtonMax)
        DataShow.DataKeyField = DataKey
        DataShow.DataSource = DSaa.Tables(TableStr)
        DataShow.DataBind()
        ' The grid has already been bound, so clearing and disposing the DataSet does not affect
        ' what is rendered in this request.
        DSaa.Clear()
        DSaa.Dispose()

    End Function
    ''' <summary>
    ''' Same inputs and output as SkyPageDataGrid, except that when rows exist the page size becomes
    ''' the row count, so everything shows on one page.
    ''' </summary>
    Public Function SkyPageDataGridNotPage(ByRef DataShow As DataGrid, ByVal SqlAll() As String, ByRef LitPage As Literal, ByVal CPage As Integer)

        Dim CPageSTemp, CPageS, LPageStr As String  '返回上一页,下一页
        Dim IAllNum As Integer  '数据总数
        Dim SIAllNum As String ''数据总数
        Dim ShowPageButton As Integer    '此次页面显示数量
        Dim IAllPage As Integer  '总页数
        Dim SWYym As String  '完整页面地址
        Dim CPageSTemp1, CPageSTemp2, CPageSTemp0, SkyPageStyle As String  '分页内容
        ''加入SKyPoint 分页组件
        Dim ASkyPoint, ShowPageButtonMax, SkyDefaultPagePath As String
        Dim ShowNum As Integer

        Dim ASkyCount As Integer ''设置多少显示按钮
        Dim SQLstr, TableStr, FName, DataKey As String
        Dim SCPage As Integer
        Dim I As Integer
        SQLstr = SqlAll(1)
        FName = SqlAll(2)
        TableStr = SqlAll(3)
        DataKey = SqlAll(4)
        ShowPageButtonMax = Session(SkySpage)
        If ShowPageButtonMax Is Nothing Then ShowPageButtonMax = 10
        ASkyCount = 5
        SCPage = CPage
        '0.返回数据总数用于分页
        SIAllNum = CType(SkyDataSQLExecuteScalar(SQLstr), Integer)
        ' For 37 rows the size becomes 37, 37 Mod 37 is 0, and the page count is 1. With no rows
        ' the Session size is kept and the zero-row rule gives 1 page.
        If CInt(SIAllNum) > 0 Then ShowPageButtonMax = SIAllNum
        DataShow.PageSize = ShowPageButtonMax
        IAllNum = CType(SIAllNum, Integer)

        '计算总页数
        If (IAllNum Mod CType(ShowPageButtonMax, Double) = 0) Then
            IAllPage = IAllNum / ShowPageButtonMax
        Else
            IAllPage = (IAllNum \ ShowPageButtonMax) + 1
        End If
        If IAllPage = 0 Then IAllPage = 1
        If CPage > IAllPage Then
            CPage = IAllPage
            SCPage = CPage
        End If
        '3.3.处理LPageStr 
        SWYym = Request.Url.ToString
        SWYym = SkyPageJChar(SWYym)
        LPageStr = SWYym

        '4.处理返回上一页,下一页
        Dim SkyQM As String
        SkyQM = """"
        '用于上一页
        If CPage > 1 Then
            CPageS = SkyExamDDesign + "<a class=""skyButtonLink"" href=" & LPageStr & "1" & ">首&nbsp;页</a>" + SkyExamDDesign + "<a class=""skyButtonLink"" href=" & LPageStr & (CPage - 1) & ">上一页</a>"
        Else
            CPageS = ""
        End If
        '用于下一页
        If IAllPage = CPage Then
            CPageSTemp = ""
        Else
            CPageSTemp = SkyExamDDesign + "<a class=""skyButtonLink"" href=" & LPageStr & (CPage + 1) & ">下一页</a>" + SkyExamDDesign + "<a class=""skyButtonLink"" href=" & LPageStr & IAllPage.ToString & ">尾&nbsp;页</a>"
        End If

        '9.处理SELECT 
        '成组使用
        Dim Pages As String
        Pages = "<select class=""SkyDrpInfo"" name='pagef' size='1' onchange=""javascript:window.location='" + LPageStr + "'+this.options[this.selectedIndex].value;"">"
        For I = 1 To IAllPage
            Pages = Pages & "<option value='" & I.ToString & "'"
            If CPage = I Then
                Pages = Pages & " selected "
            End If
            Pages = Pages & ">第" & I.ToString & "页" & "</option>" + SkyExamDDesign
        Next
        Pages = Pages & "</select>"

        '10.SHOW INFO
        Dim CPageInfo, SkyPageCurrentStr As String
        CPageInfo = "共有 " & SIAllNum.ToString & " 条记录，当前第 " & CPage.ToString & "/" & IAllPage.ToString & " 页" + SkyExamDDesign
        SkyPageCurrentStr = SkyFileRead("/admin/xml/systempage.html")
        SkyPageCurrentStr = SkyPageCurrentStr.Replace("{$config.info}", CPageInfo)
        SkyPageCurrentStr = SkyPageCurrentStr.Replace("{$config.select}", Pages)
        SkyPageCurrentStr = SkyPageCurrentStr.Replace("{$config.page}", CPageS + CPageSTemp)

        LitPage.Text = CPageS & CPageSTemp & CPageInfo & " 转到:" & Pages
        LitPage.Text = SkyPageCurrentStr

        '11.根据数据总数绑定DATATABLE CONTROL

        Dim DSaa As New DataSet
        Dim DS As New SkyData
        DSaa = DS.DataskyDataCreateDs(FName, TableStr, (SCPage - 1) * ShowPageButtonMax, ShowPageButtonMax)
        DataShow.DataKeyField = DataKey
        DataShow.DataSource = DSaa.Tables(TableStr)
        DataShow.DataBind()
        DSaa.Clear()
        DSaa.Dispose()

    End Function

    '   JS分页 只是返回DataSet
    Public Function SkyPageDataSetPage(ByVal SqlAll() As String, ByRef LitPage As Literal, ByVal CPage As Integer) As DataTable
        '===============================
        '分页模版仅供参考
        '    SQLstr(0) = "select count(ID) as skyPageCount from SkyStudent "
        'SQLstr(1) = "SkyStudent"  表名称
        Dim SCPage As Integer
        ' Fixed 8 rows per page. Here SqlAll(2) is passed as the first argument of
        ' DataskyDataCreateDs and (3) is the table; (4) is read into FName but not passed on. It
        ' writes numbered page links and a select into LitPage and returns the page's rows.
        Dim CPageSTemp, CPageS, LPageStr As String  '返回上一页,下一页
        Dim IAllNum As Integer  '数据总数
        Dim SIAllNum As String ''数据总数
        Dim ShowPageButton As Integer    '此次页面显示数量
        Dim IAllPage As Integer  '总页数
        Dim SWYym As String  '完整页面地址
        Dim CPageSTemp1, CPageSTemp2, CPageSTemp0, SkyPageStyle As String  '分页内容
        ''加入SKyPoint 分页组件
        Dim ASkyPoint, ShowPageButtonMax As String
        Dim ShowNum As Integer

        Dim ASkyCount As Integer ''设置多少显示按钮
        Dim SQLstr As String
        Dim FName, DataKey, TableStr As String
        Dim cc, I As Integer

        SQLstr = SqlAll(1)
        DataKey = SqlAll(2)
        TableStr = SqlAll(3)
        FName = SqlAll(4)

        ' Page size held as text and converted when used in arithmetic.
        ShowPageButtonMax = 8


        ASkyCount = 5

        '0.返回数据总数用于分页
        SCPage = CPage
        SIAllNum = CType(SkyDataSQLExecuteScalar(SQLstr), Integer)
        IAllNum = CType(SIAllNum, Integer)

        '计算总页数
        If (IAllNum Mod CType(ShowPageButtonMax, Double) = 0) Then
            IAllPage = IAllNum / ShowPageButtonMax
        Else
            IAllPage = (IAllNum \ ShowPageButtonMax) + 1
        End If
        If IAllPage = 0 Then IAllPage = 1
        If CPage > IAllPage Then
            CPage = IAllPage
            SCPage = CPage
        End If
        '3.3.处理LPageStr 
        SWYym = Request.Url.ToString
        SWYym = SkyPageJChar(SWYym)
        LPageStr = SWYym


        '4.7.处理分页 模仿：  Google页码Highslide3D 
        For cc = (CPage - ASkyCount) To CPage  '前5
            If (cc > 0) Then
                If cc = CPage Then  '中间页码
                    CPageS = CPageS & "<a href=" & LPageStr & cc.ToString & "><font color='#FF0000'>[" & cc.ToString & "]</Font></a>"
                Else
                    CPageS = CPageS & "<a href=" & LPageStr & cc.ToString & ">[" & cc.ToString & "]</a>"
                End If
            End If
        Next
        '后5
        For cc = (CPage + 1) To (CPage + ASkyCount)
            ' Up to five pages after the current one, stopping at the last page. For CPage 9 of
            ' 10, only page 10 is added.
            If cc <= IAllPage Then
                CPageSTemp = CPageSTemp & "<a href=" & LPageStr & cc.ToString & ">[" & cc.ToString & "]</a>"
            End If
        Next

        '9.处理SELECT 
        '成组使用
        Dim Pages As String
        ' Same navigation select as the grid pager, but with the XcSelect class and no separators
        ' between options.
        Pages = "<select class='XcSelect' name='pagef' size='1' onchange=""javascript:window.location='" + LPageStr + "'+this.options[this.selectedIndex].value;"">"
        For I = 1 To IAllPage
            Pages = Pages & "<option value='" & I.ToString & "'"
            If CPage = I Then
                Pages = Pages & " selected "
            End If
            Pages = Pages & ">第" & I.ToString & "页" & "</option>"
        Next
        Pages = Pages & "</select>"
        '10.输出到LITERAL 控件 如果需要LIST 写个ITEM之类的控件
        LitPage.Text = CPageS & CPageSTemp & " 页数:[" & CPage.ToString & "/" & IAllPage.ToString & "]" & " 转到:" & Pages

        '11.根据数据总数绑定DATATABLE CONTROL
        '必须要使用数据集，设定数目

        Dim DSaa As New DataSet
        Dim DS As New SkyData
        ' Offset arithmetic is the same as in SkyPageDataGrid, with 8 rows per page: page 2 starts
        ' at row 8.
        DSaa = DS.DataskyDataCreateDs(DataKey, TableStr, (SCPage - 1) * ShowPageButtonMax, ShowPageButtonMax)
        DSaa.Dispose()
        ' Disposing a DataSet does not remove its tables, so the returned table still holds the
        ' fetched rows.
        Return DSaa.Tables(TableStr)

    End Function
    '分页处理页面地址-检查原始地址是否有Page页面地址
    Public Function SkyPageJChar(ByVal strUrl As String) As String  '处理传进来地址
        ' Returns the URL, lower-cased, ending in "<PageCurrent>=" with any earlier value of that
        ' parameter removed. With key currentpage, …/a.aspx becomes …/a.aspx?currentpage=, and
        ' …/a.aspx?id=2 becomes …/a.aspx?id=2&currentpage=.
        Dim qmC, qmI, qmLen As Integer   '? 号
        Dim ClsDsql, Pages, TstUrl, ltsk As String
        Pages = PageCurrent '当前页参数拼接文本
        TstUrl = strUrl

        ' Leading and trailing & and ? are trimmed, and the whole URL, query values included, is
        ' lower-cased.
        ltsk = TstUrl.Trim("&"c).Trim("?"c).ToLower
        ' A "?" missing, or found only at index 0, counts as no query string.
        If ltsk.LastIndexOf("?") <= 0 Then
            ltsk = ltsk & "?" & Pages & "="  '针对首页改为进入页中遇到的处理办法，加入的额外的代码
        Else
            ' Plain substring search on the lower-cased URL, so PageCurrent itself must be lower
            ' case to be found. Otherwise the key is appended a second time.
            If (ltsk.IndexOf(Pages) <= 0) Then
                ltsk = ltsk & "&" & Pages & "="
            Else
                qmC = ltsk.IndexOf(Pages)      'Page SkyOrderID
                qmLen = ltsk.Length
                ' ClsDsql runs from the key to the end of the URL, e.g. "currentpage=3&id=2".
                ClsDsql = ltsk.Substring(qmC, qmLen - qmC)
                qmI = ClsDsql.IndexOf("&")

                ' Key followed by other parameters: the "currentpage=3&" segment is removed and
                ' the key is re-added at the end, giving …/a.aspx?id=2&currentpage=.
                If qmI > 0 Then  '如果&存在
                    Dim CC As String
                    CC = ClsDsql.Substring(0, qmI + 1)
                    ClsDsql = ClsDsql.Replace(CC, "")
                    ' Replace removes every occurrence of that segment, not only the first.
                    ltsk = ltsk.Replace(CC, "") & "&" & Pages & "="
                Else  '最后的页码
                    ' Key is the last parameter: for …/a.aspx?id=2&currentpage=3 the
                    ' "currentpage=3" tail is removed, leaving the "&" before it, and the key is
                    ' appended, giving …/a.aspx?id=2&currentpage=.
                    ltsk = ltsk.Replace(ClsDsql, "") & Pages & "="
                End If
            End If
        End If
        Return ltsk
    End Function

    '单元格的文字为HTML（空单元格为&nbsp;），取其解码后的文字
    Public Function SkyToolCellText(ByVal Cell As TableCell) As String
        ' Decodes HTML entities in the cell text, then trims U+00A0, which is what &nbsp; decodes
        ' to. An empty rendered cell ("&nbsp;") becomes "", and "A&amp;B" becomes "A&B".
        Return HttpUtility.HtmlDecode(Cell.Text).Trim(ChrW(160))
    End Function
    '绑定以后合并一列中相邻的相同单元格
    Public Sub SkyToolDataGridGroupRows(ByVal Grid As DataGrid, ByVal Col As Integer)
        ' Call after DataBind so Items exists. Adjacent rows whose raw text in column Col matches
        ' are merged: the first cell's RowSpan grows and the later cells are hidden. For A, A, B,
        ' A only the first two merge (RowSpan 2), because the last A is not adjacent to them.
        Dim First As TableCell = Nothing
        For Each Item As DataGridItem In Grid.Items
            Dim Cell As TableCell = Item.Cells(Col)
            If First IsNot Nothing AndAlso Cell.Text = First.Text Then
                ' RowSpan starts at 0, meaning unset, so Math.Max makes the first merge give 2.
                ' Each further match adds 1.
                First.RowSpan = Math.Max(First.RowSpan, 1) + 1
                Cell.Visible = False
            Else
                First = Cell
            End If
        Next
    End Sub
    'DataGrid 常用函数   ' 不使用PageSize属性
    '注意使用。Rows() 里面为TR 
    '直接以如下形式输入e即可
    Public Function SkyToolColorChange(ByRef e As System.Web.UI.WebControls.DataGridItemEventArgs)
        ' Header and footer rows have ItemIndex -1 and are skipped. Data and alternating rows
        ' store their colour in the page-global JavaScript variable currentcolor on mouse over and
        ' restore it on mouse out. Call it from the grid's item event with its e.
        If e.Item.ItemIndex < 0 Then
        Else
            '对于数据激活
            If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
                e.Item.Attributes.Add("onmouseover", "currentcolor=this.style.backgroundColor;this.style.backgroundColor='#EEEEEE'")
                e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor=currentcolor")
            End If

        End If
    End Function

    Public Function SkyToolJsScriptLR(ByVal S As String) As String
        ' Only the exact lower-case "<br>" becomes the two characters \n. The text is then placed
        ' in a single-quoted call to showalertMess, which the page must define.
        S = S.Replace("<br>", "\n")
        Dim JSSkyEnter As String = "" + ""
        Dim SkyRet As String
        SkyRet = "<Script  Language=""JavaScript"">" & JSSkyEnter
        SkyRet = SkyRet + " showalertMess('" & S & "');" & JSSkyEnter
        SkyRet = SkyRet + "</Script>" + JSSkyEnter
        Return SkyRet
    End Function
    Public Function SkyToolPageCurrent() As String
        '读取页码
        Dim IndexS As String
        ' Reads the page number from the query key named by PageCurrent. A missing or empty value,
        ' or non-numeric text, gives "1". Numeric text such as "2.5" passes unchanged.
        IndexS = Request.QueryString(PageCurrent)
        If IndexS = "" Then
            IndexS = "1"
        End If
        If IsNumeric(IndexS) = False Then IndexS = CType(1, String)
        Return IndexS
    End Function

    '当输入+/-number数字，则进行左-右+处理归齐
    '处理单元格，排齐
    Public Function SkyToolJLeftL(ByRef e As System.Web.UI.WebControls.DataGridItemEventArgs, ByVal a() As String, ByVal L() As String)
        ' a holds column indexes and L the matching display widths, so L must have at least as
        ' many entries as a. Each cell's text is replaced by the padded or cut version from
        ' SkyToolJudgeLR, and the full original text goes into the cell's title attribute.
        If e.Item.ItemType = ListItemType.Item Or e.Item.ItemType = ListItemType.AlternatingItem Then
            Dim I, Num As Integer
            Dim TString, ReStr As String
            For I = 0 To UBound(a)
                Num = CType(a(I), Integer)
                TString = e.Item.Cells(Num).Text.ToString
                ReStr = SkyToolJudgeLR(TString, CType(L(I), Integer))
                e.Item.Cells(Num).Text = ReStr
                e.Item.Cells(Num).Attributes.Add("title", TString)
            Next
        End If
    End Function

    '********************************************
    '数据对象通用组合函数*
    '********************************************
    '常用函数-以送邮件为例
    '把数组存储到一个二位数组中国
    Public Function SkyToolCDataTableYmd(ByVal DName As String) As DataTable
        Dim sc As DataTable

        ' Builds an empty table with ID, dayName, dayvalue, daydiv and dayNum columns and no rows;
        ' callers add the rows.
        sc = New DataTable(DName)
        Dim dc As DataColumn
        Dim drc As DataRow
        '创建名称为dayName的列
        dc = New DataColumn("ID", GetType(System.Int32))
        sc.Columns.Add(dc)

        dc = New DataColumn("dayName", GetType(System.String))
        sc.Columns.Add(dc)

        dc = New DataColumn("dayvalue", GetType(System.String))
        sc.Columns.Add(dc)
        '创建名称为daydiv的列存放result
        dc = New DataColumn("daydiv", GetType(System.String))
        sc.Columns.Add(dc)
        dc = New DataColumn("dayNum", GetType(System.Int32))
        sc.Columns.Add(dc)

        Return sc

    End Function


    '考试--js计分功能辅助函数。通过该函数可以得到排列，斜排
    '调节字数
    '对齐内容
    Public Function SkyToolJudgeLR(ByVal Str As String, ByVal LJ As Integer) As String
        ' Measures width with SkyToolStringLength, where wide characters count 2. Shorter text is
        ' padded on both sides with half the shortfall. Dividing with "/" and storing in an
        ' Integer rounds half to even: a shortfall of 5 gives 2.5, which becomes 2 spaces per
        ' side, and 3 gives 1.5, which becomes 2.
        Dim skyLenInt As Integer       '字符串最大长度
        Dim StringReturn, Str1 As String
        Dim SkyNum, SkyStrLength, Num As Integer
        skyLenInt = LJ
        SkyStrLength = SkyToolStringLength(Str)
        Str1 = Str
        If SkyStrLength < skyLenInt Then
            SkyNum = skyLenInt - SkyStrLength
            SkyNum = SkyNum / 2
            StringReturn = Space(SkyNum) + Str + Space(SkyNum)
        Else
            ' Text at or over the width goes through SkyToolgetTopic, which also HTML-encodes
            ' spaces, quotes and angle brackets.
            StringReturn = SkyToolgetTopic(Str, skyLenInt)
        End If
        Return StringReturn

    End Function
    '考试--js计分功能辅助函数：得到字符串长度，中文2个，英文1个
    Public Function SkyToolStringLength(ByVal str) As Object
        ' Counts characters plus one extra for each whose Asc value exceeds 255, e.g. "ab中文" gives
        ' 4 + 2 = 6. Asc maps through the current culture's ANSI code page, so whether a character
        ' counts double depends on that code page. Errors are swallowed by On Error Resume Next.
        On Error Resume Next
        Dim n
        Dim c, i, l, StrLen1
        If Len("中国") = 2 Then
            StrLen1 = Len(str)
            l = StrLen1
            For i = 1 To l
                n = Asc(Mid(str, i, 1))
                If n < 0 Then
                    n = n + 65536
                End If
                If n > 255 Then
                    StrLen1 = StrLen1 + 1
                End If
            Next
            StrLen1 = StrLen1
        Else
            StrLen1 = Len(str)
        End If

        SkyToolStringLength = StrLen1
        If Err.Number <> 0 Then Err.Clear()

    End Function


    '*******************************************
    'session中的使用错误判断
    '*******************************************
    '
    '跳转到执行查询界面
    '例如:ID_> 采用Session 返回错误处理！
    '   错误处理的方法比较好！
    Public Function SkyToolGoSession(ByVal Sql As String, sql1 As String)
        ' Stores two strings in Session under the current page's file name plus "A" and "B", e.g.
        ' /list.aspxA. It then redirects to the same URL, lower-cased with trailing # removed, so
        ' the redirected request for that page can find them under the keys SkyToolGetUrl yields
        ' there.
        Dim SkyUrl As String
        SkyUrl = SkyToolGetUrl()
        Session(SkyUrl & "A") = Sql
        Session(SkyUrl & "B") = sql1

        Dim Strtrimpage As String
        Strtrimpage = Request.Url.ToString.ToLower()
        Strtrimpage = Strtrimpage.Trim("#"c)
        Response.Redirect(Strtrimpage)

    End Function
    ''' <summary>
    ''' Reduces the current URL to its last path segment without the query, lower-cased, e.g.
    ''' …/Admin/Student/Log.aspx?id=3 becomes /log.aspx. The leading "/" is kept because the
    ''' substring starts at the last slash.
    ''' </summary>
    Public Function SkyToolGetUrl() As String
        Dim Strtrimpage As String
        Dim IC, ILen As Integer
        Strtrimpage = Request.Url.ToString.ToLower()
        Strtrimpage = Strtrimpage.Trim("#"c)
        Strtrimpage = Strtrimpage.Replace("\", "/")
        '/admin/student/Admin_Test_Online_Log.aspx
        IC = Strtrimpage.LastIndexOf("/")
        ILen = Strtrimpage.Length - IC
        Strtrimpage = Strtrimpage.Substring(IC, ILen)
        IC = Strtrimpage.LastIndexOf("?")
        If IC >= 0 Then
            Strtrimpage = Strtrimpage.Substring(0, IC)
        End If
        Return Strtrimpage
    End Function
    Public Function SkyToolCurrentUrl() As String
        Return Request.Url.ToString
    End Function
    '********************************************
    '初始化BindDataGrid函数
    Public Function SkyPageDataGrid1(ByRef DataShow As DataGrid, ByVal SqlAll() As String, ByRef LitPage As Literal, ByVal CPage As Integer)

        '===============================
        '1.根据URL返回数据总数IAllNum to CurrentPage,ShowPageButtonMax
        '2.根据IAllNum获取总页数IAllNum
        '4.生成分页号码
        '5.根据数据总数绑定DATATABLE CONTROL
        '6.把分页写入Literal 中 
        Dim CPageSTemp, CPageS, LPageStr As String  '返回上一页,下一页
        Dim IAllNum As Integer  '数据总数
        Dim SIAllNum As String ''数据总数
        Dim ShowPageButton As Integer    '此次页面显示数量
        Dim IAllPage As Integer  '总页数
        Dim SWYym As String  '完整页面地址
        Dim CPageSTemp1, CPageSTemp2, CPageSTemp0, SkyPageStyle As String  '分页内容
        ''加入SKyPoint 分页组件
        Dim ASkyPoint, ShowPageButtonMax As String
        Dim ShowNum As Integer


        Dim ASkyCount As Integer ''设置多少显示按钮
        Dim SQLstr, TableStr, FName, DataKey As String
        Dim SCPage As Integer
        Dim cc, I As Integer
        SQLstr = SqlAll(1)
        FName = SqlAll(2)
        TableStr = SqlAll(3)
        DataKey = SqlAll(4)
        ' Held as text, like the other page sizes, and converted when assigned to PageSize and
        ' when used in arithmetic.
        ShowPageButtonMax = 6
        DataShow.PageSize = ShowPageButtonMax
        ASkyCount = 5
        SCPage = CPage
        '0.返回数据总数用于分页
        SIAllNum = CType(SkyDataSQLExecuteScalar(SQLstr), Integer)
        IAllNum = CType(SIAllNum, Integer)

        '计算总页数
        If (IAllNum Mod CType(ShowPageButtonMax, Double) = 0) Then
            IAllPage = IAllNum / ShowPageButtonMax
        Else
            IAllPage = (IAllNum \ ShowPageButtonMax) + 1
        End If
        If IAllPage = 0 Then IAllPage = 1
        If CPage > IAllPage Then
            CPage = IAllPage
            SCPage = CPage
        End If
        '3.3.处理LPageStr 
        SWYym = Request.Url.ToString
        SWYym = SkyPageJChar(SWYym)
        LPageStr = SWYym

        Dim SkyQM As String
        SkyQM = """"

        '4.7.处理分页 模仿：  Google页码Highslide3D 
        For cc = (CPage - ASkyCount) To CPage  '前5
            If (cc > 0) Then
                If cc = CPage Then  '中间页码
                    CPageS = CPageS & "<a href=" & LPageStr & cc.ToString & "><font color='#FF0000'>[" & cc.ToString & "]</Font></a>"
                Else
                    CPageS = CPageS & "<a href=" & LPageStr & cc.ToString & ">[" & cc.ToString & "]</a>"
                End If
            End If
        Next
        For cc = (CPage + 1) To (CPage + ASkyCount)  '后5
            If cc <= IAllPage Then
                CPageSTemp = CPageSTemp & "<a href=" & LPageStr & cc.ToString & ">[" & cc.ToString & "]</a>"
            End If
        Next

        '9.处理SELECT 
        '成组使用
        Dim Pages As String
        Pages = "<select class='XcSelect' name='pagef' size='1' onchange=""javascript:window.location='" + LPageStr + "'+this.options[this.selectedIndex].value;"">"
        For I = 1 To IAllPage
            Pages = Pages & "<option value='" & I.ToString & "'"
            If CPage = I Then
                Pages = Pages & " selected "
            End If
            Pages = Pages & ">第" & I.ToString & "页" & "</option>"
        Next
        Pages = Pages & "</select>"

        '10.SHOW INFO
        Dim CPageInfo, SkyPageCurrentStr As String
        CPageInfo = "共有 " & SIAllNum.ToString & " 条记录，当前第 " & CPage.ToString & "/" & IAllPage.ToString & " 页"
        LitPage.Text = CPageS & CPageSTemp & CPageInfo & " 转到:" & Pages
        '11.根据数据总数绑定DATATABLE CONTROL

        Dim DSaa As New DataSet
        Dim DS As New SkyData
        DSaa = DS.DataskyDataCreateDs(FName, TableStr, (SCPage - 1) * ShowPageButtonMax, ShowPageButtonMax)
        DataShow.DataKeyField = DataKey
        DataShow.DataSource = DSaa.Tables(TableStr)
        DataShow.DataBind()
        DSaa.Clear()
        DSaa.Dispose()

        '===============================
    End Function



    '将DataGrid 输出到excel表格 然后输出
    Public Function SkyExcelDataGrid(ByVal DS As DataGrid, ByVal Title As String)
        ' 第一、开始导出excel表格
        Dim SW As New StringWriter()
        ' Builds tab-separated text: the title, then the headers of visible columns, then each
        ' row's visible cell texts. It sends this as a GB2312 .xls attachment and ends the
        ' response. Cell text is the raw rendered HTML, so an empty cell is written as "&nbsp;".
        Dim Str As String '字段名称
        Dim I, Ii, R As Integer
        Str = Title  '写标题
        SW.writeLine(Str)
        Str = ""  '写各个字段名称
        For I = 0 To DS.Columns.Count - 1
            If DS.Columns(I).Visible = True Then
                Dim TempStr As String
                ' Headers are upper-cased and every "ID" becomes "'ID", e.g. "UserID" becomes
                ' "USER'ID". A blank header becomes 无标题.
                TempStr = DS.Columns(I).HeaderText.ToString.ToUpper.Replace("ID", "'ID")
                If TempStr = "" Then TempStr = "无标题"
                Str = Str & TempStr + vbTab   '用tab分隔每个字段
            End If
        Next
        SW.writeLine(Str)
        For R = 0 To DS.Items.Count - 1
            '写数据的一组
            Str = ""
            For I = 0 To DS.Columns.Count - 1
                '写数据的每一个
                If DS.Columns(I).Visible = True Then
                    Str = Str & DS.Items(R).Cells(I).Text.ToString.ToString + vbTab
                End If

            Next
            SW.writeLine(Str)
        Next
        ' Closing a StringWriter keeps its buffer, so writing SW below still outputs the collected
        ' text.
        SW.Close()
        ' The file name is the digit string from SkyToolNowStr plus .xls.
        Response.AddHeader("Content-Disposition", "attachment; filename=" & SkyToolNowStr().ToLower & ".xls")
        Response.ContentType = "application/ms-excel"  '设置输出流为excel文件格式
        Response.ContentEncoding = Encoding.GetEncoding("GB2312")
        Me.EnableViewState = False
        Response.Write(SW)
        ' Ends the request so no page markup is appended to the download.
        Response.End()
    End Function
    '将数据表--导出到Excel表格
    Public Function SkyExcelDataTable(ByVal DS As DataTable, ByVal Title As String)
        ' 第一、开始导出excel表格
        Dim SW As New System.IO.StringWriter()
        ' Writes a header line and one tab-separated line per row; the Title argument is not
        ' written. Column headers are upper-cased with "ID" becoming "'ID", but the first three
        ' columns are always relabelled 编号, 学号 and 姓名 whatever they hold.
        Dim Str As String '字段名称
        Dim I, Ii, R As Integer
        '写各个字段名称
        For I = 0 To DS.Columns.Count - 1
            Dim TempStr As String
            TempStr = DS.Columns(I).ColumnName.ToString.ToUpper.Replace("ID", "'ID")
            If TempStr = "" Then TempStr = "无标题"
            If I = 0 Then
                TempStr = "编号"
            ElseIf I = 1 Then
                TempStr = "学号"
            ElseIf I = 2 Then
                TempStr = "姓名"
            End If
            Str = Str & TempStr + vbTab   '用tab分隔每个字段

        Next
        SW.writeLine(Str)
        For R = 0 To DS.Rows.Count - 1
            '写数据的一组
            Str = ""
            For I = 0 To DS.Columns.Count - 1
                '写数据的每一个
                Str = Str & SkyToolDBNull(DS.Rows(R)(I)).ToString + vbTab
            Next
            SW.writeLine(Str)
        Next
        SW.Close()
        Response.AddHeader("Content-Disposition", "attachment; filename=" & SkyToolNowStr().ToLower & ".xls")
        Response.ContentType = "application/ms-excel"  '设置输出流为excel文件格式
        Response.ContentEncoding = System.Text.Encoding.GetEncoding("GB2312")
        Me.EnableViewState = False
        Response.Write(SW)
        Response.End()
    End Function

    '将数据表--导出到Excel表格-
    Public Function SkyExcelDataTable2(ByVal DS As DataTable, ByVal Title As String)
        ' 第一、开始导出excel表格
        Dim InUserType As String
        ' No header line: each row's values are tab-separated through SkyToolDBNull. A column
        ' named InUserType (any case) is shown as 学生 when its value is "1" and 教师 for every other
        ' value, including empty.
        Dim SW As New System.IO.StringWriter()
        Dim Str As String '字段名称
        Dim I, Ii, R As Integer
        Str = ""
        For R = 0 To DS.Rows.Count - 1
            '写数据的一组
            Str = ""
            For I = 0 To DS.Columns.Count - 1
                If DS.Columns(I).ColumnName.ToLower = "InUserType".ToLower Then
                    InUserType = SkyToolDBNull(DS.Rows(R)(I)).ToString
                    If InUserType = "1" Then
                        InUserType = "学生"
                    Else
                        InUserType = "教师"
                    End If
                    Str = Str & InUserType + vbTab
                Else
                    '写数据的每一个
                    Str = Str & SkyToolDBNull(DS.Rows(R)(I)).ToString + vbTab
                End If
            Next
            SW.writeLine(Str)
        Next
        SW.Close()
        Response.AddHeader("Content-Disposition", "attachment; filename=" & SkyToolNowStr().ToLower & ".xls")
        Response.ContentType = "application/ms-excel"  '设置输出流为excel文件格式
        Response.ContentEncoding = System.Text.Encoding.GetEncoding("GB2312")
        Me.EnableViewState = False
        Response.Write(SW)
        Response.End()
    End Function

    '********************************************************************************
    '判断授权注册情况
    '每次调用该系统的时候，直接判断是否授权
    '********************************************************************************
    '直接判断软件是否授权 True授权，False未授权无效
    Public Function SkyJudgeSoftGet() As Boolean
        ' Builds a fingerprint from the request host, a server IP and a hardware value supplied by
        ' GetIPNet. It derives a code from it through GetIPNet's methods, using the assembly
        ' version as a second input, and compares that code case-insensitively with the .Lic file
        ' at the site root. A missing file or a mismatch writes SkyChinaFlux to the response and
        ' returns False.
        Dim D, SIP, getIP, getPath, getIPPath, e, SmacPath As String
        Dim GetIp1 As GetIPNet
        Dim GetMac1 As String
        Dim Skyjimi1 As String
        Dim getHost As String

        getIP = Request.ServerVariables("http_host").ToLower

        GetIp1 = New GetIPNet()
        getHost = getIP

        SmacPath = SkyGetSoftAssemblyID().ToString
        If getHost.IndexOf(":") > 0 Then
            getHost = getHost.Substring(0, getHost.IndexOf(":"))
        End If
        SIP = GetIp1.CareFGetIP
        GetMac1 = GetIp1.CareFGetMac
        D = vbCrLf

        getIPPath = "网站域名:" + getIP.ToString + D
        getIPPath = getIPPath + "运行ＩＰ:" + SIP.ToString + D
        getIPPath = getIPPath + "硬件特征:" + GetMac1.ToString + D

        ' Each part is normalised by strCheck and lower-cased before being joined, so the derived
        ' code does not depend on letter case in the host or hardware value.
        SIP = GetIp1.strCheck(SIP).ToLower
        getIP = GetIp1.strCheck(getIP).ToLower
        GetMac1 = GetIp1.strCheck(GetMac1).ToLower
        getPath = SIP + getIP + GetMac1

        '调用三次JIMi
        Dim Sers, SersNei As String

        Skyjimi1 = GetIp1.JM1(getPath, SmacPath)
        getIPPath = getIPPath + "网站特征码:" + Skyjimi1.ToString + D + D + D

        Sers = GetIp1.JM2(GetIp1.strCheck(getIP + SIP + GetMac1), SmacPath)
        SersNei = GetIp1.JM3(GetIp1.strCheck(Sers), SmacPath)

        Dim TestServer As String
        TestServer = "/lanvevan.Lic"
        e = SkyFileRead(TestServer)

        ' Or evaluates both tests. An empty file and different text both end in the False branch.
        If e = "" Or e.ToLower <> SersNei.ToLower Then
            Response.Write(SkyChinaFlux)
            Return False
        Else
            Return True
        End If

    End Function
    '初始化显示系统未注册
    Public Sub SkyJudgeSoftUserOK()
        ' On failure the page receives the SkyChinaFlux markup written inside SkyJudgeSoftGet plus
        ' this notice rendered through setTexttoDiv.
        If SkyJudgeSoftGet() = False Then
            Response.Write(SkyToolAlertMessDiv(SkyChinaNoRegInfo))
        End If
    End Sub

    '初始化学期
    '该代码在多个地方使用，应该写入Global.asax 全局调用程序中
    Public Function SkyInitTerm(ByRef Drp As DropDownList)
        ' Fills the term list: a "请选择学期" item with value "0", then every SkyTerm row in ShowID
        ' order. The item matching the Session term is then selected. Session must hold a term ID:
        ' with none, SkyTermID is Nothing and ToLower in the selection loop throws.
        Drp.Items.Clear()

        SkyTermID = CType(Session(SkyTermIDInfo), String)
        Dim ListItem1 As ListItem
        Dim I As Integer
        ListItem1 = New ListItem()
        ListItem1.Text = "请选择学期"
        ListItem1.Value = "0"
        Drp.Items.Add(ListItem1)


        TName = "SkyTerm"

        Dim Ds As DataSet
        ' The term table is loaded once into Application state and shared by every user.
        ' SkyGetTermName reads the same entry, so term edits show only after that entry is
        ' cleared.
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + " Order by ShowID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If

        For I = 0 To Ds.Tables(TName).Rows.Count - 1
            ListItem1 = New ListItem
            ListItem1.Text = Ds.Tables(TName).Rows(I)("Skyterm")
            ListItem1.Value = Ds.Tables(TName).Rows(I)("ID")
            Drp.Items.Add(ListItem1)
        Next

        Drp.ClearSelection()
        '从session中获取用户所登记的学期，如果不为空，则返回 
        For I = 0 To Drp.Items.Count - 1
            If Drp.Items(I).Value.ToLower = SkyTermID.ToLower Then
                Drp.Items(I).Selected = True
                Exit For
            End If
        Next
    End Function

    '***********************************************************
    '初始化院系
    '***********************************************************
    Public Sub SkyInitDepartMent(ByRef Drp As DropDownList)
        ' Department rows come from the shared Application entry. When the table is empty the
        ' dropdown is left exactly as it was, not cleared.
        TName = "SkyDepartMent"
        SQL = "Select * From " + TName + "  Order by ShowID Asc"

        Dim Ds As New DataSet

        '对Cache进行处理
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + " Order by ShowID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If

        If Ds.Tables(TName).Rows.Count <> 0 Then
            Drp.Items.Clear()
            Dim ListItem1 As ListItem
            Dim I As Integer
            ListItem1 = New ListItem()
            ListItem1.Text = "请选择院系"
            ListItem1.Value = "0"
            Drp.Items.Add(ListItem1)
            For I = 0 To Ds.Tables(TName).Rows.Count - 1

                ListItem1 = New ListItem
                ListItem1.Text = Ds.Tables(TName).Rows(I)("SkyDepart")
                ListItem1.Value = Ds.Tables(TName).Rows(I)("SkyDID")
                Drp.Items.Add(ListItem1)

            Next
        End If
    End Sub
    '初始化课程类型、考评组（Application缓存，按ShowID排序）
    Public Sub SkyInitCourseType(ByRef Drp As DropDownList)
        ' Course types and evaluation groups go through SkyInitDrp. They come from Application
        ' entries that ApplicationSkyCourseTypeNothing and ApplicationSkyEvaluationGroupNothing
        ' clear.
        SkyInitDrp("SkyCourseType", "CourseTypeName", "CourseTypeID", Drp)
    End Sub
    Public Sub SkyInitEvaluationGroup(ByRef Drp As DropDownList)
        SkyInitDrp("SkyEvaluationGroup", "EvaluationGroupName", "EvaluationGroupID", Drp)
    End Sub
    ''' <summary>
    ''' Adds no placeholder item. ToString turns a DBNull text or value into "".
    ''' </summary>
    Private Sub SkyInitDrp(ByVal TableName As String, ByVal TextName As String, ByVal ValueName As String, ByRef Drp As DropDownList)
        Drp.Items.Clear()
        For Each Row As DataRow In SkyApplicationDs(TableName).Tables(TableName).Rows
            Drp.Items.Add(New ListItem(Row(TextName).ToString, Row(ValueName).ToString))
        Next
    End Sub
    ''' <summary>
    ''' Loads the table into Application state on first use, sorted by ShowID, under the table's own
    ''' name. Clearing that key elsewhere forces the next call to reload it.
    ''' </summary>
    Private Function SkyApplicationDs(ByVal TableName As String) As DataSet
        If Application(TableName) Is Nothing Then
            Application(TableName) = SkyDataCreateDs("Select * From " + TableName + " Order by ShowID Asc", TableName)
        End If
        Return Application(TableName)
    End Function
    ''' <summary>
    ''' Always starts with a "请选择班级" item with value "0". Passing "0" stops there. Otherwise classes
    ''' are queried by department code with single quotes doubled, and any failure writes an alert
    ''' while keeping the items added so far.
    ''' </summary>
    Public Function SkyInitClass(ByVal ClassID As String, ByRef Drp As DropDownList)
        Dim DsStudent, TName, SQL As String
        Try
            Drp.Items.Clear()
            Dim ListItem1 As ListItem
            Dim I As Integer
            ListItem1 = New ListItem()
            ListItem1.Text = "请选择班级"
            ListItem1.Value = "0"
            Drp.Items.Add(ListItem1)

            If ClassID = "0" Then
                Exit Function
            End If
            TName = "SkyClass"
            'SkyClass表中len(SkyCID)=8 else len(SkyCID)=10;
            SQL = "Select * From " + TName + " Where SkyDID='" + Replace(ClassID, "'", "''") + "' Order by ID Desc"
            Dim Ds As New DataSet
            Ds = SkyDataCreateDs(SQL, TName)
            ' Clears any Application entry named SkyClass. The class list itself is re-queried on
            ' every call.
            Application(TName) = Nothing
            For I = 0 To Ds.Tables(TName).Rows.Count - 1
                ListItem1 = New ListItem
                ListItem1.Text = Ds.Tables(TName).Rows(I)("SkyCName")
                ListItem1.Value = Ds.Tables(TName).Rows(I)("SkyCID")
                Drp.Items.Add(ListItem1)
            Next
        Catch ex As Exception
            Response.Write(SkyToolAlertMessage("加载班级信息失败！"))
        End Try

    End Function

    '初始化课程通过班级编号获取
    '这里的courseId是 班级
    '教师可以在任何地方使用
    Public Function SkyInitCourse(ByVal CourseID As String, ByRef Drp As DropDownList)
        ' Despite the parameter name, the argument is a class code, matched against the SkyClass
        ' column of SkyCourse. The list starts with a "请选择课程" item with value "0", and "0" as the
        ' argument stops there.
        Dim DsStudent, TName, SQL As String
        Try
            Drp.Items.Clear()
            Dim ListItem1 As ListItem
            Dim I As Integer
            ListItem1 = New ListItem()
            ListItem1.Text = "请选择课程"
            ListItem1.Value = "0"
            Drp.Items.Add(ListItem1)

            If CourseID = "0" Then
                Exit Function
            End If
            TName = "SkyCourse"
            SQL = "Select * From " + TName + " Where SkyClass='" + Replace(CourseID, "'", "''") + "' Order by ID Desc"
            Dim Ds As New DataSet
            Ds = SkyDataCreateDs(SQL, TName)
            For I = 0 To Ds.Tables(TName).Rows.Count - 1
                ListItem1 = New ListItem
                ListItem1.Text = Ds.Tables(TName).Rows(I)("SkyCName")
                ListItem1.Value = Ds.Tables(TName).Rows(I)("SkyCID")
                Drp.Items.Add(ListItem1)
            Next
        Catch ex As Exception
            Response.Write(SkyToolAlertMessage("加载课程信息失败！"))
        End Try

    End Function
    ''' <summary>
    ''' Same as the two-argument form, with an added filter on the teacher's UserID, quotes doubled.
    ''' </summary>
    Public Function SkyInitCourse(ByVal CourseID As String, ByRef Drp As DropDownList, ByVal TeacherID As String)
        Dim DsStudent, TName, SQL As String
        Try
            Drp.Items.Clear()
            Dim ListItem1 As ListItem
            Dim I As Integer
            ListItem1 = New ListItem()
            ListItem1.Text = "请选择课程"
            ListItem1.Value = "0"
            Drp.Items.Add(ListItem1)

            If CourseID = "0" Then
                Exit Function
            End If
            TName = "SkyCourse"
            SQL = "Select * From " + TName + " Where SkyClass='" + Replace(CourseID, "'", "''") + "' And UserID='" + Replace(TeacherID, "'", "''") + "' Order by ID Desc"
            Dim Ds As New DataSet
            Ds = SkyDataCreateDs(SQL, TName)
            For I = 0 To Ds.Tables(TName).Rows.Count - 1
                ListItem1 = New ListItem
                ListItem1.Text = Ds.Tables(TName).Rows(I)("SkyCName")
                ListItem1.Value = Ds.Tables(TName).Rows(I)("SkyCID")
                Drp.Items.Add(ListItem1)
            Next
        Catch ex As Exception
            Response.Write(SkyToolAlertMessage("加载课程信息失败！"))
        End Try

    End Function

    '数据初始化1

    '数据更新 1 SkyExamType
    '修改了类型，更新缓存
    '初始化试卷类型函数（客观题、主观题、等;单选、多选、判断、主观填空题等，理综计算、理综选择等都可以使用）

    Public Function SkyInitExamType(ByRef Drp As DropDownList)
        ' No placeholder item. Each value joins the type ID and its IsMulTi flag with SkyExamDot,
        ' e.g. ID 3 with flag 1 gives "3_1", so readers split on that separator to get both.
        Drp.Items.Clear()
        TName = "SkyExamType"
        Dim ListItem1 As ListItem
        Dim I As Integer

        Dim Ds As DataSet
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + " Order by ID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If

        For I = 0 To Ds.Tables(TName).Rows.Count - 1
            ListItem1 = New ListItem
            ListItem1.Text = Ds.Tables(TName).Rows(I)("TName")
            ListItem1.Value = SkyToolDBNull(Ds.Tables(TName).Rows(I)("ID")) + SkyExamDot + SkyToolDBNull(Ds.Tables(TName).Rows(I)("IsMulTi"))
            Drp.Items.Add(ListItem1)
        Next

    End Function

    '初始化教室号
    '该代码在多个地方使用，应该写入Global.asax 全局调用程序中
    Public Function SkyInitRoom(ByRef Drp As DropDownList)
        ' Room name serves as both text and value, so the selected value is the name itself.
        Drp.Items.Clear()
        TName = "SkyRoom"
        Dim ListItem1 As ListItem
        Dim I As Integer

        Dim Ds As DataSet

        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + " Order by ShowID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If

        For I = 0 To Ds.Tables(TName).Rows.Count - 1
            ListItem1 = New ListItem
            ListItem1.Text = Ds.Tables(TName).Rows(I)("RoomName")
            ListItem1.Value = Ds.Tables(TName).Rows(I)("RoomName")
            Drp.Items.Add(ListItem1)
        Next

    End Function

    ''' <summary>
    ''' Fixed list whose values 1, 2 and 3 match the codes SkyE2CUserTypeToStr turns back into text.
    ''' </summary>
    Public Function SkyInitUserAdminType(ByRef Drp As DropDownList)
        Drp.Items.Clear()
        '增加默认项   
        Dim ListItem1 As ListItem
        '管理员的类别1==信息管理员，2==系统管理员3==超级管理员
        ListItem1 = New ListItem
        ListItem1.Text = "信息管理员"
        ListItem1.Value = 1
        Drp.Items.Add(ListItem1)

        ListItem1 = New ListItem
        ListItem1.Text = "系统管理员"
        ListItem1.Value = 2
        Drp.Items.Add(ListItem1)

        ListItem1 = New ListItem
        ListItem1.Text = "超级管理员"
        ListItem1.Value = 3
        Drp.Items.Add(ListItem1)
    End Function


    Public Function SkyInitGrade(ByRef Drp As DropDownList)
        Drp.Items.Clear()

        Dim SLJ As String         '星
        Dim ListItem1 As ListItem
        Dim I, II As Integer
        SLJ = "★"
        Dim SSLJ As String
        For I = 1 To 5
            SSLJ = ""
            For II = 1 To I
                SSLJ = SSLJ + SLJ
            Next
            ListItem1 = New ListItem
            ListItem1.Text = SSLJ
            ListItem1.Value = I.ToString
            Drp.Items.Add(ListItem1)
        Next

    End Function
    '****************************************************************************
    '版本判断
    Public Function GetCustomAssembly() As String(,)
        Dim CustomAssembly As String(,) = New String(7, 2) {}
        Dim thisAssembly As [Assembly]
        Dim thisAssemblyName As AssemblyName
        ' Get the Assembly that this program is running from.
        thisAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' Get the AssemblyName object that captures the identity of the assembly.
        thisAssemblyName = thisAssembly.GetName()
        ' Get the current version number from the AssemblyName object.
        Dim count As Integer = 0
        Dim br As String = "<br>"

        Dim tagAttribute As System.Attribute
        Dim v As System.Version
        v = thisAssemblyName.Version
        CustomAssembly(1, 1) = "Version"

        CustomAssembly(1, 2) = v.ToString

        ' Loop for all the attributes in this assembly.
        count = 0
        ' Walks every custom attribute on the executing assembly. Each recognised type fills its
        ' fixed row, so the order of the attributes does not matter.
        For Each tagAttribute In System.Attribute.GetCustomAttributes(thisAssembly)
            count = count + 1

            If (TypeOf tagAttribute Is AssemblyTitleAttribute) Then
                Dim titleAttribute As AssemblyTitleAttribute = CType(tagAttribute, AssemblyTitleAttribute)
                CustomAssembly(2, 1) = "Title"
                CustomAssembly(2, 2) = titleAttribute.Title.ToString
            ElseIf (TypeOf tagAttribute Is AssemblyDescriptionAttribute) Then
                Dim popAttribute As AssemblyDescriptionAttribute = CType(tagAttribute, AssemblyDescriptionAttribute)
                CustomAssembly(3, 1) = "Description"
                CustomAssembly(3, 2) = popAttribute.Description.ToString
            ElseIf (TypeOf tagAttribute Is AssemblyCompanyAttribute) Then
                Dim compAttribute As AssemblyCompanyAttribute = CType(tagAttribute, AssemblyCompanyAttribute)
                CustomAssembly(4, 1) = "Company"
                CustomAssembly(4, 2) = compAttribute.Company.ToString
            ElseIf (TypeOf tagAttribute Is AssemblyProductAttribute) Then
                Dim proAttribute As AssemblyProductAttribute = CType(tagAttribute, AssemblyProductAttribute)
                CustomAssembly(5, 1) = "Product"
                CustomAssembly(5, 2) = proAttribute.Product.ToString
            ElseIf (TypeOf tagAttribute Is AssemblyCopyrightAttribute) Then
                Dim cpAttribute As AssemblyCopyrightAttribute = CType(tagAttribute, AssemblyCopyrightAttribute)
                CustomAssembly(6, 1) = "Copyright"
                CustomAssembly(6, 2) = cpAttribute.Copyright.ToString
            ElseIf (TypeOf tagAttribute Is AssemblyTrademarkAttribute) Then
                Dim trAttribute As AssemblyTrademarkAttribute = CType(tagAttribute, AssemblyTrademarkAttribute)
                CustomAssembly(7, 1) = "Trademark"
                CustomAssembly(7, 2) = trAttribute.Trademark.ToString
            End If
        Next tagAttribute
        GetCustomAssembly = CustomAssembly
    End Function

    '***************************************************************************************************************
    'SQL语句自动整理保存系统处理登录
    '***************************************************************************************************************
    'SQL执行预处理
    Public Sub SkySQLErrorInit()
        ' Lower-cases the raw query string and looks for each keyword as a substring. On the first
        ' hit it logs the request, alerts SkyChinaErrorSQLInfo, sends the browser to "/" and ends
        ' the response. Matching is by substring, so a query such as brand=1 is also caught
        ' because it contains "and".
        On Error Resume Next
        '检测参数。
        Dim TStrX As String
        Dim SSKYSTR As Boolean
        Dim RJPath As String = "/"

        '1.获取全部信息
        Dim TStr As String = CType(Request.ServerVariables("QUERY_STRING"), String)
        TStr = TStr.ToLower
        '判断是否有关键字
        '2.关键字数组
        TStrX = "select,select,;,Insert,Update,delete,from,and,chr,'"
        ' Splitting on commas gives ten entries, including a lone ";" and a lone quote. Each entry
        ' is lower-cased before the comparison.
        Dim TStrS() As String = TStrX.Split(","c)
        '3.循环比对，出现则返回。
        Dim ISkyErrors As Integer
        SSKYSTR = False
        ISkyErrors = 3
        Dim I As Integer
        For I = 0 To UBound(TStrS)
            If InStr(TStr, TStrS(I).ToLower) > 0 Then
                SSKYSTR = True
                Exit For
            End If
        Next
        If SSKYSTR = True Then
            ' The log file path is virtual and is mapped by SkySQLErrorFile.
            SkySQLErrorInfo("/SkySQLError.txt", TStr)

            ' ISkyErrors is fixed at 3, so the Case Else alert is always sent.
            Select Case ISkyErrors
                Case 1 '无提示
                Case Else '提示错误
                    Response.Write("<Script Language=JavaScript>alert('" & SkyChinaErrorSQLInfo & "');location.href='" + RJPath + "';</Script>")
            End Select
            Response.End()

        End If

    End Sub
    '可以不采用Global模式处理。这些代码需要改进的地方很多
    Public Function SkySQLErrorInfo(ByVal Addr As String, ByVal Info As String)
        ' Builds a block of lines, each starting with an apostrophe, holding the time, client IP,
        ' user agent and full URL, framed by rows of #. It appends the block to the file Addr. The
        ' Info argument does not appear in the block.
        Dim rIp, rTime, cLine, tLine, ULine, SInfo As String
        rIp = Request.UserHostAddress.ToString()
        rTime = Now.ToString    '取得时间  
        ULine = Request.UserAgent.ToString 'IE版本
        cLine = vbCrLf   '换行
        tLine = "'#########################################################################" + cLine
        SInfo = tLine
        SInfo = SInfo + "'时间:" + rTime + cLine
        SInfo = SInfo + "'IP  :" + rIp + cLine
        SInfo = SInfo + "'IE  :" + ULine + cLine
        SInfo = SInfo + "'地址  :" + Request.Url.ToString + cLine
        SInfo = SInfo + "'#########################################################################" + cLine

        SkySQLErrorFile(Addr, SInfo)
    End Function

    ''' <summary>
    ''' Maps the virtual path and opens in append mode in both branches; append mode also creates a
    ''' missing file. Returns 0 on success. On failure it writes the exception text to the response
    ''' and returns 1.
    ''' </summary>
    Public Function SkySQLErrorFile(ByVal FileName As String, ByVal Str As String) As Integer
        Try
            FileName = Server.MapPath(FileName)
            Dim objStreamWriter As StreamWriter
            If System.IO.File.Exists(FileName) Then
                objStreamWriter = New StreamWriter(FileName, True, System.Text.Encoding.Default)
            Else
                objStreamWriter = New StreamWriter(FileName, True, System.Text.Encoding.Default)
            End If
            objStreamWriter.WriteLine(Str)
            objStreamWriter.Close()
            SkySQLErrorFile = 0
        Catch ex As Exception
            Response.Write(ex.ToString)
            SkySQLErrorFile = 1
        End Try

    End Function
    '*************************************************************************************************
    '记录后台操作记录


    Public Function SkyLogInfo(ByVal title As String)
        ' A one-argument call logs the title as both title and detail.
        SkyLogSQL(title, title)
    End Function
    Public Function SkyLogInfo(ByVal title As String, ByVal Info As String)
        SkyLogSQL(title, Info)
    End Function
    ''' <summary>
    ''' Writes one SkyOprLog row from Session (user ID, name, type), the time, the client IP, the
    ''' title and the detail. Sk(0) is not used. Text values have single quotes doubled, but the
    ''' user type is inserted unquoted as a number, so Session must hold numeric text for it.
    ''' </summary>
    Public Function SkyLogSQL(ByVal title As String, ByVal Info As String)
        Dim SQL As String
        Dim Sk As String() = New String(7) {}
        Dim ATable As String
        ATable = "SkyOprLog"
        'UserID,UserName,UserType,SkyTime,SkyIp,OprTitle,OprInfo
        Sk(1) = CType(Session(SkyUserID), String)
        Sk(2) = CType(Session(SkyUserName), String)
        Sk(3) = CType(Session(SkyUserType), String)
        Sk(4) = Now.ToString()
        Sk(5) = Request.UserHostAddress.ToString
        Sk(6) = title
        Sk(7) = Info

        ' The time is stored as Now.ToString text in the current culture's format, not as a typed
        ' date value.
        SQL = "Insert Into " + ATable + "(UserID,UserName,UserType,SkyTime,SkyIp,OprTitle,OprInfo) " + "values('" + Replace(Sk(1), "'", "''") + "','" + Replace(Sk(2), "'", "''") + "'," + Sk(3) + ",'" + Sk(4) + "','" + Sk(5) + "','" + Replace(Sk(6), "'", "''") + "','" + Replace(Sk(7), "'", "''") + "')"
        SkyDataSQLOpr(SQL)
    End Function

    'UpDateSkyExamSort
    '修改更新缓存
    Public Sub UpDateSkyExamSort()
        ' Clears the cached SkyExamSort table so the next sort lookup or dropdown reloads it.
        TName = "SkyExamSort"
        Application(TName) = Nothing
    End Sub

    '初始化知识点分类：首先获取该课程名称，然后获取该课程下的知识点; 渊源
    Public Sub SkyInitExamSort(ByRef Drp As DropDownList)
        ' Only rows with ParentID 0, the top-level sorts, are listed. An empty table leaves the
        ' dropdown unchanged.
        TName = "SkyExamSort"
        Dim Ds As New DataSet

        '对Cache进行处理
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + "  Order by ShowID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If
        If Ds.Tables(TName).Rows.Count <> 0 Then
            Drp.Items.Clear()
            Dim I As Integer
            Dim ListItem1 As ListItem
            For I = 0 To Ds.Tables(TName).Rows.Count - 1
                If Ds.Tables(TName).Rows(I)("ParentID") = 0 Then
                ListItem1 = New ListItem
                ListItem1.Text = Ds.Tables(TName).Rows(I)("SName")
                ListItem1.Value = Ds.Tables(TName).Rows(I)("ID")
                Drp.Items.Add(ListItem1)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Not cached and not cleared first, so items are appended to whatever the list holds. It adds
    ''' a top item with value 0, then the whole point tree via InitPointDrp.
    ''' </summary>
    Public Sub InitExamPointDrp(ByRef Drp As DropDownList)
        Dim ListItem1 As ListItem
        Dim Ds As New DataSet
        Dim SQL As String
        Dim TName As String
        TName = "SkyExamPoint"
        SQL = "Select * From " + TName + " Order By ShowID Asc,ID Asc"
        Ds = SkyDataCreateDs(SQL, TName)

        ListItem1 = New ListItem
        ListItem1.Value = 0
        Drp.Items.Add(ListItem1)
        ' The text is set after Add, and the list holds the same ListItem object, so the item
        ' still shows SkyChinaKnowTop.
        ListItem1.Text = SkyChinaKnowTop

        InitPointDrp(Ds, Drp, 0, 0)
    End Sub
    '修改以及赋值初始化最大
    Public Sub InitExamPointList(ByRef Drp As ListBox)
        ' ListBox counterpart of InitExamPointDrp. Its items also show each point's score, via
        ' InitPointList.
        Dim ListItem1 As ListItem
        Dim Ds As New DataSet
        Dim SQL As String
        Dim TName As String
        TName = "SkyExamPoint"
        SQL = "Select * From " + TName + " Order By ShowID Asc,ID Asc"
        Ds = SkyDataCreateDs(SQL, TName)

        ListItem1 = New ListItem
        ListItem1.Value = 0
        Drp.Items.Add(ListItem1)
        ListItem1.Text = SkyChinaKnowTop

        InitPointList(Ds, Drp, 0, 0)
    End Sub
    '初始化知识点分类：首先获取该课程名称，然后获取该课程下的知识点; 渊源
    Public Function InitPointList(ByVal dt As DataSet, ByRef drp As ListBox, ByVal pID As String, ByVal Num As Integer)
        ' Selects the rows whose ParentID equals pID, adds each with a prefix of Num + 1 "├" marks
        ' and the text "name[score分]", and recurses into its children right after it. The result
        ' is a depth-first tree, e.g. "├A[5分]" then "├├B[3分]". Exceptions are swallowed, and items
        ' added so far remain.
        Try
            Dim dRows() As DataRow = dt.Tables(0).Select("ParentID=" + pID.ToString)

            Dim D As DataRow
            Dim Li As ListItem
            Dim SpaceNote As String = ""
            Dim I As Integer
            ' Both branches add the same mark, so depth 0 gets one "├" and each level adds one
            ' more.
            For I = 0 To Num
                If I = 0 Then
                    SpaceNote = SpaceNote + "├"
                Else
                    SpaceNote = SpaceNote + "├"
                End If
            Next
            For Each D In dRows
                Li = New ListItem
                Li.Value = D("ID")
                Li.Text = SpaceNote + SkyToolDBNull(D("PName")) + "[" + SkyToolDBNull(D("PScore")) + "分]"
                drp.Items.Add(Li)
                InitPointList(dt, drp, Li.Value, Num + 1)
            Next
        Catch ex As Exception

        End Try

    End Function
    ''' <summary>
    ''' Same depth-first walk as InitPointList, without the score, for a DropDownList.
    ''' </summary>
    Public Function InitPointDrp(ByVal dt As DataSet, ByRef drp As DropDownList, ByVal pID As String, ByVal Num As Integer)
        Try
            Dim dRows() As DataRow = dt.Tables(0).Select("ParentID=" + pID.ToString)

            Dim D As DataRow
            Dim Li As ListItem
            Dim SpaceNote As String = ""
            Dim I As Integer
            For I = 0 To Num
                SpaceNote = SpaceNote + "├"
            Next
            For Each D In dRows
                Li = New ListItem
                Li.Value = D("ID")
                Li.Text = SpaceNote + D("PName")
                drp.Items.Add(Li)
                InitPointDrp(dt, drp, Li.Value, Num + 1)
            Next
        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Loads the cached sort table and hands it to InitSortDrp from the root, parent 0. The
    ''' dropdown is not cleared first.
    ''' </summary>
    Public Sub InitExamSortDrp(ByRef Drp As DropDownList)
        TName = "SkyExamSort"
        Dim Ds As New DataSet

        '对Cache进行处理
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + "  Order by ShowID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If
        InitSortDrp(Ds, Drp, 0, 0)
    End Sub
    '初始化知识点分类：首先获取该课程名称，然后获取该课程下的知识点; 渊源
    Public Function InitSortDrp(ByVal dt As DataSet, ByRef drp As DropDownList, ByVal pID As String, ByVal Num As Integer)
        Try
            Dim dRows() As DataRow = dt.Tables(0).Select("ParentID=" + pID.ToString)

            Dim D As DataRow
            Dim Li As ListItem
            Dim SpaceNote As String = ""
            Dim I As Integer
            For I = 0 To Num - 1
                SpaceNote = SpaceNote + "├"
            Next
            For Each D In dRows
                Li = New ListItem
                If D("ParentID") = 0 Then
                    Li.Value = "0"
                    Li.Text = SpaceNote + D("SName") + SkyChinaNotIn
                Else
                    Li.Value = D("ID")
                    Li.Text = SpaceNote + D("SName")
                End If
                drp.Items.Add(Li)
                InitSortDrp(dt, drp, D("ID"), Num + 1)
            Next
        Catch ex As Exception

        End Try

    End Function
    '初始化知识点分类：首先获取该课程名称，然后获取该课程下的知识点; 渊源
    Public Sub InitExamPointDrp1(ByRef Drp As DropDownList)
        ' Same tree as InitExamPointDrp but without the top item and without clearing, recursing
        ' on each row's ID.
        Dim Ds As New DataSet
        Dim SQL As String
        Dim TName As String
        TName = "SkyExamPoint"
        SQL = "Select * From " + TName + " Order By ShowID Asc,ID Asc"
        Ds = SkyDataCreateDs(SQL, TName)


        InitPointDrp1(Ds, Drp, 0, 0)
    End Sub
    Public Function InitPointDrp1(ByVal dt As DataSet, ByRef drp As DropDownList, ByVal pID As String, ByVal Num As Integer)
        Try
            Dim dRows() As DataRow = dt.Tables(0).Select("ParentID=" + pID.ToString)

            Dim D As DataRow
            Dim Li As ListItem
            Dim SpaceNote As String = ""
            Dim I As Integer
            For I = 0 To Num
                SpaceNote = SpaceNote + "├"
            Next
            For Each D In dRows
                Li = New ListItem
                Li.Value = D("ID")
                Li.Text = SpaceNote + D("PName")
                drp.Items.Add(Li)
                InitPointDrp1(dt, drp, D("ID"), Num + 1)
            Next
        Catch ex As Exception

        End Try

    End Function


    ''' <summary>
    ''' Question types come from the cached SkyExamItem table, listed by ID with IName as text. An
    ''' empty table leaves the dropdown unchanged.
    ''' </summary>
    Public Sub SkyInitExamItem(ByRef Drp As DropDownList)
        TName = "SkyExamItem"
        Dim Ds As New DataSet

        '对Cache进行处理
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + " Order by ID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If

        If Ds.Tables(TName).Rows.Count <> 0 Then
            Drp.Items.Clear()
            Dim I As Integer
            Dim ListItem1 As ListItem
            For I = 0 To Ds.Tables(TName).Rows.Count - 1
                ListItem1 = New ListItem
                ListItem1.Text = Ds.Tables(TName).Rows(I)("IName")
                ListItem1.Value = Ds.Tables(TName).Rows(I)("ID")
                Drp.Items.Add(ListItem1)
            Next
        End If

    End Sub

    '获取用户姓名
    Public Function SkyGetUserName(ByVal UserID As String) As String
        ' Looks up a student's name by UserID with quotes doubled. The scalar result is stored in
        ' the shared SQL field, and SkyChinaSystemNo is returned when it is empty.
        Dim TName As String
        TName = "SkyStudent"

        SQL = "Select UserName From " + TName + "  Where UserID='" + Replace(UserID, "'", "''") + "'"

        SQL = SkyDataSQLExecuteScalar(SQL)
        If SQL <> "" Then
            SkyGetUserName = SQL
        Else
            SkyGetUserName = SkyChinaSystemNo
        End If
    End Function
    '获取用户姓名再教师表中
    Public Function SkyGetTeacherName(ByVal UserID As String) As String
        ' When no teacher row matches, this returns the logged-in user's ID from Session, not the
        ' ID that was passed in.
        Dim TName As String
        TName = "SkyTeacher"

        SQL = "Select UserName From " + TName + "  Where UserID='" + Replace(UserID, "'", "''") + "'"

        SQL = SkyDataSQLExecuteScalar(SQL)

        If SQL <> "" Then
            SkyGetTeacherName = SQL
        Else
            Try
                SkyGetTeacherName = CType(Session(SkyUserID), String)
            Catch ex As Exception

            End Try

        End If
    End Function
    ''' <summary>
    ''' Returns the course name for a course code, or "" when none matches.
    ''' </summary>
    Public Function SkyGetScoreName(ByVal SkyCID As String) As String
        Dim TName As String
        TName = "SkyCourse"

        SQL = "Select SkyCName From " + TName + "  Where SkyCID='" + Replace(SkyCID.ToString, "'", "''") + "'"

        SQL = SkyDataSQLExecuteScalar(SQL)
        If SQL <> "" Then
            SkyGetScoreName = SQL
        Else
            SkyGetScoreName = ""
        End If
    End Function
    '***************************************
    ' 获取试卷分类
    Public Function SkyExamSortName(ByVal ID As String) As String
        ' Looks up by numeric ID in the cached sort table. ID must be numeric text, since an empty
        ' value makes the filter expression invalid and Select throws. No match returns
        ' SkyChinaSystemNo.
        TName = "SkyExamSort"
        Dim Ds As New DataSet
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + "  Order by ShowID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If
        Dim ReDR As DataRow()
        ReDR = Ds.Tables(TName).Select("ID=" & ID)
        If ReDR.Length > 0 Then
            SkyExamSortName = SkyToolDBNull(ReDR(0)("SName"))
        Else
            SkyExamSortName = SkyChinaSystemNo
        End If
    End Function
    ''' <summary>
    ''' Question-type label used by the renderers for the {$config.type} marker. The cached table is
    ''' loaded here without ORDER BY, unlike SkyInitExamItem.
    ''' </summary>
    Public Function SkyExamItemName(ByVal ID As String) As String
        TName = "SkyExamItem"
        Dim Ds As New DataSet
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + ""
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If
        Dim ReDR As DataRow()
        ReDR = Ds.Tables(TName).Select("ID=" & ID)
        If ReDR.Length > 0 Then
            SkyExamItemName = SkyToolDBNull(ReDR(0)("IName"))
        Else
            SkyExamItemName = SkyChinaSystemNo
        End If
    End Function
    ''' <summary>
    ''' Same cached-lookup pattern for exam types. The returned name comes from the TName column of
    ''' that table.
    ''' </summary>
    Public Function SkyExamType(ByVal ID As String) As String
        TName = "SkyExamType"
        Dim Ds As New DataSet
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + "  Order by ID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If
        Dim ReDR As DataRow()
        ReDR = Ds.Tables(TName).Select("ID=" & ID)
        If ReDR.Length > 0 Then
            SkyExamType = SkyToolDBNull(ReDR(0)("TName"))
        Else
            SkyExamType = SkyChinaSystemNo
        End If
    End Function
    ''' <summary>
    ''' Paper name by numeric ID from a cached copy of SkyExamPapers. Changes to papers show only
    ''' after that Application entry is cleared.
    ''' </summary>
    Public Function SkyExamPapers(ByVal ID As String) As String
        TName = "SkyExamPapers"
        Dim Ds As New DataSet
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + "  Order by ID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If
        Dim ReDR As DataRow()
        ReDR = Ds.Tables(TName).Select("ID=" & ID)
        If ReDR.Length > 0 Then
            SkyExamPapers = SkyToolDBNull(ReDR(0)("PName"))
        Else
            SkyExamPapers = SkyChinaSystemNo
        End If
    End Function
    ''' <summary>
    ''' Knowledge point name by numeric ID. This cached copy is separate from the uncached queries
    ''' that InitExamPointDrp runs.
    ''' </summary>
    Public Function SkyExamPoint(ByVal ID As String) As String
        TName = "SkyExamPoint"
        Dim Ds As New DataSet
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + "  Order by ID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If
        Dim ReDR As DataRow()
        ReDR = Ds.Tables(TName).Select("ID=" & ID)
        If ReDR.Length > 0 Then
            SkyExamPoint = SkyToolDBNull(ReDR(0)("PName"))
        Else
            SkyExamPoint = SkyChinaSystemNo
        End If
    End Function
    ''' <summary>
    ''' SkyCourseNewInfo shares this Application entry but loads it sorted by ID. Whichever method
    ''' runs first decides the cached row order, and SkyUpCourseNewApplication clears it.
    ''' </summary>
    Public Function SkyCourseName(ByVal ID As String) As String
        TName = "SkyCourse"
        Dim Ds As New DataSet
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + ""
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If
        Dim ReDR As DataRow()
        ReDR = Ds.Tables(TName).Select("SkyCID='" & ID & "'")
        If ReDR.Length > 0 Then
            SkyCourseName = SkyToolDBNull(ReDR(0)("SkyCName"))
        Else
            SkyCourseName = SkyChinaSystemNo  '未注册
        End If

    End Function

    ''' <summary>
    ''' Also sets SkyTermID from Session as a side effect. The ID is compared as text with each
    ''' row's ID, and an unknown ID returns Nothing.
    ''' </summary>
    Public Function SkyGetTermName(ByVal ID As String)
        SkyTermID = CType(Session(SkyTermIDInfo), String)
        TName = "SkyTerm"
        Dim I As Integer
        Dim ListItem1 As ListItem
        Dim Ds As DataSet
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + " Order by ShowID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If
        Dim SReturn As String
        For I = 0 To Ds.Tables(TName).Rows.Count - 1
            If SkyToolDBNull(Ds.Tables(TName).Rows(I)("ID")) = ID Then
                SReturn = Ds.Tables(TName).Rows(I)("Skyterm")
                Exit For
            End If
        Next
        SkyGetTermName = SReturn
    End Function
    ''' <summary>
    ''' The comparison with SkyDID is late-bound. An unknown ID returns Nothing, not
    ''' SkyChinaSystemNo.
    ''' </summary>
    Public Function SkyGetDepartMent(ByVal ID As String) As String
        TName = "SkyDepartMent"
        SQL = "Select * From " + TName + "  Order by ShowID Asc"
        Dim I As Integer
        Dim Ds As New DataSet
        '对Cache进行处理
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + " Order by ShowID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If
        Dim SReturn As String
        If Ds.Tables(TName).Rows.Count <> 0 Then
            For I = 0 To Ds.Tables(TName).Rows.Count - 1
                If Ds.Tables(TName).Rows(I)("SkyDID") = ID Then
                    SReturn = Ds.Tables(TName).Rows(I)("SkyDepart")
                    Exit For
                End If
            Next
        End If
        SkyGetDepartMent = SReturn
    End Function
    '根据考评组编号返回考评组名称
    Public Function SkyGetEvaluationGroupName(ByVal ID As String) As String
        ' Filters the cached evaluation groups with the ID as a quoted literal, single quotes
        ' doubled. No match returns SkyChinaSystemNo.
        Dim Rows() As DataRow = SkyApplicationDs("SkyEvaluationGroup").Tables("SkyEvaluationGroup").Select("EvaluationGroupID='" & ID.Replace("'", "''") & "'")
        If Rows.Length = 0 Then Return SkyChinaSystemNo
        Return Rows(0)("EvaluationGroupName").ToString
    End Function
    ''' <summary>
    ''' Returns Nothing for "0" or an unknown code. The query already filters on SkyCID, and the
    ''' loop keeps the name from the last matching row.
    ''' </summary>
    Public Function SkyGetClass(ByVal ClassID As String) As String
        Dim I As Integer
        Dim Ds As New DataSet
        Dim DsStudent, TName, SQL, SReturn As String

        If ClassID = "0" Then
            Exit Function
        End If
        TName = "SkyClass"
        SQL = "Select * From " + TName + " Where SkyCID='" + Replace(ClassID, "'", "''") + "' Order by ID Desc"

        Ds = SkyDataCreateDs(SQL, TName)
        Application(TName) = Nothing
        For I = 0 To Ds.Tables(TName).Rows.Count - 1
            If Ds.Tables(TName).Rows(I)("SkyCID") = ClassID Then
                SReturn = Ds.Tables(TName).Rows(I)("SkyCName")
            End If

        Next
        SkyGetClass = SReturn
    End Function

    '身份转换为文本
    '1==信息管理员
    '2==系统管理员
    '3==超级管理员
    Public Function SkyE2CUserTypeToStr(ByVal id As String) As String
        ' Trims the code first, so " 2 " gives 系统管理员. Anything other than 1 to 3 gives 错误身份, and a
        ' Nothing argument throws on Trim.
        Dim SS As String
        SS = id.Trim
        If SS = "1" Then
            SkyE2CUserTypeToStr = "信息管理员"
        ElseIf SS = "2" Then
            SkyE2CUserTypeToStr = "系统管理员"
        ElseIf SS = "3" Then
            SkyE2CUserTypeToStr = "超级管理员"
        Else
            SkyE2CUserTypeToStr = "错误身份"
        End If
    End Function


    '****************************************************************************
    'DrpList操作相关
    '*****************************************************************************
    '通过传入的"0"参数选择Drplist
    Public Sub SkyGetDrpSelect(ByVal Svalue As String, ByRef Drp As DropDownList)
        '清除选择
        Drp.ClearSelection()
        ' Clears the selection and selects the first item whose value equals Svalue ignoring case.
        ' With no match nothing is marked selected.
        Dim SI, SCount As Integer
        For SI = 0 To Drp.Items.Count - 1
            If Drp.Items(SI).Value.ToLower = Svalue.ToLower Then
                Drp.Items(SI).Selected = True
                Exit For
            End If
        Next

    End Sub
    Public Sub SkyGetRadioSelect(ByVal Svalue As String, ByRef Radio As RadioButtonList)
        ' RadioButtonList version of SkyGetDrpSelect: same case-insensitive first match.
        Radio.ClearSelection()
        Dim SI, SCount As Integer
        For SI = 0 To Radio.Items.Count - 1
            If Radio.Items(SI).Value.ToLower = Svalue.ToLower Then
                Radio.Items(SI).Selected = True
                Exit For
            End If
        Next
    End Sub
    Public Sub SkyGetCheckSelect(ByVal Svalue As String, ByRef Radio As CheckBoxList)
        ' Selects every item whose value occurs anywhere inside Svalue, case-sensitively. Svalue
        ' "12" selects items "1", "2" and "12", and an item with an empty value is always
        ' selected.
        Radio.ClearSelection()
        Dim SI, SCount As Integer
        Dim DIChar As String
        For SI = 0 To Radio.Items.Count - 1
            DIChar = Radio.Items(SI).Value.ToString
            If Svalue.IndexOf(DIChar) >= 0 Then
                Radio.Items(SI).Selected = True
            End If
        Next
    End Sub
    Public Function SkyToolString2AscII(ByVal OneString As String) As Integer
        ' Maps a single letter to its alphabet position, e.g. "A" gives 0 and "c" gives 2. Any
        ' other length also returns 0.
        If OneString.Length = 1 Then
            Return Asc(OneString.ToUpper) - 65
        Else
            Return 0
        End If
    End Function
    Public Function SkyToolAscII2String(ByVal IntNum As Integer) As String
        ' Takes Asc of the first character of the number's decimal text and adds 17, so 0 ("0",
        ' code 48) gives "A" and 1 gives "B". Only the first digit is used, so 0 to 9 map to A to
        ' J.
        Return Chr(Asc(CType(IntNum, String)) + 17)
    End Function


    ''' <summary>
    ''' Renders one question row for review, with the stored answers already filled in or checked.
    ''' IID picks the layout: 1 fill-in, 2 single choice, 3 multiple choice, 4 true/false, 5 free
    ''' text. The parts are placed into the ExamDefaultItem.html template.
    ''' </summary>
    Public Function DataItemDisplay(ByVal DataR As DataRow) As String
        Dim ID, SkyExamItem As String
        ID = SkyToolDBNull(DataR("ID"))
        SkyExamItem = SkyToolDBNull(DataR("IID"))
        Dim SID As String = SkyToolDBNull(DataR("SID"))
        Dim DName, DImages, DContext, DAnswer, DPID, DScore, DTime, DGrade, SOC, SOptions, SCInfo, SOInfo, STmp, STmpC, STmpO, TTT As String
        Dim SkyTitle, SkyType, SkyImages, SkyContext, SkyAnswer, STestHtmlC As String
        Dim SkyDDefault, SkyDRight, SkyDWrong, SkyDDefault0, SkyDRight0, SkyDWrong0, PiItemPath, SkyXmlTestHead, SkyXmldefault, SkyDisplayType As String
        Dim SI As Integer
        Dim SkyTypeID As String


        DName = SkyToolDBNull(DataR("DName"))
        DImages = SkyToolDBNull(DataR("DImages"))
        DContext = SkyToolDBNull(DataR("DContext"))
        DAnswer = SkyToolDBNull(DataR("DAnswer"))
        DPID = SkyToolDBNull(DataR("DPID"))
        DScore = SkyToolDBNull(DataR("DScore"))
        DTime = SkyToolDBNull(DataR("DTime"))
        DGrade = SkyToolDBNull(DataR("DGrade"))

        ' Fill-in input: {0} is the shared name, {1} the value and {2} the element ID.
        SkyDDefault = SkyExamDDesign + "<input id=""{2}"" name=""{0}"" type=""text"" size=""30"" value=""{1}""><br>"
        ' Choice templates: {0} name, {1} value, {2} "checked" or "", {3} visible label, {4} input
        ' ID and {5} the label's for target, which callers set equal to {4}.
        SkyDRight = SkyExamDDesign + "<input id=""{4}"" type=""radio"" name=""{0}"" value=""{1}"" {2}><label for=""{5}"">选择{3}</label>&nbsp;&nbsp;"
        SkyDWrong = SkyExamDDesign + "<input id=""{4}"" type=""checkbox"" name=""{0}"" value=""{1}""  {2}><label for=""{5}"">选择{3}</label>&nbsp;&nbsp;"

        SkyDDefault0 = SkyExamDDesign + "<input id=""{4}"" type=""radio"" name=""{0}"" value=""{1}"" {2}><label for=""{5}"">{3}</label>&nbsp;&nbsp;"
        SkyDWrong0 = SkyExamDDesign + "<textarea  id=""{2}"" name=""{0}"" cols=""50"" rows=""5"">{1}</textarea>"

        STmp = "<span  style=""background-color: #999999;border: 1px solid #000000;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</span>"


        SkyContext = ""
        SkyAnswer = ""
        If SkyExamItem = "1" Then
            ' Each blank marker in the title becomes a grey box. The boxes and the inputs are
            ' matched only by order.
            SkyTitle = DName.Replace(SkyExamInputTitle, STmp)
            SkyAnswer = ""
            ' CChar keeps only the first character of SkyExamSplit. One text input is made per
            ' answer segment, e.g. "x~y" gives two inputs pre-filled with x and y.
            Dim strSplit() As String = DAnswer.Split(CChar(SkyExamSplit))
            For SI = 0 To UBound(strSplit)
                '<input type="text" size="30" name="SkyInputX_0">
                SkyTypeID = SkyExamLeft + ID
                SkyImages = SkyTypeID + SkyExamDot + SI.ToString
                STestHtmlC = String.Format(SkyDDefault, SkyTypeID, strSplit(SI), SkyImages)
                SkyContext = SkyContext + STestHtmlC
            Next
            ' DContext "1" marks a fill-in question whose blanks may be answered in any order; any
            ' other value gives the fixed-order notice.
            If DContext = "1" Then
                STestHtmlC = "请注意，本试题支持空格位置交换"
            Else
                STestHtmlC = "请注意，本试题不支持空格位置交换"
            End If
            SkyContext = SkyContext + STestHtmlC
        ElseIf SkyExamItem = "2" Then  '单选
            SkyTitle = DName
            Dim strSplit() As String = DContext.Split(CChar(SkyExamSplit))
            For SI = 0 To UBound(strSplit)
                SCInfo = SkyToolAscII2String(SI)
                ' Options come from DContext and are labelled A, B, C in order. The one whose
                ' letter equals DAnswer, ignoring case, is checked, e.g. DAnswer "b" checks the
                ' second option.
                If SCInfo.ToUpper = DAnswer.ToUpper Then
                    SOInfo = "checked"
                Else
                    SOInfo = ""
                End If
                SkyTypeID = SkyExamLeft + ID
                SkyImages = SkyTypeID + SkyExamDot + SI.ToString
                STestHtmlC = String.Format(SkyDRight, SkyTypeID, SCInfo, SOInfo, SCInfo, SkyImages, SkyImages)
                SkyContext = SkyContext + STestHtmlC
                STestHtmlC = SCInfo + "、" + strSplit(SI) + "<br>" + SkyExamDDesign
                SkyAnswer = SkyAnswer + STestHtmlC
            Next
        ElseIf SkyExamItem = "3" Then  '多选
            SkyTitle = DName
            Dim strSplit() As String = DContext.Split(CChar(SkyExamSplit))
            For SI = 0 To UBound(strSplit)
                SCInfo = SkyToolAscII2String(SI)
                ' Containment test, case-sensitive: DAnswer "AC" checks options A and C, while
                ' "ac" checks none.
                If DAnswer.IndexOf(SCInfo) >= 0 Then
                    SOInfo = "checked"
                Else
                    SOInfo = ""
                End If
                SkyTypeID = SkyExamLeft + ID
                SkyImages = SkyTypeID + SkyExamDot + SI.ToString
                STestHtmlC = String.Format(SkyDWrong, SkyTypeID, SCInfo, SOInfo, SCInfo, SkyImages, SkyImages)

                SkyContext = SkyContext + STestHtmlC

                STestHtmlC = SCInfo + "、" + strSplit(SI) + "<br>" + SkyExamDDesign
                SkyAnswer = SkyAnswer + STestHtmlC
            Next
        ElseIf SkyExamItem = "4" Then  '判断
            SkyTitle = DName
            SkyAnswer = ""  '答案
            SkyTypeID = SkyExamLeft + ID

            ' DAnswer "0" means false and pre-checks the 错误 radio; any other value checks 正确. The
            ' radios carry values 1 and 0, and their ID suffixes swap between the two cases, while
            ' each label's for target stays equal to its own ID.
            If DAnswer = "0" Then
                SCInfo = "正确(√)"
                SOInfo = ""
                SkyImages = SkyTypeID + SkyExamDot + "1"
                SkyContext = String.Format(SkyDDefault0, SkyTypeID, "1", SOInfo, SCInfo, SkyImages, SkyImages)

                SCInfo = "错误(╳)"
                SOInfo = "checked"
                SkyImages = SkyTypeID + SkyExamDot + "0"
                STestHtmlC = String.Format(SkyDDefault0, SkyTypeID, "0", SOInfo, SCInfo, SkyImages, SkyImages)
                SkyContext = SkyContext + STestHtmlC

            Else
                SCInfo = "正确(√)"
                SOInfo = "checked"
                SkyImages = SkyTypeID + SkyExamDot + "0"
                STestHtmlC = String.Format(SkyDDefault0, SkyTypeID, "1", SOInfo, SCInfo, SkyImages, SkyImages)
                SkyContext = STestHtmlC

                SCInfo = "错误(╳)"
                SOInfo = ""
                SkyImages = SkyTypeID + SkyExamDot + "1"
                STestHtmlC = String.Format(SkyDDefault0, SkyTypeID, "0", SOInfo, SCInfo, SkyImages, SkyImages)
                SkyContext = SkyContext + STestHtmlC
            End If

        ElseIf SkyExamItem = "5" Then  '填空
            SkyTitle = DName
            SkyAnswer = ""
            SkyTypeID = SkyExamLeft + ID
            ' No loop runs in this branch, so SI is still 0 and the textarea's ID ends in _0.
            SkyImages = SkyTypeID + SkyExamDot + SI.ToString
            SkyContext = String.Format(SkyDWrong0, SkyTypeID, DAnswer, SkyImages)
        End If

        ' Question-type name from the cached SkyExamItem table by IID.
        PiItemPath = SkyExamItemName(SkyExamItem)
        DImages = DImages.Trim(" "c)
        If DImages <> "" Then
            ' Image markup is added only when the trimmed path is non-empty.
            DImages = "<img src=" + DImages + " class=showImages>"
        End If
        ' Read on every call. A missing template returns "", and so does the whole method.
        SkyXmldefault = SkyFileRead("/admin/xml/ExamDefaultItem.html")

        SkyXmldefault = SkyXmldefault.Replace("{$config.id}", ID)
        SkyXmldefault = SkyXmldefault.Replace("{$config.title}", SkyTitle)
        SkyXmldefault = SkyXmldefault.Replace("{$config.type}", PiItemPath)
        SkyXmldefault = SkyXmldefault.Replace("{$config.images}", DImages)
        ' The option list built in SkyAnswer goes to the {$config.context} marker, and the inputs
        ' built in SkyContext go to {$config.answer}.
        SkyXmldefault = SkyXmldefault.Replace("{$config.context}", SkyAnswer)
        SkyXmldefault = SkyXmldefault.Replace("{$config.answer}", SkyContext)
        DataItemDisplay = SkyXmldefault

    End Function

    ''' <summary>
    ''' Exam-taking version of DataItemDisplay: the same layouts, but nothing is pre-filled or
    ''' checked. Each input calls skyShowState(this) on click or blur. The ID is wrapped in an
    ''' anchor named skyN_&lt;ID&gt;, and the ExamDefaultItemOnline.html template is used.
    ''' </summary>
    Public Function DataItemDisplayOnline(ByVal DataR As DataRow, ByVal IntValue As Integer) As String
        Dim ID, SkyExamItem As String
        ID = SkyToolDBNull(DataR("ID"))
        SkyExamItem = SkyToolDBNull(DataR("IID"))
        Dim SID As String = SkyToolDBNull(DataR("SID"))
        Dim DName, DImages, DContext, DAnswer, DPID, DScore, DTime, DGrade, SOC, SOptions, SCInfo, SOInfo, STmp, STmpC, STmpO, TTT As String
        Dim SkyTitle, SkyType, SkyImages, SkyContext, SkyAnswer, STestHtmlC As String
        Dim SkyDDefault, SkyDRight, SkyDWrong, SkyDDefault0, SkyDRight0, SkyDWrong0, PiItemPath, SkyXmlTestHead, SkyXmldefault, SkyDisplayType As String
        Dim SI As Integer
        Dim SkyTypeID As String


        DName = SkyToolDBNull(DataR("DName"))
        DImages = SkyToolDBNull(DataR("DImages"))
        DContext = SkyToolDBNull(DataR("DContext"))
        DAnswer = SkyToolDBNull(DataR("DAnswer"))
        DPID = SkyToolDBNull(DataR("DPID"))
        DScore = SkyToolDBNull(DataR("DScore"))
        DTime = SkyToolDBNull(DataR("DTime"))
        DGrade = SkyToolDBNull(DataR("DGrade"))

        SkyDDefault = SkyExamDDesign + "<input id=""{2}"" name=""{0}"" type=""text"" size=""30"" value=""{1}"" onBlur=""skyShowState(this);""><br>"
        SkyDRight = SkyExamDDesign + "<input id=""{4}"" type=""radio"" name=""{0}"" value=""{1}"" {2} onClick=""skyShowState(this);""><label for=""{5}"">选择{3}</label>&nbsp;&nbsp;"
        SkyDWrong = SkyExamDDesign + "<input id=""{4}"" type=""checkbox"" name=""{0}"" value=""{1}""  {2} onClick=""skyShowState(this);""><label for=""{5}"">选择{3}</label>&nbsp;&nbsp;"

        SkyDDefault0 = SkyExamDDesign + "<input id=""{4}"" type=""radio"" name=""{0}"" value=""{1}"" {2} onClick=""skyShowState(this);""><label for=""{5}"">{3}</label>&nbsp;&nbsp;"
        SkyDWrong0 = SkyExamDDesign + "<textarea  id=""{2}"" name=""{0}"" cols=""50"" rows=""5"" onBlur=""skyShowState(this);"">{1}</textarea>"

        STmp = "<span  style=""background-color: #999999;border: 1px solid #000000;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</span>"


        SkyContext = ""
        SkyAnswer = ""
        If SkyExamItem = "1" Then
            SkyTitle = DName.Replace(SkyExamInputTitle, STmp)
            SkyAnswer = ""
            ' SkyExamSplit is passed without CChar here; with a one-character separator this
            ' splits the same way as the CChar form.
            Dim strSplit() As String = DAnswer.Split(SkyExamSplit)
            For SI = 0 To UBound(strSplit)
                '<input type="text" size="30" name="SkyInputX_0">
                SkyTypeID = SkyExamLeft + ID
                SkyImages = SkyTypeID + SkyExamDot + SI.ToString
                ' Blanks start empty so the candidate fills them in; only the number of answer
                ' segments is taken from the stored answer.
                STestHtmlC = String.Format(SkyDDefault, SkyTypeID, "", SkyImages)
                SkyContext = SkyContext + STestHtmlC
            Next
            If DContext = "1" Then
                STestHtmlC = "请注意，本试题支持空格位置交换"
            Else
                STestHtmlC = "请注意，本试题不支持空格位置交换"
            End If
            SkyContext = SkyContext + STestHtmlC
        ElseIf SkyExamItem = "2" Then  '单选
            SkyTitle = DName
            Dim strSplit() As String = DContext.Split(SkyExamSplit)
            For SI = 0 To UBound(strSplit)
                SCInfo = SkyToolAscII2String(SI)
                ' No option is pre-checked, so the stored answer is not revealed in the markup.
                SOInfo = ""
                SkyTypeID = SkyExamLeft + ID
                SkyImages = SkyTypeID + SkyExamDot + SI.ToString
                STestHtmlC = String.Format(SkyDRight, SkyTypeID, SCInfo, SOInfo, SCInfo, SkyImages, SkyImages)
                SkyContext = SkyContext + STestHtmlC
                STestHtmlC = SCInfo + "、" + strSplit(SI) + "<br>" + SkyExamDDesign
                SkyAnswer = SkyAnswer + STestHtmlC
            Next
        ElseIf SkyExamItem = "3" Then  '多选
            SkyTitle = DName
            Dim strSplit() As String = DContext.Split(SkyExamSplit)
            For SI = 0 To UBound(strSplit)
                SCInfo = SkyToolAscII2String(SI)
                SOInfo = ""
                SkyTypeID = SkyExamLeft + ID
                SkyImages = SkyTypeID + SkyExamDot + SI.ToString
                STestHtmlC = String.Format(SkyDWrong, SkyTypeID, SCInfo, SOInfo, SCInfo, SkyImages, SkyImages)

                SkyContext = SkyContext + STestHtmlC

                STestHtmlC = SCInfo + "、" + strSplit(SI) + "<br>" + SkyExamDDesign
                SkyAnswer = SkyAnswer + STestHtmlC
            Next
        ElseIf SkyExamItem = "4" Then  '判断
            SkyTitle = DName
            SkyAnswer = ""  '答案
            SkyTypeID = SkyExamLeft + ID

            ' Both radios start unchecked here. Only the ID suffixes still depend on the stored
            ' answer, as in DataItemDisplay.
            If DAnswer = "0" Then
                SCInfo = "正确(√)"
                SOInfo = ""
                SkyImages = SkyTypeID + SkyExamDot + "1"
                SkyContext = String.Format(SkyDDefault0, SkyTypeID, "1", SOInfo, SCInfo, SkyImages, SkyImages)

                SCInfo = "错误(╳)"
                SOInfo = ""
                SkyImages = SkyTypeID + SkyExamDot + "0"
                STestHtmlC = String.Format(SkyDDefault0, SkyTypeID, "0", SOInfo, SCInfo, SkyImages, SkyImages)
                SkyContext = SkyContext + STestHtmlC

            Else
                SCInfo = "正确(√)"
                SOInfo = ""
                SkyImages = SkyTypeID + SkyExamDot + "0"
                STestHtmlC = String.Format(SkyDDefault0, SkyTypeID, "1", SOInfo, SCInfo, SkyImages, SkyImages)
                SkyContext = STestHtmlC

                SCInfo = "错误(╳)"
                SOInfo = ""
                SkyImages = SkyTypeID + SkyExamDot + "1"
                STestHtmlC = String.Format(SkyDDefault0, SkyTypeID, "0", SOInfo, SCInfo, SkyImages, SkyImages)
                SkyContext = SkyContext + STestHtmlC
            End If

        ElseIf SkyExamItem = "5" Then  '填空
            SkyTitle = DName
            SkyAnswer = ""
            SkyTypeID = SkyExamLeft + ID
            SkyImages = SkyTypeID + SkyExamDot + SI.ToString
            SkyContext = String.Format(SkyDWrong0, SkyTypeID, "", SkyImages)
        End If

        PiItemPath = SkyExamItemName(SkyExamItem)
        DImages = DImages.Trim(" "c)
        If DImages <> "" Then
            DImages = "<img src=" + DImages + " class=showImages>"
        End If
        ' IntValue 1 appends the score to the title, e.g. "(5分)".
        If IntValue = 1 Then
            SkyTitle = SkyTitle + "(" + SkyToolDBNull(DataR("DScore")) + "分)"
        End If
        SkyXmldefault = SkyFileRead("/admin/xml/ExamDefaultItemOnline.html")

        SkyXmldefault = SkyXmldefault.Replace("{$config.id}", "<a name=skyN_" + ID.ToString + ">" + ID.ToString + "</a>")
        SkyXmldefault = SkyXmldefault.Replace("{$config.title}", SkyTitle)
        SkyXmldefault = SkyXmldefault.Replace("{$config.type}", PiItemPath)
        SkyXmldefault = SkyXmldefault.Replace("{$config.images}", DImages)
        SkyXmldefault = SkyXmldefault.Replace("{$config.context}", SkyAnswer)
        SkyXmldefault = SkyXmldefault.Replace("{$config.answer}", SkyContext)
        DataItemDisplayOnline = SkyXmldefault

    End Function
    '试题在线显示：添加 用户答案
    '最终将答案选择调整后显示
    Public Function DataItemDisplayOnlineLog(ByVal DataR As DataRow, ByVal IntValue As Integer, ByVal useranswer As String, ByVal IsT As Integer) As String
        ' Result-log version: answers are pre-filled and checked as in DataItemDisplay, and inputs
        ' carry the skyShowState handlers. It also fills {$config.useranswer} with the given
        ' answer text and {$config.usertf} with "skyLog" plus IsT, e.g. skyLog1, using the
        ' ExamDefaultItemOnlineLog.html template.
        Dim ID, SkyExamItem As String
        ID = SkyToolDBNull(DataR("ID"))
        SkyExamItem = SkyToolDBNull(DataR("IID"))
        Dim SID As String = SkyToolDBNull(DataR("SID"))
        Dim DName, DImages, DContext, DAnswer, DPID, DScore, DTime, DGrade, SOC, SOptions, SCInfo, SOInfo, STmp, STmpC, STmpO, TTT As String
        Dim SkyTitle, SkyType, SkyImages, SkyContext, SkyAnswer, STestHtmlC As String
        Dim SkyDDefault, SkyDRight, SkyDWrong, SkyDDefault0, SkyDRight0, SkyDWrong0, PiItemPath, SkyXmlTestHead, SkyXmldefault, SkyDisplayType As String
        Dim SI As Integer
        Dim SkyTypeID As String


        DName = SkyToolDBNull(DataR("DName"))
        DImages = SkyToolDBNull(DataR("DImages"))
        DContext = SkyToolDBNull(DataR("DContext"))
        DAnswer = SkyToolDBNull(DataR("DAnswer"))
        DPID = SkyToolDBNull(DataR("DPID"))
        DScore = SkyToolDBNull(DataR("DScore"))
        DTime = SkyToolDBNull(DataR("DTime"))
        DGrade = SkyToolDBNull(DataR("DGrade"))

        SkyDDefault = SkyExamDDesign + "<input id=""{2}"" name=""{0}"" type=""text"" size=""30"" value=""{1}"" onBlur=""skyShowState(this);""><br>"
        SkyDRight = SkyExamDDesign + "<input id=""{4}"" type=""radio"" name=""{0}"" value=""{1}"" {2} onClick=""skyShowState(this);""><label for=""{5}"">选择{3}</label>&nbsp;&nbsp;"
        SkyDWrong = SkyExamDDesign + "<input id=""{4}"" type=""checkbox"" name=""{0}"" value=""{1}""  {2} onClick=""skyShowState(this);""><label for=""{5}"">选择{3}</label>&nbsp;&nbsp;"

        SkyDDefault0 = SkyExamDDesign + "<input id=""{4}"" type=""radio"" name=""{0}"" value=""{1}"" {2} onClick=""skyShowState(this);""><label for=""{5}"">{3}</label>&nbsp;&nbsp;"
        SkyDWrong0 = SkyExamDDesign + "<textarea  id=""{2}"" name=""{0}"" cols=""50"" rows=""5"" onBlur=""skyShowState(this);"">{1}</textarea>"

        STmp = "<span  style=""background-color: #999999;border: 1px solid #000000;"">&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</span>"


        SkyContext = ""
        SkyAnswer = ""
        If SkyExamItem = "1" Then
            SkyTitle = DName.Replace(SkyExamInputTitle, STmp)
            SkyAnswer = ""
            Dim strSplit() As String = DAnswer.Split(CChar(SkyExamSplit))
            For SI = 0 To UBound(strSplit)
                '<input type="text" size="30" name="SkyInputX_0">
                SkyTypeID = SkyExamLeft + ID
                SkyImages = SkyTypeID + SkyExamDot + SI.ToString
                ' Inputs are pre-filled with the stored correct answers; the user's own answer is
                ' shown only through the {$config.useranswer} marker.
                STestHtmlC = String.Format(SkyDDefault, SkyTypeID, strSplit(SI), SkyImages)
                SkyContext = SkyContext + STestHtmlC
            Next
            If DContext = "1" Then
                STestHtmlC = "请注意，本试题支持空格位置交换"
            Else
                STestHtmlC = "请注意，本试题不支持空格位置交换"
            End If
            SkyContext = SkyContext + STestHtmlC
        ElseIf SkyExamItem = "2" Then  '单选
            SkyTitle = DName
            Dim strSplit() As String = DContext.Split(CChar(SkyExamSplit))
            For SI = 0 To UBound(strSplit)
                SCInfo = SkyToolAscII2String(SI)
                If SCInfo.ToUpper = DAnswer.ToUpper Then
                    SOInfo = "checked"
                Else
                    SOInfo = ""
                End If

                SkyTypeID = SkyExamLeft + ID
                SkyImages = SkyTypeID + SkyExamDot + SI.ToString
                STestHtmlC = String.Format(SkyDRight, SkyTypeID, SCInfo, SOInfo, SCInfo, SkyImages, SkyImages)
                SkyContext = SkyContext + STestHtmlC
                STestHtmlC = SCInfo + "、" + strSplit(SI) + "<br>" + SkyExamDDesign
                SkyAnswer = SkyAnswer + STestHtmlC
            Next
        ElseIf SkyExamItem = "3" Then  '多选
            SkyTitle = DName
            Dim strSplit() As String = DContext.Split(CChar(SkyExamSplit))
            For SI = 0 To UBound(strSplit)
                SCInfo = SkyToolAscII2String(SI)
                If DAnswer.IndexOf(SCInfo) >= 0 Then
                    SOInfo = "checked"
                Else
                    SOInfo = ""
                End If
                SkyTypeID = SkyExamLeft + ID
                SkyImages = SkyTypeID + SkyExamDot + SI.ToString
                STestHtmlC = String.Format(SkyDWrong, SkyTypeID, SCInfo, SOInfo, SCInfo, SkyImages, SkyImages)

                SkyContext = SkyContext + STestHtmlC

                STestHtmlC = SCInfo + "、" + strSplit(SI) + "<br>" + SkyExamDDesign
                SkyAnswer = SkyAnswer + STestHtmlC
            Next
        ElseIf SkyExamItem = "4" Then  '判断
            SkyTitle = DName
            SkyAnswer = ""  '答案
            SkyTypeID = SkyExamLeft + ID

            If DAnswer = "0" Then
                SCInfo = "正确(√)"
                SOInfo = ""
                SkyImages = SkyTypeID + SkyExamDot + "1"
                SkyContext = String.Format(SkyDDefault0, SkyTypeID, "1", SOInfo, SCInfo, SkyImages, SkyImages)

                SCInfo = "错误(╳)"
                SOInfo = "checked"
                SkyImages = SkyTypeID + SkyExamDot + "0"
                STestHtmlC = String.Format(SkyDDefault0, SkyTypeID, "0", SOInfo, SCInfo, SkyImages, SkyImages)
                SkyContext = SkyContext + STestHtmlC

            Else
                SCInfo = "正确(√)"
                SOInfo = "checked"
                SkyImages = SkyTypeID + SkyExamDot + "0"
                STestHtmlC = String.Format(SkyDDefault0, SkyTypeID, "1", SOInfo, SCInfo, SkyImages, SkyImages)
                SkyContext = STestHtmlC

                SCInfo = "错误(╳)"
                SOInfo = ""
                SkyImages = SkyTypeID + SkyExamDot + "1"
                STestHtmlC = String.Format(SkyDDefault0, SkyTypeID, "0", SOInfo, SCInfo, SkyImages, SkyImages)
                SkyContext = SkyContext + STestHtmlC
            End If

        ElseIf SkyExamItem = "5" Then  '填空
            SkyTitle = DName
            SkyAnswer = ""
            SkyTypeID = SkyExamLeft + ID
            SkyImages = SkyTypeID + SkyExamDot + SI.ToString
            SkyContext = String.Format(SkyDWrong0, SkyTypeID, DAnswer, SkyImages)
        End If

        PiItemPath = SkyExamItemName(SkyExamItem)
        DImages = DImages.Trim(" "c)
        If DImages <> "" Then
            DImages = "<img src=" + DImages + " class=showImages>"
        End If
        If IntValue = 1 Then
            SkyTitle = SkyTitle + "(" + SkyToolDBNull(DataR("DScore")) + "分)"
        End If
        SkyXmldefault = SkyFileRead("/admin/xml/ExamDefaultItemOnlineLog.html")

        SkyXmldefault = SkyXmldefault.Replace("{$config.id}", "<a name=skyN_" + ID.ToString + ">" + ID.ToString + "</a>")
        SkyXmldefault = SkyXmldefault.Replace("{$config.title}", SkyTitle)
        SkyXmldefault = SkyXmldefault.Replace("{$config.type}", PiItemPath)
        SkyXmldefault = SkyXmldefault.Replace("{$config.images}", DImages)
        SkyXmldefault = SkyXmldefault.Replace("{$config.context}", SkyAnswer)
        SkyXmldefault = SkyXmldefault.Replace("{$config.answer}", SkyContext)
        SkyXmldefault = SkyXmldefault.Replace("{$config.useranswer}", useranswer)
        SkyXmldefault = SkyXmldefault.Replace("{$config.usertf}", "skyLog" + IsT.ToString)
        DataItemDisplayOnlineLog = SkyXmldefault

    End Function

    ''' <summary>
    ''' Draws a 500-pixel bar whose inner div width is SLength percent, with a tooltip showing the
    ''' count and percentage. SLength is rounded to Integer with half-to-even, so 62.5 gives 62.
    ''' Negative values give 0, and values above 100 are not capped. A call with two Integer
    ''' arguments picks the other overload.
    ''' </summary>
    Public Function SkyGetPInfo(ByVal L As Integer, ByVal SLength As Single, ByVal SColor As String) As String
        Dim shtml As String
        Dim ShowLength As Integer
        Dim SLengthI As Integer
        Dim SInfo As String
        ShowLength = 500
        If SLength <= 0 Then
            SLengthI = 0
        Else
            SLengthI = SLength
        End If
        SInfo = "正确数: " + L.ToString + " 所占比例:" + SLengthI.ToString + "%"
        shtml = "<table title=""{0}"" style=""border: 1px solid #000000;"" cellSpacing=""0"" cellPadding=""0"" width=""{1}"" border=""0"">" + SkyExamDDesign
        shtml = shtml + "<tbody><tr><td width=""100%"">" + SkyExamDDesign
        shtml = shtml + "<div style=""FONT-SIZE: 3px; WIDTH: {2}%; HEIGHT: 5px; BACKGROUND-COLOR: {3}"">{4}</div></td>" + SkyExamDDesign
        shtml = shtml + "</tr></tbody></table>" + SkyExamDDesign
        shtml = String.Format(shtml, SInfo, ShowLength.ToString, SLengthI.ToString, SColor, "")
        Return (shtml)
    End Function


    ''' <summary>
    ''' Treats LCurrent as a score out of 100: (n / 100) * 100 returns n, so 85 gives a bar 85%
    ''' wide. The bar and the text 分数 … 百分比 … are placed side by side in a two-cell table. Negative
    ''' scores are drawn as 0.
    ''' </summary>
    Public Function SkyGetPInfo(ByVal LAll As Integer, ByVal LCurrent As Integer, ByVal SColor As String) As String
        Dim shtml As String
        Dim ShowLength As Integer
        Dim SLengthI As Integer
        Dim SInfo As String
        Dim ShtmlB As String
        ShowLength = 500
        If LCurrent <= 0 Then
            SLengthI = 0
        Else
            SLengthI = LCurrent
        End If
        SLengthI = (SLengthI / 100) * 100
        SInfo = "分数: " + LCurrent.ToString + " 百分比:" + SLengthI.ToString + "%"
        shtml = "<table title=""{0}"" style=""border: 1px solid #000000;"" cellSpacing=""0"" cellPadding=""0"" width=""{1}"" border=""0"">" + SkyExamDDesign
        shtml = shtml + "<tbody><tr><td width=""100%"">" + SkyExamDDesign
        shtml = shtml + "<div style=""FONT-SIZE: 3px; WIDTH: {2}%; HEIGHT: 5px; BACKGROUND-COLOR: {3}"">{4}</div></td>" + SkyExamDDesign
        shtml = shtml + "</tr></tbody></table>" + SkyExamDDesign
        shtml = String.Format(shtml, SInfo, ShowLength.ToString, SLengthI.ToString, SColor, "")
        ShtmlB = "<table border=""0"" cellspacing=""0"" cellpadding=""0"">" + SkyExamDDesign
        ShtmlB = ShtmlB + "<tr>" + SkyExamDDesign
        ShtmlB = ShtmlB + "<td>{0}</td>" + SkyExamDDesign
        ShtmlB = ShtmlB + "<td width=""200"" align=""center"">{1}</td>" + SkyExamDDesign
        ShtmlB = ShtmlB + "</tr>" + SkyExamDDesign
        ShtmlB = ShtmlB + "</table>"
        ShtmlB = String.Format(ShtmlB, shtml, SInfo)
        Return (ShtmlB)
    End Function
    '********************************************************************************************************
    '获取联网信息
    '********************************************************************************************************
    Public Function CareFGetMirrorXml() As String
        ' Fetches a fixed page over HTTP and returns its body decoded as GB2312. GetResponse
        ' throws for error status codes, so those end in the Catch and return 连接网络错误. 无信息 is
        ' returned only for other non-200 statuses.
        Try
            Dim CareFGetMirrorXml_Req As System.Net.HttpWebRequest '请求
            Dim CareFGetMirrorXml_RepS As System.Net.WebResponse  '返回
            Dim CareFGetMirrorXml_Reps1 As System.Net.HttpWebResponse
            Dim CareFGetMirrorXml_RepsStream As System.IO.Stream
            Dim CareFGetMirrorXml_RepsSReader As System.IO.StreamReader
            Dim CareFGetMirrorXml_Url As String '连接地址
            Dim CareFGetMirrorXml_RS As String '返回信息


            CareFGetMirrorXml_Url = "http://www.school-soft.example/SoftEducation.aspx"
            CareFGetMirrorXml_Req = System.Net.WebRequest.Create(CareFGetMirrorXml_Url)
            CareFGetMirrorXml_Reps1 = CType(CareFGetMirrorXml_Req.GetResponse(), System.Net.HttpWebResponse)

            If CareFGetMirrorXml_Reps1.StatusCode = 200 Then
                CareFGetMirrorXml_RepsStream = CareFGetMirrorXml_Reps1.GetResponseStream()
                CareFGetMirrorXml_RepsSReader = New System.IO.StreamReader(CareFGetMirrorXml_RepsStream, System.Text.Encoding.GetEncoding("GB2312"))
                CareFGetMirrorXml_RS = CareFGetMirrorXml_RepsSReader.ReadToEnd()
                CareFGetMirrorXml_RepsSReader.Close()
            Else
                CareFGetMirrorXml_RS = "无信息"
            End If
            CareFGetMirrorXml_Reps1.Close()

            CareFGetMirrorXml = CareFGetMirrorXml_RS '内容是XML数据
        Catch ex As Exception
            CareFGetMirrorXml = "连接网络错误"
        End Try

    End Function


    '*********************************************************************************************************
    '初始化页面的显示
    '如果采用模版，您可以直接调用模版中的显示信息，稍作更改即可！
    Public Function SkyShowDefaultInfo()
        ' Decorates controls the page may contain, found by ID through FindControl; absent
        ' controls are skipped. Each found control must be of the declared type, or the assignment
        ' throws InvalidCastException. Disabled link buttons and a hidden LSelectAll are left
        ' alone.
        Dim ShtmlB As String
        Dim TitleLiteral As Literal
        ShtmlB = "<table width=""90%"" border=""0"" cellpadding=""0"" cellspacing=""0"">" + SkyExamDDesign
        ShtmlB = ShtmlB + "<tr>" + SkyExamDDesign
        ShtmlB = ShtmlB + "<td class=""tablenoprinfo""><div align=""center"">" + SkyExamDDesign
        ShtmlB = ShtmlB + "<input type=""checkbox"" name=""checkSelect"" id=""checkSelect"" value=""checkbox"" onClick=""skySelectCheckList();"">" + SkyExamDDesign
        ShtmlB = ShtmlB + "</div></td>" + SkyExamDDesign
        ShtmlB = ShtmlB + "<td class=""tablenoprinfo""><label for=""checkSelect"">" + SkyExamDDesign
        ShtmlB = ShtmlB + "<div align=""center"">全选</div>" + SkyExamDDesign
        ShtmlB = ShtmlB + "</label></td>" + SkyExamDDesign
        ShtmlB = ShtmlB + "</tr></table>" + SkyExamDDesign
        TitleLiteral = Me.FindControl("LSelectAll")
        If TitleLiteral Is Nothing Then
        Else
            If TitleLiteral.Visible = True Then
                TitleLiteral.Text = ShtmlB
            End If

        End If
        Dim LnkBL As LinkButton
        LnkBL = Me.FindControl("LnkBAdd")
        If LnkBL Is Nothing Then
        Else
            If LnkBL.Enabled = True Then

                LnkBL.Text = "新增"
                ' Returning the script's result from onClick lets skyDataGridList cancel the
                ' postback by returning false.
                LnkBL.Attributes.Add("onClick", "return skyDataGridList(1);")
            End If
        End If

        LnkBL = Me.FindControl("LnkBModify")
        If LnkBL Is Nothing Then
        Else

            If LnkBL.Enabled = True Then
                LnkBL.Text = "修改"
                LnkBL.Attributes.Add("onClick", "return skyDataGridList(2);")


            End If
        End If

        LnkBL = Me.FindControl("LnkBDelete")
        If LnkBL Is Nothing Then
        Else
            If LnkBL.Enabled = True Then
                LnkBL.Text = "删除"
                LnkBL.Attributes.Add("onClick", "return skyDataGridList(3);")

            End If
        End If
        Dim SDG As DataGrid
        SDG = Me.FindControl("DataArtList")
        If SDG Is Nothing Then
        Else
            ' The grid calls changeto and changeback on mouse over and out; both must be defined
            ' by the page's script.
            SDG.Attributes.Add("onMouseOver", "changeto();")
            SDG.Attributes.Add("onmouseout", "changeback();")
        End If
    End Function
    '*********************************************************************************************************
    'Excel操作大类
    '*********************************************************************************************************
    '输出数据集到EXCEL表
    Public Function SkyExcelApplicationDataTable(ByVal DT As DataTable, ByVal SaveInfo As String, ByVal TitleName As String, ByVal SchoolName As String, ByVal SkyTName As String) As Boolean
        ' Builds a worksheet through Excel automation on the server and saves a copy to the
        ' physical path SaveInfo. Headers are Chinese names from SkyECTName; a column with no
        ' mapped name is left out of both header and data. Returns False and writes the message on
        ' any error.
        Try
            Dim ApplicationP As Excel.Application
            Dim workbookP As Excel.Workbook
            Dim worksheetP As Excel.Worksheet

            '添加当前第几行
            Dim IT, IR, IC As Integer
            Dim ASkyStr As String
            ApplicationP = New Excel.Application()

            IT = 1
            IC = 0
            workbookP = ApplicationP.Workbooks.Add(System.Reflection.Missing.Value)
            worksheetP = workbookP.Worksheets.Item("Sheet1")
            For Each dc As DataColumn In DT.Columns
                IC = IC + 1
                ASkyStr = SkyECTName(SkyTName, dc.ColumnName)
                ' Stepping IC back keeps the output columns contiguous: with columns a (mapped), b
                ' (unmapped) and c (mapped), a goes to column 1 and c to column 2.
                If ASkyStr = "" Or ASkyStr = " " Then
                    IC = IC - 1
                Else
                    ApplicationP.Cells(IT, IC) = ASkyStr
                End If
            Next

            For Each dr As DataRow In DT.Rows
                IT = IT + 1
                IC = 0
                For Each dc As DataColumn In DT.Columns
                    IC = IC + 1
                    ASkyStr = dc.ColumnName
                    ASkyStr = SkyECTName(SkyTName, ASkyStr)
                    If ASkyStr = " " Or ASkyStr = "" Then
                        IC = IC - 1
                    Else
                        ' Identifier columns get text format before the value is written, so codes
                        ' such as 00123 keep their leading zeros. The test uses the mapped name,
                        ' with the raw names UserID and SkyCID also listed.
                        If ASkyStr = "课程编号" Or ASkyStr = "学生学号" Or ASkyStr = "学生编号" Or ASkyStr = "教师编号" Or ASkyStr = "UserID" Or ASkyStr = "SkyCID" Then

                            ApplicationP.Cells(IT, IC).NumberFormat = "@"

                        End If
                        ApplicationP.Cells(IT, IC) = SkyToolDBNull(dr(dc.ColumnName))
                    End If
                Next
            Next
            '设置字体样式
            With worksheetP
                ' IC now equals the number of output columns, which sets the range's right edge.
                ' With no mapped column it is 0, Cells(1, 0) is invalid, and the error is caught
                ' below.
                .Range(.Cells(1, 1), .Cells(1, IC)).Font.Name = "楷体_GB2312"
                .Range(.Cells(1, 1), .Cells(IT, IC)).Borders.LineStyle = 1
            End With
            With worksheetP
                .Range(.Cells(1, 1), .Cells(IT, IC)).Font.Name = "宋体"
            End With
            With worksheetP.PageSetup
                ' Header and footer codes: &"font,style" picks the font, &10 the size, and &P and
                ' &N print the page number and page count.
                .LeftHeader = vbLf + "&""宋体,常规""&10学校名称:" + SchoolName.ToString
                .CenterHeader = "&""楷体_GB2312,常规""" + TitleName.ToString + "&""宋体,常规""" + vbLf + vbLf '考试数据统计表
                .LeftFooter = "&""宋体,常规""&10制表人:示例科技"
                .CenterFooter = "&""宋体,常规""&10制表日期:" + Now().ToShortDateString
                .RightFooter = "&""宋体,常规""&10第&P页   共&N页"
            End With

            '另存为

            ApplicationP.ActiveWorkbook.SaveCopyAs(CType(SaveInfo, Object))
            '将准备好的XLS文件显示到客户端
            ApplicationP.Visible = True
            ' The copy is already saved, so the workbook closes without saving. The instance then
            ' quits, and dropping the references and forcing a collection lets the COM wrappers be
            ' released.
            workbookP.Close(False)
            ApplicationP.Quit()
            workbookP = Nothing
            ApplicationP = Nothing
            GC.Collect()
            Return True
        Catch ex As Exception
            Response.Write(ex.Message.ToString)
            Return False
        End Try

    End Function
    '输出数据集到EXCEL表
    Public Function SkyExcelApplicationDataTableNormal(ByVal DT As DataTable, ByVal SaveInfo As String, ByVal TitleName As String, ByVal SchoolName As String, ByVal SkyTName As String) As Boolean
        ' Like SkyExcelApplicationDataTable, but every column is written: an unmapped header falls
        ' back to the column's own name. Text format is applied by raw column name instead of
        ' mapped name.
        Try
            Dim ApplicationP As Excel.Application
            Dim workbookP As Excel.Workbook
            Dim worksheetP As Excel.Worksheet

            '添加当前第几行
            Dim IT, IR, IC As Integer
            Dim ASkyStr As String
            ApplicationP = New Excel.Application()

            IT = 1
            IC = 0
            workbookP = ApplicationP.Workbooks.Add(System.Reflection.Missing.Value)
            worksheetP = workbookP.Worksheets.Item("Sheet1")
            For Each dc As DataColumn In DT.Columns
                IC = IC + 1
                ASkyStr = SkyECTName(SkyTName, dc.ColumnName)
                ' A blank mapped name falls back to the raw column name, so no column is dropped
                ' here.
                If ASkyStr = "" Or ASkyStr = " " Then ASkyStr = dc.ColumnName
                ApplicationP.Cells(1, IC) = ASkyStr
            Next
            For Each dr As DataRow In DT.Rows
                IT = IT + 1
                IC = 0
                For Each dc As DataColumn In DT.Columns
                    IC = IC + 1
                    ASkyStr = dc.ColumnName
                    ' Compared against raw column names, so only columns literally named 学生编号 or
                    ' UserID get text format.
                    If ASkyStr = "学生编号" Or ASkyStr = "UserID" Or ASkyStr = "学生编号" Then
                        ApplicationP.Cells(IT, IC).NumberFormat = "@"
                    End If

                    ApplicationP.Cells(IT, IC) = SkyToolDBNull(dr(dc.ColumnName))
                Next
            Next
            '设置字体样式
            With worksheetP
                .Range(.Cells(1, 1), .Cells(1, IC)).Font.Name = "楷体_GB2312"
                .Range(.Cells(1, 1), .Cells(IT, IC)).Borders.LineStyle = 1
            End With
            With worksheetP
                .Range(.Cells(1, 1), .Cells(IT, IC)).Font.Name = "宋体"
            End With
            With worksheetP.PageSetup
                .LeftHeader = vbLf + "&""宋体,常规""&10学校名称:" + SchoolName.ToString
                .CenterHeader = "&""楷体_GB2312,常规""" + TitleName.ToString + "&""宋体,常规""" + vbLf + vbLf '考试数据统计表
                .LeftFooter = "&""宋体,常规""&10制表人:示例科技"
                .CenterFooter = "&""宋体,常规""&10制表日期:" + Now().ToShortDateString
                .RightFooter = "&""宋体,常规""&10第&P页   共&N页"
            End With

            '另存为

            ApplicationP.ActiveWorkbook.SaveCopyAs(CType(SaveInfo, Object))
            '将准备好的XLS文件显示到客户端
            ApplicationP.Visible = True
            workbookP.Close(False)
            ApplicationP.Quit()
            workbookP = Nothing
            ApplicationP = Nothing
            GC.Collect()
            Return True
        Catch ex As Exception
            Response.Write(ex.Message.ToString)
            Return False
        End Try

    End Function
    '将DataGrid 输出到excel表格 然后输出
    '注意子数输出
    Public Function SkyExcelApplicationDataGrid(ByVal DT As DataGrid, ByVal SaveInfo As String, ByVal TitleName As String, ByVal SchoolName As String, ByVal SkyTName As String) As Boolean
        ' Exports the rendered grid rather than its data source. Hidden columns and columns headed
        ' 选择 or 详细信息 are skipped, and visible headers are used as written. Data row IR goes to
        ' sheet row IR + 2 because row 1 holds the headers.
        Try
            Dim STstr As String
            Dim ApplicationP As Excel.Application
            Dim workbookP As Excel.Workbook
            Dim worksheetP As Excel.Worksheet

            '添加当前第几行
            Dim IT, IR, IC, II As Integer
            Dim ASkyStr As String
            ApplicationP = New Excel.Application()
            IT = 1
            IC = 0
            workbookP = ApplicationP.Workbooks.Add(System.Reflection.Missing.Value)
            worksheetP = workbookP.Worksheets.Item("Sheet1")

            '初始化标题
            For Each DC As DataGridColumn In DT.Columns
                If DC.Visible = True Then
                    ASkyStr = DC.HeaderText.ToString
                    ' These header texts are skipped in both loops, so the data columns line up
                    ' with the headers written here.
                    If ASkyStr = "选择" Or ASkyStr = "详细信息" Then

                    Else
                        IC = IC + 1
                        ApplicationP.Cells(1, IC) = ASkyStr

                    End If
                End If
            Next
            For IR = 0 To DT.Items.Count - 1
                IC = 0
                For II = 0 To DT.Columns.Count - 1
                    If DT.Columns(II).Visible = True Then
                        ASkyStr = DT.Columns(II).HeaderText.ToString
                        If ASkyStr = "选择" Or ASkyStr = "详细信息" Then
                        Else
                            IC = IC + 1
                            ' Text format for identifier columns, chosen by visible header text,
                            ' so codes keep their leading zeros.
                            If ASkyStr = "课程编号" Or ASkyStr = "学生学号" Or ASkyStr = "学生编号" Or ASkyStr = "教师编号" Then
                                ApplicationP.Cells(IR + 2, IC).NumberFormat = "@"
                            End If
                            ' Cell text is HTML-decoded and &nbsp; removed, so empty grid cells
                            ' become empty sheet cells.
                            STstr = SkyToolCellText(DT.Items(IR).Cells(II))
                            ApplicationP.Cells(IR + 2, IC) = SkyToolDBNull(STstr)
                        End If
                    End If
                Next
            Next    '设置字体样式
            ' The last used row is the item count plus the header row.
            IT = DT.Items.Count + 1
            With worksheetP
                .Range(.Cells(1, 1), .Cells(1, IC)).Font.Name = "楷体_GB2312"
                .Range(.Cells(1, 1), .Cells(IT, IC)).Borders.LineStyle = 1
            End With
            With worksheetP
                .Range(.Cells(1, 1), .Cells(IT, IC)).Font.Name = "宋体"
            End With
            '设置页面标头
            With worksheetP.PageSetup
                .LeftHeader = vbLf + "&""宋体,常规""&10学校名称:" + SchoolName.ToString
                .CenterHeader = "&""楷体_GB2312,常规""" + TitleName.ToString + "&""宋体,常规""" + vbLf + vbLf
                .LeftFooter = "&""宋体,常规""&10制表人:示例科技"
                .CenterFooter = "&""宋体,常规""&10制表日期:" + Now().ToShortDateString
                .RightFooter = "&""宋体,常规""&10第&P页   共&N页"
            End With

            '另存为
            ApplicationP.ActiveWorkbook.SaveCopyAs(CType(SaveInfo, Object))
            '将准备好的XLS文件显示到客户端
            ApplicationP.Visible = True
            workbookP.Close(False)
            ApplicationP.Quit()
            workbookP = Nothing
            ApplicationP = Nothing
            GC.Collect()
            Return True
        Catch ex As Exception
            Response.Write(ex.Message.ToString)
            Return False
        End Try

    End Function
    '***************************************************************************
    '获取对应的SkyECTXXX
    '***************************************
    '获取信息应该建立一个全局Cache从中获取  TName
    Public Function SkyECTName(ByVal TSName As String, ByVal EName As String) As String
        ' Maps an English column name to its Chinese header through a cached SkyCETName row whose
        ' TName equals TSName. TEName and TCName are parallel lists split on SkyExamDot, e.g.
        ' "UserID_UserName" and "学号_姓名" turn "UserName" into 姓名. No match returns "", and changing
        ' SkyExamDot changes how the stored lists split.
        TName = "SkyCETName"
        Dim Ds As New DataSet
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + ""
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If
        Dim ReDR As DataRow()
        ReDR = Ds.Tables(TName).Select("TName='" & TSName & "'")

        Dim SDefau As String
        SDefau = ""
        Dim I As Integer
        If ReDR.Length > 0 Then
            Dim TEName, TCName As String()
            TEName = SkyToolDBNull(ReDR(0)("TEName")).Split(CChar(SkyExamDot))
            TCName = SkyToolDBNull(ReDR(0)("TCName")).Split(CChar(SkyExamDot))
            For I = 0 To UBound(TEName)
                If TEName(I).ToString = EName.ToString Then
                    SDefau = TCName(I)
                    Exit For
                End If
            Next
        Else
            SDefau = ""
        End If
        Return SDefau
    End Function


    '重新生成Application("SkyCourse")
    Public Function SkyUpCourseNewApplication()
        ' Clears the cached course table so SkyCourseName and SkyCourseNewInfo reload it.
        TName = "SkyCourse"
        Application(TName) = Nothing
    End Function

    '课程类型、考评组修改后重新生成Application
    Public Sub ApplicationSkyCourseTypeNothing()
        Application("SkyCourseType") = Nothing
    End Sub
    Public Sub ApplicationSkyEvaluationGroupNothing()
        Application("SkyEvaluationGroup") = Nothing
    End Sub
    '根据课程号码返回课程信息
    Public Function SkyCourseNewInfo(ByVal CID As String) As String
        ' Builds "|开课周期:…|开课周:…|开始时间:…|结束时间:…|课程备注:…" for a course code. Code 0, 1 or 2 for the
        ' period and 0 or 1 for the week become words, and other values stay as raw text. The
        ' Select Case compares late-bound with numbers, so an empty value throws
        ' InvalidCastException. Unknown codes return SkyChinaSystemNo.
        TName = "SkyCourse"
        Dim Ds As New DataSet
        If Application(TName) Is Nothing Then
            SQL = "Select * From " + TName + "  Order by ID Asc"
            Ds = SkyDataCreateDs(SQL, TName)
            Application(TName) = Ds
        Else
            Ds = Application(TName)
        End If

        Dim SkyInfo, SkyCTemp As String
        Dim Dr As DataRow()
        Dr = Ds.Tables(TName).Select("SkyCID='" & CID.ToString & "'")
        If Dr.Length > 0 Then
            SkyInfo = SkyToolDBNull(Dr(0)("SkyCType"))
            ' Example: SkyCType "1" matches Case 1 and gives 单双周, and SkyCWeek "0" gives 单周.
            Select Case SkyInfo
                Case 0
                    SkyInfo = "全部学期"
                Case 1
                    SkyInfo = "单双周"
                Case 2
                    SkyInfo = "开课时间"
            End Select
            SkyCTemp = "|开课周期:" + SkyInfo

            SkyInfo = SkyToolDBNull(Dr(0)("SkyCWeek"))
            Select Case SkyInfo
                Case 0
                    SkyInfo = "单周"
                Case 1
                    SkyInfo = "双周"
            End Select
            SkyCTemp = SkyCTemp + "|开课周:" + SkyInfo

            SkyInfo = SkyToolDBNull(Dr(0)("SkyCSDate"))
            SkyInfo = "|开始时间:" + SkyInfo.ToString
            SkyCTemp = SkyCTemp + SkyInfo

            SkyInfo = SkyToolDBNull(Dr(0)("SkyCEDate"))
            SkyInfo = "|结束时间:" + SkyInfo.ToString
            SkyCTemp = SkyCTemp + SkyInfo

            ' This result is replaced below once the course note has been appended.
            SkyCourseNewInfo = SkyCTemp

            SkyInfo = SkyToolDBNull(Dr(0)("SkyCNote"))
            SkyInfo = "|课程备注:" + SkyInfo.ToString
            SkyCTemp = SkyCTemp + SkyInfo
            SkyCourseNewInfo = SkyCTemp
        Else
            SkyCourseNewInfo = SkyChinaSystemNo  '未注册

        End If


    End Function

End Class
