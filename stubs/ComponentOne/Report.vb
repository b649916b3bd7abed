' Stand-in for ComponentOne FlexReport / FlexViewer / C1Document.Export (not available from any
' registry): only the members the program calls, written from its callers. No report designer is
' rebuilt: a .flxr file here is a small XML file (see C1FlexReport) naming, per report, a title,
' the columns of the bound table and the fields the program looks up (sub-reports, RTF notes, logos).
' Render lays the report out as A4 landscape pages of text: the title, the visible fields, the
' sub-reports and notes under their titles, the bound rows in columns. PdfFilter writes those pages
' with PDFsharp, C1FlexViewer shows them and prints them.

Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.IO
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
    ''' of the listed columns of the bound rows. Hidden fields (Visible = False) and sub-reports
    ''' without rows are left out.
    ''' </summary>
    Public Class C1FlexReport
        Inherits Component

        Public ReadOnly Property DataSource As New ReportDataSource()

        ''' <summary>The fields by name (case ignored); a name the report does not hold is an error.</summary>
        Public ReadOnly Property Fields As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Set by the designer and kept only: the layout comes from Load.</summary>
        Public Property ReportDefinition As String
        Public Property ReportName As String

        Friend Title As String = ""
        ' Fields in file order; Nothing marks the place of the Detail table.
        Friend ReadOnly Items As New List(Of Field)
        Friend DetailTitle As String = ""
        Friend ReadOnly Columns As New List(Of KeyValuePair(Of String, String))
        Friend Pages As New List(Of ReportPage)

        ''' <summary>Reads the report named reportName from a .flxr file.</summary>
        Public Sub Load(fileName As String, reportName As String)
            Dim found As XElement = XDocument.Parse(File.ReadAllText(fileName)).Root.Elements("Report").FirstOrDefault(
                Function(r) String.Equals(CStr(r.Attribute("Name")), reportName, StringComparison.OrdinalIgnoreCase))
            If found Is Nothing Then Throw New ArgumentException("Report '" & reportName & "' not found in " & fileName & ".")
            Parse(found)
            Me.ReportName = reportName
        End Sub

        Private Sub Parse(el As XElement)
            Title = If(CStr(el.Attribute("Title")), "")
            Items.Clear()
            Fields.Clear()
            Columns.Clear()
            For Each child As XElement In el.Elements()
                Dim f As Field
                Select Case child.Name.LocalName
                    Case "Detail"
                        DetailTitle = If(CStr(child.Attribute("Title")), "")
                        For Each c As XElement In child.Elements("Column")
                            Columns.Add(New KeyValuePair(Of String, String)(CStr(c.Attribute("Name")), CStr(c.Attribute("Caption"))))
                        Next
                        Items.Add(Nothing)
                        Continue For
                    Case "Subreport"
                        Dim sf As New SubreportField With {.Subreport = New C1FlexReport()}
                        sf.Subreport.Parse(child)
                        f = sf
                    Case "Rtf"
                        f = New RtfField()
                    Case Else
                        f = New Field With {.Text = If(CStr(child.Attribute("Text")), ""), .Visible = CStr(child.Attribute("Visible")) <> "False"}
                End Select
                f.Name = CStr(child.Attribute("Name"))
                f.Title = If(CStr(child.Attribute("Title")), "")
                Items.Add(f)
                Fields.Add(f.Name, f)
            Next
        End Sub

        ''' <summary>Lays the report out as pages (the data as it is bound now).</summary>
        Public Sub Render()
            Pages = New ReportLayout(Me).Pages
        End Sub

        ''' <summary>Renders the report and writes it through the filter (a PdfFilter writes a PDF file).</summary>
        Public Sub RenderToFilter(filter As C1.Win.C1Document.Export.PdfFilter)
            Render()
            filter.Export(Pages)
        End Sub
    End Class

    ''' <summary>The data a report shows.</summary>
    Public Class ReportDataSource
        Public Property Recordset As DataTable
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

    ''' <summary>A text on a page at X, Y: points from the top-left corner.</summary>
    Friend Class ReportText
        Public X As Single, Y As Single
        Public Text As String
        Public Bold As Boolean
    End Class

    ''' <summary>An A4 landscape page of texts.</summary>
    Friend Class ReportPage
        Inherits List(Of ReportText)
        Public Const Width As Single = 842, Height As Single = 595, FontSize As Single = 7

        ''' <summary>Draws the page on g at x, y (pixels), scale pixels a point.</summary>
        Public Sub Draw(g As Graphics, x As Single, y As Single, scale As Single)
            Dim state = g.Save()
            g.TranslateTransform(x, y)
            g.ScaleTransform(scale, scale)
            g.FillRectangle(Brushes.White, 0, 0, Width, Height)
            Using regular As New Font("Arial", FontSize, FontStyle.Regular, GraphicsUnit.Pixel), bold As New Font("Arial", FontSize, FontStyle.Bold, GraphicsUnit.Pixel)
                For Each t As ReportText In Me
                    g.DrawString(t.Text, If(t.Bold, bold, regular), Brushes.Black, t.X, t.Y, StringFormat.GenericTypographic)
                Next
            End Using
            g.Restore(state)
        End Sub
    End Class

    ''' <summary>Puts a report on pages, line by line; table columns are counted in characters.</summary>
    Friend Class ReportLayout
        Private Const Margin As Single = 36, LineHeight As Single = 9, CharWidth As Single = 4.6F
        Private Const LineChars As Integer = CInt((ReportPage.Width - 2 * Margin) / CharWidth)
        Friend ReadOnly Pages As New List(Of ReportPage)
        Private ReadOnly _title As String
        Private _y As Single

        Friend Sub New(rpt As C1FlexReport)
            _title = rpt.Title
            NewPage()
            AddReport(rpt)
        End Sub

        Private Sub NewPage()
            Pages.Add(New ReportPage())
            _y = Margin
            Put(_title, 0, True)
            _y += 2 * LineHeight
        End Sub

        Private Sub Put(s As String, column As Integer, bold As Boolean)
            If s <> "" Then Pages.Last().Add(New ReportText With {.Text = s, .X = Margin + column * CharWidth, .Y = _y, .Bold = bold})
        End Sub

        Private Sub NextLine()
            _y += LineHeight
            If _y > ReportPage.Height - Margin Then NewPage()
        End Sub

        Private Sub AddText(s As String, bold As Boolean)
            If s = "" Then Exit Sub
            For Each line As String In Wrap(s, LineChars)
                Put(line, 0, bold)
                NextLine()
            Next
        End Sub

        ''' <summary>s cut at its line breaks, then into pieces of at most width characters.</summary>
        Private Shared Function Wrap(s As String, width As Integer) As List(Of String)
            Dim lines As New List(Of String)
            For Each para As String In s.Replace(vbCr, "").Replace(vbTab, "    ").Split(ChrW(10))
                Do
                    lines.Add(para.Substring(0, Math.Min(width, para.Length)))
                    para = para.Substring(Math.Min(width, para.Length))
                Loop While para <> ""
            Next
            Return lines
        End Function

        Private Sub AddReport(rpt As C1FlexReport)
            For Each f As Field In rpt.Items
                If f Is Nothing Then
                    AddTable(rpt)
                ElseIf Not f.Visible Then
                    Continue For
                ElseIf TypeOf f Is SubreportField Then
                    Dim sr As C1FlexReport = DirectCast(f, SubreportField).Subreport
                    If sr.DataSource.Recordset Is Nothing OrElse sr.DataSource.Recordset.Rows.Count = 0 Then Continue For
                    AddText(f.Title, True)
                    AddReport(sr)
                ElseIf TypeOf f Is RtfField Then
                    If f.Text = "" Then Continue For
                    AddText(f.Title, True)
                    Using box As New RichTextBox With {.Rtf = f.Text}
                        AddText(box.Text.Trim(), False)
                    End Using
                    NextLine()
                Else
                    AddText(f.Text, False)
                End If
            Next
        End Sub

        Private Shared Function FormatValue(v As Object) As String
            If TypeOf v Is DateTime Then Return CDate(v).ToString("dd/MM/yyyy")
            Return Convert.ToString(v)
        End Function

        ''' <summary>The listed columns of the bound rows under their captions, each column as wide as its
        ''' longest text (at most 30 characters), narrowed to fit the line; longer texts go on more lines.</summary>
        Private Sub AddTable(rpt As C1FlexReport)
            Dim table As DataTable = rpt.DataSource.Recordset
            Dim cols = rpt.Columns.Where(Function(c) table IsNot Nothing AndAlso table.Columns.Contains(c.Key)).ToList()
            If cols.Count = 0 Then Exit Sub
            Dim rows As New List(Of String()) From {cols.Select(Function(c) c.Value).ToArray()}
            For Each row As DataRow In table.Rows
                rows.Add(cols.Select(Function(c) FormatValue(row(c.Key))).ToArray())
            Next
            Dim widths = Enumerable.Range(0, cols.Count).Select(Function(i) Math.Min(30, rows.Max(Function(r) r(i).Length)) + 1).ToArray()
            Dim total As Integer = widths.Sum()
            If total > LineChars Then widths = widths.Select(Function(w) Math.Max(2, w * LineChars \ total)).ToArray()
            AddText(rpt.DetailTitle, True)
            For r As Integer = 0 To rows.Count - 1
                Dim cells = rows(r).Select(Function(v, i) Wrap(v, widths(i) - 1)).ToList()
                For l As Integer = 0 To cells.Max(Function(c) c.Count) - 1
                    Dim column As Integer = 0
                    For i As Integer = 0 To cells.Count - 1
                        If l < cells(i).Count Then Put(cells(i)(l), column, r = 0)
                        column += widths(i)
                    Next
                    NextLine()
                Next
            Next
            NextLine()
        End Sub
    End Class

End Namespace

Namespace C1.Win.C1Document.Export

    ''' <summary>Writes a rendered report to FileName as PDF (PDFsharp; the fonts come from the program's font resolver).</summary>
    Public Class PdfFilter
        Public Property FileName As String
        ''' <summary>Kept only: there is no options dialog, the PDF always goes to FileName.</summary>
        Public Property ShowOptions As Boolean

        Friend Sub Export(pages As List(Of C1.Win.FlexReport.ReportPage))
            Dim regular As New XFont("Arial", C1.Win.FlexReport.ReportPage.FontSize)
            Dim bold As New XFont("Arial", C1.Win.FlexReport.ReportPage.FontSize, XFontStyleEx.Bold)
            Using doc As New PdfDocument()
                For Each pg As C1.Win.FlexReport.ReportPage In pages
                    Dim p As PdfPage = doc.AddPage()
                    p.Width = XUnit.FromPoint(C1.Win.FlexReport.ReportPage.Width)
                    p.Height = XUnit.FromPoint(C1.Win.FlexReport.ReportPage.Height)
                    Using gfx As XGraphics = XGraphics.FromPdfPage(p)
                        For Each t As C1.Win.FlexReport.ReportText In pg
                            gfx.DrawString(t.Text, If(t.Bold, bold, regular), XBrushes.Black, t.X, t.Y, XStringFormats.TopLeft)
                        Next
                    End Using
                Next
                doc.Save(FileName)
            End Using
        End Sub
    End Class

End Namespace

Namespace C1.Win.FlexViewer

    ''' <summary>Shows the pages of DocumentSource (a C1FlexReport, rendered when assigned) one under the
    ''' other in a scrolling area, under a tool bar whose button prints them.</summary>
    Public Class C1FlexViewer
        Inherits UserControl
        Implements ISupportInitialize

        Private Const Gap As Integer = 12, ScreenScale As Single = 96 / 72.0F
        Private ReadOnly _view As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.DimGray}
        Private _document As Object
        Private _pages As New List(Of C1.Win.FlexReport.ReportPage)

        Public Sub New()
            Dim bar As New ToolStrip With {.GripStyle = ToolStripGripStyle.Hidden}
            bar.Items.Add("Print...", Nothing, AddressOf PrintClick)
            AddHandler _view.Paint, AddressOf PaintPages
            Controls.Add(_view)
            Controls.Add(bar)
        End Sub

        Public ReadOnly Property Ribbon As New ViewerRibbon()
        Public ReadOnly Property ToolBarElements As New ViewerToolBarElements()

        ''' <summary>The report to show; assigning a C1FlexReport renders it.</summary>
        Public Property DocumentSource As Object
            Get
                Return _document
            End Get
            Set(value As Object)
                _document = value
                Dim rpt = TryCast(value, C1.Win.FlexReport.C1FlexReport)
                rpt?.Render()
                _pages = If(rpt?.Pages, New List(Of C1.Win.FlexReport.ReportPage))
                _view.AutoScrollMinSize = New Size(PageSize.Width + 2 * Gap, _pages.Count * (PageSize.Height + Gap) + Gap)
                _view.Invalidate()
            End Set
        End Property

        Private Shared ReadOnly PageSize As New Size(CInt(C1.Win.FlexReport.ReportPage.Width * ScreenScale), CInt(C1.Win.FlexReport.ReportPage.Height * ScreenScale))

        Private Sub PaintPages(sender As Object, e As PaintEventArgs)
            For i As Integer = 0 To _pages.Count - 1
                Dim r As New Rectangle(Gap + _view.AutoScrollPosition.X, Gap + i * (PageSize.Height + Gap) + _view.AutoScrollPosition.Y, PageSize.Width, PageSize.Height)
                If r.IntersectsWith(e.ClipRectangle) Then _pages(i).Draw(e.Graphics, r.X, r.Y, ScreenScale)
            Next
        End Sub

        Private Sub PrintClick(sender As Object, e As EventArgs)
            If _pages.Count = 0 Then Exit Sub
            Using doc As New PrintDocument(), dlg As New PrintDialog()
                doc.DefaultPageSettings.Landscape = True
                dlg.Document = doc
                If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
                Dim current As Integer = 0
                AddHandler doc.PrintPage,
                    Sub(s As Object, pe As PrintPageEventArgs)
                        pe.Graphics.PageUnit = GraphicsUnit.Pixel
                        _pages(current).Draw(pe.Graphics, 0, 0, pe.Graphics.DpiX / 72.0F)
                        current += 1
                        pe.HasMorePages = current < _pages.Count
                    End Sub
                doc.Print()
            End Using
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Kept only: the plain viewer has no ribbon to minimize.</summary>
    Public Class ViewerRibbon
        Public Property Minimized As Boolean
    End Class

    ''' <summary>The ribbon buttons the program hides (the plain viewer never shows them).</summary>
    Public Class ViewerToolBarElements
        Public ReadOnly Property ExpandRibbon As New ToolStripButton("Expand")
        Public ReadOnly Property MinimizeRibbon As New ToolStripButton("Minimize")
    End Class

End Namespace
