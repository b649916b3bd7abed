' Shows the rows of one SQLite table in a data-bound grid, limited to the project framework held
' in the settings, and writes each user edit straight back to the database. Load_DataBASE is the
' one loader: it runs a query, fills a fresh DataSet, binds it through BindingSource1 to the grid,
' and stores the query in CE_LastQuery so later refreshes reuse the same filter or search. Cell
' edits on existing rows are saved in BeforeRowColChange after comparing the bound ID_TIMESTAMP
' with the stored one. New rows are flagged by OnAddNew and inserted in BeforeUpdate. Other
' handlers cover F3/F4 searches, deletion, filter and split toggles, layout persistence and PDF
' export, and most of them show any exception and copy its message and stack trace to the
' clipboard.
Option Strict Off
Option Explicit On

Imports System.IO
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports C1.C1Excel
Imports System.Runtime.InteropServices
Imports System.Data.SQLite

Namespace CavplusENTERPRISE
Public Class ProjectReferenceDrawing

    ''' <summary>
    ''' Table name passed to the constructor; it is spliced into every SELECT, UPDATE, INSERT and
    ''' DELETE built here and is also used as the DataSet table name and the BindingSource
    ''' DataMember.
    ''' </summary>
    Dim CE_TableName As String = Nothing
    ''' <summary>
    ''' True from the moment the grid starts a new row (OnAddNew) until BeforeUpdate has inserted
    ''' it; while set, BeforeRowColChange skips the per-cell UPDATE and Aggiorna_Dati_Griglia skips
    ''' its reload.
    ''' </summary>
    Dim CE_VerifyNewRow As Boolean = False
    ''' <summary>
    ''' Query most recently passed to Load_DataBASE; AfterUpdate and Aggiorna_Dati_Griglia run it
    ''' again so a refresh keeps the user's current search or filter.
    ''' </summary>
    Dim CE_LastQuery As String = Nothing
    ''' <summary>
    ''' Index of the grid's top visible row, saved before a reload and written back afterwards so
    ''' the scroll position survives rebinding; initialised to 0.
    ''' </summary>
    Dim CE_CheckFirstRow As Integer = Nothing

    Dim CE_ReloadData As Boolean = Nothing

    Dim CE_CheckTimestamp As Date = Nothing

    Dim CE_DimW As Integer = 0
    Dim CE_DimH As Integer = 0

    Dim CESqlite_Connection As SQLiteConnection
    ''' <summary>
    ''' Dataset, adapter and command builder from the most recent Load_DataBASE call; each load
    ''' replaces all three with new objects.
    ''' </summary>
    Dim CESqlite_Dataset As DataSet
    Dim CESqlite_DataAdapter As SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As SQLiteCommandBuilder
    Dim CESqlite_BindigSource As New BindingSource

    ''' <summary>
    ''' The table name must be in place before the Load event, because every query built during Load
    ''' reads CE_TableName.
    ''' </summary>
    Public Sub New(ByVal TabellaCorrente As String)
        InitializeComponent()
        ' Copy new Table
        Me.CE_TableName = TabellaCorrente
    End Sub

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a '...' SQL literal; for example it's
    ''' becomes it''s.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function


    ''' <summary>
    ''' Order matters here: the grid is bound and its saved layout applied, the data is loaded, the
    ''' record text boxes are bound once BindingSource1 has a DataMember, and permissions run last
    ''' because they lock a column that exists only after loading.
    ''' </summary>
    Private Sub ProjectReferenceDrawing_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' Form size at load time is kept in CE_DimW and CE_DimH.
            Dim DimW As Integer = Me.Size.Width
            Dim DimH As Integer = Me.Size.Height
            CE_DimW = DimW
            CE_DimH = DimH

            Me.C1TrueDBGrid1.DataSource = BindingSource1


            ' The layout file is written on close; it is read only if it exists, so the first run
            ' uses the grid's designer layout.
            If System.IO.File.Exists(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\CEnterprise_Grid_ProjectReferenceDrawing.xml") Then
                C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\CEnterprise_Grid_ProjectReferenceDrawing.xml")
            End If

            '' Load table 
            Dim CE_Query As String = "SELECT * FROM " + CE_TableName + " WHERE PROJECT_FRAMEWORK LIKE '" + SqlText(My.Settings.CavplusE_PrjDB_Framework) + "'; "

            Dim CE_Tabella_Temporanea As String = CE_TableName

            CE_TableName = CE_Tabella_Temporanea
            ' Load_DataBASE records this framework-filtered query as CE_LastQuery, making it the
            ' default for later refreshes.
            Load_DataBASE(CE_Query, CE_TableName)

            ' These two text boxes follow the current record, giving the ID and the timestamp that
            ' the UPDATE, DELETE and concurrency check read.
            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")

            ' Fills the status labels for the starting cell and may reload if the current row has
            ' no timestamp.
            Aggiorna_Dati_Griglia()

            Settings_USER()

        Catch ex As Exception
            ' Error pattern used throughout: show the message, then replace the clipboard with
            ' message plus stack trace so it can be pasted elsewhere.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Leaves edit mode, clears every column filter and saves the grid layout to the same file that
    ''' Load reads, so the next opening keeps columns but starts unfiltered.
    ''' </summary>
    Private Sub ProjectReferenceDrawing_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        Try
            '' if Edit Mode turn-off
            If C1TrueDBGrid1.EditActive Then
                ' Any edit still open is reset and edit mode switched off before the grid moves to
                ' its first row.
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            Me.C1TrueDBGrid1.MoveFirst()

            Dim Count As Integer
            For Count = 0 To Application.OpenForms.Count - 1
                If Not Application.OpenForms.Item(Count).Name.ToString() = "CavplusE" Then
                End If
            Next

            '' Remove all Filters from columns 
            For indice As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                ' Filter text is emptied before the layout is saved below.
                C1TrueDBGrid1.Columns(indice).FilterText = ""
            Next

            ' Same folder and file name as the LoadLayout call in the Load handler.
            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\CEnterprise_Grid_ProjectReferenceDrawing.xml")
            Me.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' DoEvents lets pending messages from the edit reset finish before Close, which raises
    ''' FormClosed and so saves the layout.
    ''' </summary>
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Try
            '' if Edit Mode turn-off
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            Me.C1TrueDBGrid1.MoveFirst()

            Application.DoEvents()
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Non-admin users lose the split container; viewers get a read-only grid with add, delete and
    ''' filtered delete disabled; everyone else may add, delete and update. A version setting
    ''' switches off both export menu items.
    ''' </summary>
    Private Sub Settings_USER()
        Try
            If Not My.Settings.User_ADMIN Then
                Me.C1SplitContainer1.Visible = False
            End If

            If My.Settings.User_VIEWER Then
                Me.C1TrueDBGrid1.AllowAddNew = False
                Me.C1TrueDBGrid1.AllowDelete = False
                Me.C1TrueDBGrid1.AllowUpdate = False
                Me.AddNewButton.Enabled = False
                Me.DeleteButton.Enabled = False
                Me.DeleteFilterdDataToolStripMenuItem.Enabled = False
            Else
                Me.C1TrueDBGrid1.AllowAddNew = True
                Me.C1TrueDBGrid1.AllowDelete = True
                Me.C1TrueDBGrid1.AllowUpdate = True
            End If

            If My.Settings.CavplusE_Solvanex_Version Then
                Me.ExportDataToolStripMenuItem.Enabled = False
                Me.ExportPDFToolStripMenuItem.Enabled = False
            End If

            ' PROJECT_FRAMEWORK is never typed by the user: BeforeUpdate fills it from the
            ' settings and every query filters on it.
            C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_FRAMEWORK").Locked = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Reads the given heading table for the current framework, newest ID first, and copies the
    ''' first row's REVISION_NUMBER into the setting that matches the table name. For example, if
    ''' HEADING_TABLE_ROUTE holds IDs 3 and 7, row 7 supplies REV_Route. Tables not in the list
    ''' change no setting.
    ''' </summary>
    Private Sub LoadRevision(ByVal HeadingTable As String)
        Try

            Dim sqliteconnection As New SQLiteConnection
            sqliteconnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            sqliteconnection.Open()

            Dim CE_Query As String = "SELECT * FROM " + HeadingTable + " WHERE PROJECT_FRAMEWORK LIKE '" + SqlText(My.Settings.CavplusE_PrjDB_Framework) + "' ORDER BY ID DESC; "
            Dim CE_Dataset As New DataSet
            Dim CE_DataAdapter As New SQLiteDataAdapter(CE_Query, sqliteconnection)
            Dim CE_CommandBuilder As New SQLiteCommandBuilder(CE_DataAdapter)
            CE_DataAdapter.Fill(CE_Dataset, HeadingTable)

            ' Count - 1 <> -1 is true when at least one row came back.
            If CE_Dataset.Tables(HeadingTable).Rows.Count - 1 <> -1 Then

                If HeadingTable = "HEADING_TABLE_CABLE" Then
                    My.Settings.REV_Cable = CE_Dataset.Tables(HeadingTable).Rows(0)("REVISION_NUMBER")
                ElseIf HeadingTable = "HEADING_TABLE_INTERCONNECTION" Then
                    My.Settings.REV_Connection = CE_Dataset.Tables(HeadingTable).Rows(0)("REVISION_NUMBER")
                ElseIf HeadingTable = "HEADING_TABLE_ROUTE" Then
                    My.Settings.REV_Route = CE_Dataset.Tables(HeadingTable).Rows(0)("REVISION_NUMBER")
                ElseIf HeadingTable = "HEADING_TABLE_CABLE_INSTALLATION" Then
                    My.Settings.REV_Installation = CE_Dataset.Tables(HeadingTable).Rows(0)("REVISION_NUMBER")
                ElseIf HeadingTable = "HEADING_TABLE_REEL" Then
                    My.Settings.REV_Reel = CE_Dataset.Tables(HeadingTable).Rows(0)("REVISION_NUMBER")
                End If

            End If

            ' All five revision settings are checked, not only the one just read; any still empty
            ' becomes "**".
            If String.IsNullOrEmpty(My.Settings.REV_Cable) Then My.Settings.REV_Cable = "**"
            If String.IsNullOrEmpty(My.Settings.REV_Connection) Then My.Settings.REV_Connection = "**"
            If String.IsNullOrEmpty(My.Settings.REV_Route) Then My.Settings.REV_Route = "**"
            If String.IsNullOrEmpty(My.Settings.REV_Installation) Then My.Settings.REV_Installation = "**"
            If String.IsNullOrEmpty(My.Settings.REV_Reel) Then My.Settings.REV_Reel = "**"

            sqliteconnection.Close()
            sqliteconnection.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Drops any search or typed query and reloads the whole table for the current framework, which
    ''' also becomes CE_LastQuery.
    ''' </summary>
    Private Sub ViewAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllToolStripMenuItem.Click
        Try
            Cursor = Cursors.WaitCursor
            Dim CE_Query As String = "SELECT * FROM " + CE_TableName + " WHERE PROJECT_FRAMEWORK LIKE '" + SqlText(My.Settings.CavplusE_PrjDB_Framework) + "'; "

            Dim CE_Tabella_Temporanea As String = CE_TableName

            CE_TableName = CE_Tabella_Temporanea
            Load_DataBASE(CE_Query, CE_TableName)

            Aggiorna_Dati_Griglia()

            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Toggles every column between two filter modes; the menu check mark is flipped after the loop
    ''' so it shows the mode now active. Checked means dropdown multi-select filters are on.
    ''' </summary>
    Private Sub ColumnFilterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ColumnFilterToolStripMenuItem.Click
        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Dim nCol As Integer
            Dim i As Integer

            nCol = C1TrueDBGrid1.Columns.Count - 1

            If ColumnFilterToolStripMenuItem.Checked = True Then
                ' Dropdown and multi-select filtering turned off, with "|%" as the filter escape.
                For i = 0 To nCol
                    C1TrueDBGrid1.Columns(i).FilterDropdown = False
                    C1TrueDBGrid1.Columns(i).FilterMultiSelect = False
                    C1TrueDBGrid1.Columns(i).FilterEscape = "|%"
                Next i

                ColumnFilterToolStripMenuItem.Checked = False

            Else
                ' Dropdown and multi-select filtering turned on, with "*%" as the filter escape.
                For i = 0 To nCol
                    C1TrueDBGrid1.Columns(i).FilterDropdown = True
                    C1TrueDBGrid1.Columns(i).FilterMultiSelect = True
                    C1TrueDBGrid1.Columns(i).FilterEscape = "*%"
                Next i

                ColumnFilterToolStripMenuItem.Checked = True
            End If
            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Toggles whether the user may split the grid horizontally, keeping the menu check mark equal
    ''' to the grid setting.
    ''' </summary>
    Private Sub SplitGridToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SplitGridToolStripMenuItem.Click
        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            If SplitGridToolStripMenuItem.Checked = True Then
                SplitGridToolStripMenuItem.Checked = False
                C1TrueDBGrid1.AllowHorizontalSplit = False
            Else
                SplitGridToolStripMenuItem.Checked = True
                C1TrueDBGrid1.AllowHorizontalSplit = True
            End If


            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ExportDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripMenuItem.Click
        Try

            ' Hands export to the grid's own export routine.
            C1TrueDBGrid1.ExportTo()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' RibbonButton1 shows the current cell value set by Aggiorna_Dati_Griglia; clicking it copies
    ''' that value.
    ''' </summary>
    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click
        Try

            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Draws the grid's rows as plain text on A4 landscape PDF pages with PDFsharp, saves the file
    ''' next to the project database and opens it. The file name is the database folder plus the
    ''' database name without extension plus ".pdf", so a name Plant.db in folder D:\Prj gives
    ''' D:\Prj\Plant.pdf; an existing file is overwritten.
    ''' </summary>
    Private Sub ExportPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportPDFToolStripMenuItem.Click
        Try

            Me.Cursor = Cursors.WaitCursor

            Dim Nomefile As String


            Nomefile = My.Settings.CavplusE_PrjDB_Path + "\" + System.IO.Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) + ".pdf"

            Dim pagenum As Integer = 1

            Dim document As New PdfDocument()

            ' Title holds a fixed label and the running assembly's version.
            document.Info.Title = "Cavplus Enterprise - " + String.Format("Version {0}", My.Application.Info.Version.ToString) + " - www.company.example"

            ' Permission flags stored in the document's security settings: printing and form
            ' filling allowed, modifying, extracting, annotating and assembling not allowed.
            document.SecuritySettings.PermitAnnotations = False
            document.SecuritySettings.PermitAssembleDocument = False
            document.SecuritySettings.PermitExtractContent = False
            document.SecuritySettings.PermitFormsFill = True
            document.SecuritySettings.PermitFullQualityPrint = True
            document.SecuritySettings.PermitModifyDocument = False
            document.SecuritySettings.PermitPrint = True

            ' First page; every later page is created the same way inside the row loop.
            Dim page As PdfPage = document.AddPage()
            page.Size = PageSize.A4
            page.Orientation = PageOrientation.Landscape

            ' Drawing surface for the current page; it is replaced whenever a new page is added.
            Dim gfx As XGraphics = XGraphics.FromPdfPage(page)

            Dim pen_Yellow As New Pen(Color.Yellow, 1)
            Dim pen_Blue As New Pen(Color.Blue, 2)
            Dim pen_Blue_fine As New Pen(Color.Blue, 1)

            Dim pen_Red As New XPen(XColor.FromArgb(255, 0, 0), 1)
            Dim pen_Green As New XPen(XColor.FromArgb(Color.Green.ToArgb()), 1)
            Dim pen_Black As New XPen(XColor.FromArgb(0, 0, 0), 1)

            Dim font_Arial_Narrow As New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
            Dim font_Bold_Arial_Narrow As New XFont("Arial Narrow", 7, XFontStyleEx.Bold)

            Dim font_Arial_Narrow_8 As New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
            Dim font_Arial As New XFont("Arial", 8, XFontStyleEx.Regular)

            Dim font_Bold_Arial__8 As New XFont("Arial", 8, XFontStyleEx.Bold)

            Dim font_Arial_9 As New XFont("Arial", 9, XFontStyleEx.Regular)
            Dim font_Bold_Arial_9 As New XFont("Arial", 9, XFontStyleEx.Bold)

            Dim font_Arial_10 As New XFont("Arial", 10, XFontStyleEx.Regular)
            Dim font_Bold_Arial_10 As New XFont("Arial", 10, XFontStyleEx.Bold)

            Dim font_Bold_Arial_12 As New XFont("Arial", 12, XFontStyleEx.Bold)

            Dim font_Bold_Arial_14 As New XFont("Arial", 14, XFontStyleEx.Bold)

            Dim font_Bold_Arial_20 As New XFont("Arial", 20, XFontStyleEx.Bold)
            Dim font_Arial_20Italic As New XFont("Arial", 20, XFontStyleEx.BoldItalic)

            Dim font_Bold_Arial_30 As New XFont("Arial", 30, XFontStyleEx.Bold)

            Dim font_Bold_Arial_40 As New XFont("Arial", 40, XFontStyleEx.Bold)

            ' Year for the footer is read once so every page shows the same value.
            Dim time As DateTime = DateTime.Now
            ' Footer 25 points above the bottom edge, then a large light grey text drawn before
            ' the table so the rows appear over it.
            gfx.DrawString("© " + time.Year.ToString + " - Example Engineering Ltd.", font_Bold_Arial__8, XBrushes.Black, 30, page.Height.Point - 25, XStringFormats.Default)

            gfx.DrawString("Example Engineering Ltd.", font_Bold_Arial_40, XBrushes.LightGray, 220, 300, XStringFormats.Default)


            ' Page title is the trimmed, upper-cased database name.
            gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) + "  -  Table of cable", font_Bold_Arial_10, XBrushes.Black, 30, 50, XStringFormats.Default)


            ' Page number at x = 750, on the same line as the title.
            gfx.DrawString("Page: " + pagenum.ToString, font_Arial, XBrushes.Black, 750, 50, XStringFormats.Default)

            ' Rule under the title from a 30-point left margin to 30 points short of the right
            ' edge.
            gfx.DrawLine(pen_Black, 30, 60, page.Width.Point - 30, 60)

            '' Intestazione di colonna
            Dim width_column As Integer = 30
            ' Column captions are drawn at y = 80; data rows start 10 points lower and each row
            ' moves down another 10.
            Dim height_column As Integer = 80

            For p As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                gfx.DrawString(C1TrueDBGrid1.Columns(p).Caption.ToString, font_Bold_Arial_Narrow, XBrushes.Black, width_column, height_column, XStringFormats.Default)
                ' Columns share 700 points, divided by column count minus one; with 8 columns each
                ' step is 700 / 7 = 100, giving x = 30, 130 ... 730. Math.Max stops a division by
                ' zero when there is one column, and the quotient is converted back to Integer on
                ' assignment.
                width_column += 700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1)
            Next
            height_column += 10

            Dim brush_foreground As XBrush = XBrushes.Black

            ' With no rows only the header page is produced.
            If Not BindingSource1.Count - 1 = -1 Then
                ' Cell values are read from the grid's current row, so the binding source is set
                ' to the first record here and advanced once per loop pass.
                BindingSource1.MoveFirst()

                For i As Integer = 0 To BindingSource1.Count - 1 Step 1
                    width_column = 30

                    For u As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                        gfx.DrawString(C1TrueDBGrid1.Columns(u).Value.ToString, font_Arial_Narrow, brush_foreground, width_column, height_column, XStringFormats.Default)
                        width_column += 700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1)

                    Next

                    ' The brush chosen after drawing row i is used for row i + 1: row 0 is black,
                    ' row 1 magenta (i = 0 is even), row 2 black, so odd rows print in magenta.
                    If i Mod 2 = 0 Then
                        brush_foreground = XBrushes.Magenta
                    Else
                        brush_foreground = XBrushes.Black
                    End If

                    height_column += 10
                    ' When the next line would fall within 40 points of the bottom edge, a new
                    ' page is added and its footer, background text, title, page number, rule and
                    ' captions are redrawn; rows then continue at y = 90.
                    If height_column > page.Height.Point - 40 Then
                        pagenum += 1
                        page = document.AddPage()
                        page.Size = PageSize.A4
                        page.Orientation = PageOrientation.Landscape
                        gfx = XGraphics.FromPdfPage(page)

                        gfx.DrawString("© " + time.Year.ToString + " - Example Engineering Ltd.", font_Bold_Arial__8, XBrushes.Black, 30, page.Height.Point - 25, XStringFormats.Default)

                        gfx.DrawString("Example Engineering Ltd.", font_Bold_Arial_40, XBrushes.LightGray, 220, 300, XStringFormats.Default)

                        gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) + "  -  Table of cable", font_Bold_Arial_10, XBrushes.Black, 30, 50, XStringFormats.Default)

                        gfx.DrawString("Page: " + pagenum.ToString, font_Arial, XBrushes.Black, 750, 50, XStringFormats.Default)

                        gfx.DrawLine(pen_Black, 30, 60, page.Width.Point - 30, 60)

                        '' Intestazione di colonna
                        width_column = 30
                        height_column = 80

                        For p As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                            gfx.DrawString(C1TrueDBGrid1.Columns(p).Caption.ToString, font_Bold_Arial_Narrow, XBrushes.Black, width_column, height_column, XStringFormats.Default)
                            width_column += 700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1)
                        Next

                        height_column += 10
                    End If

                    BindingSource1.MoveNext()

                Next

            End If

            ' Process.Start opens the saved PDF with the application associated with .pdf files.
            document.Save(Nomefile)

            Process.Start(Nomefile)

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the query text to the clipboard; the empty check matters because Clipboard.SetText
    ''' throws on an empty string.
    ''' </summary>
    Private Sub QueryComboBox_Click(sender As Object, e As EventArgs) Handles QueryComboBox.Click
        Try

            Clipboard.Clear()
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Adds the clipboard text as a new query and selects it, so QueryButton runs it next; with the
    ''' click handler above this lets a query be copied out, edited elsewhere and pasted back.
    ''' </summary>
    Private Sub NewQueryButton_Click(sender As Object, e As EventArgs) Handles NewQueryButton.Click
        Try

            QueryComboBox.Items.Add(Clipboard.GetText())
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs whatever text is in the query box as the grid's query; through Load_DataBASE it also
    ''' becomes CE_LastQuery, so later refreshes repeat it.
    ''' </summary>
    Private Sub QueryButton_Click(sender As Object, e As EventArgs) Handles QueryButton.Click
        Try
            Cursor = Cursors.WaitCursor
            Dim CE_Query As String = QueryComboBox.Text

            Dim CE_Tabella_Temporanea As String = CE_TableName

            CE_TableName = CE_Tabella_Temporanea
            Load_DataBASE(CE_Query, CE_TableName)

            Aggiorna_Dati_Griglia()

            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' Load DataSet
    Public Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)
        ' Declared outside the Try so the Catch block can still close it.
        Dim sqliteconnection As New SQLiteConnection
        Try

            ' The query is stored and echoed in the query box before it runs, so even a failing
            ' query becomes the one later refreshes repeat.
            CE_LastQuery = CE_Sub_QRYString
            QueryComboBox.Text = CE_LastQuery.ToString

            sqliteconnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            sqliteconnection.Open()

            Dim CE_Query As String = CE_Sub_QRYString
            ' A new DataSet on every call; the table is named after CE_Sub_TableName so the
            ' DataMember below finds it.
            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(CE_Query, sqliteconnection)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)

            ' BindingSource1 is pointed at the new data, then the grid is rebound with holdFields
            ' True so its columns and loaded layout are kept.
            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName

            Me.C1TrueDBGrid1.DataSource = BindingSource1
            Me.C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)


            ' Fill has already copied the rows into the DataSet, so the connection can be closed
            ' at once.
            sqliteconnection.Close()

        Catch ex As Exception
            sqliteconnection.Close()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Marks the row being typed as new, switching the save path from per-cell UPDATE to the INSERT
    ''' in BeforeUpdate.
    ''' </summary>
    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        CE_VerifyNewRow = True
    End Sub

    ''' <summary>
    ''' Saves one edited cell of an existing row as the user leaves it: returns early when nothing
    ''' is being edited or the row is new, cancels the move if the row's stored timestamp differs
    ''' from the one on the form, then writes the column value and a new UTC timestamp for that ID.
    ''' Any failure cancels the move so the edit stays in place.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        Dim conn As SQLiteConnection = Nothing
        Try

            If Not C1TrueDBGrid1.EditActive = True Then
                Exit Sub
            End If

            If CE_VerifyNewRow Then
                Exit Sub
            End If

            '' Verify if the table has been modified during the editing phase
            If Not Rec_Timestamp.Text.ToString = CheckTimeStamp("SELECT * FROM " + CE_TableName + " WHERE ID = '" + SqlText(Rec_ID.Text) + "'").ToString Then
                MsgBox("Concurrency Management error ..." + ControlChars.NewLine + "Reload data !", MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
                e.Cancel = True
                Exit Sub
            End If

            ' Scroll position saved for AfterUpdate, which reloads and restores it.
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow


            ' Load Connection SQLite
            ''''''''' TimeStamp UTC
            conn = New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)

            conn.Open()

            Dim command As SQLiteCommand = conn.CreateCommand()
            Dim datetimeUTC As DateTime = DateTime.UtcNow
            ' Stored timestamp is UTC in year-month-day hours:minutes:seconds.milliseconds form.
            Dim stringDateUTC As String = datetimeUTC.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim stringTimeStamp As String = datetimeUTC.ToString

            ' Only the column name comes from the grid's DataField; the value, timestamp and ID
            ' are bound parameters.
            Dim CE_Query As String = "UPDATE " + CE_TableName + " SET " + C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString + " = @Value, ID_TIMESTAMP = @TimeStamp WHERE ID = @ID;"

            command.CommandText = CE_Query
            ' The column's Text is the value the user has just typed.
            command.Parameters.AddWithValue("@Value", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            command.Parameters.AddWithValue("@TimeStamp", stringDateUTC)
            command.Parameters.AddWithValue("@ID", Rec_ID.Text)
            command.ExecuteNonQuery()

            Rec_Timestamp.Text = stringTimeStamp

            If Not IsNothing(conn) Then conn.Close()


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
            If Not IsNothing(conn) Then conn.Close()
            ' Cancelling keeps the cursor in the cell so the value is not lost.
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' For an existing row the grid's own row update is dropped (DataChanged = False) because its
    ''' cells were already written in BeforeRowColChange; only the last split row, treated as the
    ''' add-new row, passes through when adding is allowed. For a new row an INSERT is built from
    ''' every non-empty column plus PROJECT_FRAMEWORK.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        Try
            If Not CE_VerifyNewRow Then
                '' AddNew row
                If C1TrueDBGrid1.AllowAddNew Then
                    If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                        Exit Sub
                    End If
                    C1TrueDBGrid1.DataChanged = False
                    Exit Sub
                Else
                    '' Impedisco azione di Update non autorizzata
                    C1TrueDBGrid1.DataChanged = False
                    Exit Sub
                End If
            End If

            ''' Insert Row

            ''' SQLite
            ' Load Connection SQLite
            Dim conn As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            conn.Open()

            Dim command As SQLiteCommand = conn.CreateCommand()

            Dim strColumns As String = Nothing
            Dim strValues As String = Nothing

            ' Only non-empty cells become columns, each with a parameter named after its index.
            ' With columns ID (empty), NAME = "A", CODE (empty) the lists become "NAME, " and
            ' "@p1, ".
            For indice As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns(indice).Text.ToString) Then
                    strColumns += C1TrueDBGrid1.Columns(indice).DataField.ToString + ", "
                    strValues += "@p" + indice.ToString + ", "
                    command.Parameters.AddWithValue("@p" + indice.ToString, C1TrueDBGrid1.Columns(indice).Text.ToString)
                End If
            Next

            ''PROJECT_FRAMEWORK
            strColumns += "PROJECT_FRAMEWORK" + ", "
            strValues += "@Framework, "
            command.Parameters.AddWithValue("@Framework", My.Settings.CavplusE_PrjDB_Framework)

            ' Removes the trailing ", " left by the loop; from the example above this gives "NAME,
            ' PROJECT_FRAMEWORK" and "@p1, @Framework".
            strColumns = strColumns.Remove(strColumns.Count - 2, 2)
            strValues = strValues.Remove(strValues.Count - 2, 2)

            Dim CE_Query As String = "INSERT INTO " + CE_TableName + " (" + strColumns + ") VALUES (" + strValues + ");"

            command.CommandText = CE_Query
            command.ExecuteNonQuery()

            If Not IsNothing(conn) Then conn.Close()

            ' Puts the framework into the grid's copy of the row so it matches what was inserted.
            C1TrueDBGrid1.Columns("PROJECT_FRAMEWORK").Value = My.Settings.CavplusE_PrjDB_Framework

            ' Cleared only after a successful insert; on failure the flag stays set and the row is
            ' still handled as new.
            CE_VerifyNewRow = False


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
            ' Cancel keeps the new row in the grid for correction.
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' After a row update away from the add-new row, reloads CE_LastQuery so the grid shows what is
    ''' now stored (new IDs and timestamps included), then scrolls back to the row saved in
    ''' BeforeRowColChange.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Try
            '''''''' Start SQL

            '' Verify new added row
            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                Exit Sub
            End If

            Dim CE_SQL_Adhoc As String = Nothing
            CE_SQL_Adhoc = CE_LastQuery

            Load_DataBASE(CE_SQL_Adhoc, CE_TableName)
            '''''''' End SQL
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_BeforeColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        Try
            ' Time of entering edit is kept in UTC.
            CE_CheckTimestamp = DateTime.UtcNow

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Checkbox columns are put back into edit mode after the edit ends, because BeforeRowColChange
    ''' returns early unless an edit is active and would otherwise not write the toggled value.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        Try
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox Then
                C1TrueDBGrid1.EditActive = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs the given query and returns ID_TIMESTAMP from its first row; it returns Nothing when no
    ''' row matches or the query fails. Rows are filled into a table named "Tmp_" plus the table
    ''' name, and the connection is closed and disposed in Finally on every path.
    ''' </summary>
    Public Function CheckTimeStamp(ByVal CE_Sub_QRYString As String) As Object
        Dim sqliteconnection As New SQLiteConnection
        Try
            sqliteconnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            sqliteconnection.Open()


            Dim CE_Query As String = CE_Sub_QRYString
            Dim CE_Dataset As New DataSet
            Dim CE_DataAdapter As New SQLiteDataAdapter(CE_Query, sqliteconnection)
            Dim CE_CommandBuilder As New SQLiteCommandBuilder(CE_DataAdapter)
            CE_DataAdapter.Fill(CE_Dataset, "Tmp_" + CE_TableName)

            ' Count - 1 = -1 means no row; otherwise the first row is used, so a query matching
            ' several IDs yields only the first one's timestamp.
            If Not CE_Dataset.Tables("Tmp_" + CE_TableName).Rows.Count - 1 = -1 Then
                Return CE_Dataset.Tables("Tmp_" + CE_TableName).Rows(0)("ID_TIMESTAMP")
            Else
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
            Return Nothing
        Finally
            sqliteconnection.Close()
            sqliteconnection.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Function


    ''' <summary>
    ''' Refreshes the status area for the current cell: RibbonButton1 gets the value, the labels get
    ''' 1-based positions (row 0, column 2 shows "Row 1" and "Col 3"). It then reloads CE_LastQuery
    ''' only when the current row is not the add-new row, no insert is pending and the bound
    ''' timestamp is empty.
    ''' </summary>
    Public Sub Aggiorna_Dati_Griglia()
        Try
            RibbonButton1.Text = C1TrueDBGrid1(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString
            RibbonLabel1.Text = "Row " & C1TrueDBGrid1.Row + 1
            RibbonLabel2.Text = "Col " & C1TrueDBGrid1.Col + 1

            CE_CheckTimestamp = DateTime.UtcNow

            '' AddNew row
            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                Exit Sub
            Else
                If CE_VerifyNewRow Then
                    Exit Sub
                Else
                    '' Reload Table
                    If String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) Then
                        '''''''' Start SQL

                        CE_CheckFirstRow = C1TrueDBGrid1.FirstRow

                        ' An empty timestamp on the current row triggers a reload of the last
                        ' query; the scroll position is saved above and restored after rebinding.
                        Dim CE_SQL_Adhoc As String = Nothing
                        CE_SQL_Adhoc = CE_LastQuery
                        Load_DataBASE(CE_SQL_Adhoc, CE_TableName)

                        '''''''' End SQL
                        C1TrueDBGrid1.FirstRow = CE_CheckFirstRow

                    End If
                End If
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Moving one row beyond the last record lands on the add-new row; focusing the grid lets the
    ''' user start typing there.
    ''' </summary>
    Private Sub AddNewButton_Click(sender As Object, e As EventArgs) Handles AddNewButton.Click
        Try

            Me.C1TrueDBGrid1.MoveLast()
            Me.C1TrueDBGrid1.Row += 1

            Me.C1TrueDBGrid1.Select()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the current record after a Yes/No prompt whose default is No; the ID comes from the
    ''' Rec_ID text box bound to the current row.
    ''' </summary>
    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try

            If MessageBox.Show("Do you want to delete the current record ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then

                ' Load Connection SQLite
                Dim conn As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                conn.Open()

                Dim command As SQLiteCommand = conn.CreateCommand()

                Dim CE_Query As String = "DELETE FROM " + CE_TableName + " WHERE ID = @ID;"

                command.CommandText = CE_Query
                command.Parameters.AddWithValue("@ID", Rec_ID.Text)
                command.ExecuteNonQuery()

                If Not IsNothing(conn) Then conn.Close()

                ' The grid row is removed only after the DELETE has run; if the command throws,
                ' the grid keeps the row.
                Me.C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Deletes, in the database and in the grid, every row the current filter leaves visible, after
    ''' a Yes/No prompt defaulting to No, then refreshes the status labels.
    ''' </summary>
    Private Sub DeleteFilterdDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Try

            Application.DoEvents()

            Dim CE_Risposta As System.Windows.Forms.DialogResult = MessageBox.Show("Do you want delete filterd data permanently ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            If CE_Risposta = System.Windows.Forms.DialogResult.Yes Then

                ' One pass per visible data row, matching the rule that the last split row is the
                ' add-new row: five filtered rows plus the add-new row gives Count 6 and five
                ' passes. Each pass selects row 0, deletes its ID, and the rows below move up into
                ' place.
                For ss As Integer = 1 To C1TrueDBGrid1.Splits(0).Rows.Count - 1
                    Me.C1TrueDBGrid1.Row = 0

                    ' Load Connection SQLite
                    Dim conn As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                    conn.Open()

                    Dim command As SQLiteCommand = conn.CreateCommand()

                    Dim CE_Query As String = "DELETE FROM " + CE_TableName + " WHERE ID = @ID;"

                    command.CommandText = CE_Query
                    command.Parameters.AddWithValue("@ID", Rec_ID.Text)
                    command.ExecuteNonQuery()

                    If Not IsNothing(conn) Then conn.Close()

                    Me.C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

                Next

                Aggiorna_Dati_Griglia()

                Cursor = Cursors.Default
                Application.DoEvents()
                MsgBox("Data deleted permanently ... ", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Navigation keys refresh the status labels; keys pressed while editing are ignored.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyUp(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try

            If C1TrueDBGrid1.EditActive Then
                Exit Sub
            End If

            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                Aggiorna_Dati_Griglia()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Any mouse click in the grid refreshes the status labels.
    ''' </summary>
    Private Sub C1TrueDBGrid1_MouseClick(sender As Object, e As MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        Try

            Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' F3 searches the current column, F4 searches all columns, Shift+F1 copies the current cell
    ''' and F1 without Shift pastes the clipboard into it. Both searches prefill the prompt with the
    ''' current value, turn '*' into the SQL wildcard '%' and load the result through Load_DataBASE,
    ''' so it becomes CE_LastQuery.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyDown(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try

            Dim [Partial] As String = Nothing
            Dim CE_SQL_Adhoc As String = Nothing

            Dim CE_ValoreCorrente As String = Nothing
            Dim CE_NomeCampo As String = Nothing
            Dim CE_Indice As Integer = Nothing

            ' Column name and current value are read before any key test, for use as the SQL
            ' column and the prompt's default.
            CE_ValoreCorrente = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString

            CE_NomeCampo = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString
            CE_Indice = C1TrueDBGrid1.Col

            If e.Alt = False And e.KeyCode = Keys.F3 Then
                CE_CheckTimestamp = DateTime.UtcNow

                '' Cerca sul campo corrente
                [Partial] = InputBox("Enter text to search for in the current field." + ControlChars.NewLine + _
                                   ControlChars.NewLine + _
                                   "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." + ControlChars.NewLine + _
                                   ControlChars.NewLine + _
                                   "Digit a single asterisk to reorder the entire table according to the current field." + ControlChars.NewLine + _
                                   ControlChars.NewLine + _
                                                    "", "Cavplus Enterprise info ...", CE_ValoreCorrente)

                ' '*' becomes '%' and quotes are doubled: AB* gives LIKE 'AB%', matching values
                ' that start with AB; a single * gives '%', listing the whole table ordered by the
                ' current column.
                [Partial] = Replace([Partial], "*", "%")
                [Partial] = Replace([Partial], "'", "''")

                ' Cancel or empty input gives an empty string, which equals Nothing in a Visual
                ' Basic string comparison, so the search ends with no reload.
                If [Partial] = Nothing Then
                    Exit Sub
                End If

                Me.Cursor = Cursors.WaitCursor

                CE_SQL_Adhoc = "SELECT * FROM " + CE_TableName + " WHERE " + CE_NomeCampo + " LIKE '" + [Partial] + "' AND PROJECT_FRAMEWORK LIKE '" + SqlText(My.Settings.CavplusE_PrjDB_Framework) + "' ORDER BY " + CE_NomeCampo + "; "

                Load_DataBASE(CE_SQL_Adhoc, CE_TableName)

            End If


            ' Each column except PROJECT_FRAMEWORK gives one bracketed term that repeats the
            ' framework filter, and the terms are joined with OR. With columns ID, NAME,
            ' PROJECT_FRAMEWORK and input x*, this builds (framework AND ID LIKE 'x%') OR
            ' (framework AND NAME LIKE 'x%') OR.
            If e.Alt = False And e.KeyCode = Keys.F4 Then
                CE_CheckTimestamp = DateTime.UtcNow

                [Partial] = InputBox("Enter text to search for all in the fields of table current ." + ControlChars.NewLine + _
                                   ControlChars.NewLine + _
                                   "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." + ControlChars.NewLine + _
                                   ControlChars.NewLine + _
                                   "Digit a single asterisk to reorder the entire table according to the current field." + ControlChars.NewLine + _
                                   ControlChars.NewLine + _
                                                                "", "Cavplus Enterprise info ...", CE_ValoreCorrente)

                [Partial] = Replace([Partial], "*", "%")
                [Partial] = Replace([Partial], "'", "''")

                If [Partial] = Nothing Then
                    Exit Sub
                End If

                CE_SQL_Adhoc = "SELECT * FROM " + CE_TableName + " WHERE "

                For sp As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                    If Not C1TrueDBGrid1.Columns(sp).DataField.ToString = "PROJECT_FRAMEWORK" Then
                        CE_SQL_Adhoc += " (PROJECT_FRAMEWORK LIKE '" + SqlText(My.Settings.CavplusE_PrjDB_Framework) + "' AND " + C1TrueDBGrid1.Columns(sp).DataField.ToString + " LIKE '" + [Partial] + "') "
                        If Not sp = C1TrueDBGrid1.Columns.Count - 1 Then
                            CE_SQL_Adhoc += " OR"
                        End If
                    End If
                Next
                ' The trailing " OR" occurs when the last grid column is PROJECT_FRAMEWORK, as in
                ' the example above, and is cut before ORDER BY is appended.
                If CE_SQL_Adhoc.EndsWith(" OR") Then CE_SQL_Adhoc = CE_SQL_Adhoc.Remove(CE_SQL_Adhoc.Length - 3)

                ' Results are ordered by the column the cursor was in.
                CE_SQL_Adhoc += "ORDER BY " + CE_NomeCampo + "; "

                Load_DataBASE(CE_SQL_Adhoc, CE_TableName)

            End If

            If e.Shift = True And e.KeyCode = Keys.F1 Then
                Clipboard.Clear()
                ' A DBNull cell leaves the clipboard empty instead of copying text.
                If Not IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value) Then Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
            End If

            If e.Shift = False And e.KeyCode = Keys.F1 Then
                ' The pasted value is written into the cell and edit mode set, so the normal save
                ' in BeforeRowColChange writes it when the user moves on.
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText()
                C1TrueDBGrid1.EditActive = True
            End If

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + ControlChars.NewLine + "Stack Trace: " + ControlChars.NewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


End Class
End Namespace
