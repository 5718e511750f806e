' A stand-in for Excel automation (Microsoft.Office.Interop.Excel), which can't be had here:
' there is no COM and no Excel on this machine. It has only the members that the export
' functions in src/SkyEduBase.vb call, keeps the sheet in memory and, on SaveCopyAs, writes the
' workbook as an .xls file through NPOI (HSSFWorkbook): cell values, the text format "@", font
' names, thin borders and the page header/footer texts (Excel's codes such as &P and &N are
' passed through as they are). Visible, Close and Quit do nothing.
Imports System.Globalization
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace Global.Microsoft.Office.Interop.Excel

    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks With {.App = Me}
        Public Property ActiveWorkbook As Workbook
        Public Property Visible As Boolean
        Public ReadOnly Property Cells As Range   ' the cells of the active workbook's sheet
            Get
                Return ActiveWorkbook.Sheet.Cells
            End Get
        End Property
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Friend App As Application
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            App.ActiveWorkbook = New Workbook()
            Return App.ActiveWorkbook
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly Sheet As New Worksheet()
        Public ReadOnly Property Worksheets As New Worksheets With {.Book = Me}
        Public Sub Close(Optional SaveChanges As Object = Nothing)
        End Sub

        Public Sub SaveCopyAs(Filename As Object)
            Dim book As New HSSFWorkbook(), sh = book.CreateSheet("Sheet1")
            Dim styles As New Dictionary(Of String, ICellStyle)
            For Each c In Sheet.Store.Values
                Dim row = If(sh.GetRow(c.Row - 1), sh.CreateRow(c.Row - 1)), cell = row.CreateCell(c.Col - 1)
                Dim isText = "@".Equals(c.NumberFormat), num As Double
                Dim text = Convert.ToString(c.Value, CultureInfo.InvariantCulture)
                ' As in Excel, a number put into a cell that is not formatted as text is kept as a number.
                If text = "" Then
                    ' an empty cell
                ElseIf Not isText AndAlso Double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, num) _
                        AndAlso Not Double.IsNaN(num) AndAlso Not Double.IsInfinity(num) Then
                    cell.SetCellValue(num)
                Else
                    cell.SetCellValue(text)
                End If
                Dim key = If(isText, "@", "") & "|" & c.FontName & "|" & c.Thin.ToString()
                If key = "||False" Then Continue For
                Dim style As ICellStyle = Nothing
                If Not styles.TryGetValue(key, style) Then
                    style = book.CreateCellStyle()
                    If isText Then style.DataFormat = book.CreateDataFormat().GetFormat("@")
                    If c.FontName IsNot Nothing Then
                        Dim f = book.CreateFont() : f.FontName = c.FontName : style.SetFont(f)
                    End If
                    If c.Thin Then
                        Dim thin = NPOI.SS.UserModel.BorderStyle.Thin
                        style.BorderTop = thin : style.BorderBottom = thin : style.BorderLeft = thin : style.BorderRight = thin
                    End If
                    styles(key) = style
                End If
                cell.CellStyle = style
            Next
            Dim ps = Sheet.PageSetup
            If ps.LeftHeader IsNot Nothing Then sh.Header.Left = ps.LeftHeader
            If ps.CenterHeader IsNot Nothing Then sh.Header.Center = ps.CenterHeader
            If ps.LeftFooter IsNot Nothing Then sh.Footer.Left = ps.LeftFooter
            If ps.CenterFooter IsNot Nothing Then sh.Footer.Center = ps.CenterFooter
            If ps.RightFooter IsNot Nothing Then sh.Footer.Right = ps.RightFooter
            Using fs As New FileStream(CStr(Filename), FileMode.Create, FileAccess.Write)
                book.Write(fs)
            End Using
        End Sub
    End Class

    Public Class Worksheets
        Friend Book As Workbook
        Public ReadOnly Property Item(Index As Object) As Worksheet   ' the one sheet, "Sheet1" or 1
            Get
                If "Sheet1".Equals(Index) OrElse (IsNumeric(Index) AndAlso CInt(Index) = 1) Then Return Book.Sheet
                Throw New ArgumentException("No such worksheet: " & Convert.ToString(Index))
            End Get
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly Store As New Dictionary(Of (Integer, Integer), Range)
        Public ReadOnly Property Cells As New Range(Me, 1, 1)
        Public ReadOnly Property PageSetup As New PageSetup()
        Friend Function Cell(r As Integer, c As Integer) As Range
            If r < 1 OrElse c < 1 Then Throw New ArgumentOutOfRangeException("Cells", $"No cell at row {r}, column {c}.")
            Dim found As Range = Nothing
            If Not Store.TryGetValue((r, c), found) Then
                found = New Range(Me, r, c) : found.Members.Add(found) : Store((r, c)) = found
            End If
            Return found
        End Function
        Public Function Range(Cell1 As Object, Cell2 As Object) As Range   ' the cells between two cells
            Dim a As Range = Cell1, b As Range = Cell2
            Dim result As New Range(Me, Math.Min(a.Row, b.Row), Math.Min(a.Col, b.Col))
            For r = result.Row To Math.Max(a.Row, b.Row)
                For c = result.Col To Math.Max(a.Col, b.Col)
                    result.Members.Add(Cell(r, c))
                Next
            Next
            Return result
        End Function
    End Class

    Public Class PageSetup
        Public Property LeftHeader As String
        Public Property CenterHeader As String
        Public Property LeftFooter As String
        Public Property CenterFooter As String
        Public Property RightFooter As String
    End Class

    Public Class Range
        Private ReadOnly sheet As Worksheet
        Friend ReadOnly Row, Col As Integer
        Friend ReadOnly Members As New List(Of Range)   ' the single cells the range covers
        Friend FontName As String, Thin As Boolean
        Public Property Value As Object
        Public Property NumberFormat As Object
        Public ReadOnly Property Font As New Font With {.Owner = Me}
        Public ReadOnly Property Borders As New Borders With {.Owner = Me}
        Friend Sub New(owner As Worksheet, r As Integer, c As Integer)
            sheet = owner : Row = r : Col = c
        End Sub
        ' Cells(r, c): the cell at row r and column c, counted from the range's first cell.
        Default Public Property Item(RowIndex As Object, ColumnIndex As Object) As Object
            Get
                Return sheet.Cell(Row + CInt(RowIndex) - 1, Col + CInt(ColumnIndex) - 1)
            End Get
            Set(v As Object)
                sheet.Cell(Row + CInt(RowIndex) - 1, Col + CInt(ColumnIndex) - 1).Value = v
            End Set
        End Property
    End Class

    Public Class Font
        Friend Owner As Range
        Public WriteOnly Property Name As Object
            Set(v As Object)
                For Each c In Owner.Members : c.FontName = CStr(v) : Next
            End Set
        End Property
    End Class

    Public Class Borders
        Friend Owner As Range
        Public WriteOnly Property LineStyle As Object   ' 1, a continuous line: a thin border round each cell
            Set(v As Object)
                For Each c In Owner.Members : c.Thin = (CInt(v) = 1) : Next
            End Set
        End Property
    End Class

End Namespace
