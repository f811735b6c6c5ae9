' Stand-in for the ComponentOne C1Excel workbook (C1.C1Excel: C1XLBook, XLSheet, XLCell, XLStyle...). The book is kept in
' memory as the program builds it and is written to and read from real .xls/.xlsx files through the NPOI package.
' Sizes are in twips as the program gives them (row heights, column widths).
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.XSSF.UserModel
Imports SS = NPOI.SS.UserModel

Namespace C1.C1Excel

    Public Enum FileFormat
        [Default]
        Biff8
        OpenXml
        Csv
        Html
    End Enum

    Public Enum CompatibilityMode
        Excel2003
        Excel2007
        NoLimits
    End Enum

    Public Enum XLAlignHorzEnum
        General
        Left
        Center
        Right
        Fill
        Justify
        Undefined
    End Enum

    Public Enum XLAlignVertEnum
        Top
        Center
        Bottom
        Justify
        Undefined
    End Enum

    Public Enum XLLineStyleEnum
        None
        Thin
        Medium
        Dashed
        Dotted
        Thick
        [Double]
        Hair
    End Enum

    ''' <summary>How cells look: font, colors, borders, alignment, wrapping, number format.</summary>
    Public Class XLStyle
        Private ReadOnly mBook As C1XLBook
        Public Sub New(book As C1XLBook)
            mBook = book
        End Sub
        Public Property Font As Font
        Public Property BackColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property BorderLeft As XLLineStyleEnum
        Public Property BorderRight As XLLineStyleEnum
        Public Property BorderTop As XLLineStyleEnum
        Public Property BorderBottom As XLLineStyleEnum
        Public Property BorderColorLeft As Color = Color.Empty
        Public Property BorderColorRight As Color = Color.Empty
        Public Property BorderColorTop As Color = Color.Empty
        Public Property BorderColorBottom As Color = Color.Empty
        Public Property WordWrap As Boolean
        Public Property Format As String = ""
        Public Property Rotation As Integer
        Public Property AlignHorz As XLAlignHorzEnum = XLAlignHorzEnum.General
        Public Property AlignVert As XLAlignVertEnum = XLAlignVertEnum.Bottom
        Public Property Locked As Boolean = True

        ''' <summary>An Excel number format for a .NET one ("N2" -> "#,##0.00", "P1" -> "0.0%", "C" -> currency...).</summary>
        Public Shared Function FormatDotNetToXL(fmt As String) As String
            If String.IsNullOrEmpty(fmt) Then Return ""
            Dim m = System.Text.RegularExpressions.Regex.Match(fmt, "^([NnFfPpCcDdEe])(\d*)$")
            If Not m.Success Then Return fmt
            Dim digits = If(m.Groups(2).Value = "", -1, Integer.Parse(m.Groups(2).Value))
            Dim dec = Function(d As Integer) If(d > 0, "." & New String("0"c, d), "")
            Select Case Char.ToUpperInvariant(m.Groups(1).Value(0))
                Case "N"c : Return "#,##0" & dec(If(digits < 0, 2, digits))
                Case "F"c : Return "0" & dec(If(digits < 0, 2, digits))
                Case "P"c : Return "0" & dec(If(digits < 0, 2, digits)) & "%"
                Case "C"c : Return "$#,##0" & dec(If(digits < 0, 2, digits))
                Case "D"c : Return If(digits > 0, New String("0"c, digits), "0")
                Case Else : Return "0" & dec(If(digits < 0, 6, digits)) & "E+00"
            End Select
        End Function
    End Class

    Public Class XLCell
        Public Property Value As Object
        Public Property Style As XLStyle
        Public Property Comment As String
        Public Property Formula As String
    End Class

    Public Class XLRow
        Public Property Height As Integer = -1
        Public Property Visible As Boolean = True
        Public Property Style As XLStyle
        Friend ReadOnly Cells As New List(Of XLCell)
    End Class

    Public Class XLColumn
        Public Property Width As Integer = -1
        Public Property Visible As Boolean = True
        Public Property Style As XLStyle
    End Class

    ''' <summary>A block of cells from (RowFrom, ColumnFrom) to (RowTo, ColumnTo); equal when the bounds are.</summary>
    Public Class XLCellRange
        Public Property RowFrom As Integer
        Public Property RowTo As Integer
        Public Property ColumnFrom As Integer
        Public Property ColumnTo As Integer
        Public Sub New(rowFrom As Integer, rowTo As Integer, colFrom As Integer, colTo As Integer)
            Me.RowFrom = rowFrom
            Me.RowTo = rowTo
            ColumnFrom = colFrom
            ColumnTo = colTo
        End Sub
        Public Overrides Function Equals(obj As Object) As Boolean
            Dim o = TryCast(obj, XLCellRange)
            Return o IsNot Nothing AndAlso o.RowFrom = RowFrom AndAlso o.RowTo = RowTo AndAlso o.ColumnFrom = ColumnFrom AndAlso o.ColumnTo = ColumnTo
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return RowFrom Xor (RowTo << 8) Xor (ColumnFrom << 16) Xor (ColumnTo << 24)
        End Function
        Public Function Contains(row As Integer, col As Integer) As Boolean
            Return row >= RowFrom AndAlso row <= RowTo AndAlso col >= ColumnFrom AndAlso col <= ColumnTo
        End Function
    End Class

    Public Class XLRowCollection
        Inherits List(Of XLRow)
        Public Overloads Function Add() As XLRow
            Dim r As New XLRow()
            Add(r)
            Return r
        End Function
        Friend Sub Ensure(count As Integer)
            While Me.Count < count
                Add()
            End While
        End Sub
    End Class

    Public Class XLColumnCollection
        Inherits List(Of XLColumn)
        Public Overloads Function Add() As XLColumn
            Dim c As New XLColumn()
            Add(c)
            Return c
        End Function
        Friend Sub Ensure(count As Integer)
            While Me.Count < count
                Add()
            End While
        End Sub
    End Class

    Public Class XLSheet
        Public Property Name As String
        Public ReadOnly Property Book As C1XLBook
        Public ReadOnly Property Rows As New XLRowCollection()
        Public ReadOnly Property Columns As New XLColumnCollection()
        Public ReadOnly Property MergedCells As New List(Of XLCellRange)
        Public Property DefaultRowHeight As Integer = 300
        Public Property DefaultColumnWidth As Integer = 1440
        Public Property Visible As Boolean = True
        Friend Sub New(book As C1XLBook, name As String)
            Me.Book = book
            Me.Name = name
        End Sub
        ''' <summary>The cell at (row, col); rows and columns are added as needed.</summary>
        Default Public ReadOnly Property Item(row As Integer, col As Integer) As XLCell
            Get
                Rows.Ensure(row + 1)
                Columns.Ensure(col + 1)
                Dim cells = Rows(row).Cells
                While cells.Count <= col
                    cells.Add(Nothing)
                End While
                If cells(col) Is Nothing Then cells(col) = New XLCell()
                Return cells(col)
            End Get
        End Property
        Public Function GetCell(row As Integer, col As Integer) As XLCell
            If row >= Rows.Count OrElse col >= Rows(row).Cells.Count Then Return Nothing
            Return Rows(row).Cells(col)
        End Function
    End Class

    Public Class XLSheetCollection
        Inherits List(Of XLSheet)
        Private ReadOnly mBook As C1XLBook
        Friend Sub New(book As C1XLBook)
            mBook = book
        End Sub
        Public Overloads Function Add(name As String) As XLSheet
            Dim s As New XLSheet(mBook, name)
            Add(s)
            Return s
        End Function
        Public Overloads Function Add() As XLSheet
            Return Add("Sheet" & (Count + 1).ToString())
        End Function
        Default Public Overloads ReadOnly Property Item(name As String) As XLSheet
            Get
                Return Me.FirstOrDefault(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        Public Overloads Function IndexOf(name As String) As Integer
            Return FindIndex(Function(s) String.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    ''' <summary>The workbook. A new book holds one empty sheet, as a new Excel file does.</summary>
    Public Class C1XLBook
        Inherits System.ComponentModel.Component
        Public ReadOnly Property Sheets As XLSheetCollection
        Public Property DefaultFont As Font = New Font("Arial", 10)
        Public Property CompatibilityMode As CompatibilityMode
        Public Property Author As String

        Public Sub New()
            Sheets = New XLSheetCollection(Me)
            Sheets.Add("Sheet1")
        End Sub

        Public Sub New(container As System.ComponentModel.IContainer)
            Me.New()
            container?.Add(Me)
        End Sub

        ''' <summary>Screen pixels (96 per inch) to twips (1440 per inch), the unit of row heights and column widths.</summary>
        Public Shared Function PixelsToTwips(pixels As Double) As Integer
            Return CInt(pixels * 1440.0 / 96.0)
        End Function

        ''' <summary>Empties the book back to one empty sheet.</summary>
        Public Sub Clear()
            Sheets.Clear()
            Sheets.Add("Sheet1")
        End Sub

        ''' <summary>Writes the book: OpenXml (or a .xlsx name) as .xlsx, else the .xls format.</summary>
        Public Sub Save(fileName As String)
            Save(fileName, If(fileName.EndsWith(".xlsx", StringComparison.OrdinalIgnoreCase) OrElse CompatibilityMode = CompatibilityMode.Excel2007, FileFormat.OpenXml, FileFormat.Biff8))
        End Sub

        Public Sub Save(fileName As String, format As FileFormat)
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                Save(fs, format)
            End Using
        End Sub

        Public Sub Save(stream As Stream, format As FileFormat)
            ' In this stub, a Csv format still produces an .xls workbook, just as Default does,
            ' unlike C1Excel, which writes comma-separated text when given FileFormat.Csv.
            Dim wb As SS.IWorkbook = If(format = FileFormat.OpenXml, CType(New XSSFWorkbook(), SS.IWorkbook), New HSSFWorkbook())
            Dim styles As New Dictionary(Of XLStyle, SS.ICellStyle)
            Dim dateStyle As SS.ICellStyle = Nothing
            For Each sheet In Sheets
                Dim ws = wb.CreateSheet(sheet.Name)
                ws.DefaultRowHeightInPoints = CSng(sheet.DefaultRowHeight / 20)
                For c = 0 To sheet.Columns.Count - 1
                    Dim col = sheet.Columns(c)
                    If col.Width >= 0 Then ws.SetColumnWidth(c, Math.Min(255 * 256, CInt(col.Width / 15 / 7 * 256)))
                    If Not col.Visible Then ws.SetColumnHidden(c, True)
                Next
                For r = 0 To sheet.Rows.Count - 1
                    Dim row = sheet.Rows(r)
                    Dim xr = ws.CreateRow(r)
                    If row.Height >= 0 Then xr.HeightInPoints = CSng(row.Height / 20)
                    If Not row.Visible Then xr.ZeroHeight = True
                    For c = 0 To row.Cells.Count - 1
                        Dim cell = row.Cells(c)
                        If cell Is Nothing Then Continue For
                        Dim xc = xr.CreateCell(c)
                        ' Only the cell's Value reaches the file in this stub; XLCell.Formula is
                        ' never written, unlike C1Excel, which stores a cell's formula when
                        ' saving.
                        WriteValue(xc, cell.Value)
                        Dim st = If(cell.Style, If(row.Style, If(c < sheet.Columns.Count, sheet.Columns(c).Style, Nothing)))
                        If st IsNot Nothing Then
                            Dim xs As SS.ICellStyle = Nothing
                            If Not styles.TryGetValue(st, xs) Then
                                xs = MakeStyle(wb, st)
                                styles(st) = xs
                            End If
                            xc.CellStyle = xs
                        ElseIf TypeOf cell.Value Is Date Then
                            ' a date without a style still reads back as a date
                            If dateStyle Is Nothing Then
                                dateStyle = wb.CreateCellStyle()
                                dateStyle.DataFormat = wb.CreateDataFormat().GetFormat("yyyy-mm-dd hh:mm")
                            End If
                            xc.CellStyle = dateStyle
                        End If
                    Next
                Next
                For Each m In sheet.MergedCells
                    If m.RowTo > m.RowFrom OrElse m.ColumnTo > m.ColumnFrom Then ws.AddMergedRegion(New NPOI.SS.Util.CellRangeAddress(m.RowFrom, m.RowTo, m.ColumnFrom, m.ColumnTo))
                Next
            Next
            If Sheets.Count = 0 Then wb.CreateSheet("Sheet1")
            wb.Write(stream, True)
        End Sub

        Private Shared Sub WriteValue(xc As SS.ICell, v As Object)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return
            If TypeOf v Is Boolean Then
                xc.SetCellValue(CBool(v))
            ElseIf TypeOf v Is Date Then
                xc.SetCellValue(CDate(v))
            ElseIf TypeOf v Is String Then
                xc.SetCellValue(CStr(v))
            ElseIf IsNumeric(v) Then
                xc.SetCellValue(Convert.ToDouble(v))
            Else
                xc.SetCellValue(v.ToString())
            End If
        End Sub

        Private Shared Function ColorIndex(wb As SS.IWorkbook, c As Color) As Short
            Dim h = TryCast(wb, HSSFWorkbook)
            If h Is Nothing Then Return NPOI.HSSF.Util.HSSFColor.Automatic.Index
            Dim pc = h.GetCustomPalette().FindSimilarColor(c.R, c.G, c.B)
            Return If(pc Is Nothing, NPOI.HSSF.Util.HSSFColor.Automatic.Index, pc.Indexed)
        End Function

        Private Shared Function Line(s As XLLineStyleEnum) As SS.BorderStyle
            Select Case s
                Case XLLineStyleEnum.Thin : Return SS.BorderStyle.Thin
                Case XLLineStyleEnum.Medium : Return SS.BorderStyle.Medium
                Case XLLineStyleEnum.Dashed : Return SS.BorderStyle.Dashed
                Case XLLineStyleEnum.Dotted : Return SS.BorderStyle.Dotted
                Case XLLineStyleEnum.Thick : Return SS.BorderStyle.Thick
                Case XLLineStyleEnum.Double : Return SS.BorderStyle.Double
                Case XLLineStyleEnum.Hair : Return SS.BorderStyle.Hair
                Case Else : Return SS.BorderStyle.None
            End Select
        End Function

        Private Shared Function MakeStyle(wb As SS.IWorkbook, st As XLStyle) As SS.ICellStyle
            Dim xs = wb.CreateCellStyle()
            If st.Font IsNot Nothing OrElse Not st.ForeColor.IsEmpty Then
                Dim f = wb.CreateFont()
                If st.Font IsNot Nothing Then
                    f.FontName = st.Font.Name
                    f.FontHeightInPoints = st.Font.SizeInPoints
                    f.IsBold = st.Font.Bold
                    f.IsItalic = st.Font.Italic
                    If st.Font.Underline Then f.Underline = SS.FontUnderlineType.Single
                End If
                If Not st.ForeColor.IsEmpty Then
                    If TypeOf f Is XSSFFont Then
                        DirectCast(f, XSSFFont).SetColor(New XSSFColor(New Byte() {st.ForeColor.R, st.ForeColor.G, st.ForeColor.B}))
                    Else
                        f.Color = ColorIndex(wb, st.ForeColor)
                    End If
                End If
                xs.SetFont(f)
            End If
            If Not st.BackColor.IsEmpty Then
                If TypeOf xs Is XSSFCellStyle Then
                    DirectCast(xs, XSSFCellStyle).SetFillForegroundColor(New XSSFColor(New Byte() {st.BackColor.R, st.BackColor.G, st.BackColor.B}))
                Else
                    xs.FillForegroundColor = ColorIndex(wb, st.BackColor)
                End If
                xs.FillPattern = SS.FillPattern.SolidForeground
            End If
            xs.BorderLeft = Line(st.BorderLeft)
            xs.BorderRight = Line(st.BorderRight)
            xs.BorderTop = Line(st.BorderTop)
            xs.BorderBottom = Line(st.BorderBottom)
            If Not st.BorderColorLeft.IsEmpty Then xs.LeftBorderColor = ColorIndex(wb, st.BorderColorLeft)
            If Not st.BorderColorRight.IsEmpty Then xs.RightBorderColor = ColorIndex(wb, st.BorderColorRight)
            If Not st.BorderColorTop.IsEmpty Then xs.TopBorderColor = ColorIndex(wb, st.BorderColorTop)
            If Not st.BorderColorBottom.IsEmpty Then xs.BottomBorderColor = ColorIndex(wb, st.BorderColorBottom)
            xs.WrapText = st.WordWrap
            If Not String.IsNullOrEmpty(st.Format) Then xs.DataFormat = wb.CreateDataFormat().GetFormat(st.Format)
            If st.Rotation <> 0 Then xs.Rotation = CShort(If(st.Rotation > 90, 90 - st.Rotation, st.Rotation))
            Select Case st.AlignHorz
                Case XLAlignHorzEnum.Left : xs.Alignment = SS.HorizontalAlignment.Left
                Case XLAlignHorzEnum.Center : xs.Alignment = SS.HorizontalAlignment.Center
                Case XLAlignHorzEnum.Right : xs.Alignment = SS.HorizontalAlignment.Right
                Case XLAlignHorzEnum.Fill : xs.Alignment = SS.HorizontalAlignment.Fill
                Case XLAlignHorzEnum.Justify : xs.Alignment = SS.HorizontalAlignment.Justify
                Case Else : xs.Alignment = SS.HorizontalAlignment.General
            End Select
            Select Case st.AlignVert
                Case XLAlignVertEnum.Top : xs.VerticalAlignment = SS.VerticalAlignment.Top
                Case XLAlignVertEnum.Center : xs.VerticalAlignment = SS.VerticalAlignment.Center
                Case XLAlignVertEnum.Justify : xs.VerticalAlignment = SS.VerticalAlignment.Justify
                Case Else : xs.VerticalAlignment = SS.VerticalAlignment.Bottom
            End Select
            Return xs
        End Function

        ''' <summary>Reads a workbook (.xls or .xlsx): sheets, cell values, number formats, sizes and merged cells.</summary>
        Public Sub Load(fileName As String)
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                Load(fs)
            End Using
        End Sub

        Public Sub Load(stream As Stream)
            Dim wb = SS.WorkbookFactory.Create(stream)
            Sheets.Clear()
            For i = 0 To wb.NumberOfSheets - 1
                Dim ws = wb.GetSheetAt(i)
                Dim sheet = Sheets.Add(ws.SheetName)
                sheet.DefaultRowHeight = CInt(ws.DefaultRowHeightInPoints * 20)
                For r = 0 To ws.LastRowNum
                    Dim xr = ws.GetRow(r)
                    sheet.Rows.Ensure(r + 1)
                    If xr Is Nothing Then Continue For
                    sheet.Rows(r).Height = CInt(xr.HeightInPoints * 20)
                    sheet.Rows(r).Visible = Not xr.ZeroHeight
                    For c = 0 To xr.LastCellNum - 1
                        Dim xc = xr.GetCell(c)
                        If xc Is Nothing Then Continue For
                        Dim cell = sheet(r, c)
                        ' For a formula cell this stub keeps only the cached result as Value and
                        ' leaves Formula empty, unlike C1Excel, which reads the formula back into
                        ' XLCell.Formula.
                        cell.Value = ReadValue(xc)
                        Dim fmt = xc.CellStyle?.GetDataFormatString()
                        ' This stub reads back only the number format of a cell's style, dropping
                        ' font, colors, borders and alignment, unlike C1Excel, which loads the
                        ' full cell style.
                        If Not String.IsNullOrEmpty(fmt) AndAlso fmt <> "General" Then cell.Style = New XLStyle(Me) With {.Format = fmt}
                    Next
                Next
                For c = 0 To sheet.Columns.Count - 1
                    sheet.Columns(c).Width = CInt(ws.GetColumnWidth(c) / 256.0 * 7 * 15)
                    sheet.Columns(c).Visible = Not ws.IsColumnHidden(c)
                Next
                For m = 0 To ws.NumMergedRegions - 1
                    Dim a = ws.GetMergedRegion(m)
                    sheet.MergedCells.Add(New XLCellRange(a.FirstRow, a.LastRow, a.FirstColumn, a.LastColumn))
                Next
            Next
        End Sub

        Private Shared Function ReadValue(xc As SS.ICell) As Object
            Dim t = If(xc.CellType = SS.CellType.Formula, xc.CachedFormulaResultType, xc.CellType)
            Select Case t
                Case SS.CellType.Numeric
                    If SS.DateUtil.IsCellDateFormatted(xc) Then Return SS.DateUtil.GetJavaDate(xc.NumericCellValue)
                    Return xc.NumericCellValue
                Case SS.CellType.Boolean : Return xc.BooleanCellValue
                Case SS.CellType.String : Return xc.StringCellValue
                Case Else : Return Nothing
            End Select
        End Function
    End Class

End Namespace
