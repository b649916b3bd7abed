' Stand-in for ComponentOne FlexReport / FlexViewer / C1Document.Export (not available from any
' registry): only the members the program calls, written from its callers. No report designer is
' rebuilt: a .flxr file here is a small XML file (see C1FlexReport.Load) naming, per report, a title,
' the columns of the bound table and the fields the program looks up (sub-reports, RTF notes, logos).
' Render lays the bound rows and the sub-reports' rows out as A4 landscape pages: a title, then
' tables of the rows' values, and the notes as plain text. PdfFilter writes those pages with PDFsharp,
' C1FlexViewer draws them on screen and prints them.

Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Xml.Linq
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace C1.Win.FlexReport

    ''' <summary>
    ''' A report loaded from a .flxr file. The file looks like:
    ''' <code>
    ''' &lt;Reports&gt;
    '''   &lt;Report Name="TABLE_CABLE Report" Title="Cable table"&gt;
    '''     &lt;Subreport Name="Field101" Title="Document"&gt;
    '''       &lt;Field Name="LogoDA_Pag1" Text="[logo DA]" Visible="True"/&gt;
    '''       &lt;Detail&gt;&lt;Column Name="REVISION_NUMBER" Caption="Rev."/&gt;&lt;/Detail&gt;
    '''     &lt;/Subreport&gt;
    '''     &lt;Rtf Name="FieldNOTE" Title="Notes"/&gt;
    '''     &lt;Detail Title="Cables"&gt;&lt;Column Name="CABLE_NAME" Caption="Cable"/&gt;&lt;/Detail&gt;
    '''   &lt;/Report&gt;
    ''' &lt;/Reports&gt;
    ''' </code>
    ''' The children of a Report (or Subreport) are shown in file order: a Field as its Text, a Subreport
    ''' as its title and its own children, an Rtf field as its title and its text, a Detail as a table
    ''' of the bound rows (the listed columns, or every column but ID and ID_TIMESTAMP when none is
    ''' listed). Hidden fields (Visible = False) and sub-reports without data are left out.
    ''' </summary>
    Public Class C1FlexReport
        Inherits Component

        Private ReadOnly _dataSource As New ReportDataSource()
        Private ReadOnly _fields As New FieldCollection()
        Private _loaded As Boolean
        Private _pages As New List(Of ReportPage)

        Friend Title As String = ""
        ' Fields in file order; Nothing marks the place of the Detail table.
        Friend ReadOnly Items As New List(Of Field)
        Friend HasDetail As Boolean
        Friend DetailTitle As String = ""
        Friend ReadOnly Columns As New List(Of KeyValuePair(Of String, String))

        Public ReadOnly Property DataSource As ReportDataSource
            Get
                Return _dataSource
            End Get
        End Property

        Public ReadOnly Property Fields As FieldCollection
            Get
                Return _fields
            End Get
        End Property

        ''' <summary>The .flxr text of the report (the Reports XML); read when nothing was loaded from a file.</summary>
        Public Property ReportDefinition As String

        Public Property ReportName As String

        ''' <summary>Reads the report named reportName from a .flxr file.</summary>
        Public Sub Load(fileName As String, reportName As String)
            Dim text As String = File.ReadAllText(fileName)
            LoadDefinition(text, reportName, fileName)
            ReportDefinition = text
            Me.ReportName = reportName
        End Sub

        Private Sub LoadDefinition(text As String, name As String, source As String)
            Dim doc As XDocument = XDocument.Parse(text)
            Dim found As XElement = Nothing
            For Each r As XElement In doc.Root.Elements("Report")
                If String.Equals(CStr(r.Attribute("Name")), name, StringComparison.OrdinalIgnoreCase) Then
                    found = r
                    Exit For
                End If
            Next
            If found Is Nothing Then Throw New ArgumentException("Report '" & name & "' not found in " & source & ".")
            Parse(found)
            _loaded = True
        End Sub

        Private Sub Parse(el As XElement)
            Title = If(CStr(el.Attribute("Title")), "")
            Items.Clear()
            _fields.Clear()
            Columns.Clear()
            HasDetail = False
            For Each child As XElement In el.Elements()
                Dim f As Field = Nothing
                Select Case child.Name.LocalName
                    Case "Detail"
                        HasDetail = True
                        DetailTitle = If(CStr(child.Attribute("Title")), "")
                        For Each c As XElement In child.Elements("Column")
                            Dim colName As String = CStr(c.Attribute("Name"))
                            Columns.Add(New KeyValuePair(Of String, String)(colName, If(CStr(c.Attribute("Caption")), colName)))
                        Next
                        Items.Add(Nothing)
                    Case "Subreport"
                        Dim sf As New SubreportField()
                        sf.Subreport = New C1FlexReport()
                        sf.Subreport.Parse(child)
                        sf.Subreport._loaded = True
                        f = sf
                    Case "Rtf"
                        f = New RtfField()
                    Case "Field"
                        f = New Field()
                End Select
                If f IsNot Nothing Then
                    f.Name = CStr(child.Attribute("Name"))
                    f.Title = If(CStr(child.Attribute("Title")), "")
                    If child.Attribute("Text") IsNot Nothing Then f.Text = CStr(child.Attribute("Text"))
                    If child.Attribute("Visible") IsNot Nothing Then f.Visible = CBool(child.Attribute("Visible"))
                    Items.Add(f)
                    _fields.Add(f)
                End If
            Next
        End Sub

        ''' <summary>Lays the report out as pages (the data as it is bound now).</summary>
        Public Sub Render()
            If Not _loaded AndAlso Not String.IsNullOrEmpty(ReportDefinition) AndAlso ReportDefinition.TrimStart().StartsWith("<") Then
                LoadDefinition(ReportDefinition, ReportName, "the report definition")
            End If
            _pages = ReportLayout.Build(Me)
        End Sub

        Friend ReadOnly Property Pages As List(Of ReportPage)
            Get
                Return _pages
            End Get
        End Property

        ''' <summary>Renders the report and writes it through the filter (a PdfFilter writes a PDF file).</summary>
        Public Sub RenderToFilter(filter As C1.Win.C1Document.Export.PdfFilter)
            Render()
            filter.Export(_pages)
        End Sub
    End Class

    ''' <summary>The data a report shows: Recordset is a DataTable, a DataView or a DataSet (its first table).</summary>
    Public Class ReportDataSource
        Public Property Recordset As Object

        Friend Function GetView() As DataView
            If TypeOf Recordset Is DataView Then Return DirectCast(Recordset, DataView)
            If TypeOf Recordset Is DataTable Then Return DirectCast(Recordset, DataTable).DefaultView
            If TypeOf Recordset Is DataSet AndAlso DirectCast(Recordset, DataSet).Tables.Count > 0 Then Return DirectCast(Recordset, DataSet).Tables(0).DefaultView
            Return Nothing
        End Function
    End Class

    Public Class FieldCollection
        Private ReadOnly _items As New List(Of Field)

        Friend Sub Add(f As Field)
            _items.Add(f)
        End Sub

        Friend Sub Clear()
            _items.Clear()
        End Sub

        ''' <summary>The field with that name; a name the report does not hold is an error.</summary>
        Default Public ReadOnly Property Item(name As String) As Field
            Get
                Dim f As Field = _items.Find(Function(x) String.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase))
                If f Is Nothing Then Throw New ArgumentException("The report has no field named '" & name & "'.")
                Return f
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property
    End Class

    ''' <summary>A plain field: its Text is printed where it stands, when Visible.</summary>
    Public Class Field
        Public Property Name As String
        Public Property Text As String = ""
        Public Property Visible As Boolean = True
        Friend Title As String = ""
    End Class

    ''' <summary>A field showing another report (its own DataSource and Fields).</summary>
    Public Class SubreportField
        Inherits Field
        Public Property Subreport As C1FlexReport
    End Class

    ''' <summary>A field whose Text is RTF; it is printed as plain text.</summary>
    Public Class RtfField
        Inherits Field
    End Class

    ' ---- pages -------------------------------------------------------------------------------

    Friend Enum ReportItemKind
        Text
        Line
        Fill
    End Enum

    ''' <summary>One thing drawn on a page; coordinates and sizes in points from the top-left corner.</summary>
    Friend Class ReportItem
        Public Kind As ReportItemKind
        Public X As Single, Y As Single, W As Single, H As Single
        Public Text As String
        Public Size As Single
        Public Bold As Boolean
    End Class

    Friend Class ReportPage
        Public Width As Single = 842
        Public Height As Single = 595
        Public ReadOnly Items As New List(Of ReportItem)

        ''' <summary>Draws the page on g, whose world unit must be one point.</summary>
        Public Sub Draw(g As Graphics)
            g.FillRectangle(Brushes.White, 0, 0, Width, Height)
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            For Each it As ReportItem In Items
                Select Case it.Kind
                    Case ReportItemKind.Fill
                        g.FillRectangle(Brushes.Gainsboro, it.X, it.Y, it.W, it.H)
                    Case ReportItemKind.Line
                        Using p As New Pen(Color.Gray, 0.5F)
                            g.DrawLine(p, it.X, it.Y, it.W, it.H)
                        End Using
                    Case ReportItemKind.Text
                        Using f As Font = ReportLayout.MakeFont(it.Size, it.Bold)
                            g.DrawString(it.Text, f, Brushes.Black, it.X, it.Y, StringFormat.GenericTypographic)
                        End Using
                End Select
            Next
        End Sub

        ''' <summary>The page as a bitmap, dpi dots per inch.</summary>
        Public Function ToBitmap(dpi As Single) As Bitmap
            Dim bmp As New Bitmap(CInt(Width * dpi / 72), CInt(Height * dpi / 72))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.PageUnit = GraphicsUnit.Pixel
                g.ScaleTransform(dpi / 72.0F, dpi / 72.0F)
                Draw(g)
            End Using
            Return bmp
        End Function
    End Class

    ''' <summary>Puts a report's blocks (headings, text, tables) on A4 landscape pages.</summary>
    Friend Class ReportLayout
        Private Const Margin As Single = 36
        Private Const FontFamilyName As String = "Arial"
        Private ReadOnly _pages As New List(Of ReportPage)
        Private ReadOnly _title As String
        Private _page As ReportPage
        Private _y As Single
        Private ReadOnly _measure As Graphics
        Private ReadOnly _fonts As New Dictionary(Of String, Font)

        Private Sub New(title As String, measure As Graphics)
            _title = title
            _measure = measure
        End Sub

        ''' <summary>A font whose size unit follows the world unit (points here).</summary>
        Friend Shared Function MakeFont(size As Single, bold As Boolean) As Font
            Return New Font(FontFamilyName, size, If(bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
        End Function

        Friend Shared Function Build(rpt As C1FlexReport) As List(Of ReportPage)
            Using bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp)
                g.PageUnit = GraphicsUnit.Pixel
                Dim lay As New ReportLayout(rpt.Title, g)
                lay.NewPage()
                lay.AddReport(rpt, True)
                For i As Integer = 0 To lay._pages.Count - 1
                    Dim p As ReportPage = lay._pages(i)
                    Dim s As String = "Page " & (i + 1) & " of " & lay._pages.Count
                    lay.AddText(p, s, p.Width - Margin - lay.Measure(s, 8, False), p.Height - Margin + 10, 8, False)
                Next
                For Each f As Font In lay._fonts.Values
                    f.Dispose()
                Next
                Return lay._pages
            End Using
        End Function

        Private Function GetFont(size As Single, bold As Boolean) As Font
            Dim key As String = size.ToString(CultureInfo.InvariantCulture) & bold.ToString()
            Dim f As Font = Nothing
            If Not _fonts.TryGetValue(key, f) Then
                f = MakeFont(size, bold)
                _fonts.Add(key, f)
            End If
            Return f
        End Function

        Private Function Measure(s As String, size As Single, bold As Boolean) As Single
            If String.IsNullOrEmpty(s) Then Return 0
            Return _measure.MeasureString(s, GetFont(size, bold), New PointF(0, 0), StringFormat.GenericTypographic).Width
        End Function

        Private Shared Sub AddText(p As ReportPage, s As String, x As Single, y As Single, size As Single, bold As Boolean)
            p.Items.Add(New ReportItem With {.Kind = ReportItemKind.Text, .Text = s, .X = x, .Y = y, .Size = size, .Bold = bold})
        End Sub

        Private Sub AddLine(x1 As Single, y1 As Single, x2 As Single, y2 As Single)
            _page.Items.Add(New ReportItem With {.Kind = ReportItemKind.Line, .X = x1, .Y = y1, .W = x2, .H = y2})
        End Sub

        Private ReadOnly Property Bottom As Single
            Get
                Return _page.Height - Margin
            End Get
        End Property

        Private ReadOnly Property ContentWidth As Single
            Get
                Return _page.Width - 2 * Margin
            End Get
        End Property

        Private Sub NewPage()
            _page = New ReportPage()
            _pages.Add(_page)
            AddText(_page, _title, Margin, Margin, 14, True)
            _y = Margin + 20
            AddLine(Margin, _y, _page.Width - Margin, _y)
            _y += 6
        End Sub

        Private Sub EnsureSpace(h As Single)
            If _y + h > Bottom Then NewPage()
        End Sub

        Private Sub AddReport(rpt As C1FlexReport, isMain As Boolean)
            For Each f As Field In rpt.Items
                If f Is Nothing Then
                    AddTable(rpt, If(isMain, rpt.DetailTitle, ""))
                ElseIf Not f.Visible Then
                    Continue For
                ElseIf TypeOf f Is SubreportField Then
                    Dim sr As C1FlexReport = DirectCast(f, SubreportField).Subreport
                    Dim view As DataView = sr.DataSource.GetView()
                    If view Is Nothing OrElse view.Count = 0 Then Continue For
                    AddHeading(If(sr.Title <> "", sr.Title, f.Title))
                    AddReport(sr, False)
                    _y += 6
                ElseIf TypeOf f Is RtfField Then
                    Dim s As String = RtfText.ToPlainText(f.Text).Trim()
                    If s = "" Then Continue For
                    AddHeading(f.Title)
                    AddParagraph(s)
                    _y += 6
                Else
                    AddParagraph(f.Text)
                End If
            Next
        End Sub

        Private Sub AddHeading(s As String)
            If String.IsNullOrEmpty(s) Then Exit Sub
            EnsureSpace(32)
            AddText(_page, s, Margin, _y, 10, True)
            _y += 15
        End Sub

        Private Sub AddParagraph(s As String)
            If String.IsNullOrEmpty(s) Then Exit Sub
            For Each para As String In s.Replace(vbCrLf, vbLf).Split(ChrW(10))
                For Each line As String In Wrap(para.Replace(vbTab, "    "), ContentWidth, 8, False)
                    EnsureSpace(11)
                    AddText(_page, line, Margin, _y, 8, False)
                    _y += 11
                Next
            Next
        End Sub

        ''' <summary>Splits s into lines no wider than width (at spaces when possible).</summary>
        Private Function Wrap(s As String, width As Single, size As Single, bold As Boolean) As List(Of String)
            Dim lines As New List(Of String)
            Dim rest As String = s.TrimEnd()
            If rest = "" Then
                lines.Add("")
                Return lines
            End If
            While rest <> ""
                If Measure(rest, size, bold) <= width Then
                    lines.Add(rest)
                    Exit While
                End If
                Dim n As Integer = rest.Length - 1
                While n > 1 AndAlso Measure(rest.Substring(0, n), size, bold) > width
                    n -= 1
                End While
                Dim cut As Integer = rest.LastIndexOf(" "c, n)
                If cut <= 0 Then cut = n
                lines.Add(rest.Substring(0, cut).TrimEnd())
                rest = rest.Substring(cut).TrimStart()
            End While
            Return lines
        End Function

        Private Shared Function FormatValue(v As Object) As String
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            If TypeOf v Is DateTime Then
                Dim d As DateTime = CDate(v)
                Return If(d.TimeOfDay = TimeSpan.Zero, d.ToString("dd/MM/yyyy"), d.ToString("dd/MM/yyyy HH:mm"))
            End If
            If TypeOf v Is Byte() Then Return ""
            Return Convert.ToString(v, CultureInfo.CurrentCulture)
        End Function

        Private Sub AddTable(rpt As C1FlexReport, title As String)
            Dim view As DataView = rpt.DataSource.GetView()
            If view Is Nothing Then Exit Sub
            Dim table As DataTable = view.Table
            ' columns shown: those listed that the table has, else all but the keys
            Dim cols As New List(Of KeyValuePair(Of String, String))
            For Each c As KeyValuePair(Of String, String) In rpt.Columns
                If table.Columns.Contains(c.Key) Then cols.Add(c)
            Next
            If rpt.Columns.Count = 0 Then
                For Each dc As DataColumn In table.Columns
                    If dc.ColumnName <> "ID" AndAlso dc.ColumnName <> "ID_TIMESTAMP" Then cols.Add(New KeyValuePair(Of String, String)(dc.ColumnName, dc.ColumnName))
                Next
            End If
            If cols.Count = 0 Then Exit Sub
            Dim values As New List(Of String())
            For Each rv As DataRowView In view
                Dim vals(cols.Count - 1) As String
                For i As Integer = 0 To cols.Count - 1
                    vals(i) = FormatValue(rv(cols(i).Key))
                Next
                values.Add(vals)
            Next

            Const Size As Single = 7.5F, LineH As Single = 9.5F, Pad As Single = 2
            ' widths: each column's widest text, shrunk to the page when the sum is wider
            Dim widths(cols.Count - 1) As Single
            For i As Integer = 0 To cols.Count - 1
                widths(i) = Measure(cols(i).Value, Size, True)
                For r As Integer = 0 To Math.Min(values.Count, 500) - 1
                    widths(i) = Math.Max(widths(i), Measure(values(r)(i), Size, False))
                Next
                widths(i) = Math.Min(widths(i), ContentWidth / 2) + 2 * Pad + 6
            Next
            Dim total As Single = widths.Sum()
            If total > ContentWidth Then
                Dim fair As Single = ContentWidth / cols.Count
                Dim small As Single = widths.Where(Function(w) w <= fair).Sum()
                Dim large As Single = total - small
                For i As Integer = 0 To cols.Count - 1
                    If widths(i) > fair Then widths(i) = widths(i) * (ContentWidth - small) / large
                Next
            End If

            If title <> "" Then AddHeading(title)
            Dim header As New List(Of List(Of String))
            For i As Integer = 0 To cols.Count - 1
                header.Add(Wrap(cols(i).Value, widths(i) - 2 * Pad, Size, True))
            Next
            EnsureSpace(header.Max(Function(l) l.Count) * LineH + 2 * Pad + LineH + 2 * Pad)
            AddRow(header, widths, Size, LineH, Pad, True)
            For Each vals As String() In values
                Dim cells As New List(Of List(Of String))
                For i As Integer = 0 To cols.Count - 1
                    cells.Add(Wrap(vals(i), widths(i) - 2 * Pad, Size, False))
                Next
                Dim h As Single = cells.Max(Function(l) l.Count) * LineH + 2 * Pad
                If _y + h > Bottom Then
                    NewPage()
                    AddRow(header, widths, Size, LineH, Pad, True)
                End If
                AddRow(cells, widths, Size, LineH, Pad, False)
            Next
            _y += 6
        End Sub

        Private Sub AddRow(cells As List(Of List(Of String)), widths As Single(), size As Single, lineH As Single, pad As Single, isHeader As Boolean)
            Dim h As Single = cells.Max(Function(l) l.Count) * lineH + 2 * pad
            Dim x As Single = Margin
            If isHeader Then _page.Items.Add(New ReportItem With {.Kind = ReportItemKind.Fill, .X = Margin, .Y = _y, .W = widths.Sum(), .H = h})
            For i As Integer = 0 To cells.Count - 1
                Dim ty As Single = _y + pad
                For Each line As String In cells(i)
                    If line <> "" Then AddText(_page, line, x + pad, ty, size, isHeader)
                    ty += lineH
                Next
                x += widths(i)
            Next
            AddLine(Margin, _y + h, x, _y + h)
            _y += h
        End Sub
    End Class

    ''' <summary>RTF to plain text: the text runs and paragraph breaks, without formatting or tables of fonts/colours.</summary>
    Friend NotInheritable Class RtfText
        Private Shared ReadOnly SkippedGroups As String() = {"fonttbl", "colortbl", "stylesheet", "info", "pict", "header", "footer",
            "headerl", "headerr", "footerl", "footerr", "listtable", "listoverridetable", "rsidtbl", "generator", "xmlnstbl", "themedata",
            "colorschememapping", "latentstyles", "datastore", "object", "fldinst"}

        Friend Shared Function ToPlainText(rtf As String) As String
            If rtf Is Nothing Then Return ""
            If Not rtf.TrimStart().StartsWith("{\rtf", StringComparison.Ordinal) Then Return rtf
            Dim sb As New StringBuilder()
            Dim skipStack As New Stack(Of Boolean)
            Dim skip As Boolean = False
            Dim groupStart As Boolean = False
            Dim ansi As Encoding
            Try
                ansi = Encoding.GetEncoding(1252)
            Catch ex As Exception
                ansi = Encoding.GetEncoding(28591)
            End Try
            Dim skipChars As Integer = 0
            Dim i As Integer = 0
            While i < rtf.Length
                Dim ch As Char = rtf(i)
                If ch = "{"c Then
                    skipStack.Push(skip)
                    groupStart = True
                    i += 1
                    Continue While
                ElseIf ch = "}"c Then
                    If skipStack.Count > 0 Then skip = skipStack.Pop()
                    groupStart = False
                    i += 1
                    Continue While
                ElseIf ch = "\"c AndAlso i + 1 < rtf.Length Then
                    Dim nx As Char = rtf(i + 1)
                    If nx = "\"c OrElse nx = "{"c OrElse nx = "}"c Then
                        If Not skip Then If skipChars > 0 Then skipChars -= 1 Else sb.Append(nx)
                        i += 2
                    ElseIf nx = "'"c AndAlso i + 3 < rtf.Length Then
                        Dim b As Byte
                        If Byte.TryParse(rtf.Substring(i + 2, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture, b) AndAlso Not skip Then
                            If skipChars > 0 Then skipChars -= 1 Else sb.Append(ansi.GetString(New Byte() {b}))
                        End If
                        i += 4
                    ElseIf nx = "*"c Then
                        If groupStart Then skip = True
                        i += 2
                    ElseIf Char.IsLetter(nx) Then
                        Dim j As Integer = i + 1
                        While j < rtf.Length AndAlso Char.IsLetter(rtf(j))
                            j += 1
                        End While
                        Dim word As String = rtf.Substring(i + 1, j - i - 1)
                        Dim k As Integer = j
                        If k < rtf.Length AndAlso (rtf(k) = "-"c OrElse Char.IsDigit(rtf(k))) Then
                            k += 1
                            While k < rtf.Length AndAlso Char.IsDigit(rtf(k))
                                k += 1
                            End While
                        End If
                        Dim param As String = rtf.Substring(j, k - j)
                        If k < rtf.Length AndAlso rtf(k) = " "c Then k += 1
                        If groupStart AndAlso Array.IndexOf(SkippedGroups, word) >= 0 Then skip = True
                        If Not skip Then
                            Select Case word
                                Case "par", "line", "row"
                                    sb.Append(vbLf)
                                Case "tab", "cell"
                                    sb.Append(vbTab)
                                Case "u"
                                    Dim n As Integer
                                    If Integer.TryParse(param, n) Then
                                        If n < 0 Then n += 65536
                                        sb.Append(ChrW(n))
                                        skipChars = 1
                                    End If
                                Case "emdash" : sb.Append("—")
                                Case "endash" : sb.Append("–")
                                Case "bullet" : sb.Append("•")
                                Case "lquote", "rquote" : sb.Append("'")
                                Case "ldblquote", "rdblquote" : sb.Append("""")
                            End Select
                        End If
                        groupStart = False
                        i = k
                        Continue While
                    Else
                        ' \~ non-breaking space, \_ non-breaking hyphen, \- optional hyphen
                        If Not skip Then
                            If nx = "~"c Then sb.Append(" "c)
                            If nx = "_"c Then sb.Append("-"c)
                        End If
                        i += 2
                    End If
                    groupStart = False
                    Continue While
                ElseIf ch = vbCr OrElse ch = vbLf Then
                    i += 1
                    Continue While
                End If
                groupStart = False
                If Not skip Then
                    If skipChars > 0 Then skipChars -= 1 Else sb.Append(ch)
                End If
                i += 1
            End While
            Return sb.ToString()
        End Function
    End Class

End Namespace

Namespace C1.Win.C1Document.Export

    ''' <summary>Writes a rendered report to FileName as PDF (PDFsharp; the fonts come from the program's font resolver).</summary>
    Public Class PdfFilter
        Public Property FileName As String
        ''' <summary>There is no options dialog in the stand-in: the PDF always goes to FileName.</summary>
        Public Property ShowOptions As Boolean

        Friend Sub Export(pages As List(Of C1.Win.FlexReport.ReportPage))
            Dim fonts As New Dictionary(Of String, XFont)
            Using doc As New PdfDocument()
                For Each pg As C1.Win.FlexReport.ReportPage In pages
                    Dim p As PdfPage = doc.AddPage()
                    p.Width = XUnit.FromPoint(pg.Width)
                    p.Height = XUnit.FromPoint(pg.Height)
                    Using gfx As XGraphics = XGraphics.FromPdfPage(p)
                        For Each it As C1.Win.FlexReport.ReportItem In pg.Items
                            Select Case it.Kind
                                Case C1.Win.FlexReport.ReportItemKind.Fill
                                    gfx.DrawRectangle(XBrushes.Gainsboro, it.X, it.Y, it.W, it.H)
                                Case C1.Win.FlexReport.ReportItemKind.Line
                                    gfx.DrawLine(New XPen(XColors.Gray, 0.5), it.X, it.Y, it.W, it.H)
                                Case C1.Win.FlexReport.ReportItemKind.Text
                                    Dim key As String = it.Size.ToString(CultureInfo.InvariantCulture) & it.Bold.ToString()
                                    Dim f As XFont = Nothing
                                    If Not fonts.TryGetValue(key, f) Then
                                        f = New XFont("Arial", it.Size, If(it.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular))
                                        fonts.Add(key, f)
                                    End If
                                    gfx.DrawString(it.Text, f, XBrushes.Black, it.X, it.Y, XStringFormats.TopLeft)
                            End Select
                        Next
                    End Using
                Next
                doc.Save(FileName)
            End Using
        End Sub
    End Class

End Namespace

Namespace C1.Win.FlexViewer

    ''' <summary>
    ''' Shows the pages of DocumentSource (a C1FlexReport, rendered when assigned) one under the other
    ''' in a scrolling area, with a tool bar to print them.
    ''' </summary>
    Public Class C1FlexViewer
        Inherits UserControl
        Implements ISupportInitialize

        Private ReadOnly _bar As New ToolStrip()
        Private ReadOnly _printButton As New ToolStripButton("Print...")
        Private ReadOnly _pagesLabel As New ToolStripLabel("")
        Private ReadOnly _view As New PagePanel()
        Private ReadOnly _ribbon As ViewerRibbon
        Private ReadOnly _elements As ViewerToolBarElements
        Private _document As Object
        Private _pages As New List(Of C1.Win.FlexReport.ReportPage)

        Public Sub New()
            _elements = New ViewerToolBarElements()
            _ribbon = New ViewerRibbon(_bar)
            _bar.GripStyle = ToolStripGripStyle.Hidden
            _bar.Items.AddRange(New ToolStripItem() {_printButton, New ToolStripSeparator(), _pagesLabel, _elements.ExpandRibbon, _elements.MinimizeRibbon})
            _elements.ExpandRibbon.Alignment = ToolStripItemAlignment.Right
            _elements.MinimizeRibbon.Alignment = ToolStripItemAlignment.Right
            AddHandler _elements.ExpandRibbon.Click, Sub() _ribbon.Minimized = False
            AddHandler _elements.MinimizeRibbon.Click, Sub() _ribbon.Minimized = True
            AddHandler _printButton.Click, AddressOf PrintClick
            _view.Dock = DockStyle.Fill
            _view.AutoScroll = True
            _view.BackColor = Color.DimGray
            _view.Owner = Me
            Controls.Add(_view)
            Controls.Add(_bar)
            _ribbon.Minimized = False
        End Sub

        Public ReadOnly Property Ribbon As ViewerRibbon
            Get
                Return _ribbon
            End Get
        End Property

        Public ReadOnly Property ToolBarElements As ViewerToolBarElements
            Get
                Return _elements
            End Get
        End Property

        ''' <summary>The report to show; assigning a C1FlexReport renders it.</summary>
        Public Property DocumentSource As Object
            Get
                Return _document
            End Get
            Set(value As Object)
                _document = value
                Dim rpt As C1.Win.FlexReport.C1FlexReport = TryCast(value, C1.Win.FlexReport.C1FlexReport)
                If rpt IsNot Nothing Then
                    rpt.Render()
                    _pages = rpt.Pages
                Else
                    _pages = New List(Of C1.Win.FlexReport.ReportPage)
                End If
                _pagesLabel.Text = _pages.Count & If(_pages.Count = 1, " page", " pages")
                _view.ClearCache()
                _view.AutoScrollMinSize = _view.ContentSize()
                _view.Invalidate()
            End Set
        End Property

        Friend ReadOnly Property Pages As List(Of C1.Win.FlexReport.ReportPage)
            Get
                Return _pages
            End Get
        End Property

        Private Sub PrintClick(sender As Object, e As EventArgs)
            If _pages.Count = 0 Then Exit Sub
            Using doc As New PrintDocument()
                doc.DocumentName = If(TryCast(_document, C1.Win.FlexReport.C1FlexReport)?.Title, "Report")
                doc.DefaultPageSettings.Landscape = _pages(0).Width > _pages(0).Height
                Using dlg As New PrintDialog()
                    dlg.Document = doc
                    dlg.AllowSomePages = True
                    dlg.PrinterSettings.MinimumPage = 1
                    dlg.PrinterSettings.MaximumPage = _pages.Count
                    dlg.PrinterSettings.FromPage = 1
                    dlg.PrinterSettings.ToPage = _pages.Count
                    If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                End Using
                Dim first As Integer = 0, last As Integer = _pages.Count - 1
                If doc.PrinterSettings.PrintRange = PrintRange.SomePages Then
                    first = Math.Max(0, doc.PrinterSettings.FromPage - 1)
                    last = Math.Min(_pages.Count - 1, doc.PrinterSettings.ToPage - 1)
                End If
                Dim current As Integer = first
                AddHandler doc.PrintPage,
                    Sub(s As Object, pe As PrintPageEventArgs)
                        ' PageBounds are in 1/100 inch; a 200 dpi picture of the page is fitted into them
                        Using bmp As Bitmap = _pages(current).ToBitmap(200)
                            Dim scale As Single = Math.Min(pe.PageBounds.Width / (_pages(current).Width / 72.0F * 100.0F), pe.PageBounds.Height / (_pages(current).Height / 72.0F * 100.0F))
                            pe.Graphics.DrawImage(bmp, 0, 0, _pages(current).Width / 72.0F * 100.0F * scale, _pages(current).Height / 72.0F * 100.0F * scale)
                        End Using
                        current += 1
                        pe.HasMorePages = current <= last
                    End Sub
                doc.Print()
            End Using
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>The scrolling area: draws the visible pages (kept as 96 dpi bitmaps, a few at a time).</summary>
        Private Class PagePanel
            Inherits Panel
            Private Const Gap As Integer = 12
            Private Const Dpi As Single = 96
            Friend Owner As C1FlexViewer
            Private ReadOnly _cache As New Dictionary(Of Integer, Bitmap)

            Public Sub New()
                DoubleBuffered = True
                ResizeRedraw = True
            End Sub

            Friend Sub ClearCache()
                For Each b As Bitmap In _cache.Values
                    b.Dispose()
                Next
                _cache.Clear()
            End Sub

            Private Function PageSize(p As C1.Win.FlexReport.ReportPage) As Size
                Return New Size(CInt(p.Width * Dpi / 72), CInt(p.Height * Dpi / 72))
            End Function

            Friend Function ContentSize() As Size
                Dim w As Integer = 0, h As Integer = Gap
                For Each p As C1.Win.FlexReport.ReportPage In Owner.Pages
                    Dim s As Size = PageSize(p)
                    w = Math.Max(w, s.Width + 2 * Gap)
                    h += s.Height + Gap
                Next
                Return New Size(w, h)
            End Function

            Protected Overrides Sub OnPaint(e As PaintEventArgs)
                MyBase.OnPaint(e)
                If Owner Is Nothing Then Exit Sub
                Dim y As Integer = Gap + AutoScrollPosition.Y
                For i As Integer = 0 To Owner.Pages.Count - 1
                    Dim s As Size = PageSize(Owner.Pages(i))
                    Dim x As Integer = Math.Max(Gap, (ClientSize.Width - s.Width) \ 2) + AutoScrollPosition.X
                    Dim r As New Rectangle(x, y, s.Width, s.Height)
                    If r.IntersectsWith(e.ClipRectangle) Then
                        Dim bmp As Bitmap = Nothing
                        If Not _cache.TryGetValue(i, bmp) Then
                            If _cache.Count >= 6 Then ClearCache()
                            bmp = Owner.Pages(i).ToBitmap(Dpi)
                            _cache.Add(i, bmp)
                        End If
                        e.Graphics.DrawImageUnscaled(bmp, r.Location)
                    End If
                    y += s.Height + Gap
                Next
            End Sub

            Protected Overrides Sub Dispose(disposing As Boolean)
                If disposing Then ClearCache()
                MyBase.Dispose(disposing)
            End Sub
        End Class
    End Class

    ''' <summary>The viewer's tool bar: minimized it is a thin strip, expanded a taller one.</summary>
    Public Class ViewerRibbon
        Private ReadOnly _bar As ToolStrip
        Private _minimized As Boolean

        Friend Sub New(bar As ToolStrip)
            _bar = bar
        End Sub

        Public Property Minimized As Boolean
            Get
                Return _minimized
            End Get
            Set(value As Boolean)
                _minimized = value
                _bar.AutoSize = False
                _bar.Height = If(value, 25, 40)
            End Set
        End Property
    End Class

    ''' <summary>The tool bar buttons the program hides: expand and minimize the ribbon.</summary>
    Public Class ViewerToolBarElements
        Public ReadOnly Property ExpandRibbon As New ToolStripButton("Expand")
        Public ReadOnly Property MinimizeRibbon As New ToolStripButton("Minimize")
    End Class

End Namespace
