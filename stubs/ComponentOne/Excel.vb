' Stand-in for ComponentOne Excel (C1.C1Excel) (not available from any registry): only the members
' the program calls, written from its callers. The workbook lives in memory; Save and Load go through
' NPOI (HSSF for .xls, XSSF for .xlsx). Widths and heights are in twips (1 pixel = 15 twips at 96 dpi).

Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports System.Text.RegularExpressions
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

Namespace C1.C1Excel

    Public Enum XLAlignHorzEnum
        General = 0
        Left = 1
        Center = 2
        Right = 3
    End Enum

    Public Enum XLAlignVertEnum
        Top = 0
        Center = 1
        Bottom = 2
    End Enum

    ''' <summary>A workbook: a list of sheets, saved to and loaded from .xls/.xlsx.</summary>
    Public Class C1XLBook
        Inherits Component

        Public Sub New()
            Clear()
        End Sub

        Public ReadOnly Property Sheets As New XLSheetCollection()

        Public Property DefaultFont As Font = New Font("Arial", 10)

        ''' <summary>Leaves one empty sheet, "Sheet1", selected.</summary>
        Public Sub Clear()
            Sheets.Clear()
            Sheets.Add(New XLSheet(Me, "Sheet1"))
            Sheets.SelectedIndex = 0
        End Sub

        Public Shared Function PixelsToTwips(pixels As Double) As Integer
            Return CInt(Math.Round(pixels * 15))
        End Function

        Public Shared Function TwipsToPixels(twips As Double) As Integer
            Return CInt(Math.Round(twips / 15))
        End Function

        Private Shared Function IsXlsx(fileName As String) As Boolean
            Return String.Equals(Path.GetExtension(fileName), ".xlsx", StringComparison.OrdinalIgnoreCase)
        End Function

        ' Column widths: NPOI counts 1/256 of a character, one character being 7 pixels.
        Private Shared Function TwipsToColumnUnits(twips As Integer) As Double
            Return Math.Round(twips / 15.0 / 7.0 * 256.0)
        End Function

        Private Shared Function ColumnUnitsToTwips(units As Double) As Integer
            Return CInt(Math.Round(units / 256.0 * 7.0 * 15.0))
        End Function

        ''' <summary>Writes every sheet to fileName: .xlsx as Office Open XML, anything else as .xls (BIFF8).</summary>
        Public Sub Save(fileName As String)
            Dim wb As IWorkbook
            If IsXlsx(fileName) Then wb = New XSSFWorkbook() Else wb = New HSSFWorkbook()
            Dim styles As New Dictionary(Of Object, ICellStyle)
            For Each xs As XLSheet In Sheets
                Dim sh As ISheet = wb.CreateSheet(xs.Name)
                sh.DefaultRowHeight = CShort(xs.DefaultRowHeight)
                For c As Integer = 0 To xs.Columns.Count - 1
                    Dim col As XLColumn = xs.Columns(c)
                    If col.Width >= 0 Then sh.SetColumnWidth(c, TwipsToColumnUnits(col.Width))
                    If Not col.Visible Then sh.SetColumnHidden(c, True)
                    If col.Style IsNot Nothing Then sh.SetDefaultColumnStyle(c, GetCellStyle(wb, col.Style, styles))
                Next
                For r As Integer = 0 To xs.Rows.Count - 1
                    Dim xr As XLRow = xs.Rows(r)
                    Dim row As IRow = Nothing
                    For c As Integer = 0 To xs.Columns.Count - 1
                        Dim cell As XLCell = xs.GetCell(r, c)
                        If cell Is Nothing OrElse (cell.Value Is Nothing AndAlso cell.Style Is Nothing) Then Continue For
                        If row Is Nothing Then row = sh.CreateRow(r)
                        Dim nc As ICell = row.CreateCell(c)
                        SetCellValue(nc, cell.Value)
                        If TypeOf cell.Value Is DateTime AndAlso (cell.Style Is Nothing OrElse cell.Style.Format = "") Then
                            ' a date needs a date format, or Excel shows the day number
                            nc.CellStyle = GetCellStyle(wb, cell.Style, styles, "dd/mm/yyyy")
                        ElseIf cell.Style IsNot Nothing Then
                            nc.CellStyle = GetCellStyle(wb, cell.Style, styles)
                        End If
                    Next
                    If xr.Height >= 0 OrElse Not xr.Visible OrElse xr.Style IsNot Nothing Then
                        If row Is Nothing Then row = sh.CreateRow(r)
                        If xr.Height >= 0 Then row.Height = CShort(xr.Height)
                        If Not xr.Visible Then row.ZeroHeight = True
                        If xr.Style IsNot Nothing Then row.RowStyle = GetCellStyle(wb, xr.Style, styles)
                    End If
                Next
            Next
            If wb.NumberOfSheets > 0 Then
                Dim sel As Integer = Math.Max(0, Math.Min(Sheets.SelectedIndex, wb.NumberOfSheets - 1))
                wb.SetActiveSheet(sel)
                wb.SetSelectedTab(sel)
            End If
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                wb.Write(fs)
            End Using
            wb.Close()
        End Sub

        Private Shared Sub SetCellValue(nc As ICell, v As Object)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Exit Sub
            Select Case Type.GetTypeCode(v.GetType())
                Case TypeCode.String, TypeCode.Char
                    nc.SetCellValue(v.ToString())
                Case TypeCode.Boolean
                    nc.SetCellValue(CBool(v))
                Case TypeCode.DateTime
                    nc.SetCellValue(CDate(v))
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    nc.SetCellValue(Convert.ToDouble(v, CultureInfo.InvariantCulture))
                Case Else
                    nc.SetCellValue(v.ToString())
            End Select
        End Sub

        Private Shared Function GetCellStyle(wb As IWorkbook, xs As XLStyle, cache As Dictionary(Of Object, ICellStyle), Optional dateFormat As String = Nothing) As ICellStyle
            Dim cs As ICellStyle = Nothing
            Dim cacheKey As Object = If(dateFormat Is Nothing, CObj(xs), Tuple.Create(xs, dateFormat))
            If cache.TryGetValue(cacheKey, cs) Then Return cs
            If xs Is Nothing Then xs = New XLStyle(Nothing)
            cs = wb.CreateCellStyle()
            If xs.Font IsNot Nothing OrElse xs.ForeColor <> Color.Transparent Then
                Dim f As IFont = wb.CreateFont()
                Dim src As Font = If(xs.Font, xs.Book.DefaultFont)
                ' OriginalFontName keeps the name asked for ("Arial"), not the face substituted here
                f.FontName = If(String.IsNullOrEmpty(src.OriginalFontName), src.Name, src.OriginalFontName)
                f.FontHeightInPoints = src.SizeInPoints
                f.IsBold = src.Bold
                f.IsItalic = src.Italic
                f.IsStrikeout = src.Strikeout
                If src.Underline Then f.Underline = FontUnderlineType.Single
                If xs.ForeColor <> Color.Transparent Then
                    If TypeOf f Is XSSFFont Then
                        DirectCast(f, XSSFFont).SetColor(New XSSFColor(New Byte() {xs.ForeColor.R, xs.ForeColor.G, xs.ForeColor.B}))
                    Else
                        f.Color = DirectCast(wb, HSSFWorkbook).GetCustomPalette().FindSimilarColor(xs.ForeColor.R, xs.ForeColor.G, xs.ForeColor.B).Indexed
                    End If
                End If
                cs.SetFont(f)
            End If
            If xs.BackColor <> Color.Transparent Then
                If TypeOf cs Is XSSFCellStyle Then
                    DirectCast(cs, XSSFCellStyle).SetFillForegroundColor(New XSSFColor(New Byte() {xs.BackColor.R, xs.BackColor.G, xs.BackColor.B}))
                Else
                    cs.FillForegroundColor = DirectCast(wb, HSSFWorkbook).GetCustomPalette().FindSimilarColor(xs.BackColor.R, xs.BackColor.G, xs.BackColor.B).Indexed
                End If
                cs.FillPattern = FillPattern.SolidForeground
            End If
            Select Case xs.AlignHorz
                Case XLAlignHorzEnum.Left : cs.Alignment = HorizontalAlignment.Left
                Case XLAlignHorzEnum.Center : cs.Alignment = HorizontalAlignment.Center
                Case XLAlignHorzEnum.Right : cs.Alignment = HorizontalAlignment.Right
                Case Else : cs.Alignment = HorizontalAlignment.General
            End Select
            Select Case xs.AlignVert
                Case XLAlignVertEnum.Top : cs.VerticalAlignment = VerticalAlignment.Top
                Case XLAlignVertEnum.Center : cs.VerticalAlignment = VerticalAlignment.Center
                Case Else : cs.VerticalAlignment = VerticalAlignment.Bottom
            End Select
            cs.WrapText = xs.WordWrap
            If xs.Rotation <> 0 Then cs.Rotation = CShort(xs.Rotation)
            Dim fmt As String = If(dateFormat, xs.Format)
            If Not String.IsNullOrEmpty(fmt) Then cs.DataFormat = wb.CreateDataFormat().GetFormat(fmt)
            cache.Add(cacheKey, cs)
            Return cs
        End Function

        ''' <summary>Replaces the sheets with those of an .xls or .xlsx file (the format is read from the file).</summary>
        Public Sub Load(fileName As String)
            Dim wb As IWorkbook
            Using fs As New FileStream(fileName, FileMode.Open, FileAccess.Read)
                wb = WorkbookFactory.Create(fs)
            End Using
            Sheets.Clear()
            Dim styles As New Dictionary(Of Short, XLStyle)
            If wb.NumberOfFonts > 0 Then
                Dim f0 As IFont = wb.GetFontAt(0)
                DefaultFont = New Font(f0.FontName, CSng(f0.FontHeightInPoints))
            End If
            For i As Integer = 0 To wb.NumberOfSheets - 1
                Dim sh As ISheet = wb.GetSheetAt(i)
                Dim xs As New XLSheet(Me, sh.SheetName)
                Sheets.Add(xs)
                xs.DefaultRowHeight = sh.DefaultRowHeight
                xs.DefaultColumnWidth = ColumnUnitsToTwips(sh.DefaultColumnWidth * 256)
                Dim lastCol As Integer = -1
                For r As Integer = 0 To sh.LastRowNum
                    Dim row As IRow = sh.GetRow(r)
                    If row Is Nothing Then Continue For
                    Dim xr As XLRow = xs.Rows(r)
                    xr.Height = row.Height
                    xr.Visible = Not row.ZeroHeight
                    If row.IsFormatted AndAlso row.RowStyle IsNot Nothing Then xr.Style = GetXLStyle(wb, row.RowStyle, styles)
                    For Each nc As ICell In row.Cells
                        Dim cell As XLCell = xs(r, nc.ColumnIndex)
                        cell.Value = GetCellValue(nc)
                        If IsSetStyle(wb, nc.CellStyle) Then cell.Style = GetXLStyle(wb, nc.CellStyle, styles)
                        lastCol = Math.Max(lastCol, nc.ColumnIndex)
                    Next
                Next
                For c As Integer = 0 To lastCol
                    Dim col As XLColumn = xs.Columns(c)
                    col.Width = ColumnUnitsToTwips(sh.GetColumnWidth(c))
                    col.Visible = Not sh.IsColumnHidden(c)
                    Dim cs As ICellStyle = sh.GetColumnStyle(c)
                    If IsSetStyle(wb, cs) Then col.Style = GetXLStyle(wb, cs, styles)
                Next
            Next
            If Sheets.Count = 0 Then Sheets.Add(New XLSheet(Me, "Sheet1"))
            Sheets.SelectedIndex = Math.Min(wb.ActiveSheetIndex, Sheets.Count - 1)
            wb.Close()
        End Sub

        ' Index 0 (.xlsx) or 15 (.xls) is the workbook's default cell format: no style set.
        Private Shared Function IsSetStyle(wb As IWorkbook, cs As ICellStyle) As Boolean
            Return cs IsNot Nothing AndAlso cs.Index <> 0 AndAlso Not (TypeOf wb Is HSSFWorkbook AndAlso cs.Index = 15)
        End Function

        Private Shared Function GetCellValue(nc As ICell) As Object
            Dim t As CellType = nc.CellType
            ' Formula cells load only as their cached result and the formula is dropped, unlike
            ' C1Excel, which keeps it in XLCell.Formula.
            If t = CellType.Formula Then t = nc.CachedFormulaResultType
            Select Case t
                Case CellType.String
                    Return nc.StringCellValue
                Case CellType.Boolean
                    Return nc.BooleanCellValue
                Case CellType.Numeric
                    If DateUtil.IsCellDateFormatted(nc) Then Return nc.DateCellValue
                    Return nc.NumericCellValue
                Case Else
                    Return Nothing
            End Select
        End Function

        Private Function GetXLStyle(wb As IWorkbook, cs As ICellStyle, cache As Dictionary(Of Short, XLStyle)) As XLStyle
            Dim xs As XLStyle = Nothing
            If cache.TryGetValue(cs.Index, xs) Then Return xs
            xs = New XLStyle(Me)
            Dim f As IFont = cs.GetFont(wb)
            If f IsNot Nothing Then
                Dim fs As FontStyle = FontStyle.Regular
                If f.IsBold Then fs = fs Or FontStyle.Bold
                If f.IsItalic Then fs = fs Or FontStyle.Italic
                If f.IsStrikeout Then fs = fs Or FontStyle.Strikeout
                If f.Underline <> FontUnderlineType.None Then fs = fs Or FontStyle.Underline
                xs.Font = New Font(f.FontName, CSng(f.FontHeightInPoints), fs)
                Dim rgb As Byte() = Nothing
                If TypeOf f Is XSSFFont Then
                    Dim xc As XSSFColor = DirectCast(f, XSSFFont).GetXSSFColor()
                    If xc IsNot Nothing Then rgb = xc.RGB
                ElseIf f.Color <> 0 AndAlso f.Color <> Short.MaxValue Then ' 0x7FFF = automatic colour
                    Dim hc = DirectCast(f, HSSFFont).GetHSSFColor(DirectCast(wb, HSSFWorkbook))
                    If hc IsNot Nothing Then rgb = hc.RGB
                End If
                If rgb IsNot Nothing AndAlso rgb.Length >= 3 Then xs.ForeColor = Color.FromArgb(rgb(0), rgb(1), rgb(2))
            End If
            If cs.FillPattern = FillPattern.SolidForeground AndAlso cs.FillForegroundColorColor IsNot Nothing Then
                Dim rgb As Byte() = cs.FillForegroundColorColor.RGB
                If rgb IsNot Nothing AndAlso rgb.Length >= 3 Then xs.BackColor = Color.FromArgb(rgb(0), rgb(1), rgb(2))
            End If
            Select Case cs.Alignment
                Case HorizontalAlignment.Left : xs.AlignHorz = XLAlignHorzEnum.Left
                Case HorizontalAlignment.Center, HorizontalAlignment.CenterSelection : xs.AlignHorz = XLAlignHorzEnum.Center
                Case HorizontalAlignment.Right : xs.AlignHorz = XLAlignHorzEnum.Right
                Case Else : xs.AlignHorz = XLAlignHorzEnum.General
            End Select
            Select Case cs.VerticalAlignment
                Case VerticalAlignment.Top : xs.AlignVert = XLAlignVertEnum.Top
                Case VerticalAlignment.Center : xs.AlignVert = XLAlignVertEnum.Center
                Case Else : xs.AlignVert = XLAlignVertEnum.Bottom
            End Select
            xs.WordWrap = cs.WrapText
            xs.Rotation = cs.Rotation
            Dim fmt As String = cs.GetDataFormatString()
            If fmt IsNot Nothing AndAlso fmt <> "General" Then xs.Format = fmt
            cache.Add(cs.Index, xs)
            Return xs
        End Function

    End Class

    ''' <summary>The sheets of a book and the selected (active) one.</summary>
    Public Class XLSheetCollection
        Inherits List(Of XLSheet)

        Public Property SelectedIndex As Integer
    End Class

    ''' <summary>
    ''' One worksheet. sheet(row, col) returns the cell, creating it (and growing Rows/Columns) when it
    ''' does not exist yet; GetCell returns Nothing instead.
    ''' </summary>
    Public Class XLSheet

        Private ReadOnly _cells As New Dictionary(Of Long, XLCell)

        Friend Sub New(book As C1XLBook, sheetName As String)
            Me.Book = book
            Name = sheetName
            DefaultRowHeight = 255
            DefaultColumnWidth = 960
        End Sub

        Public Property Name As String

        Public ReadOnly Property Book As C1XLBook

        ''' <summary>Default row height in twips.</summary>
        Public Property DefaultRowHeight As Integer

        ''' <summary>Default column width in twips.</summary>
        Public Property DefaultColumnWidth As Integer

        Public ReadOnly Property Rows As New XLItems(Of XLRow)()
        Public ReadOnly Property Columns As New XLItems(Of XLColumn)()

        Private Function Key(row As Integer, col As Integer) As Long
            Return CLng(row) * 65536L + col
        End Function

        Default Public ReadOnly Property Item(row As Integer, col As Integer) As XLCell
            Get
                Dim cell As XLCell = Nothing
                If Not _cells.TryGetValue(Key(row, col), cell) Then
                    cell = New XLCell()
                    _cells.Add(Key(row, col), cell)
                    Rows.EnsureCount(row + 1)
                    Columns.EnsureCount(col + 1)
                End If
                Return cell
            End Get
        End Property

        Public Function GetCell(row As Integer, col As Integer) As XLCell
            Dim cell As XLCell = Nothing
            _cells.TryGetValue(Key(row, col), cell)
            Return cell
        End Function
    End Class

    ''' <summary>
    ''' Holds only Value and Style, with no Formula, so Save writes plain values. C1Excel's XLCell
    ''' also carries a Formula.
    ''' </summary>
    Public Class XLCell
        Public Property Value As Object
        Public Property Style As XLStyle
    End Class

    Public Class XLRow
        ''' <summary>Height in twips; -1 when not set (the sheet's default applies).</summary>
        Public Property Height As Integer = -1
        Public Property Visible As Boolean = True
        Public Property Style As XLStyle
    End Class

    Public Class XLColumn
        ''' <summary>Width in twips; -1 when not set (the sheet's default applies).</summary>
        Public Property Width As Integer = -1
        Public Property Visible As Boolean = True
        Public Property Style As XLStyle
    End Class

    ''' <summary>The rows or columns of a sheet: Item(i) creates those up to i when they do not exist yet.</summary>
    Public Class XLItems(Of T As New)
        Private ReadOnly _items As New List(Of T)

        Friend Sub EnsureCount(n As Integer)
            While _items.Count < n
                _items.Add(New T())
            End While
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As T
            Get
                EnsureCount(index + 1)
                Return _items(index)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Cell formatting. Colors left Transparent and Font left Nothing mean "not set". Format holds an
    ''' Excel number format ("" = General).
    ''' </summary>
    Public Class XLStyle

        Public Sub New(book As C1XLBook)
            Me.Book = book
        End Sub

        Friend ReadOnly Property Book As C1XLBook

        Public Property Font As Font
        Public Property ForeColor As Color = Color.Transparent
        Public Property BackColor As Color = Color.Transparent
        Public Property AlignHorz As XLAlignHorzEnum = XLAlignHorzEnum.General
        Public Property AlignVert As XLAlignVertEnum = XLAlignVertEnum.Bottom
        Public Property Format As String = ""
        Public Property WordWrap As Boolean
        Public Property Rotation As Integer

        ''' <summary>Turns an Excel number format into a .NET custom format ("General" gives ""): colour and
        ''' locale codes go, "_x" and "*x" become a space; in dates months become M (but minutes, after hours
        ''' or before seconds, stay m), hours H and AM/PM tt.</summary>
        Public Shared Function FormatXLToDotNet(fmt As String) As String
            If String.IsNullOrEmpty(fmt) OrElse String.Equals(fmt, "General", StringComparison.OrdinalIgnoreCase) Then Return ""
            fmt = Regex.Replace(Regex.Replace(fmt, "\[[^\]]*\]", ""), "[_*].", " ")
            If Not Regex.IsMatch(fmt, "[dyhs]", RegexOptions.IgnoreCase) Then Return fmt
            fmt = Regex.Replace(fmt, "AM/PM", "tt", RegexOptions.IgnoreCase)
            fmt = Regex.Replace(fmt, "(?<!h[^dmy]*|m)m{1,2}(?![^dmy]*s|m)|m{3,}", Function(m) m.Value.ToUpper(), RegexOptions.IgnoreCase)
            Return Regex.Replace(fmt, "[hH]", "H").Replace("D", "d").Replace("Y", "y").Replace("S", "s")
        End Function

        ''' <summary>Turns a .NET custom format into an Excel number format: months M and hours H become m and h.</summary>
        Public Shared Function FormatDotNetToXL(fmt As String) As String
            If String.IsNullOrEmpty(fmt) Then Return ""
            Return fmt.Replace("M"c, "m"c).Replace("H"c, "h"c).Replace("tt", "AM/PM")
        End Function
    End Class

End Namespace
