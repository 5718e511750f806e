Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO

'图表控件: 用 GDI+ 画柱状图, 以 data:image/png;base64 地址显示在页面上 (不写文件, 不用处理程序)
'Config 字段 (MyChartSplit 分隔, 缺省或无效时取 DefaultConfig 的同位值):
' 0 占位使用 (不用)  1 绘图区高度 px  2 四周边距 px (刻度/标签/图例写在里面)  3 图片背景色  4 绘图区背景色
' 5 标签/刻度/图例字号 pt  6 柱顶数值字号 pt  7 文字颜色  8 坐标轴颜色  9 单系列柱子颜色  10 网格线颜色
' 11 柱宽 px  12 柱(组)间距 px
'Fields 1, 2, 5, 6 and 12 are not named anywhere in the code: this is the plainest reading of "300!60!..8!8..!20!10".
Public Class GDIChart
    Inherits System.Web.UI.WebControls.Image

    ''' <summary>
    ''' Thirteen fields split on "!", so indexes 0 to 12. Field and Num split this string on "!"
    ''' whatever separator the page sets, so they accept only indexes in that range.
    ''' </summary>
    Private Const DefaultConfig As String = "占位使用!300!60!#FFFFFF!#EEEEEE!8!8!#000000!#000000!#3366FF!#CCCCCC!20!10"
    ''' <summary>
    ''' Series colours used when the page supplies none; with eight entries, series 8 takes the
    ''' colour of series 0 again.
    ''' </summary>
    Private Shared ReadOnly DefaultColors() As String = {"#FF0000", "#0000FF", "#00FF00", "#FF9900", "#CC0000", "#0000CC", "#00CC00", "#FFCC00"}
    ''' <summary>
    ''' Set at the start of each Draw call and read by Field and Num, so those helpers work only
    ''' once Draw has run.
    ''' </summary>
    Private Cfg() As String

    '单系列: 每个标签 Labels(i) 一根柱子, 高度 Values(i)
    Public Sub ShowIMGInfo(ByVal Config As String, ByVal Labels() As String, ByVal Values() As String)
        ' A Nothing Values array gives N = 0 and a matrix with no rows, which Draw still renders
        ' as an empty plot one group wide.
        Dim N As Integer = If(Values Is Nothing, 0, Values.Length)
        Dim V(N - 1, 0) As Double
        For i = 0 To N - 1
            V(i, 0) = ToNum(Values(i))
        Next
        ' Passing Nothing for Names puts Draw in single-series mode: one bar colour, a value
        ' printed over each bar, and no legend.
        Draw(Config, Labels, V, Nothing)
    End Sub

    '多系列: 每行一组柱子, 组名 Titles(i); Series(i) 是该行用分隔符连接的各项数值; Legend 是各项名称 (图例)
    'The callers pass in ChartType the number of values per row (5 / the column count), not a drawing style: always grouped bars.
    Public Sub ShowIMGInfoM(ByVal Config As String, ByVal Titles() As String, ByVal Series() As String, ByVal ChartType As Integer, ByVal Legend As String)
        Dim Sp() As String = {SplitChar()}
        Dim Names() As String = If(Legend, "").Trim().Split(Sp, StringSplitOptions.None)
        ' A positive ChartType fixes the bars per group; otherwise the legend count does. A
        ' Nothing or blank legend splits into one empty name, so NS is then 1. Example: legend
        ' "A!B!C" with ChartType 0 gives 3.
        Dim NS As Integer = If(ChartType > 0, ChartType, Names.Length)
        Dim N As Integer = If(Series Is Nothing, 0, Series.Length)
        ' Rows with fewer parts keep zeros in the missing slots and extra parts are dropped; with
        ' NS = 5, "10!20" gives 10, 20, 0, 0, 0.
        Dim V(N - 1, NS - 1) As Double
        For i = 0 To N - 1
            Dim Parts() As String = If(Series(i), "").Split(Sp, StringSplitOptions.None)
            For s = 0 To Math.Min(NS, Parts.Length) - 1
                V(i, s) = ToNum(Parts(s))
            Next
        Next
        ' Names is never Nothing here, so the grouped mode with coloured series and a legend is
        ' used even for an empty legend.
        Draw(Config, Titles, V, Names)
    End Sub

    Private Sub Draw(ByVal Config As String, ByVal Labels() As String, ByVal V(,) As Double, ByVal Names() As String)
        ' If the text uses a separator other than the page's, the whole string lands in field 0
        ' and every other field takes its default.
        Cfg = If(Config, DefaultConfig).Split(New String() {SplitChar()}, StringSplitOptions.None)
        Dim N As Integer = V.GetLength(0), NS As Integer = V.GetLength(1)
        Dim PlotH As Single = Num(1), Mg As Single = Num(2), BarW As Single = Num(11), Gap As Single = Num(12)
        ' With the defaults (bar 20, gap 10, margin 60, height 300), three series and four groups
        ' give GroupW 70, PlotW 4 × 70 + 10 = 290, and an image of 410 × 420 px.
        Dim GroupW As Single = NS * BarW + Gap
        Dim PlotW As Single = Math.Max(N, 1) * GroupW + Gap
        Dim W As Integer = CInt(PlotW + 2 * Mg), H As Integer = CInt(PlotH + 2 * Mg)

        '刻度: 最大值向上取整到 1/2/5 x 10^n 的 5 格
        Dim Top As Double = 0
        ' For Each visits every cell of the two-dimensional array; negative values never raise
        ' Top.
        For Each D As Double In V
            If D > Top Then Top = D
        Next
        ' Keeps the Log10 below defined when no value is positive.
        If Top <= 0 Then Top = 1
        ' Example: a maximum of 37 gives 37 / 5 = 7.4, so Stp starts at 1; factors 1, 2 and 5
        ' reach 5, 10 and 25, all below 37, so 10 is taken and the axis runs 0 to 50 in steps of
        ' 10.
        Dim Stp As Double = 10 ^ Math.Floor(Math.Log10(Top / 5))
        For Each F As Double In New Double() {1, 2, 5, 10}
            If Stp * F * 5 >= Top Then Stp *= F : Exit For
        Next
        Top = Stp * 5

        Dim Center As New StringFormat() With {.Alignment = StringAlignment.Center}
        Dim RightF As New StringFormat() With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center}
        ' Everything created here is disposed when the block ends, after the PNG bytes have been
        ' turned into the data URL.
        Using Bmp As New Bitmap(W, H), G As Graphics = Graphics.FromImage(Bmp), Ms As New MemoryStream(), _
              LabelFont As New Font(FontFamily.GenericSansSerif, Num(5)), ValueFont As New Font(FontFamily.GenericSansSerif, Num(6)), _
              TextBrush As New SolidBrush(Col(Field(7), Color.Black)), AxisPen As New Pen(Col(Field(8), Color.Black)), _
              GridPen As New Pen(Col(Field(10), Color.LightGray)), PlotBrush As New SolidBrush(Col(Field(4), Color.WhiteSmoke))
            G.Clear(Col(Field(3), Color.White))
            G.FillRectangle(PlotBrush, Mg, Mg, PlotW, PlotH)
            ' Six lines for the ticks 0 to 5 × Stp, counted up from the bottom because y grows
            ' downward; each tick label is right-aligned in the left margin.
            For j = 0 To 5
                Dim Y As Single = Mg + PlotH - CSng(PlotH * j / 5)
                G.DrawLine(GridPen, Mg, Y, Mg + PlotW, Y)
                G.DrawString((Stp * j).ToString("0.##"), LabelFont, TextBrush, New RectangleF(0, Y - 10, Mg - 3, 20), RightF)
            Next
            For i = 0 To N - 1
                ' Each group starts one Gap after the previous group's bars, after a leading Gap,
                ' matching how PlotW was summed.
                Dim X0 As Single = Mg + Gap + i * GroupW
                For s = 0 To NS - 1
                    ' Negative values get zero height, and since Top is at least every value no
                    ' bar leaves the plot. Example: 30 with Top 50 and PlotH 300 gives 180 px.
                    Dim BH As Single = CSng(PlotH * Math.Max(V(i, s), 0) / Top)
                    Dim X As Single = X0 + s * BarW
                    Using B As New SolidBrush(If(Names Is Nothing, Col(Field(9), Color.Blue), SeriesColor(s)))
                        G.FillRectangle(B, X, Mg + PlotH - BH, BarW, BH)
                    End Using
                    ' Only in single-series mode, where NS is 1 and V(i, 0) is this bar's value;
                    ' the text box is widened by Gap and sits just above the bar top.
                    If Names Is Nothing Then G.DrawString(V(i, 0).ToString("0.##"), ValueFont, TextBrush, New RectangleF(X - Gap / 2, Mg + PlotH - BH - ValueFont.Height - 1, BarW + Gap, ValueFont.Height + 1), Center)
                Next
                ' Missing or Nothing labels print blank; labels are HTML-decoded so entities print
                ' as characters.
                Dim Lb As String = If(Labels IsNot Nothing AndAlso i < Labels.Length, HttpUtility.HtmlDecode(If(Labels(i), "")).Trim(), "")
                G.DrawString(Lb, LabelFont, TextBrush, New RectangleF(X0 - Gap / 2, Mg + PlotH + 2, GroupW, Mg - 4), Center)
            Next
            ' Axes are drawn after the bars so they sit on top of them.
            G.DrawLine(AxisPen, Mg, Mg, Mg, Mg + PlotH)
            G.DrawLine(AxisPen, Mg, Mg + PlotH, Mg + PlotW, Mg + PlotH)
            If Names IsNot Nothing Then
                Dim LX As Single = Mg, LY As Single = 4
                For s = 0 To NS - 1
                    Dim Nm As String = If(s < Names.Length, HttpUtility.HtmlDecode(Names(s)).Trim(), "")
                    ' Each entry takes its text width plus 20 px: a 10 px swatch, a 2 px gap
                    ' before the text, and spacing. An entry that would pass the right edge starts
                    ' a new row, except at the start of a row, so a very wide name is still drawn.
                    Dim TW As Single = G.MeasureString(Nm, LabelFont).Width + 20
                    If LX + TW > W AndAlso LX > Mg Then LX = Mg : LY += LabelFont.Height + 2
                    Using B As New SolidBrush(SeriesColor(s))
                        G.FillRectangle(B, LX, LY + 2, 10, 10)
                    End Using
                    G.DrawString(Nm, LabelFont, TextBrush, LX + 12, LY)
                    LX += TW
                Next
            End If
            Bmp.Save(Ms, ImageFormat.Png)
            ' Sets the Image control's ImageUrl, so the PNG is embedded in the page markup.
            ImageUrl = "data:image/png;base64," & Convert.ToBase64String(Ms.ToArray())
        End Using
    End Sub

    '分隔符与颜色表取自页面基类 PriteTecSoft (MyChartSplit / MyChartConfigColor), 没有时用默认值
    Private Function SplitChar() As String
        Dim P As PriteTecSoft = TryCast(Page, PriteTecSoft)
        If P IsNot Nothing AndAlso Not String.IsNullOrEmpty(P.MyChartSplit) Then Return P.MyChartSplit
        Return "!"
    End Function

    Private Function SeriesColor(ByVal S As Integer) As Color
        Dim P As PriteTecSoft = TryCast(Page, PriteTecSoft)
        Dim L() As String = DefaultColors
        If P IsNot Nothing AndAlso P.MyChartConfigColor IsNot Nothing AndAlso P.MyChartConfigColor.Length > 0 Then L = P.MyChartConfigColor
        ' S Mod L.Length cycles through the list; an entry that is not a valid colour yields Gray.
        Return Col(L(S Mod L.Length), Color.Gray)
    End Function

    Private Function Field(ByVal I As Integer) As String
        ' A missing or blank field falls back to the default at the same index.
        If I < Cfg.Length AndAlso Cfg(I).Trim() <> "" Then Return Cfg(I).Trim()
        Return DefaultConfig.Split("!"c)(I)
    End Function

    '数值字段: 非数字或 <= 0 时取默认值
    Private Function Num(ByVal I As Integer) As Single
        Dim D As Double = ToNum(Field(I))
        ' Zero, negative and unparseable sizes all fall back, so a size can't be set to 0: a bar
        ' width of "0" becomes 20.
        If D <= 0 Then D = ToNum(DefaultConfig.Split("!"c)(I))
        Return CSng(D)
    End Function

    Private Shared Function Col(ByVal S As String, ByVal Fallback As Color) As Color
        If String.IsNullOrEmpty(S) Then Return Fallback
        Try
            ' FromHtml throws on text it can't read, which the Catch turns into the fallback.
            Dim C As Color = ColorTranslator.FromHtml(S.Trim())
            Return If(C.IsEmpty, Fallback, C)
        Catch
            Return Fallback
        End Try
    End Function

    '非数字或空值 (如 "&nbsp;") 记为 0; 货币格式 (SkyToolS2Single 的 {0:c}) 也能读出
    Private Shared Function ToNum(ByVal S As String) As Double
        Dim D As Double
        If S Is Nothing Then Return 0
        S = HttpUtility.HtmlDecode(S).Trim()
        ' The culture-aware parse accepts currency symbols and group separators; failing that,
        ' everything but digits, dot and minus is stripped and the rest parsed invariantly, so
        ' "12.5分" reads as 12.5 and "1-2" as 0.
        If Not Double.TryParse(S, NumberStyles.Any, CultureInfo.CurrentCulture, D) AndAlso _
           Not Double.TryParse(System.Text.RegularExpressions.Regex.Replace(S, "[^0-9.\-]", ""), NumberStyles.Float, CultureInfo.InvariantCulture, D) Then Return 0
        ' NumberStyles.Any also accepts the culture's NaN and infinity symbols; those would break
        ' the scale arithmetic, so they count as 0.
        If Double.IsNaN(D) OrElse Double.IsInfinity(D) Then Return 0
        Return D
    End Function
End Class
