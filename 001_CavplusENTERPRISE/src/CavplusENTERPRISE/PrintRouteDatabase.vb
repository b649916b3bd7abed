Imports C1.Win.C1TrueDBGrid
Imports System.Data.SQLite
Imports System.Globalization
Imports C1.C1Excel
Imports C1.Win.C1Document.Export
Imports C1.Win.FlexReport
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports System.IO

Namespace CavplusENTERPRISE
Public Class PrintRouteDatabase

    ''' <summary>
    ''' Name of the table shown and edited; it is concatenated into the text of every SELECT,
    ''' UPDATE, INSERT and DELETE the form builds, so it must be a valid table identifier.
    ''' </summary>
    Private CE_TableName As String = Nothing
    ''' <summary>
    ''' Path of the SQLite print file: ExportDocumentPDF opens it directly as its data source, and
    ''' its base name without extension names the exported .xls and .pdf files.
    ''' </summary>
    Private CE_FilePrinting As String = Nothing
    ''' <summary>
    ''' Path of the RTF notes file chosen with the NOTE radio buttons; it stays Nothing until one of
    ''' them is checked.
    ''' </summary>
    Private CE_NoteType As String = Nothing
    ''' <summary>
    ''' Logo key set to "LogoDC" or "LogoDA" by the LOGO radio buttons; any other value, including
    ''' Nothing, leaves the report's logo fields as designed.
    ''' </summary>
    Private CE_Logo As String = Nothing
    ''' <summary>
    ''' True from the grid's OnAddNew until BeforeUpdate has inserted the row; while set,
    ''' BeforeRowColChange skips its per-cell update and Aggiorna_Dati_Griglia skips its reload.
    ''' </summary>
    Private CE_VerifyNewRow As Boolean = False
    ''' <summary>
    ''' Query text of the last Load_DataBASE call, repeated by AfterUpdate and Aggiorna_Dati_Griglia
    ''' to rebuild the same result set after a change.
    ''' </summary>
    Private CE_LastQuery As String = Nothing
    ''' <summary>
    ''' Grid FirstRow saved before a reload and put back after it, so the visible scroll position
    ''' survives the fresh data set.
    ''' </summary>
    Private CE_CheckFirstRow As Integer = 0
    Private CE_ReloadData As Boolean = False
    ''' <summary>
    ''' Set to the current UTC time when a cell edit or a search starts and on every status refresh.
    ''' </summary>
    Private CE_CheckTimestamp As DateTime = Nothing
    ''' <summary>
    ''' Form width and height captured in the Load handler.
    ''' </summary>
    Private CE_DimW As Integer = 0
    Private CE_DimH As Integer = 0
    '
    ' Variable per il Collegamento SQLlite Database
    ' 
    Private CESqlite_Connection As SQLiteConnection
    ''' <summary>
    ''' Data set, adapter and command builder behind the grid; Load_DataBASE replaces all three on
    ''' every call, so they always belong to the last query run.
    ''' </summary>
    Private CESqlite_Dataset As DataSet
    Private CESqlite_DataAdapter As SQLiteDataAdapter
    Private CESqlite_CommandBuilder As SQLiteCommandBuilder
    Private CESqlite_BindigSource As New BindingSource
    '
    Public Sub New(ByVal PrintTableDatabase As String, ByVal PrintFileDatabase As String)
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.CE_TableName = PrintTableDatabase

        ' The constructor only stores the table name and the print-file path; no data is read
        ' until the Load event.
        Me.CE_FilePrinting = PrintFileDatabase
    End Sub

    ''' <summary>
    ''' Load runs in a fixed order: capture the form size, restore the saved grid layout, load the
    ''' whole table, bind the record boxes, refresh the status area and finally apply the user's
    ''' permissions.
    ''' </summary>
    Private Sub PrintRouteDatabase_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Carico le impostazioni di dimensione della form
            Dim Dimensioni As Size = Me.Size
            Dim width As Integer = Dimensioni.Width
            Dim Height As Integer = Dimensioni.Height
            CE_DimW = width
            CE_DimH = Height
            '
            C1TrueDBGrid1.DataSource = BindingSource1
            ' Carico impostazioni griglia eventuali salvate dall'utente
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_PrintRouteDatabase.xml")
            '
            ' Aggiorno dati tabella
            Dim Cmb_select_all As String = "SELECT * FROM " & Me.CE_TableName & "; "
            Dim Nome_della_tabella_1 As String = Me.CE_TableName
            ' The first load selects every row of the table with no PROJECT_FRAMEWORK filter; View
            ' All later narrows the grid to the current framework.
            Load_DataBASE(Cmb_select_all, Nome_della_tabella_1)

            ' The ID and ID_TIMESTAMP bindings are added only after Load_DataBASE has given
            ' BindingSource1 a table with those columns; from then on both boxes follow the
            ' current grid row.
            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")

            Aggiorna_Dati_Griglia()

            ' Permissions are applied after loading because Settings_USER locks the
            ' PROJECT_FRAMEWORK display column, which must already be among the grid's columns.
            Settings_USER()
            '
            If My.Settings.User_SOLVANEX = False Then
                ' Without the version flag set, the button that opens the PrintRoute form stays
                ' disabled.
                PrintDocument.Enabled = False
            End If
            '
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Ends any pending edit, returns to the first row and clears every column's filter text before
    ''' saving the layout, so the saved XML never reopens the grid with an old filter or a
    ''' half-edited cell.
    ''' </summary>
    Private Sub PrintRouteDatabase_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' ResetText followed by EditActive = False drops the typed text instead of committing
            ' it, so closing does not trigger a database write.
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False

            End If
            C1TrueDBGrid1.MoveFirst()
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.EditActive = False
            End If

            For idx As Integer = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms.Item(idx).Name.ToString = "CavplusE" Then
                End If
            Next

            Dim last_col As Integer = C1TrueDBGrid1.Columns.Count - 1
            For column = 0 To last_col
                C1TrueDBGrid1.Columns.Item(column).FilterText = ""
            Next
            '
            ' Salvo impostazioni griglia
            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_PrintRouteDatabase.xml")
            Me.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Cancels an open edit and moves to the first row before closing; the FormClosed handler then
    ''' saves the grid layout.
    ''' </summary>
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Try
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False

            End If
            C1TrueDBGrid1.MoveFirst()
            ' DoEvents lets the grid finish processing the row move before the form starts to
            ' close.
            Application.DoEvents()
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Applies the user's rights from settings: non-admins lose the split container, the print
    ''' button and data export, viewers get a read-only grid, and two further settings remove more
    ''' exports. The PROJECT_FRAMEWORK column is always locked, because BeforeUpdate fills it from
    ''' settings rather than from user input.
    ''' </summary>
    Private Sub Settings_USER()
        Try

            ' User_ADMIN is compared with 0 here and with False further down; in both cases a
            ' non-administrator is meant.
            If My.Settings.User_ADMIN = 0 Then
                C1SplitContainer1.Visible = False
                PrintDocument.Visible = False
                ExportDataToolStripMenuItem.Enabled = False
            End If
            '
            If My.Settings.User_VIEWER = True Then
                ' Viewer mode makes the grid read-only and also disables the add button, the
                ' delete button and the delete-filtered-data menu.
                C1TrueDBGrid1.AllowAddNew = False
                C1TrueDBGrid1.AllowDelete = False
                C1TrueDBGrid1.AllowUpdate = False
                AddNewButton.Enabled = False
                DeleteButton.Enabled = False
                DeleteFilterdDataToolStripMenuItem.Enabled = False
            Else
                ' Non-viewers get the three grid permissions back, while the add and delete
                ' buttons keep whatever state they already had.
                C1TrueDBGrid1.AllowAddNew = True
                C1TrueDBGrid1.AllowDelete = True
                C1TrueDBGrid1.AllowUpdate = True
            End If
            '
            If My.Settings.CavplusE_Solvanex_Version And My.Settings.User_ADMIN = False Then
                ' Both conditions use non-short-circuit And; only a non-admin user with the
                ' version flag set loses PDF and data export and the open-folder button.
                ExportDataToolStripMenuItem.Enabled = False
                ExportPDFToolStripMenuItem.Enabled = False
                OpenFolder.Visible = False
            End If
            '
            If My.Settings.User_SOLVANEX_DEPARTMENT = "FORNITORI" Then
                ExportDocumentXLS.Enabled = False
            End If
            '
            C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_FRAMEWORK").Locked = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ViewAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The framework value passes through TestoSql before being placed between quotes; LIKE
            ' without wildcards matches the whole text, and in SQLite it ignores case for ASCII
            ' letters.
            Dim Cmb_select_all As String = "SELECT * FROM " & Me.CE_TableName & " WHERE PROJECT_FRAMEWORK LIKE '" & TestoSql(My.Settings.CavplusE_PrjDB_Framework) & "'; "
            Dim Nome_della_tabella As String = Me.CE_TableName
            Load_DataBASE(Cmb_select_all, Nome_della_tabella)
            '
            Aggiorna_Dati_Griglia()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Switches every column between two filter modes: when the menu item is checked, drop-down
    ''' multi-select filters with escape "*%" are on, and when it is unchecked the plain filter bar
    ''' with escape "|%" is used. The check mark is flipped after the loop, so it always reports the
    ''' mode now in force.
    ''' </summary>
    Private Sub ColumnFilterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ColumnFilterToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            Dim last_col As Integer = C1TrueDBGrid1.Columns.Count - 1
            Dim column As Integer = 0
            If ColumnFilterToolStripMenuItem.Checked = True Then
                Do While (column <= last_col)
                    C1TrueDBGrid1.Columns.Item(column).FilterDropdown = False
                    C1TrueDBGrid1.Columns.Item(column).FilterMultiSelect = False
                    C1TrueDBGrid1.Columns.Item(column).FilterEscape = "|%"
                    column += 1
                Loop
                ColumnFilterToolStripMenuItem.Checked = False
            Else
                Do While (column <= last_col)
                    C1TrueDBGrid1.Columns.Item(column).FilterDropdown = True
                    C1TrueDBGrid1.Columns.Item(column).FilterMultiSelect = True
                    C1TrueDBGrid1.Columns.Item(column).FilterEscape = "*%"
                    column += 1
                Loop
                ColumnFilterToolStripMenuItem.Checked = True
            End If
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Flips the menu check mark and AllowHorizontalSplit together, keeping the mark equal to
    ''' whether horizontal splits are allowed.
    ''' </summary>
    Private Sub SplitGridToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SplitGridToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            If SplitGridToolStripMenuItem.Checked Then
                SplitGridToolStripMenuItem.Checked = False
                C1TrueDBGrid1.AllowHorizontalSplit = False
            Else
                SplitGridToolStripMenuItem.Checked = True
                C1TrueDBGrid1.AllowHorizontalSplit = True
            End If
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ExportDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripMenuItem.Click
        Try

            ' The parameterless ExportTo leaves the format and destination to the grid control's
            ' own export interface.
            C1TrueDBGrid1.ExportTo()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' RibbonButton1 carries the current cell's value, set in Aggiorna_Dati_Griglia, so clicking it
    ''' copies that value.
    ''' </summary>
    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click
        Try
            Clipboard.Clear()
            Clipboard.SetText(Me.RibbonButton1.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Draws the grid contents into a multi-page A3 landscape PDF with PdfSharp and opens it. Every
    ''' page repeats the footer, watermark text, title, page number, rule and column captions, then
    ''' rows are written 10 points apart until the page is full. Cell values come from the grid's
    ''' current row, which the loop advances through BindingSource1.
    ''' </summary>
    Private Sub ExportPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportPDFToolStripMenuItem.Click

        Try
            Me.Cursor = Cursors.WaitCursor
            Dim Percorso1 As String = My.Settings.CavplusE_PrjDB_Path
            ' The file goes into the project path folder and takes the project database name with
            ' its extension replaced by .pdf; for example, a database named Plant.db in C:\P gives
            ' C:\P\Plant.pdf.
            Dim Percorso_Nome As String = Percorso1 & "\" & Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & ".pdf"
            '
            Dim Pgn_Number As Integer = 1
            Dim document As New PdfDocument()
            document.Info.Title = "Cavplus Enterprise - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & " - www.solvanex.example"
            ' These flags allow printing, full-quality printing and form filling, and forbid
            ' annotating, assembling, content extraction and modification.
            document.SecuritySettings.PermitAnnotations = False
            document.SecuritySettings.PermitAssembleDocument = False
            document.SecuritySettings.PermitExtractContent = False
            document.SecuritySettings.PermitFormsFill = True
            document.SecuritySettings.PermitFullQualityPrint = True
            document.SecuritySettings.PermitModifyDocument = False
            document.SecuritySettings.PermitPrint = True
            Dim page As PdfPage = document.AddPage
            page.Size = PdfSharp.PageSize.A3
            page.Orientation = PdfSharp.PageOrientation.Landscape
            Dim gfx As XGraphics = XGraphics.FromPdfPage(page)

            Dim ABBP_1 As Drawing.Pen = New Drawing.Pen(Drawing.Color.Yellow, 1)
            Dim Sfondo_Testo As Drawing.Pen = New Drawing.Pen(Drawing.Color.Blue, 2)
            Dim Cornice1 As Drawing.Pen = New Drawing.Pen(Drawing.Color.Blue, 1)
            Dim Shape_1 As XPen = New XPen(XColor.FromArgb(255, 0, 0), 1)
            Dim Shape_2 As XPen = New XPen(XColor.FromArgb(Drawing.Color.Green.ToArgb()), 1)
            Dim tratto As XPen
            tratto = New XPen(XColor.FromArgb(0, 0, 0), 1)
            Dim font_8 As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
            Dim font_9 As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Bold)
            Dim font_10 As XFont = New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
            Dim font_11 As XFont = New XFont("Arial", 8, XFontStyleEx.Regular)
            Dim font_11G As XFont = New XFont("Arial", 8, XFontStyleEx.Bold)
            Dim font_12 As XFont = New XFont("Arial", 9, XFontStyleEx.Regular)
            Dim font_12G As XFont = New XFont("Arial", 9, XFontStyleEx.Bold)
            Dim font_13 As XFont = New XFont("Arial", 10, XFontStyleEx.Regular)
            Dim font_13G As XFont = New XFont("Arial", 10, XFontStyleEx.Bold)
            Dim font_14 As XFont = New XFont("Arial", 12, XFontStyleEx.Bold)
            Dim font_14G As XFont = New XFont("Arial", 14, XFontStyleEx.Bold)
            Dim font_18G As XFont = New XFont("Arial", 20, XFontStyleEx.Bold)
            Dim font_18GSIG As XFont = New XFont("Arial", 20, XFontStyleEx.Italic Or XFontStyleEx.Bold)
            Dim font_24G As XFont = New XFont("Arial", 30, XFontStyleEx.Bold)
            Dim font_30G As XFont = New XFont("Arial", 40, XFontStyleEx.Bold)
            '
            Dim oggi As Date = Date.Now
            ' Footer placed 25 points above the bottom edge, carrying the current year; the same
            ' header and footer calls are repeated for each new page inside the row loop.
            gfx.DrawString("© " & oggi.Year.ToString & " - SOLVANEX Engineering Group", font_11G, XBrushes.Black, 30, page.Height.Point - 25, XStringFormats.Default)
            ' The watermark is drawn before the table, so the rows print on top of it.
            gfx.DrawString("SOLVANEX Group", font_30G, XBrushes.LightGray, 220, 300, XStringFormats.Default)
            gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", font_13G, XBrushes.Black, 30, 50, XStringFormats.Default)
            ' Page number on the title line at x = 750, y = 50.
            gfx.DrawString("Page: " & Pgn_Number.ToString, font_11, XBrushes.Black, 750, 50, XStringFormats.Default)
            ' Horizontal rule at y = 60, inset 30 points from each side of the page.
            gfx.DrawLine(tratto, 30, 60, page.Width.Point - 30, 60)
            ' The cursor starts at the left margin, x = 30, with the caption line at y = 80.
            Dim position_X As Integer = 30
            Dim position_Y As Integer = 80

            ' Scrivo nomi colonne
            For riga As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                gfx.DrawString(C1TrueDBGrid1.Columns.Item(riga).Caption.ToString, font_9, XBrushes.Black, position_X, position_Y, XStringFormats.Default)
                ' Columns are spread over 1100 points divided by one less than the column count,
                ' with Max keeping a one-column grid from dividing by zero. For example, 12
                ' columns give a step of 1100 / 11 = 100, so captions start at x = 30, 130, 230
                ' and so on. The sum is stored in an Integer, so a fractional step such as 183.33
                ' is rounded at every column.
                position_X = position_X + (1100 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
            Next
            ' Data rows start 10 points below the captions, at y = 90.
            position_Y = position_Y + 10
            ' The brush changes after each row is drawn, so rows with an even index print black
            ' and rows with an odd index print magenta.
            Dim myBrush As XSolidBrush = XBrushes.Black
            ' An empty binding source skips the loop entirely and yields a single page with only
            ' the header and the column captions.
            If (BindingSource1.Count - 1) <> -1 Then
                ' Starting at the first position makes Columns(i).Value return row 0's values;
                ' MoveNext at the end of each pass advances the grid one row, leaving it on the
                ' last row when the loop ends.
                BindingSource1.MoveFirst()
                For Idx_row As Integer = 0 To BindingSource1.Count - 1
                    position_X = 30

                    For idx_col As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                        gfx.DrawString(C1TrueDBGrid1.Columns.Item(idx_col).Value.ToString, font_8, myBrush, position_X, position_Y, XStringFormats.Default)
                        position_X = position_X + (1100 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                    Next
                    If (Idx_row Mod 2) = 0 Then
                        myBrush = XBrushes.Magenta
                    Else
                        myBrush = XBrushes.Black
                    End If

                    position_Y = position_Y + 10
                    ' A new page starts once the next baseline would pass 40 points above the
                    ' bottom edge. For a page 842 points high the limit is 802: rows are drawn at
                    ' y = 90, 100 and so on up to 800, so 72 rows fit on each page.
                    If position_Y > page.Height.Point - 40 Then
                        Pgn_Number += 1
                        ' Each new page gets the same size and orientation and its own XGraphics;
                        ' all later drawing goes to that page.
                        page = document.AddPage
                        page.Size = PdfSharp.PageSize.A3
                        page.Orientation = PdfSharp.PageOrientation.Landscape
                        gfx = XGraphics.FromPdfPage(page)
                        gfx.DrawString("© " & oggi.Year.ToString & " - SOLVANEX Engineering Group", font_11G, XBrushes.Black, 30, page.Height.Point - 25, XStringFormats.Default)
                        gfx.DrawString("SOLVANEX Group", font_30G, XBrushes.LightGray, 220, 300, XStringFormats.Default)
                        gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", font_13G, XBrushes.Black, 30, 50, XStringFormats.Default)
                        gfx.DrawString("Page: " & Pgn_Number.ToString, font_11, XBrushes.Black, 750, 50, XStringFormats.Default)
                        gfx.DrawLine(tratto, 30, 60, page.Width.Point - 30, 60)
                        position_X = 30
                        position_Y = 80
                        For riga As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                            gfx.DrawString(C1TrueDBGrid1.Columns.Item(riga).Caption.ToString, font_9, XBrushes.Black, position_X, position_Y, XStringFormats.Default)
                            position_X = position_X + (1100 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                        Next
                        position_Y = position_Y + 10

                    End If
                    BindingSource1.MoveNext()
                Next
            End If
            document.Save(Percorso_Nome)
            ' Process.Start opens the saved file with the program registered for PDF files.
            Process.Start(Percorso_Nome)
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub QueryComboBox_Click(sender As Object, e As EventArgs) Handles QueryComboBox.Click
        Try
            Clipboard.Clear()
            ' Clicking the box copies its text to the clipboard when there is any, so a query can
            ' be edited elsewhere and brought back with the new-query button.
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub NewQueryButton_Click(sender As Object, e As EventArgs) Handles NewQueryButton.Click
        Try
            ' Adds the clipboard text as a new entry and selects it, which puts it into the box's
            ' text for QueryButton to run; duplicate entries are not checked.
            Me.QueryComboBox.Items.Add(Clipboard.GetText)
            Me.QueryComboBox.SelectedIndex = Me.QueryComboBox.Items.Count - 1
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub QueryButton_Click(sender As Object, e As EventArgs) Handles QueryButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim Strg_query As String = Me.QueryComboBox.Text
            Dim Nome_della_tabella As String = Me.CE_TableName
            ' Runs whatever SQL the box holds; the result fills a DataTable named after
            ' CE_TableName, while the edit and delete handlers still write to CE_TableName by ID.
            Load_DataBASE(Strg_query, Nome_della_tabella)
            Aggiorna_Dati_Griglia()

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds TABLE_ROUTE_DOCUMENT rows from the current framework's routes. For each route it
    ''' computes a filling percentage from the cables installed on it, then inserts one row per
    ''' cable; only the route's first cable row carries the route columns and the filling. Routes
    ''' with no installed cables add nothing. Reads and writes both use the print-database
    ''' connection string, and the button is disabled afterwards.
    ''' </summary>
    Private Sub CreateDatabase_Click(sender As Object, e As EventArgs) Handles CreateDatabase.Click
        Try
            Application.DoEvents()
            Me.Cursor = Cursors.WaitCursor
            Dim sqlite2_fix_connection As New SQLiteConnection
            sqlite2_fix_connection.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
            sqlite2_fix_connection.Open()

            ' Carico tutti i dati da inserire nella tabella pdf
            Dim Cmb_select As String = "SELECT DISTINCT TABLE_ROUTE.PROJECT_FRAMEWORK, TABLE_ROUTE.ROUTE_REVISION, TABLE_ROUTE.ROUTE_NAME, TABLE_ROUTE.ROUTE_CODE, TABLE_ROUTE.ROUTE_LENGTH, TABLE_ROUTE.ROUTE_NOISE_LEVEL, SYSTEM_ROUTE.ROUTE_DIMENSION, SYSTEM_ROUTE.ROUTE_TYPE
                                    FROM SYSTEM_ROUTE INNER JOIN TABLE_ROUTE ON SYSTEM_ROUTE.ROUTE_CODE = TABLE_ROUTE.ROUTE_CODE
                                    WHERE (((TABLE_ROUTE.PROJECT_FRAMEWORK)=@PROJECT_FRAMEWORK))
                                    ORDER BY TABLE_ROUTE.ROUTE_NAME;"
            ' The route query joins each route to its SYSTEM_ROUTE entry to get dimension and
            ' type, keeps only the framework bound as a parameter, drops duplicate rows with
            ' DISTINCT and orders by ROUTE_NAME, which sets the order of the inserted rows.
            Dim Tmp_Printing_Dataset1 As New Data.DataSet
            Dim Sqlite_Dataadapter1 As SQLiteDataAdapter = New SQLiteDataAdapter(Cmb_select, sqlite2_fix_connection)
            Sqlite_Dataadapter1.SelectCommand.Parameters.AddWithValue("@PROJECT_FRAMEWORK", My.Settings.CavplusE_PrjDB_Framework)
            Dim Sqlite_Commandebuilder1 As New SQLiteCommandBuilder(Sqlite_Dataadapter1)
            Sqlite_Dataadapter1.Fill(Tmp_Printing_Dataset1, "Tmp_Printing_1")
            '
            If (Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows.Count - 1) <> -1 Then
                '
                Dim sqlite_Connessione As New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
                ' One connection and one command serve every insert across all routes; the
                ' parameters are cleared before each cable row.
                sqlite_Connessione.Open()
                Dim sqlite_Comando As SQLiteCommand = sqlite_Connessione.CreateCommand
                ' Each route opens its own connections for the filling sum and for the cable list,
                ' and closes them before the next route.
                For riga = 0 To (Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows.Count - 1)
                    ' Somma_Sezioni stays 0 unless the route type is P or T and the sum query
                    ' returns a row; that 0 is then what ROUTE_FILLING receives.
                    Dim Somma_Sezioni As Double = 0
                    Dim Sqlite_Cmd As String = Nothing
                    Dim sqlite3_fix_connection As New SQLiteConnection
                    sqlite3_fix_connection.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
                    sqlite3_fix_connection.Open()
                    Dim Cmb_SubQuery As String = Nothing
                    ' The route type picks the sum query: P, X and Z add up cable diameters, while
                    ' T adds up cable cross-section areas d × d × 3.14 / 4.
                    If Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_TYPE").ToString = "P" Then
                        ' GROUP BY with HAVING on ROUTE_NAME returns one row holding the total for
                        ' the named route, or no row when no cable is installed on it.
                        Cmb_SubQuery = "SELECT Sum(SYSTEM_CABLE.CABLE_DIAMETER) AS SommaDiCABLE_DIAMETER 
                                     FROM (SYSTEM_CABLE INNER JOIN TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) INNER JOIN TABLE_CABLE_INSTALLATION On TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME  
                                     GROUP BY TABLE_CABLE_INSTALLATION.ROUTE_NAME 
                                     HAVING(((TABLE_CABLE_INSTALLATION.ROUTE_NAME) =@ROUTE_NAME));"
                    ElseIf Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_TYPE").ToString = "T" Then
                        Cmb_SubQuery = "SELECT Sum((SYSTEM_CABLE.CABLE_DIAMETER*SYSTEM_CABLE.CABLE_DIAMETER*3.14)/4) AS SommaDiSuperficiCABLE 
                                    FROM (SYSTEM_CABLE INNER JOIN TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) INNER JOIN TABLE_CABLE_INSTALLATION On TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME 
                                    GROUP BY TABLE_CABLE_INSTALLATION.ROUTE_NAME 
                                    HAVING(((TABLE_CABLE_INSTALLATION.ROUTE_NAME) =@ROUTE_NAME));"
                    ElseIf Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_TYPE").ToString = "X" Then
                        Cmb_SubQuery = "SELECT Sum(SYSTEM_CABLE.CABLE_DIAMETER) AS SommaDiCABLE_DIAMETER 
                                     FROM (SYSTEM_CABLE INNER JOIN TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) INNER JOIN TABLE_CABLE_INSTALLATION On TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME  
                                     GROUP BY TABLE_CABLE_INSTALLATION.ROUTE_NAME 
                                     HAVING(((TABLE_CABLE_INSTALLATION.ROUTE_NAME) =@ROUTE_NAME));"
                    ElseIf Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_TYPE").ToString = "Z" Then
                        Cmb_SubQuery = "SELECT Sum(SYSTEM_CABLE.CABLE_DIAMETER) AS SommaDiCABLE_DIAMETER 
                                     FROM (SYSTEM_CABLE INNER JOIN TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) INNER JOIN TABLE_CABLE_INSTALLATION On TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME  
                                     GROUP BY TABLE_CABLE_INSTALLATION.ROUTE_NAME 
                                     HAVING(((TABLE_CABLE_INSTALLATION.ROUTE_NAME) =@ROUTE_NAME));"

                    End If
                    Dim Tmp_Printing_Dataset As New Data.DataSet
                    Dim Sqlite_Dataadapter As SQLiteDataAdapter = New SQLiteDataAdapter(Cmb_SubQuery, sqlite3_fix_connection)
                    ' ROUTE_NAME is bound as a parameter, so route names containing quotes need no
                    ' escaping in these queries.
                    Sqlite_Dataadapter.SelectCommand.Parameters.AddWithValue("@ROUTE_NAME", Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_NAME").ToString)
                    Dim Sqlite_Commandebuilder As New SQLiteCommandBuilder(Sqlite_Dataadapter)
                    Sqlite_Dataadapter.Fill(Tmp_Printing_Dataset, "Tmp_Printing_2")
                    If (Tmp_Printing_Dataset.Tables("Tmp_Printing_2").Rows.Count - 1) <> -1 Then
                        If Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_TYPE").ToString = "P" Then
                            ' Type P filling is the diameter sum as a percentage of
                            ' ROUTE_DIMENSION, rounded to 2 decimals. For example, cables of 10,
                            ' 12 and 8 on a route of dimension 60 give 30 / 60 × 100 = 50.00.
                            Somma_Sezioni = Math.Round(((Tmp_Printing_Dataset.Tables("Tmp_Printing_2").Rows(0).Item("SommaDiCABLE_DIAMETER") / Double.Parse(Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_DIMENSION").ToString)) * 100), 2)
                        ElseIf Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_TYPE").ToString = "T" Then
                            ' Type T compares 1.2739 times the summed cable areas with the area of
                            ' a circle of diameter 0.75 × ROUTE_DIMENSION. For example, two cables
                            ' of diameter 10 give 2 × 78.5 = 157, and 157 × 1.2739 = 200.0023;
                            ' with dimension 40 the circle is 30 × 30 × 3.14 / 4 = 706.5, so the
                            ' filling is 200.0023 / 706.5 × 100 ≈ 28.31.
                            Somma_Sezioni = Math.Round((((Tmp_Printing_Dataset.Tables("Tmp_Printing_2").Rows(0).Item("SommaDiSuperficiCABLE") * 1.2739) / ((Double.Parse(Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_DIMENSION").ToString) * 0.75) * (Double.Parse(Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_DIMENSION").ToString) * 0.75) * 3.14 / 4)) * 100), 2)

                        End If
                    End If
                    sqlite3_fix_connection.Close()
                    sqlite3_fix_connection.Dispose()

                    Dim sqlite4_fix_connection As New SQLiteConnection
                    sqlite4_fix_connection.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
                    sqlite4_fix_connection.Open()
                    ' The second query lists every TABLE_CABLE column for the cables installed on
                    ' the route, ordered by cable name; the first row in that order is the one
                    ' that carries the route data.
                    Cmb_SubQuery = "SELECT TABLE_CABLE_INSTALLATION.ROUTE_NAME, TABLE_CABLE.*
                                    FROM TABLE_CABLE INNER JOIN TABLE_CABLE_INSTALLATION ON TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME
                                    WHERE (((TABLE_CABLE_INSTALLATION.ROUTE_NAME)=@ROUTE_NAME))
                                    ORDER BY TABLE_CABLE.CABLE_NAME;"
                    Dim Tmp_Printing_Dataset2 As New Data.DataSet
                    Dim Sqlite_Dataadapter2 As SQLiteDataAdapter = New SQLiteDataAdapter(Cmb_SubQuery, sqlite4_fix_connection)
                    Sqlite_Dataadapter2.SelectCommand.Parameters.AddWithValue("@ROUTE_NAME", Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_NAME").ToString)
                    Dim Sqlite_Commandebuilder2 As New SQLiteCommandBuilder(Sqlite_Dataadapter2)
                    Sqlite_Dataadapter2.Fill(Tmp_Printing_Dataset2, "Tmp_Printing_2")
                    ' controllo_cavo counts the cable rows already inserted for this route; 0
                    ' selects the full insert with the route columns.
                    Dim controllo_cavo As Integer = 0

                    If (Tmp_Printing_Dataset2.Tables("Tmp_Printing_2").Rows.Count - 1) <> -1 Then
                        For riga_2 As Integer = 0 To Tmp_Printing_Dataset2.Tables("Tmp_Printing_2").Rows.Count - 1
                            ' Dati del cavo: NULL se il campo è vuoto
                            sqlite_Comando.Parameters.Clear()
                            ' Both insert forms use the same nine cable parameters, so they are
                            ' added once per row before the branch; any value whose text is empty,
                            ' DBNull included, is bound as DBNull.
                            For Each Campo_Cavo As String In {"CABLE_REVISION", "CABLE_NAME", "CABLE_CODE", "CABLE_SECTION", "CABLE_TYPE", "CABLE_DIAMETER", "CABLE_NOISE_LEVEL", "CABLE_JET", "CABLE_ELET_DIAG_PAGE"}
                                Dim Valore_Cavo As String = Tmp_Printing_Dataset2.Tables("Tmp_Printing_2").Rows(riga_2).Item(Campo_Cavo).ToString
                                sqlite_Comando.Parameters.AddWithValue("@" & Campo_Cavo, If(String.IsNullOrEmpty(Valore_Cavo), DBNull.Value, CObj(Valore_Cavo)))
                            Next
                            If controllo_cavo = 0 Then
                                ' First cable row of the route: the route fields, the computed
                                ' filling and the cable fields all go into one row.
                                Sqlite_Cmd = "INSERT INTO TABLE_ROUTE_DOCUMENT (PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_LENGTH, ROUTE_NOISE_LEVEL, ROUTE_DIMENSION, ROUTE_FILLING, 
                                                                                        CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_NOISE_LEVEL, CABLE_JET, CABLE_ELET_DIAG_PAGE)
                                                     VALUES (@PROJECT_FRAMEWORK, @ROUTE_REVISION, @ROUTE_NAME, @ROUTE_CODE, @ROUTE_LENGTH, @ROUTE_NOISE_LEVEL, @ROUTE_DIMENSION, @ROUTE_FILLING, @CABLE_REVISION, @CABLE_NAME, @CABLE_CODE, @CABLE_SECTION, @CABLE_TYPE, @CABLE_DIAMETER, @CABLE_NOISE_LEVEL, @CABLE_JET, @CABLE_ELET_DIAG_PAGE);"
                                ' The route parameters are added after the cable ones; SQLite
                                ' binds them by name, so their order in the collection does not
                                ' matter.
                                sqlite_Comando.Parameters.AddWithValue("@PROJECT_FRAMEWORK", My.Settings.CavplusE_PrjDB_Framework)
                                sqlite_Comando.Parameters.AddWithValue("@ROUTE_REVISION", Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_REVISION").ToString)
                                sqlite_Comando.Parameters.AddWithValue("@ROUTE_NAME", Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_NAME").ToString)
                                sqlite_Comando.Parameters.AddWithValue("@ROUTE_CODE", Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_CODE").ToString)
                                ' ROUTE_LENGTH and ROUTE_DIMENSION are passed as the raw column
                                ' values and keep their stored types, while the other route fields
                                ' are converted to text.
                                sqlite_Comando.Parameters.AddWithValue("@ROUTE_LENGTH", Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_LENGTH"))
                                sqlite_Comando.Parameters.AddWithValue("@ROUTE_NOISE_LEVEL", Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_NOISE_LEVEL").ToString)
                                sqlite_Comando.Parameters.AddWithValue("@ROUTE_DIMENSION", Tmp_Printing_Dataset1.Tables("Tmp_Printing_1").Rows(riga).Item("ROUTE_DIMENSION"))
                                sqlite_Comando.Parameters.AddWithValue("@ROUTE_FILLING", Somma_Sezioni)
                                sqlite_Comando.CommandText = Sqlite_Cmd
                                sqlite_Comando.ExecuteNonQuery()
                            Else
                                ' Later cable rows of the same route write only the cable columns;
                                ' the route columns of those rows are left to the table's
                                ' defaults.
                                Sqlite_Cmd = "INSERT INTO TABLE_ROUTE_DOCUMENT (CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_NOISE_LEVEL, CABLE_JET, CABLE_ELET_DIAG_PAGE)
                                                          VALUES (@CABLE_REVISION, @CABLE_NAME, @CABLE_CODE, @CABLE_SECTION, @CABLE_TYPE, @CABLE_DIAMETER, @CABLE_NOISE_LEVEL, @CABLE_JET, @CABLE_ELET_DIAG_PAGE);"
                                sqlite_Comando.CommandText = Sqlite_Cmd
                                sqlite_Comando.ExecuteNonQuery()

                            End If
                            controllo_cavo = controllo_cavo + 1
                        Next
                    End If
                    sqlite4_fix_connection.Close()
                    sqlite4_fix_connection.Dispose()

                Next
                If Not IsNothing(sqlite_Connessione) Then
                    sqlite_Connessione.Close()
                End If
            End If
            sqlite2_fix_connection.Close()
            sqlite2_fix_connection.Dispose()
            Dim Cmb_select_all As String = "Select * FROM " & Me.CE_TableName & "; "
            Dim Nome_della_tabella As String = Me.CE_TableName
            ' The grid then reloads the whole table, so the generated rows show when
            ' TABLE_ROUTE_DOCUMENT is the table being viewed.
            Load_DataBASE(Cmb_select_all, Nome_della_tabella)
            ' Disabling the button keeps a second click from inserting the same rows again while
            ' this form is open.
            Me.CreateDatabase.Enabled = False
            Application.DoEvents()
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub PrintDocument_Click(sender As Object, e As EventArgs) Handles PrintDocument.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            ' Opens the PrintRoute form as an MDI child of the main window, filling it, with the
            ' current table, print file, note path and logo key; the last two are Nothing if no
            ' radio button was chosen.
            Dim Pannello_Procedura As New PrintRoute(Me.CE_TableName, Me.CE_FilePrinting, Me.CE_NoteType, Me.CE_Logo)
            Pannello_Procedura.MdiParent = CavplusE
            Pannello_Procedura.Dock = DockStyle.Fill
            Pannello_Procedura.Show()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the grid into the first sheet of C1XLBook1: row 0 holds the column captions in bold
    ''' Arial 12, each grid row follows in Courier New 10, and every value is written as text. The
    ''' book is saved as an .xls named after the print file in the application's folder in the user
    ''' profile, then both the file and the folder are opened.
    ''' </summary>
    Private Sub ExportDocumentXLS_Click(sender As Object, e As EventArgs) Handles ExportDocumentXLS.Click
        Try
            ' Both limits are last indexes, and the loops run up to and including them. For
            ' example, 4 grid rows and 6 columns give 3 and 5, so data lands in sheet rows 1 to 4
            ' and columns 0 to 5.
            Dim XL_RighePiene As Integer = C1TrueDBGrid1.Splits(0).Rows.Count - 1
            Dim XL_ColonnaPiene As Integer = C1TrueDBGrid1.Columns.Count - 1
            Dim XL_CurrRow As Integer = 0
            Dim XL_CurrCol As Integer = 0
            Dim XL_Sheet_Riga As Integer = 0
            ' Create a new book and add the data
            Me.C1XLBook1.Clear()
            ' Crea stile font XL
            Dim styPrjName As New XLStyle(Me.C1XLBook1)
            Dim styTesto As New XLStyle(Me.C1XLBook1)
            Dim styDate As New XLStyle(Me.C1XLBook1)
            styPrjName.Font = New Drawing.Font("Arial", 12, Drawing.FontStyle.Bold)
            styTesto.Font = New Drawing.Font("Courier New", 10)
            Dim XL_page1 As XLSheet = Me.C1XLBook1.Sheets(0)
            For column As Integer = 0 To XL_ColonnaPiene
                XL_page1(XL_Sheet_Riga, column).Value = C1TrueDBGrid1.Columns(column).Caption.ToString
                XL_page1(XL_Sheet_Riga, column).Style = styPrjName
            Next
            ' Data starts one sheet row below the captions, so the sheet row is always one more
            ' than the grid row.
            XL_Sheet_Riga = XL_Sheet_Riga + 1
            Do While (XL_CurrRow <= XL_RighePiene)
                C1TrueDBGrid1.Row = 0
                XL_CurrCol = 0
                Do While (XL_CurrCol <= XL_ColonnaPiene)
                    ' Item(row, col) reads the cell value by grid row index and column index, and
                    ' ToString stores it as text.
                    XL_page1(XL_Sheet_Riga, XL_CurrCol).Value = C1TrueDBGrid1.Item(XL_CurrRow, XL_CurrCol).ToString
                    XL_page1(XL_Sheet_Riga, XL_CurrCol).Style = styTesto
                    XL_CurrCol += 1
                Loop
                XL_CurrRow = XL_CurrRow + 1
                XL_Sheet_Riga = XL_Sheet_Riga + 1
            Loop
            ' aggancio la cartella di Cavplus Enterprise nel profilo utente
            Dim CE_MyDocument As Environment.SpecialFolder = System.Environment.SpecialFolder.UserProfile
            Dim Percorso1 As String = Environment.GetFolderPath(CE_MyDocument) & "\Cavplus Enterprise\"
            Percorso1 = Replace(Percorso1, "\", "/")
            ' Salvo il file Excel
            Me.C1XLBook1.Save(Percorso1 & Path.GetFileNameWithoutExtension(Me.CE_FilePrinting) + ".xls")

            ' The saved workbook is opened with its associated program, then the containing folder
            ' is opened in the shell.
            Process.Start(Percorso1 & Path.GetFileNameWithoutExtension(Me.CE_FilePrinting) + ".xls")
            Process.Start(Percorso1)

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Renders the route document through a FlexReport definition to a PDF. The body uses
    ''' TABLE_ROUTE_DOCUMENT, subreport Field100 gets all HEADING_TABLE_ROUTE rows, Field101 and
    ''' Field102 get only the newest heading row, Field200 gets HEADING_REFERENCE_DRAWINGS and the
    ''' RTF field gets the chosen notes file. If any of those four tables is empty, a message is
    ''' shown and the method stops before rendering.
    ''' </summary>
    Private Sub ExportDocumentPDF_Click(sender As Object, e As EventArgs) Handles ExportDocumentPDF.Click
        Try
            Dim _flexReport As New C1.Win.FlexReport.C1FlexReport()
            Dim _CE_SelectQuery As String
            ' aggancio il database connection
            Dim sqliteFix_Connection As New SQLiteConnection
            Dim _CE_SelectDataset As Data.DataSet
            Dim _CE_SelectDataapter As SQLiteDataAdapter
            Dim _CE_SelectCommandebuilder As SQLiteCommandBuilder
            '
            ' Carico Body Table of data
            sqliteFix_Connection.ConnectionString = "Data Source=" & Me.CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"

            ' Each table is read through a new connection built from CE_FilePrinting rather than
            ' from the settings connection string, with foreign keys switched on for the session.
            sqliteFix_Connection.Open()
            _CE_SelectQuery = "SELECT * FROM TABLE_ROUTE_DOCUMENT"
            _CE_SelectDataset = New Data.DataSet()
            _CE_SelectDataapter = New SQLiteDataAdapter(_CE_SelectQuery, sqliteFix_Connection)
            _CE_SelectCommandebuilder = New SQLiteCommandBuilder(_CE_SelectDataapter)
            _CE_SelectDataapter.Fill(_CE_SelectDataset, "Tmp_PRINT_DOCUMENT")

            If (_CE_SelectDataset.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                ' The report definition is loaded only once body data exists, and before the
                ' subreport fields are looked up, since those fields come from it; the file name
                ' depends on the framework language, so each language needs its own .flxr file.
                _flexReport.Load(My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\" & "CEnterprise_Report_TRo_" & My.Settings.PRJ_CurrentFrameworkLanguage & ".flxr", "TABLE_ROUTE Report")
                _flexReport.DataSource.Recordset = _CE_SelectDataset.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Table of route data) ... ", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Cavplus Info")
                ' On an empty table the open connection is closed before returning, and nothing is
                ' rendered.
                sqliteFix_Connection.Close()
                Exit Sub
            End If
            sqliteFix_Connection.Close()
            sqliteFix_Connection.Dispose()

            ' Carico Header Table of data
            sqliteFix_Connection = New SQLiteConnection
            sqliteFix_Connection.ConnectionString = "Data Source=" & Me.CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            sqliteFix_Connection.Open()
            _CE_SelectQuery = "SELECT * FROM HEADING_TABLE_ROUTE"
            _CE_SelectDataset = New Data.DataSet()
            _CE_SelectDataapter = New SQLiteDataAdapter(_CE_SelectQuery, sqliteFix_Connection)
            _CE_SelectCommandebuilder = New SQLiteCommandBuilder(_CE_SelectDataapter)
            _CE_SelectDataapter.Fill(_CE_SelectDataset, "Tmp_PRINT_DOCUMENT")

            If (_CE_SelectDataset.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                Dim subrep_text As C1.Win.FlexReport.SubreportField = CType(_flexReport.Fields("Field100"), C1.Win.FlexReport.SubreportField)
                subrep_text.Subreport.DataSource.Recordset = _CE_SelectDataset.Tables("Tmp_PRINT_DOCUMENT")

            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Table of route Heading data) ... ", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Cavplus Info")
                sqliteFix_Connection.Close()
                Exit Sub
            End If
            sqliteFix_Connection.Close()
            sqliteFix_Connection.Dispose()
            ' Carico Footer Table of data
            sqliteFix_Connection = New SQLiteConnection
            sqliteFix_Connection.ConnectionString = "Data Source=" & Me.CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            sqliteFix_Connection.Open()
            ' ORDER BY ID DESC LIMIT 1 keeps only the heading row with the highest ID, which the
            ' page-header and footer subreports then share.
            _CE_SelectQuery = "SELECT * FROM HEADING_TABLE_ROUTE ORDER BY ID DESC LIMIT 1"
            _CE_SelectDataset = New Data.DataSet()
            _CE_SelectDataapter = New SQLiteDataAdapter(_CE_SelectQuery, sqliteFix_Connection)
            _CE_SelectCommandebuilder = New SQLiteCommandBuilder(_CE_SelectDataapter)
            _CE_SelectDataapter.Fill(_CE_SelectDataset, "Tmp_PRINT_DOCUMENT")

            If (_CE_SelectDataset.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then

                Dim subrep_text As C1.Win.FlexReport.SubreportField = CType(_flexReport.Fields("Field101"), C1.Win.FlexReport.SubreportField)
                subrep_text.Subreport.DataSource.Recordset = _CE_SelectDataset.Tables("Tmp_PRINT_DOCUMENT")
                ' Exactly one of the two logo fields is made visible in each subreport; with no
                ' logo chosen, both keep the visibility set in the report design.
                If CE_Logo = "LogoDC" Then
                    subrep_text.Subreport.Fields("LogoDA_Pag1").Visible = False
                    subrep_text.Subreport.Fields("LogoDC_Pag1").Visible = True
                ElseIf CE_Logo = "LogoDA" Then
                    subrep_text.Subreport.Fields("LogoDC_Pag1").Visible = False
                    subrep_text.Subreport.Fields("LogoDA_Pag1").Visible = True
                End If
                Dim subrep_text2 As C1.Win.FlexReport.SubreportField = CType(_flexReport.Fields("Field102"), C1.Win.FlexReport.SubreportField)
                subrep_text2.Subreport.DataSource.Recordset = _CE_SelectDataset.Tables("Tmp_PRINT_DOCUMENT")
                If CE_Logo = "LogoDC" Then
                    subrep_text2.Subreport.Fields("LogoDA_Footer").Visible = False
                    subrep_text2.Subreport.Fields("LogoDC_Footer").Visible = True
                ElseIf CE_Logo = "LogoDA" Then
                    subrep_text2.Subreport.Fields("LogoDC_Footer").Visible = False
                    subrep_text2.Subreport.Fields("LogoDA_Footer").Visible = True
                End If

            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Table of route Heading data) ... ", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Cavplus Info")
                sqliteFix_Connection.Close()
                Exit Sub
            End If
            sqliteFix_Connection.Close()
            sqliteFix_Connection.Dispose()

            ' Carico Reference drawings Table of data
            sqliteFix_Connection = New SQLiteConnection
            sqliteFix_Connection.ConnectionString = "Data Source=" & Me.CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            sqliteFix_Connection.Open()
            _CE_SelectQuery = "SELECT * FROM HEADING_REFERENCE_DRAWINGS"
            _CE_SelectDataset = New Data.DataSet()
            _CE_SelectDataapter = New SQLiteDataAdapter(_CE_SelectQuery, sqliteFix_Connection)
            _CE_SelectCommandebuilder = New SQLiteCommandBuilder(_CE_SelectDataapter)
            _CE_SelectDataapter.Fill(_CE_SelectDataset, "Tmp_PRINT_DOCUMENT")

            If (_CE_SelectDataset.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                Dim subrep_DisegniRif As C1.Win.FlexReport.SubreportField = CType(_flexReport.Fields("Field200"), C1.Win.FlexReport.SubreportField)
                subrep_DisegniRif.Subreport.DataSource.Recordset = _CE_SelectDataset.Tables("Tmp_PRINT_DOCUMENT")

            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Reference drawings data) ... ", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Cavplus Info")
                sqliteFix_Connection.Close()
                Exit Sub
            End If
            sqliteFix_Connection.Close()
            sqliteFix_Connection.Dispose()

            ' Carico Note Table of data
            Dim rtf_note As RtfField = DirectCast(_flexReport.Fields("FieldNOTE"), RtfField)
            ' ReadAllText needs a path; if no NOTE radio button was checked, CE_NoteType is
            ' Nothing, the call throws and the error message box ends the export.
            Dim _noteText As String = System.IO.File.ReadAllText(Me.CE_NoteType)
            ' The file's raw RTF text goes into the field unchanged.
            rtf_note.Text = _noteText

            ' Esporting to PDF
            Dim filterPdf As New PdfFilter
            ' With ShowOptions off, the PDF is written without asking the user for export options.
            filterPdf.ShowOptions = False

            ' Imposto il file PDF
            Dim CE_MyDocument As Environment.SpecialFolder = System.Environment.SpecialFolder.UserProfile
            Dim Percorso1 As String = System.Environment.GetFolderPath(CE_MyDocument) & "\Cavplus Enterprise\"
            Percorso1 = Replace(Percorso1, "\", "/")
            ' The PDF is named after the print file; for example, a print file route.db yields
            ' route.pdf in the profile folder.
            filterPdf.FileName = Percorso1 & Path.GetFileNameWithoutExtension(Me.CE_FilePrinting) + ".pdf"
            ' RenderToFilter builds the report pages and writes them through the PDF filter to the
            ' file set above.
            _flexReport.RenderToFilter(filterPdf)
            Process.Start(Percorso1 & Path.GetFileNameWithoutExtension(Me.CE_FilePrinting) + ".pdf")
            Process.Start(Percorso1)


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Sizes each sheet column to its widest cell. Each non-empty value becomes text, using the
    ''' cell's Excel format when it has one, and is measured in the cell's font or the book's
    ''' default font with two extra X characters as padding; the pixel width is then converted to
    ''' twips.
    ''' </summary>
    Private Sub ExportDocumentAutoSizeColumns(ByVal sheet As XLSheet)
        ' A graphics object for the desktop window supplies the measuring context, and Using
        ' disposes it at the end.
        Using graphics1 As Drawing.Graphics = Drawing.Graphics.FromHwnd(IntPtr.Zero)
            Dim i, j As Integer
            For j = 0 To sheet.Columns.Count - 1
                ' -1 marks a column that has no measured value yet.
                Dim max As Integer = -1
                For i = 0 To sheet.Rows.Count - 1
                    Dim v As Object = sheet(i, j).Value
                    If v IsNot Nothing Then
                        Dim s As String = v.ToString()
                        ' formatted values...
                        Dim st As XLStyle = sheet(i, j).Style
                        If st IsNot Nothing And st.Format.Length > 0 Then
                            Dim f As IFormattable = TryCast(v, IFormattable)
                            If f IsNot Nothing Then
                                ' The Excel number format is translated to a .NET format string
                                ' and applied to values that implement IFormattable, so dates and
                                ' numbers are measured as they would be displayed.
                                Dim fmt As String = XLStyle.FormatXLToDotNet(st.Format)
                                s = f.ToString(fmt, CultureInfo.CurrentCulture)
                            End If
                        End If
                        ' get font
                        Dim fnt As Drawing.Font = Me.C1XLBook1.DefaultFont
                        If st IsNot Nothing AndAlso st.Font IsNot Nothing Then fnt = st.Font
                        ' The "XX" suffix adds a margin of two characters, and Ceiling rounds the
                        ' measured size up to whole pixels.
                        Dim sz As Drawing.Size = Drawing.Size.Ceiling(graphics1.MeasureString(s & "XX", fnt))
                        If max < sz.Width Then max = sz.Width
                    End If
                    If max > -1 Then sheet.Columns(j).Width = C1XLBook.PixelsToTwips(max)
                Next i
            Next j
        End Using
    End Sub

    ''' <summary>
    ''' Copies the configured documents-folder setting to the clipboard, then opens the
    ''' application's folder in the user profile in the shell.
    ''' </summary>
    Private Sub OpenFolder_Click(sender As Object, e As EventArgs) Handles OpenFolder.Click
        Try

            Me.Cursor = Cursors.WaitCursor
            Clipboard.Clear()
            Clipboard.SetText(My.Settings.User_MYDOCUMENT_FOLDER)
            ' aggancio la cartella di Cavplus Enterprise nel profilo utente
            Dim CE_MyDocument As Environment.SpecialFolder = System.Environment.SpecialFolder.UserProfile
            Dim Percorso1 As String = System.Environment.GetFolderPath(CE_MyDocument) & "\Cavplus Enterprise\"
            Percorso1 = Replace(Percorso1, "\", "/")
            Process.Start(Percorso1)
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub NOTERadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles NOTERadioButton1.CheckedChanged
        Try
            If NOTERadioButton1.Checked = True Then
                ' Only the Checked side assigns; the CheckedChanged event raised for the button
                ' being cleared changes nothing. The path joins the report folder, the framework
                ' language and a fixed suffix.
                Me.CE_NoteType = My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\" & "CEnterprise_ReportNote_TRo_" & My.Settings.PRJ_CurrentFrameworkLanguage & "_BD.RTF"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub NOTERadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles NOTERadioButton2.CheckedChanged
        Try
            If NOTERadioButton2.Checked = True Then
                Me.CE_NoteType = My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\" & "CEnterprise_ReportNote_TRo_" & My.Settings.PRJ_CurrentFrameworkLanguage & "_DD.RTF"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub NOTERadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles NOTERadioButton3.CheckedChanged
        Try
            If NOTERadioButton3.Checked = True Then
                Me.CE_NoteType = My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\" & "CEnterprise_ReportNote_TRo_" & My.Settings.PRJ_CurrentFrameworkLanguage & "_PROJECT.RTF"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The key strings stored here are compared literally in ExportDocumentPDF, so both places must
    ''' use the same text.
    ''' </summary>
    Private Sub LOGORadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles LOGORadioButton1.CheckedChanged
        Try
            If LOGORadioButton1.Checked = True Then
                Me.CE_Logo = "LogoDC"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub LOGORadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles LOGORadioButton2.CheckedChanged
        Try
            If LOGORadioButton2.Checked = True Then
                Me.CE_Logo = "LogoDA"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs any SQL text against the print database and makes its result the grid's data. A new
    ''' DataSet is filled into a table named CE_Sub_TableName and bound through BindingSource1,
    ''' which also drives the Rec_ID and Rec_Timestamp bindings. The query is stored in CE_LastQuery
    ''' and shown in the query box before it runs, so it is recorded even when it fails; on failure
    ''' BindingSource1 keeps its previous data.
    ''' </summary>
    Public Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)
        ' The connection is declared outside Try so that Finally can close it on every path.
        Dim sqliteFix_Connection As New SQLiteConnection
        Try
            Me.CE_LastQuery = CE_Sub_QRYString
            QueryComboBox.Text = Me.CE_LastQuery.ToString

            sqliteFix_Connection.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
            sqliteFix_Connection.Open()
            Dim SQLString As String = CE_Sub_QRYString
            Me.CESqlite_Dataset = New Data.DataSet()
            ' The adapter uses the connection already opened, which is closed below and again in
            ' Finally; closing an already closed connection does nothing.
            Me.CESqlite_DataAdapter = New SQLiteDataAdapter(SQLString, sqliteFix_Connection)
            Me.CESqlite_CommandBuilder = New SQLiteCommandBuilder(Me.CESqlite_DataAdapter)
            Me.CESqlite_DataAdapter.Fill(Me.CESqlite_Dataset, CE_Sub_TableName)
            BindingSource1.DataSource = Me.CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName
            C1TrueDBGrid1.DataSource = BindingSource1
            ' Passing True keeps the grid's existing column layout instead of rebuilding its
            ' columns from the new table.
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)
            sqliteFix_Connection.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            sqliteFix_Connection.Close()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        ' OnAddNew fires when the user starts a new row; the flag sends the coming row commit to
        ' the INSERT in BeforeUpdate.
        Me.CE_VerifyNewRow = True
    End Sub

    ''' <summary>
    ''' Writes the edited cell of an existing row to the database when the user moves away from it.
    ''' It acts only while an edit is active and not for a new row. It first compares the row's
    ''' bound ID_TIMESTAMP with the value in the database and cancels the move on a mismatch, then
    ''' updates that one column together with ID_TIMESTAMP in a single statement.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        Try
            If C1TrueDBGrid1.EditActive = False Then
                Exit Sub
            End If

            If Me.CE_VerifyNewRow = True Then
                Exit Sub
            End If

            ' CheckTimeStamp reads the row again by ID, and both timestamps are compared as text;
            ' if the row was updated since it was loaded, the values differ and the move is
            ' cancelled.
            If Not Rec_Timestamp.Text.ToString = CheckTimeStamp("SELECT * FROM " & Me.CE_TableName & _
                                                  " WHERE ID = '" & Rec_ID.Text & "'").ToString Then
                MsgBox("Concurrency Management error ..." & vbCrLf & "Reload data !", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
                e.Cancel = True
                Exit Sub
            Else
                ' Saving FirstRow here lets AfterUpdate put the scroll position back after its
                ' reload.
                Me.CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
            End If
            Dim sqlite_Connessione As New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
            sqlite_Connessione.Open()
            Dim sqlite_Comando As SQLiteCommand = sqlite_Connessione.CreateCommand
            '
            Dim CE_time As DateTime = System.DateTime.UtcNow
            ' The stored timestamp is UTC with millisecond precision, in a fixed year-first text
            ' format.
            Dim dbDate As String = CE_time.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim CE_NewRowTimestamp As String = CE_time.ToString
            ' Sqlite DB
            Dim sqliteCmd As String
            ' Only the current column is written: its DataField name is concatenated into the
            ' statement, while the value, the timestamp and the ID are bound parameters.
            sqliteCmd = "UPDATE " & Me.CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @CE_Value, " &
                        "ID_TIMESTAMP = @CE_Timestamp " &
                         "WHERE ID = @CE_ID;"
            sqlite_Comando.CommandText = sqliteCmd
            ' Columns(...).Text supplies the edited text, so the value is bound as a string
            ' whatever the column's type.
            sqlite_Comando.Parameters.AddWithValue("@CE_Value", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            sqlite_Comando.Parameters.AddWithValue("@CE_Timestamp", dbDate)
            sqlite_Comando.Parameters.AddWithValue("@CE_ID", Rec_ID.Text)
            sqlite_Comando.ExecuteNonQuery()
            Rec_Timestamp.Text = CE_NewRowTimestamp
            '
            If Not IsNothing(sqlite_Connessione) Then
                sqlite_Connessione.Close()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Handles the grid's row commit. For an existing row the grid's own update is suppressed by
    ''' clearing DataChanged, because BeforeRowColChange already saved the edited cell. Only a new
    ''' row, flagged by CE_VerifyNewRow, is inserted here, using just the columns that have text
    ''' plus PROJECT_FRAMEWORK from settings.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        Try
            If Me.CE_VerifyNewRow <> True Then
                If C1TrueDBGrid1.AllowAddNew Then
                    ' With adding allowed, a commit on the last row index is let through with
                    ' DataChanged untouched.
                    If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                        Exit Sub
                    Else
                        C1TrueDBGrid1.DataChanged = False
                    End If
                Else
                    C1TrueDBGrid1.DataChanged = False
                End If

                Exit Sub
            End If

            Dim sqlite_Connessione As New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)

            sqlite_Connessione.Open()
            Dim sqlite_Comando As SQLiteCommand = sqlite_Connessione.CreateCommand
            Dim Campo_Dati As String = Nothing
            Dim Dati_Input As String = Nothing
            Dim Indice_Parametro As Integer = 0
            ' For example, with ROUTE_NAME = R1, ROUTE_CODE = C7 and every other cell empty, the
            ' column list becomes "ROUTE_NAME, ROUTE_CODE, PROJECT_FRAMEWORK" and the value list
            ' "@CE_Param0, @CE_Param1, @CE_Param2", bound to R1, C7 and the framework.
            For riga As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                ' Inserisco solo i campi compilati
                If String.IsNullOrEmpty(C1TrueDBGrid1.Columns.Item(riga).Text.ToString) = False Then
                    ' Columns whose cell is empty are left out of the insert, so the table's
                    ' defaults apply to them.
                    Campo_Dati += C1TrueDBGrid1.Columns.Item(riga).DataField.ToString & ", "
                    Dati_Input += "@CE_Param" & Indice_Parametro.ToString & ", "
                    sqlite_Comando.Parameters.AddWithValue("@CE_Param" & Indice_Parametro.ToString, C1TrueDBGrid1.Columns.Item(riga).Text.ToString)
                    Indice_Parametro += 1
                End If
            Next
            ' Sqlite_DB
            Campo_Dati += "PROJECT_FRAMEWORK, "
            ' PROJECT_FRAMEWORK is always added as the last parameter, numbered right after the
            ' filled cells.
            Dati_Input += "@CE_Param" & Indice_Parametro.ToString & ", "
            sqlite_Comando.Parameters.AddWithValue("@CE_Param" & Indice_Parametro.ToString, My.Settings.CavplusE_PrjDB_Framework)
            '
            Campo_Dati = Campo_Dati.Remove(Campo_Dati.Count - 2, 2)
            ' Removing the last two characters strips the trailing ", " from both lists; the
            ' framework entry means neither list is ever empty.
            Dati_Input = Dati_Input.Remove(Dati_Input.Count - 2, 2)
            Dim sqlite_Cmd As String
            sqlite_Cmd = "INSERT INTO " & Me.CE_TableName & " (" & Campo_Dati & ") " &
                      "VALUES (" & Dati_Input & ");"
            sqlite_Comando.CommandText = sqlite_Cmd
            sqlite_Comando.ExecuteNonQuery()
            '
            If Not IsNothing(sqlite_Connessione) Then
                sqlite_Connessione.Close()
            End If

            ' The framework value is also put into the grid cell, so the new row shows it before
            ' the next reload.
            C1TrueDBGrid1.Columns("PROJECT_FRAMEWORK").Value = My.Settings.CavplusE_PrjDB_Framework
            ' The flag is cleared only after a successful insert; on an exception it stays set and
            ' the commit is cancelled.
            Me.CE_VerifyNewRow = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' After a committed row, reloads the last query and puts back the saved FirstRow, so the grid
    ''' shows the rows as stored, including columns the insert left to the database; nothing happens
    ''' when the row index is the last one.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Try
            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                Exit Sub
            End If
            Dim Cmb_select_all As String = Nothing
            Cmb_select_all = Me.CE_LastQuery
            Load_DataBASE(Cmb_select_all, Me.CE_TableName)
            C1TrueDBGrid1.FirstRow = Me.CE_CheckFirstRow

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_BeforeColEdit(sender As Object, e As BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        Try
            ' Records the start of a cell edit as the current UTC time.
            Me.CE_CheckTimestamp = System.DateTime.UtcNow
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        Try
            ' For checkbox columns, EditActive is forced back on so that BeforeRowColChange, which
            ' ignores moves made while no edit is active, still saves the toggled value.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = PresentationEnum.CheckBox Then
                C1TrueDBGrid1.EditActive = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs the given SELECT on its own connection and returns the ID_TIMESTAMP of the first row,
    ''' or Nothing when no row matches or the query fails. The "Tmp_" table name only indexes the
    ''' temporary DataSet.
    ''' </summary>
    Public Function CheckTimeStamp(ByVal CE_Sub_QRYString As String) As Object
        Dim sqliteFix_Connection As New SQLiteConnection
        Try

            sqliteFix_Connection.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
            sqliteFix_Connection.Open()
            Dim SQLString As String = CE_Sub_QRYString
            Dim Tmp_EL_Dataset As New Data.DataSet
            Dim Tmp_EL_Dataadapter As SQLiteDataAdapter = New SQLiteDataAdapter(SQLString, sqliteFix_Connection)
            Dim Tmp_EL_Commandebuilder As New SQLiteCommandBuilder(Tmp_EL_Dataadapter)
            Tmp_EL_Dataadapter.Fill(Tmp_EL_Dataset, "Tmp_" & Me.CE_TableName)
            If (Tmp_EL_Dataset.Tables("Tmp_" & Me.CE_TableName).Rows.Count - 1) <> -1 Then
                Return Tmp_EL_Dataset.Tables("Tmp_" & Me.CE_TableName).Rows(0).Item("ID_TIMESTAMP")
            Else
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            ' Finally closes and disposes the connection on every path, including the Returns
            ' inside Try and Catch.
            sqliteFix_Connection.Close()
            sqliteFix_Connection.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the status area for the current cell: its value on RibbonButton1 and its 1-based
    ''' row and column on the two labels; for example, Row 0 and Col 2 show "Row 1" and "Col 3". For
    ''' an existing row whose bound timestamp is empty, it also reloads the last query while keeping
    ''' the scroll position.
    ''' </summary>
    Public Sub Aggiorna_Dati_Griglia()
        Try

            Me.RibbonButton1.Text = (C1TrueDBGrid1(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col)).ToString
            Me.RibbonLabel1.Text = "Row " & C1TrueDBGrid1.Row + 1
            Me.RibbonLabel2.Text = "Col " & C1TrueDBGrid1.Col + 1
            '
            Me.CE_CheckTimestamp = System.DateTime.UtcNow

            If C1TrueDBGrid1.Row <> C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                If Me.CE_VerifyNewRow <> True Then
                    ' Reloading fills Rec_Timestamp with the row's stored ID_TIMESTAMP, which
                    ' BeforeRowColChange compares against before writing.
                    If String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) Then
                        Me.CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
                        Dim Cmb_select_all As String = Nothing
                        Cmb_select_all = Me.CE_LastQuery
                        Load_DataBASE(Cmb_select_all, Me.CE_TableName)
                        ' FirstRow, saved just before the reload, is put back after rebinding so
                        ' the view stays where it was.
                        C1TrueDBGrid1.FirstRow = Me.CE_CheckFirstRow
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub AddNewButton_Click(sender As Object, e As EventArgs) Handles AddNewButton.Click
        Try
            ' MoveLast goes to the last data row and Row + 1 steps onto the grid's add-new row;
            ' Select gives the grid focus so typing starts there.
            C1TrueDBGrid1.MoveLast()
            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
            C1TrueDBGrid1.Select()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation with No as the default button, deletes the database row whose ID is
    ''' bound in Rec_ID, then removes the same row from the grid.
    ''' </summary>
    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try

            Dim response_answer = MessageBox.Show("Do you want to delete the current record ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If (response_answer = Windows.Forms.DialogResult.Yes) Then

                Dim sqlite_Connessione As New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
                sqlite_Connessione.Open()
                Dim sqlite_Comando As SQLiteCommand = sqlite_Connessione.CreateCommand
                '
                ' Sqlite DB
                Dim sqliteCmd As String
                sqliteCmd = "DELETE FROM " & Me.CE_TableName & " " &
                             "WHERE ID = @CE_ID;"
                sqlite_Comando.CommandText = sqliteCmd
                sqlite_Comando.Parameters.AddWithValue("@CE_ID", Rec_ID.Text)
                sqlite_Comando.ExecuteNonQuery()
                '
                If Not IsNothing(sqlite_Connessione) Then
                    sqlite_Connessione.Close()
                End If
                ' The grid row is removed only after the SQL delete has run without throwing.
                C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Deletes displayed rows from the database by always taking the top grid row: setting Row = 0
    ''' moves the binding so Rec_ID holds that row's ID, and after each delete the next row moves up
    ''' to index 0.
    ''' </summary>
    Private Sub DeleteFilterdDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Dim i As Integer
        Try
            Application.DoEvents()
            Dim response_answer = MessageBox.Show("Do you want delete filterd data permanently ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            If (response_answer = Windows.Forms.DialogResult.Yes) Then
                ' The upper bound is read once when the loop starts, so the deletions inside the
                ' loop do not change how many passes run.
                For i = 1 To C1TrueDBGrid1.Splits(0).Rows.Count - 1
                    C1TrueDBGrid1.Row = 0
                    Dim sqlite_Connessione As New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
                    sqlite_Connessione.Open()
                    Dim sqlite_Comando As SQLiteCommand = sqlite_Connessione.CreateCommand
                    '
                    ' Sqlite DB
                    Dim sqliteCmd As String
                    sqliteCmd = "DELETE FROM " & Me.CE_TableName & " " &
                                 "WHERE ID = @CE_ID;"
                    sqlite_Comando.CommandText = sqliteCmd
                    sqlite_Comando.Parameters.AddWithValue("@CE_ID", Rec_ID.Text)
                    sqlite_Comando.ExecuteNonQuery()
                    '
                    If Not IsNothing(sqlite_Connessione) Then
                        sqlite_Connessione.Close()
                    End If
                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
                Next
                ' The status area is refreshed once at the end rather than after each deleted row.
                Aggiorna_Dati_Griglia()
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                MsgBox("Data deleted permanently ... ", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_KeyUp(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try
            ' Navigation keys refresh the status area only while no cell is being edited.
            If C1TrueDBGrid1.EditActive = True Then Exit Sub
            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                Aggiorna_Dati_Griglia()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_MouseClick(sender As Object, e As MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        Try
            ' Any mouse click in the grid refreshes the status area for the newly selected cell.
            Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts on the grid: F3 searches the current column, F4 searches every column,
    ''' Shift+F1 copies the current cell and F1 pastes the clipboard into it. The current cell's
    ''' value and field name are read first; the value is the default search text and the field is
    ''' the sort column.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyDown(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try
            Dim CE_Testo_Ricerca As String = Nothing
            Dim CE_Strg_query As String = Nothing
            Dim CE_Valore_Campo As String = Nothing
            Dim CE_campo As String = Nothing
            Dim CE_nome_tabella As String = Nothing
            Dim cur_col As Integer = 0
            CE_Valore_Campo = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString
            CE_campo = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString
            cur_col = C1TrueDBGrid1.Col
            CE_nome_tabella = Me.CE_TableName
            '
            If e.Alt = False And e.KeyCode = Keys.F3 Then
                ' Controllo timestamp
                Me.CE_CheckTimestamp = System.DateTime.UtcNow
                ' Cerca nel campo corrente
                CE_Testo_Ricerca = InputBox("Enter text to search for in the current field." & vbCrLf &
                                            vbCrLf &
                                            "Note: the use of the character '*' is allowed for partial selections: " &
                                            "it allows all the characters between one or two parts of a searched text " &
                                            "string to be omitted." & vbCrLf &
                                            vbCrLf &
                                            "Digit a single asterisk to reorder the entire table according to the " &
                                            "current field." & vbCrLf &
                                            vbCrLf, "Cavplus Enterprise info ...", CE_Valore_Campo)
                ' The user's '*' wildcard becomes SQL's '%'; for example, "AB*12" becomes "AB%12",
                ' which matches values that start with AB and end with 12.
                CE_Testo_Ricerca = Replace(CE_Testo_Ricerca, "*", "%")
                ' A cancelled or empty input box returns an empty string, which VB's = treats as
                ' equal to Nothing, so the search stops here.
                If CE_Testo_Ricerca = Nothing Then Exit Sub
                Me.Cursor = Cursors.WaitCursor
                ' The search text and the framework both pass through TestoSql, and the field name
                ' comes from the grid's DataField. A single "*" becomes "%", which matches every
                ' non-NULL value of the field in the framework and so just reorders the table by
                ' that field.
                CE_Strg_query = "SELECT * FROM " & CE_nome_tabella & " WHERE " & CE_campo & " LIKE '" & TestoSql(CE_Testo_Ricerca) & "' AND PROJECT_FRAMEWORK LIKE '" & TestoSql(My.Settings.CavplusE_PrjDB_Framework) & "' ORDER BY " & CE_campo & "; "
                ' Load_DataBASE stores this query, so later reloads after edits repeat the search.
                Load_DataBASE(CE_Strg_query, CE_nome_tabella)
            End If
            '
            If e.Alt = False And e.KeyCode = Keys.F4 Then
                ' Controllo timestamp
                Me.CE_CheckTimestamp = System.DateTime.UtcNow
                ' Cerca in tutti i campi
                CE_Testo_Ricerca = InputBox("Enter text to search for all in the fields of table current ." & vbCrLf &
                                            vbCrLf &
                                            "Note: the use of the character '*' is allowed for partial selections: " &
                                            "it allows all the characters between one or two parts of a searched text " &
                                            "string to be omitted." & vbCrLf &
                                            vbCrLf &
                                            "Digit a single asterisk to reorder the entire table according to the " &
                                            "current field." & vbCrLf &
                                            vbCrLf, "Cavplus Enterprise info ...", CE_Valore_Campo)
                CE_Testo_Ricerca = Replace(CE_Testo_Ricerca, "*", "%")
                If CE_Testo_Ricerca = Nothing Then Exit Sub
                ' Each column other than PROJECT_FRAMEWORK adds a bracketed condition that also
                ' requires the framework, and the conditions are joined with OR. For example,
                ' columns ID, PROJECT_FRAMEWORK and NAME give "(PROJECT_FRAMEWORK LIKE 'f' AND ID
                ' LIKE 'x') OR (PROJECT_FRAMEWORK LIKE 'f' AND NAME LIKE 'x')".
                CE_Strg_query = "SELECT * FROM " & CE_nome_tabella & " WHERE "
                For column As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                    If C1TrueDBGrid1.Columns.Item(column).DataField.ToString <> "PROJECT_FRAMEWORK" Then
                        CE_Strg_query += " (PROJECT_FRAMEWORK LIKE '" & TestoSql(My.Settings.CavplusE_PrjDB_Framework) & "' AND " & C1TrueDBGrid1.Columns.Item(column).DataField.ToString & " LIKE '" & TestoSql(CE_Testo_Ricerca) & "') "
                        If column <> C1TrueDBGrid1.Columns.Count - 1 Then
                            CE_Strg_query += " OR"
                        End If
                    End If
                Next
                ' Results are sorted by the column that had focus when F4 was pressed.
                CE_Strg_query += "ORDER BY " & CE_campo & "; "
                Load_DataBASE(CE_Strg_query, CE_nome_tabella)
            End If
            '
            If e.Shift = True And e.KeyCode = Keys.F1 Then
                Clipboard.Clear()
                ' A DBNull value is not copied, and the clipboard is left empty in that case.
                If Not IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value) Then
                    Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If
            End If

            If e.Shift = False And e.KeyCode = Keys.F1 Then
                ' F1 without Shift, whatever the state of Alt or Ctrl, overwrites the current cell
                ' with the clipboard text and marks the edit active, so BeforeRowColChange writes
                ' it when the user leaves the cell.
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText
                C1TrueDBGrid1.EditActive = True
            End If
            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ' Restituisce il testo come contenuto di un letterale SQL tra apici
    Private Shared Function TestoSql(ByVal valore As String) As String
        ' A Nothing input gives an empty string, and each apostrophe is doubled; for example, it's
        ' becomes it''s, which the caller wraps as 'it''s'.
        Return If(valore, String.Empty).Replace("'", "''")
    End Function

End Class
End Namespace
