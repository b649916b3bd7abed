' Shows the rows of one database table in a C1 grid, adjusts the controls to the current user's
' rights, and exports the shown rows to a multi-page PDF. The constructor stores the table name,
' and Load uses it to build a SELECT that goes to Load_DataBASE before the grid is refreshed and
' the record text boxes are bound to BindingSource1, the grid's data source. Load reads the grid
' layout from an XML file in the user's grid folder, and FormClosed writes it back with all column
' filters cleared. The PDF export moves through BindingSource1 and reads each cell from the grid's
' current row, so it depends on that binding. Each handler reports errors in a message box, copies
' the message and stack trace to the clipboard, and resets the cursor in Finally.
Imports System.IO
Imports System.Data.OleDb
Imports System.ComponentModel
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports C1.C1Excel
Imports clsDIRECTORY
Imports clsTESTipak
Imports C1.Win.C1SuperTooltip
Imports CavplusE_Cry.CrystalDecisions.CrystalReports.Engine
Imports CavplusE_Cry.CrystalDecisions.Shared
Imports CavplusE_Cry.CrystalDecisions.ReportSource
Imports CavplusE_db

Namespace CavplusENTERPRISE
Partial Public Class PrintInterconnectionDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region " NEW DB SQLINTE DECLARE "

    Public CE_VerifyNewRow As Boolean = False
    Public CE_CheckFirstRow As Integer = 0
    Public CE_ReloadData As Boolean = False

    ''' <summary>
    ''' Form width and height, captured once in Load from the form's size at that moment.
    ''' </summary>
    Public CE_DimW As Integer = 0
    Public CE_DimH As Integer = 0

    ''' <summary>
    ''' This is a separate BindingSource from BindingSource1, which is the one the grid and the
    ''' record text boxes use in this file.
    ''' </summary>
    Public CESqlite_BindigSource As New BindingSource
#End Region

    ''' <summary>
    ''' Both values must be set here, before the Load event fires, because Load builds its first
    ''' query from CE_TableName.
    ''' </summary>
    Public Sub New(ByVal PrintTableDatabase As String, ByVal PrintFileDatabase As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        CE_TableName = PrintTableDatabase
        CE_FilePrinting = PrintFileDatabase
    End Sub

    ''' <summary>
    ''' Order matters here: the layout is loaded before the data, the query runs before the text
    ''' boxes are bound to the ID and ID_TIMESTAMP columns, and Settings_USER runs after the data
    ''' because it locks the PROJECT_FRAMEWORK display column, which must exist by then.
    ''' </summary>
    Private Sub PrintInterconnectionDatabase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Try

            Dim PF_dimW As Integer = Me.Size.Width
            Dim PF_dimH As Integer = Me.Size.Height
            CE_DimW = PF_dimW
            CE_DimH = PF_dimH

            ' Binding the grid to BindingSource1 lets the PDF export step through records with
            ' BindingSource1 and read the values back from the grid's current row.
            C1TrueDBGrid1.DataSource = BindingSource1

            'GRID  GRID  GRID  GRID  GRID  GRID  GRID  GRID'
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_PrintInterconnectionDatabase.xml")

            'load sqlite database'
            Dim CE_SQLstruct As String = "SELECT * FROM " & CE_TableName & "; "
            ' On first open the query has no WHERE clause, so every row of the table is loaded;
            ' ViewAll later narrows it by PROJECT_FRAMEWORK.
            Call Load_DataBASE(CE_SQLstruct, CE_TableName)

            'bind sqlite database
            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")

            Aggiorna_Dati_Griglia()

            'setup user
            Call Settings_USER()
            ' When User_SOLVANEX is False, PrintDocument is disabled. This is in addition to it
            ' being hidden for non-admins in Settings_USER.
            If My.Settings.User_SOLVANEX = False Then
                PrintDocument.Enabled = False
            End If

            ' Calling the radio button handlers directly applies their current state once at
            ' start, without waiting for a user click.
            NOTERadioButton1_CheckedChanged(sender, e)
            LOGORadioButton1_CheckedChanged(sender, e)


        Catch ex As Exception
            ' This is the same pattern in every handler: a modal message first, then the message
            ' plus stack trace on the clipboard so it can be pasted into a report. The clipboard
            ' is cleared before SetText.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = System.Windows.Forms.Cursors.Default

        End Try
    End Sub

    Private Sub PrintInterconnectionDatabase_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try

            ' An open cell edit is discarded with ResetText rather than committed, so a half-typed
            ' value is not saved when the form closes.
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If

            C1TrueDBGrid1.MoveFirst()
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.EditActive = False
            End If

            ' The filters are cleared before SaveLayout so the saved XML does not reopen the grid
            ' with the current filter already applied.
            Dim j As Integer
            'FILTER
            For j = 0 To C1TrueDBGrid1.Columns.Count - 1
                C1TrueDBGrid1.Columns(j).FilterText = ""
            Next

            ' This writes the same file name that Load reads, so the next open restores the layout
            ' saved here.
            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_PrintInterconnectionDatabase.xml")

            Me.Visible = False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Cancels any open edit and returns to the first row before closing. Close raises FormClosed,
    ''' which then clears the filters and saves the layout.
    ''' </summary>
    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click

        Try
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If

            C1TrueDBGrid1.MoveFirst()
            ' DoEvents lets pending grid and window messages run before Close starts the closing
            ' sequence.
            Application.DoEvents()
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Rights are applied in layers: admin controls visibility and export, viewer makes the grid
    ''' read-only, and the version and department checks can disable further exports. Apart from the
    ''' viewer Else branch, every step only hides or disables, so a control switched off by one rule
    ''' stays off.
    ''' </summary>
    Private Sub Settings_USER()
        Try
            'Setup for user
            If My.Settings.User_ADMIN = False Then
                C1SplitContainer1.Visible = False
                PrintDocument.Visible = False
                ExportDataToolStripMenuItem.Enabled = False
            End If

            If My.Settings.User_VIEWER Then
                C1TrueDBGrid1.AllowAddNew = False
                C1TrueDBGrid1.AllowDelete = False
                C1TrueDBGrid1.AllowUpdate = False
                AddNewButton.Enabled = False
                DeleteButton.Enabled = False
                DeleteFilterdDataToolStripMenuItem.Enabled = False

            Else
                ' For any non-viewer, the grid is re-enabled for add, delete and update, but
                ' AddNewButton and DeleteButton are left as they are.
                C1TrueDBGrid1.AllowAddNew = True
                C1TrueDBGrid1.AllowDelete = True
                C1TrueDBGrid1.AllowUpdate = True

            End If

            'Setup for Company
            If My.Settings.CavplusE_Solvanex_Version = True And My.Settings.User_ADMIN = False Then
                ExportDataToolStripMenuItem.Enabled = False
                ExportPDFToolStripMenuItem.Enabled = False
                OpenFolder.Visible = False
            End If

            'User department
            If My.Settings.User_SOLVANEX_DEPARTMENT = "FORNITORI" Then
                ExportDocumentXLS.Enabled = False
            End If
            ' This runs for every user. It throws if the grid has no PROJECT_FRAMEWORK column, and
            ' because it is the last step, the Catch skips none of the rights set above.
            C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_FRAMEWORK").Locked = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Reloads the table limited to the rows whose PROJECT_FRAMEWORK matches the
    ''' CavplusE_PrjDB_Framework setting, then refreshes the grid.
    ''' </summary>
    Private Sub ViewAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewAllToolStripMenuItem.Click
        Try
            Cursor = Cursors.WaitCursor

            'SQLITE
            Dim CE_SQLstruct As String = "SELECT * FROM " & CE_TableName & " WHERE PROJECT_FRAMEWORK LIKE '" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "'; "
            ' In the query above, single quotes in the setting are doubled to keep them inside the
            ' SQL literal: AB'C becomes 'AB''C'. No wildcards are added, so LIKE behaves as an
            ' equality match unless the setting itself contains % or _.
            Call Load_DataBASE(CE_SQLstruct, CE_TableName)

            'carica griglia
            Aggiorna_Dati_Griglia()

            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = System.Windows.Forms.Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Toggles all columns between two filter modes. The menu check mark records which mode is
    ''' currently on.
    ''' </summary>
    Private Sub ColumnFilterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ColumnFilterToolStripMenuItem.Click

        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Dim ci As Integer = C1TrueDBGrid1.Columns.Count - 1
            Dim j As Integer = 0

            ' Checked means drop-down multi-select filters are on. In that case this turns them
            ' off, sets FilterEscape to "|%", unchecks the item, and jumps past the enabling loop.
            If ColumnFilterToolStripMenuItem.Checked Then
                For j = 0 To ci
                    C1TrueDBGrid1.Columns(j).FilterDropdown = False
                    C1TrueDBGrid1.Columns(j).FilterMultiSelect = False
                    C1TrueDBGrid1.Columns(j).FilterEscape = "|%"
                Next
                ColumnFilterToolStripMenuItem.Checked = False
                GoTo Exit_this_procdure
            End If

            ' This point is reached only when the item was unchecked. j is still 0 here, so the
            ' While loop covers columns 0 through ci.
            While j <= ci
                C1TrueDBGrid1.Columns(j).FilterDropdown = True
                C1TrueDBGrid1.Columns(j).FilterMultiSelect = True
                C1TrueDBGrid1.Columns(j).FilterEscape = "*%"
                j += 1
            End While

            ColumnFilterToolStripMenuItem.Checked = True

Exit_this_procdure:

            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Flips AllowHorizontalSplit on the grid and keeps the menu check mark in step with it.
    ''' </summary>
    Private Sub SplitGridToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SplitGridToolStripMenuItem.Click

        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            If SplitGridToolStripMenuItem.Checked Then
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
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = System.Windows.Forms.Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Hands the whole export to the grid's own ExportTo.
    ''' </summary>
    Private Sub ExportDataToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportDataToolStripMenuItem.Click

        Try

            C1TrueDBGrid1.ExportTo()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Copies the button's own caption to the clipboard. Clipboard.SetText rejects an empty string,
    ''' so an empty caption would end in the Catch.
    ''' </summary>
    Private Sub RibbonButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RibbonButton1.Click


        Try
            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub

#Region " NEW EXPORT PDF VB"
    Private Sub ExportPDFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportPDFToolStripMenuItem.Click
        Try
            ' The output name is the project database name with its extension replaced by .pdf,
            ' placed in the project database folder. For example, Plant.db gives Plant.pdf in the
            ' same folder.
            Cursor = Cursors.WaitCursor

            'Set up the output document
            Dim Path_FileCSV As String = My.Settings.CavplusE_PrjDB_Path & "\" & Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & ".pdf"

            'set up style and font
            Dim pageNumber As Integer = 1

            'Setting the Document
            Dim pdf As New PdfSharp.Pdf.PdfDocument
            ' The document title includes the version of the running application.
            pdf.Info.Title = "Cavplus Enterprise - " & String.Format("Version {0}", My.Application.Info.Version.ToString()) & " - www.company.example"
            ' These permission flags are stored in the saved PDF. They allow printing and form
            ' filling, and refuse content extraction, annotations, assembly and modification.
            pdf.SecuritySettings.PermitAnnotations = False
            pdf.SecuritySettings.PermitAssembleDocument = False
            pdf.SecuritySettings.PermitExtractContent = False
            pdf.SecuritySettings.PermitFormsFill = True
            pdf.SecuritySettings.PermitFullQualityPrint = True
            pdf.SecuritySettings.PermitModifyDocument = False
            pdf.SecuritySettings.PermitPrint = True

            'Setting the Page
            Dim page As PdfSharp.Pdf.PdfPage = pdf.AddPage
            ' page.Height and page.Width, used below for the footer, the rule line and the
            ' page-break test, come from this A1 landscape size.
            page.Size = PdfSharp.PageSize.A1
            page.Orientation = PdfSharp.PageOrientation.Landscape
            Dim gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(page)
            'Setting the Pen
            Dim penYellow As New Pen(Color.Yellow, 1)
            Dim pen3pxBlue As New Pen(Color.Blue, 2)
            Dim penBlue As New Pen(Color.Blue, 1)
            Dim penRed As PdfSharp.Drawing.XPen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(255, 0, 0), 1)
            Dim penGreen As PdfSharp.Drawing.XPen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(Color.Green.ToArgb()), 1)
            Dim penLine As PdfSharp.Drawing.XPen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(0, 0, 0), 1)
            'Setting the Font
            Dim fontBody As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial Narrow", 7, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim fontBodyBold As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial Narrow", 7, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim fontBodyNO As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial Narrow", 8, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim fontMicro As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 8, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim fontMicroBold As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 8, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim fontSmall As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 9, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim fontSmallBold As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 9, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim fontMedium As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 10, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim fontMediumBold As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 10, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim fontLargeBold As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 12, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim fontXLargeBold As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 14, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim fontXXLargeBold As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 20, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim fontXXLargeBoldItalic As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 20, PdfSharp.Drawing.XFontStyleEx.BoldItalic)
            Dim fontXXXLargeBold As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 30, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim fontHRXLargeBold As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 40, PdfSharp.Drawing.XFontStyleEx.Bold)

            'COPYRIGHT
            Dim now As Date = Date.Now
            ' The footer sits 25 points above the bottom edge. The background text is drawn next,
            ' before any rows, so later text lies on top of it.
            gfx.DrawString("© " & now.Year.ToString & " - EXAMPLE & C. Engineering Works S.p.A.", fontMicroBold, PdfSharp.Drawing.XBrushes.Black, 30, page.Height.Point - 25, PdfSharp.Drawing.XStringFormats.Default)

            'LOGO BACKGROUND
            gfx.DrawString("EXAMPLE & C. S.p.A.", fontHRXLargeBold, PdfSharp.Drawing.XBrushes.LightGray, 220, 300, PdfSharp.Drawing.XStringFormats.Default)


            'HEADER
            gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", fontMediumBold, PdfSharp.Drawing.XBrushes.Black, 30, 50, PdfSharp.Drawing.XStringFormats.Default)
            'Page Numbering
            gfx.DrawString("Page: " & pageNumber.ToString, fontMicro, PdfSharp.Drawing.XBrushes.Black, 750, 50, PdfSharp.Drawing.XStringFormats.Default)
            'REPORT LINE
            gfx.DrawLine(penLine, 30, 60, page.Width.Point - 30, 60)

            ' Columns are spaced evenly over 2200 points, with step = 2200 / (column count - 1)
            ' and a divisor of at least 1. With 12 columns the step is 200, so text starts at X =
            ' 30, 230, ... 2230. With one column, or none, the divisor is clamped to 1. The Double
            ' step is rounded into the Integer X.
            Dim X As Integer = 30
            Dim Y As Integer = 80
            For r As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                gfx.DrawString(C1TrueDBGrid1.Columns.Item(r).Caption.ToString, fontBodyBold, PdfSharp.Drawing.XBrushes.Black, X, Y, PdfSharp.Drawing.XStringFormats.Default)
                X += (2200 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
            Next
            ' Data rows start one 10-point line below the captions, at Y = 90.
            Y += 10

            ' The brush starts black for row 0.
            Dim myBrushes As PdfSharp.Drawing.XSolidBrush = PdfSharp.Drawing.XBrushes.Black
            ' Count - 1 <> -1 means Count > 0. With no rows, only the first page with captions is
            ' saved.
            If (BindingSource1.Count - 1) <> -1 Then
                ' Columns(c).Value returns the grid's current row, and Load binds the grid to
                ' BindingSource1. That is why MoveFirst here and MoveNext at the end of the loop
                ' make each pass read the next record.
                BindingSource1.MoveFirst()
                For r As Integer = 0 To BindingSource1.Count - 1
                    X = 30
                    For c As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                        gfx.DrawString(C1TrueDBGrid1.Columns.Item(c).Value.ToString, fontBody, myBrushes, X, Y, PdfSharp.Drawing.XStringFormats.Default)
                        X += (2200 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                    Next
                    ' The brush for the next row is chosen after row r is drawn, so rows 0, 2, 4
                    ' print black and rows 1, 3, 5 print magenta.
                    If ((r Mod 2) = 0) Then
                        myBrushes = PdfSharp.Drawing.XBrushes.Magenta
                    Else
                        myBrushes = PdfSharp.Drawing.XBrushes.Black
                    End If

                    Y += 10

                    ' A new page starts once Y passes height - 40, so no row is drawn lower than
                    ' 15 points above the footer line. A new A1 landscape page and its graphics
                    ' are created, and pageNumber is incremented first so the redrawn header shows
                    ' the new number.
                    If Y > (page.Height.Point - 40) Then
                        pageNumber += 1
                        page = pdf.AddPage
                        page.Size = PdfSharp.PageSize.A1
                        page.Orientation = PdfSharp.PageOrientation.Landscape
                        gfx = PdfSharp.Drawing.XGraphics.FromPdfPage(page)

                        'COPYRIGHT
                        gfx.DrawString("© " & now.Year.ToString & " - EXAMPLE & C. Engineering Works S.p.A.", fontMicroBold, PdfSharp.Drawing.XBrushes.Black, 30, page.Height.Point - 25, PdfSharp.Drawing.XStringFormats.Default)

                        'LOGO BACKGROUND
                        gfx.DrawString("EXAMPLE & C. S.p.A.", fontHRXLargeBold, PdfSharp.Drawing.XBrushes.LightGray, 220, 300, PdfSharp.Drawing.XStringFormats.Default)

                        'HEADER
                        gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", fontMediumBold, PdfSharp.Drawing.XBrushes.Black, 30, 50, PdfSharp.Drawing.XStringFormats.Default)
                        'Page Numbering
                        gfx.DrawString("Page: " & pageNumber.ToString, fontMicro, PdfSharp.Drawing.XBrushes.Black, 750, 50, PdfSharp.Drawing.XStringFormats.Default)
                        'REPORT LINE
                        gfx.DrawLine(penLine, 30, 60, page.Width.Point - 30, 60)

                        ' Captions are repeated on each new page, and Y resets to 80 so rows
                        ' continue at 90.
                        X = 30
                        Y = 80
                        For j As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                            gfx.DrawString(C1TrueDBGrid1.Columns.Item(j).Caption.ToString, fontBodyBold, PdfSharp.Drawing.XBrushes.Black, X, Y, PdfSharp.Drawing.XStringFormats.Default)
                            X += (2200 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                        Next
                        Y += 10
                    End If
                    BindingSource1.MoveNext()
                Next
            End If

            'salva e visualizza il file PDF
            pdf.Save(Path_FileCSV)

            'VISUALIZZA FILE CHE è STATO APPENA GENERATO 
            Process.Start(Path_FileCSV)

            ' This point is reached only after the file has been saved and handed to the system's
            ' associated viewer. A failure in either step goes to the Catch, and nothing after it
            ' runs.
            Cursor = Cursors.Default

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub
#End Region  '                          "NEW EXPORT PDF CODE"

End Class

End Namespace
