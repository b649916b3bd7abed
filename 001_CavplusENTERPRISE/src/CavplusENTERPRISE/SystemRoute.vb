' Shows the SYSTEM_ROUTE table of the project's SQLite database in a grid and writes user edits
' straight back to the database. Load_DataBASE runs a query into a new DataSet and binds it
' through BindingSource1; the query is kept in CE_LastQuery so that later refreshes repeat the
' same filter. A cell edit on an existing row becomes a single-column UPDATE when the grid leaves
' the cell. Before that UPDATE, the row's ID_TIMESTAMP is checked against the database. A new row
' becomes an INSERT when the grid commits it, and deletes run on the database before the grid row
' is removed. F3/F4 searches, column filtering, CSV import handoff and a paged PDF listing work on
' the same grid and table name.
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.IO
Namespace CavplusENTERPRISE
Public Class SystemRoute
    ''' <summary>
    ''' Table name placed into every generated SELECT, UPDATE, INSERT and DELETE, and also the
    ''' DataTable name inside the DataSet; every loading path sets it to "SYSTEM_ROUTE" before
    ''' calling Load_DataBASE.
    ''' </summary>
    Dim CE_TableName As String = Nothing
    ''' <summary>
    ''' True from the grid's OnAddNew until BeforeUpdate has inserted the row. While it is set,
    ''' BeforeRowColChange skips the per-cell UPDATE and Aggiorna_Dati_Griglia skips its reload, so
    ''' a half-typed new row is not lost.
    ''' </summary>
    Dim CE_VerifyNewRow As Boolean = False
    ''' <summary>
    ''' Last SQL passed to Load_DataBASE, including F3/F4 search queries. AfterUpdate and
    ''' Aggiorna_Dati_Griglia rerun it so a refresh keeps the current filter and order.
    ''' </summary>
    Dim CE_LastQuery As String = Nothing
    ''' <summary>
    ''' Grid's top visible row, captured before a reload and written back afterwards so the view
    ''' does not jump to the first record.
    ''' </summary>
    Dim CE_CheckFirstRow As Integer = 0
    Dim CE_ReloadData As Boolean = False
    Dim CE_DimW As Integer = 0
    Dim CE_DimH As Integer = 0
    Dim CE_CheckTimestamp As DateTime = Nothing
    ''' <summary>
    ''' True when the current row's ROUTE_CODE is "CE.Sys.Route"; BeforeRowColChange then refuses
    ''' the edit. Aggiorna_Dati_Griglia recomputes it on every refresh of the current cell.
    ''' </summary>
    Dim CE_SystemData As Boolean = False
    Dim CESqlite_Connection As System.Data.SQLite.SQLiteConnection
    ''' <summary>
    ''' DataSet and adapter replaced by each Load_DataBASE call; the DataSet stays bound after its
    ''' connection has closed, so the grid works on a disconnected copy.
    ''' </summary>
    Dim CESqlite_Dataset As DataSet
    Dim CESqlite_DataAdapter As System.Data.SQLite.SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As System.Data.SQLite.SQLiteCommandBuilder
    Dim CESqlite_BindigSource As New BindingSource()

    Private Sub SystemRoute_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' The current size is read and written back after Dock is turned off, so undocking
            ' keeps the form's size; the form is then placed at the top-left of its container.
            Dim CE_Width As Integer = Me.Size.Width
            Dim CE_Height As Integer = Me.Size.Height
            CE_DimW = CE_Width
            CE_DimH = CE_Height
            Me.Dock = DockStyle.None
            Me.Size = New Size(CE_Width, CE_Height)
            Me.Location = New Point(0, 0)
            C1TrueDBGrid1.DataSource = BindingSource1
            ' Restores the column layout saved on FormClosed. Every step of the load sits in one
            ' Try, so an exception here ends the load before the query and bindings run.
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_SystemRoute.xml")
            Dim CE_Sub_QRYString As String = "SELECT * FROM SYSTEM_ROUTE; "
            CE_TableName = "SYSTEM_ROUTE"
            Load_DataBASE(CE_Sub_QRYString, CE_TableName)
            ' These bindings need the ID and ID_TIMESTAMP columns, so they must come after
            ' Load_DataBASE. The two text boxes then follow the current row and supply the ID and
            ' stored timestamp used by the UPDATE, the DELETE and the concurrency check.
            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")
            Aggiorna_Dati_Griglia()
            Settings_USER()

        Catch ex As Exception
            ' Every handler in this form reports errors the same way: a message box, then the
            ' message plus stack trace copied to the clipboard; Finally always restores the
            ' default cursor.
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub SystemRoute_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try

            ' Cancels an edit still in progress, so text typed into a cell is dropped rather than
            ' written while the form closes.
            If C1TrueDBGrid1.EditActive = True Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()
            Dim CE_OpenForm As Integer
            For CE_OpenForm = 0 To Application.OpenForms.Count - 1
                Select Case Application.OpenForms(CE_OpenForm).Name.ToString
                    Case "CavplusE"
                End Select
            Next
            ' Column filter text is cleared before SaveLayout so that a filter is not stored in
            ' the layout file and reapplied on the next load.
            For CE_Appoggio = 0 To C1TrueDBGrid1.Columns.Count - 1
                C1TrueDBGrid1.Columns(CE_Appoggio).FilterText = ""
            Next
            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_SystemRoute.xml")
            Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Try

            ' Drops any open cell edit before closing. Close then raises FormClosed, which saves
            ' the grid layout.
            If C1TrueDBGrid1.EditActive = True Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()
            Application.DoEvents()
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub Settings_USER()
        Try
            ' Users who are not admins have C1SplitContainer1 hidden.
            If My.Settings.User_ADMIN = False Then
                C1SplitContainer1.Visible = False
            End If
            ' Viewers get a read-only grid with add and delete disabled. The Else branch only
            ' re-allows grid editing and leaves the buttons' enabled state as it was.
            If My.Settings.User_VIEWER = True Then
                C1TrueDBGrid1.AllowAddNew = False
                C1TrueDBGrid1.AllowDelete = False
                C1TrueDBGrid1.AllowUpdate = False
                AddNewButton.Enabled = False
                DeleteButton.Enabled = False
                DeleteFilterdDataToolStripMenuItem.Enabled = False
            Else
                C1TrueDBGrid1.AllowAddNew = True
                C1TrueDBGrid1.AllowDelete = True
                C1TrueDBGrid1.AllowUpdate = True
            End If
            ' When this version flag is set, both the grid export and the PDF export menu items
            ' are disabled.
            If My.Settings.CavplusE_Solvanex_Version = True Then
                ExportDataToolStripMenuItem.Enabled = False
                ExportPDFToolStripMenuItem.Enabled = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Public Sub ViewAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllToolStripMenuItem.Click
        Try
            Cursor = Cursors.WaitCursor
            ' Reloads the whole table, dropping any F3/F4 search; because Load_DataBASE records
            ' the query, this also becomes the query that later refreshes repeat.
            Dim CE_Sub_QRYString As String = "SELECT * FROM SYSTEM_ROUTE; "
            CE_TableName = "SYSTEM_ROUTE"
            Load_DataBASE(CE_Sub_QRYString, CE_TableName)
            Aggiorna_Dati_Griglia()
            Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ColumnFilterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ColumnFilterToolStripMenuItem.Click
        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()
            Dim I As Integer = C1TrueDBGrid1.Columns.Count - 1
            Dim XCont As Integer = 0
            ' Checked means the dropdown, multi-select filters are on; this branch switches them
            ' off and sets the "|%" escape. The other branch switches them on with "*%".
            If ColumnFilterToolStripMenuItem.Checked Then
                Do While XCont <= I
                    C1TrueDBGrid1.Columns(XCont).FilterDropdown = False
                    C1TrueDBGrid1.Columns(XCont).FilterMultiSelect = False
                    C1TrueDBGrid1.Columns(XCont).FilterEscape = "|%"
                    XCont = XCont + 1
                Loop
                ColumnFilterToolStripMenuItem.Checked = False
            Else
                Do While XCont <= I
                    C1TrueDBGrid1.Columns(XCont).FilterDropdown = True
                    C1TrueDBGrid1.Columns(XCont).FilterMultiSelect = True
                    C1TrueDBGrid1.Columns(XCont).FilterEscape = "*%"
                    XCont = XCont + 1
                Loop
                ColumnFilterToolStripMenuItem.Checked = True
            End If

            Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub SplitGridToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SplitGridToolStripMenuItem.Click
        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()
            ' Toggles horizontal splitting and keeps the menu check mark in step with the grid
            ' setting.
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
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ExportDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripMenuItem.Click
        Try
            ' Delegates the whole export, including any file choice, to the grid's own ExportTo.
            C1TrueDBGrid1.ExportTo()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click
        Try
            ' RibbonButton1 shows the current cell's text, set by Aggiorna_Dati_Griglia; clicking
            ' it copies that text.
            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ExportPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportPDFToolStripMenuItem.Click
        Try
            Cursor = Cursors.WaitCursor
            ' The PDF lands next to the project database and takes the database's name, so each
            ' export overwrites the previous file for that project.
            Dim CE_PDFNAME As String = My.Settings.CavplusE_PrjDB_Path & "\" & Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & ".pdf"
            Dim CE_PageNum As Integer = 1
            Dim pdfDoc As New PdfDocument()
            pdfDoc.Info.Title = "Cavplus Enterprise - " & String.Format("Version {0}", My.Application.Info.Version.ToString()) & " - www.solvanex.example"
            ' Viewers may print at full quality and fill forms, but annotation, assembly, content
            ' extraction and modification are turned off.
            pdfDoc.SecuritySettings.PermitAnnotations = False
            pdfDoc.SecuritySettings.PermitAssembleDocument = False
            pdfDoc.SecuritySettings.PermitExtractContent = False
            pdfDoc.SecuritySettings.PermitFormsFill = True
            pdfDoc.SecuritySettings.PermitFullQualityPrint = True
            pdfDoc.SecuritySettings.PermitModifyDocument = False
            pdfDoc.SecuritySettings.PermitPrint = True

            ' Each page is A4 landscape; the same header, watermark, footer, rule and column
            ' captions are repeated on every page added below.
            Dim pdfPage As PdfPage = pdfDoc.AddPage()
            pdfPage.Size = PageSize.A4
            pdfPage.Orientation = PageOrientation.Landscape

            Dim GFX As XGraphics = XGraphics.FromPdfPage(pdfPage)
            Dim pyellow As New Pen(Color.Yellow, 1)
            Dim pblue As New Pen(Color.Blue, 2)
            Dim pblue1 As New Pen(Color.Blue, 1)
            Dim pred As New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(255, 0, 0), 1)
            Dim pgreen1 As New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(Color.Green.ToArgb()), 1)
            Dim pblack1 As New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(0, 0, 0), 1)
            Dim FontPage As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial Narrow", 7, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim FontPageBld As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial Narrow", 7, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim Font8 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial Narrow", 8, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim FontArial8 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 8, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim FontArial8Bld As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 8, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontArial9 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 9, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim FontArial9Bld As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 9, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontArial10 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 10, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim FontArial10Bld As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 10, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontArial12Bld As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 12, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontArial14Bld As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 14, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontArial20Bld As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 20, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontArial20BldItalic As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 20, PdfSharp.Drawing.XFontStyleEx.BoldItalic)
            Dim FontArial30Bld As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 30, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontArial40Bld As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 40, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim DateLocal As DateTime = DateTime.Now
            ' Footer sits 25 points above the bottom edge, with the current year.
            GFX.DrawString("© " & DateLocal.Year.ToString & " - SOLVANEX & C. Officine Meccaniche S.p.A.", FontArial8Bld, XBrushes.Black,
                             30, pdfPage.Height.Point - 25, XStringFormats.Default)
            GFX.DrawString("SOLVANEX & C. S.p.A.", FontArial40Bld, XBrushes.LightGray,
                           220, 300, XStringFormats.Default)
            ' Header: upper-cased project database name on the left and the page number at x=750.
            GFX.DrawString(UCase$(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", FontArial10Bld, XBrushes.Black,
                             30, 50, XStringFormats.Default)
            GFX.DrawString("Page: " & CE_PageNum.ToString, FontArial8, XBrushes.Black,
                             750, 50, XStringFormats.Default)

            GFX.DrawLine(pblack1, 30, 60, pdfPage.Width.Point - 30, 60)

            ' Layout cursor: x starts at the 30-point margin and the caption row sits at y=80;
            ' data rows follow at 10-point steps.
            Dim CE_XStep As Integer = 30
            Dim CE_YStep As Integer = 80

            For CEColCont As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                GFX.DrawString(C1TrueDBGrid1.Columns(CEColCont).Caption.ToString, FontPageBld, XBrushes.Black,
                                 CE_XStep, CE_YStep, XStringFormats.Default)
                ' Columns share a 700-point band. The step is 700 divided by the number of gaps,
                ' with a minimum of one gap. For example, 8 columns give 700/7 = 100, so captions
                ' start at x = 30, 130, …, 730. A single column gets a step of 700, which is never
                ' used.
                CE_XStep = CE_XStep + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
            Next
            CE_YStep = CE_YStep + 10
            Dim MyBrush As PdfSharp.Drawing.XBrush = XBrushes.Black
            ' Runs only when there are records. Rows are walked by moving BindingSource1, and each
            ' column's Value is read from the grid, which follows that position through the
            ' binding. Afterwards the current record is left at the last row.
            If BindingSource1.Count - 1 <> -1 Then
                BindingSource1.MoveFirst()
                For CERowCont As Integer = 0 To BindingSource1.Count - 1
                    CE_XStep = 30
                    For CEColCont As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                        GFX.DrawString(C1TrueDBGrid1.Columns(CEColCont).Value.ToString, FontPage, MyBrush,
                                 CE_XStep, CE_YStep, XStringFormats.Default)
                        CE_XStep = CE_XStep + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                    Next
                    ' The brush changes after each row is drawn, so row 0 is black, row 1 magenta,
                    ' row 2 black, and so on.
                    If CERowCont Mod 2 = 0 Then
                        MyBrush = XBrushes.Magenta
                    Else
                        MyBrush = XBrushes.Black
                    End If
                    CE_YStep = CE_YStep + 10
                    ' When the next baseline would fall within 40 points of the bottom, a new page
                    ' is started. The header, watermark, footer, rule and captions are redrawn,
                    ' and y is reset to the caption row plus 10.
                    If CE_YStep > pdfPage.Height.Point - 40 Then
                        CE_PageNum = CE_PageNum + 1
                        pdfPage = pdfDoc.AddPage()
                        pdfPage.Size = PageSize.A4
                        pdfPage.Orientation = PageOrientation.Landscape
                        GFX = XGraphics.FromPdfPage(pdfPage)
                        GFX.DrawString("© " & DateLocal.Year.ToString & " - SOLVANEX & C. Officine Meccaniche S.p.A.", FontArial8Bld, XBrushes.Black,
                             30, pdfPage.Height.Point - 25, XStringFormats.Default)
                        GFX.DrawString("SOLVANEX & C. S.p.A.", FontArial40Bld, XBrushes.LightGray,
                           220, 300, XStringFormats.Default)
                        GFX.DrawString(UCase$(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", FontArial10Bld, XBrushes.Black,
                             30, 50, XStringFormats.Default)
                        GFX.DrawString("Page: " & CE_PageNum.ToString, FontArial8, XBrushes.Black,
                             750, 50, XStringFormats.Default)
                        GFX.DrawLine(pblack1, 30, 60, pdfPage.Width.Point - 30, 60)
                        CE_XStep = 30
                        CE_YStep = 80
                        For CEColCont As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                            GFX.DrawString(C1TrueDBGrid1.Columns(CEColCont).Caption.ToString, FontPageBld, XBrushes.Black,
                                 CE_XStep, CE_YStep, XStringFormats.Default)
                            CE_XStep = CE_XStep + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                        Next
                        CE_YStep = CE_YStep + 10
                    End If
                    BindingSource1.MoveNext()
                Next
            End If
            ' The file is saved and then passed to Process.Start to be opened; a save failure goes
            ' to the catch and nothing is opened.
            pdfDoc.Save(CE_PDFNAME)
            Process.Start(CE_PDFNAME)
            Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub QueryComboBox_Click(sender As Object, e As EventArgs) Handles QueryComboBox.Click
        Try
            ' The clipboard is cleared first, so an empty query leaves it empty rather than
            ' holding older content.
            Clipboard.Clear()
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub QueryButton_Click(sender As Object, e As EventArgs) Handles QueryButton.Click
        Try
            Cursor = Cursors.WaitCursor
            ' Runs whatever SQL is in the combo box as the grid's query. The result is still
            ' stored under the SYSTEM_ROUTE name, and edits still write to that table.
            Dim CE_Sub_QRYString As String = QueryComboBox.Text
            CE_TableName = "SYSTEM_ROUTE"
            Load_DataBASE(CE_Sub_QRYString, CE_TableName)
            Aggiorna_Dati_Griglia()
            Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub NewQueryButton_Click(sender As Object, e As EventArgs) Handles NewQueryButton.Click
        Try
            ' Adds the clipboard text as a new query entry and selects it, so QueryButton runs it
            ' next; duplicate entries are allowed.
            QueryComboBox.Items.Add(Clipboard.GetText)
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ImportButton_Click(sender As Object, e As EventArgs) Handles ImportButton.Click
        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()
            Dim file = New OpenFileDialog()
            file.InitialDirectory = My.Application.Info.DirectoryPath
            ' The filter's display text is "*.*" but its pattern is "*.csv", so the dialog lists
            ' only .csv files.
            file.Filter = "*.*|*.csv"
            If file.ShowDialog() = DialogResult.OK Then
                ' Import is handed to CavplusImport as an MDI child of the main form, with the
                ' target table, a format label, the chosen path and ";" as separator; this grid is
                ' not reloaded here.
                Dim CEImporter As New CavplusImport("SYSTEM_ROUTE", "CSV File Format", file.FileName, ";") With {.MdiParent = My.Forms.CavplusE}
                CEImporter.Show()
            End If
            Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Central loader: records the query and shows it in the combo box, then fills a fresh DataSet
    ''' over a short-lived connection. Finally it rebinds BindingSource1 and the grid to the table
    ''' named by CE_Sub_TableName. CE_LastQuery changes before the query runs, so a query that fails
    ''' is still the one that later refreshes repeat.
    ''' </summary>
    Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)
        Try
            CE_LastQuery = CE_Sub_QRYString
            QueryComboBox.Text = CE_LastQuery.ToString
            ' This Using declares its own connection, hiding the field of the same name; it is
            ' disposed at End Using, and the filled DataSet no longer needs it.
            Using CESqlite_Connection As New System.Data.SQLite.SQLiteConnection
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()
            Dim CE_QRY As String = CE_Sub_QRYString
            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New System.Data.SQLite.SQLiteDataAdapter(CE_QRY, CESqlite_Connection)
            CESqlite_CommandBuilder = New System.Data.SQLite.SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)
            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName
            C1TrueDBGrid1.DataSource = BindingSource1
            ' Both DataSource and SetDataBinding point the grid at BindingSource1 with the table
            ' as member; the True argument asks the grid to hold its existing columns.
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)
            CESqlite_Connection.Close()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        ' Marks that the current grid row is new, so its values are inserted as a whole row in
        ' BeforeUpdate instead of being updated cell by cell.
        CE_VerifyNewRow = True
    End Sub

    ''' <summary>
    ''' Writes the edited cell of an existing row to the database just before the grid leaves it.
    ''' Edits on new rows and system rows are skipped. A row whose stored ID_TIMESTAMP no longer
    ''' matches the one shown is refused, and setting e.Cancel keeps the grid on that cell.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        Try
            If C1TrueDBGrid1.EditActive = False Then Exit Sub
            If CE_VerifyNewRow = True Then Exit Sub
            If CE_SystemData = True Then
                MsgBox("System data cannot be editable ...", vbInformation, "Cavplus Enterprise info ...")
                C1TrueDBGrid1.EditActive = False
                Exit Sub
            End If

            ' Optimistic concurrency: both timestamps are compared as text. CheckTimeStamp returns
            ' Nothing when the row is gone or on error; calling ToString on that throws, and the
            ' catch then cancels the move.
            If Rec_Timestamp.Text.ToString <> CheckTimeStamp("SELECT * FROM " & CE_TableName & " WHERE ID = '" & Replace(Rec_ID.Text, "'", "''") & "'").ToString Then
                MsgBox("Concurrency Management error ..." & vbCrLf & "Reload data !", vbCritical, "Cavplus Enterprise error ...")
                e.Cancel = True
                Exit Sub
            End If
            ' Saved so that AfterUpdate can put the scroll position back after its reload.
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow

            Using CESqlite_Connection As New System.Data.SQLite.SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CESqlite_Connection.Open()
            Dim CESqlite_Cmd As System.Data.SQLite.SQLiteCommand
            CESqlite_Cmd = CESqlite_Connection.CreateCommand
            ' The database gets a fixed UTC form "yyyy-MM-dd HH:mm:ss.fff". For example,
            ' 14:05:09.042 UTC is stored as the date followed by 14:05:09.042. Rec_Timestamp gets
            ' the same instant formatted by the current culture.
            Dim CE_Timestamp As DateTime = DateTime.UtcNow
            Dim CE_StrDateTimestamp As String = CE_Timestamp.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim CE_StrDateGrid As String = CE_Timestamp.ToString
            ' Only the column under the cursor and ID_TIMESTAMP change. The column name comes from
            ' the grid's DataField, while the edited text, timestamp and row ID are passed as
            ' parameters.
            Dim CE_SQLStr As String = "UPDATE " & CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @Value, " & "ID_TIMESTAMP = @Timestamp WHERE ID = @ID;"
            CESqlite_Cmd.CommandText = CE_SQLStr
            CESqlite_Cmd.Parameters.AddWithValue("@Value", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            CESqlite_Cmd.Parameters.AddWithValue("@Timestamp", CE_StrDateTimestamp)
            CESqlite_Cmd.Parameters.AddWithValue("@ID", Rec_ID.Text)
            CESqlite_Cmd.ExecuteNonQuery()
            Rec_Timestamp.Text = CE_StrDateGrid
            If IsNothing(CESqlite_Connection) = False Then
                CESqlite_Connection.Close()
            End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            e.Cancel = True
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Grid row commit. Existing rows were already written cell by cell, so clearing DataChanged
    ''' stops the grid from committing them a second time. The last row while AllowAddNew is on is
    ''' left alone. A row flagged by OnAddNew is inserted here instead.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        Try

            If CE_VerifyNewRow = False Then
                If C1TrueDBGrid1.AllowAddNew = True Then
                    If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                        Exit Sub
                    Else
                        C1TrueDBGrid1.DataChanged = False
                    End If
                Else
                    C1TrueDBGrid1.DataChanged = False
                End If
            Else
                Using CESqlite_Connection As New System.Data.SQLite.SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                CESqlite_Connection.Open()
                Dim CESqlite_Cmd As System.Data.SQLite.SQLiteCommand
                CESqlite_Cmd = CESqlite_Connection.CreateCommand
                Dim CE_SqlString1 As String = Nothing
                Dim CE_SqlString2 As String = Nothing

                ' Only columns with text are included, and parameter names use the column index.
                ' For example, text in columns 1 and 3 only gives the DataFields of those two
                ' columns and VALUES (@P1, @P3). Empty columns are left for the database to fill.
                For CE_Appoggio = 0 To C1TrueDBGrid1.Columns.Count - 1
                    If String.IsNullOrEmpty(C1TrueDBGrid1.Columns(CE_Appoggio).Text.ToString) = False Then
                        CE_SqlString1 = CE_SqlString1 & C1TrueDBGrid1.Columns(CE_Appoggio).DataField.ToString & ", "
                        CE_SqlString2 = CE_SqlString2 & "@P" & CE_Appoggio & ", "
                        CESqlite_Cmd.Parameters.AddWithValue("@P" & CE_Appoggio, C1TrueDBGrid1.Columns(CE_Appoggio).Text.ToString)
                    End If
                Next
                ' Removes the trailing ", " from both lists. If no column has text, both strings
                ' are still Nothing, this throws, and the catch cancels the commit with the
                ' new-row flag still set.
                CE_SqlString1 = CE_SqlString1.Remove(CE_SqlString1.Count - 2, 2)
                CE_SqlString2 = CE_SqlString2.Remove(CE_SqlString2.Count - 2, 2)
                Dim CE_SQLStr As String = "INSERT INTO " & CE_TableName & " (" & CE_SqlString1 & ")" & " VALUES " & "(" & CE_SqlString2 & ")" & ";"
                CESqlite_Cmd.CommandText = CE_SQLStr
                CESqlite_Cmd.ExecuteNonQuery()
                If IsNothing(CESqlite_Connection) = False Then
                    CESqlite_Connection.Close()
                End If
                End Using
                ' Cleared only after a successful insert, so a failed insert keeps the row treated
                ' as new.
                CE_VerifyNewRow = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            e.Cancel = True
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Try
            ' Nothing is reloaded on the grid's last row. Otherwise the last query is rerun so the
            ' grid shows database values, such as new timestamps and IDs, and the scroll position
            ' saved before the write is restored.
            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                Exit Sub
            End If
            Dim CE_Sub_QRYString As String = Nothing
            CE_Sub_QRYString = CE_LastQuery
            Load_DataBASE(CE_Sub_QRYString, CE_TableName)
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_BeforeColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        Try
            CE_CheckTimestamp = DateTime.UtcNow

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        Try
            ' A checkbox column's edit is marked active again after the checkbox edit ends.
            ' BeforeRowColChange exits when no edit is active, so this keeps the checkbox change
            ' eligible for its UPDATE.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox Then
                C1TrueDBGrid1.EditActive = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs the given query into a throwaway DataSet table named "Tmp_" plus the table name. It
    ''' returns the first row's ID_TIMESTAMP, or Nothing when there are no rows or the query fails.
    ''' The return type is Object, so the caller converts it with ToString.
    ''' </summary>
    Function CheckTimeStamp(ByVal CE_Sub_QRYString As String)
        Try
            Using CESqlite_Connection As New System.Data.SQLite.SQLiteConnection
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()
            Dim CE_QRY As String = CE_Sub_QRYString
            Dim CESqlite_Dataset As New DataSet
            Dim CESqlite_DataAdapter As New System.Data.SQLite.SQLiteDataAdapter(CE_QRY, CESqlite_Connection)
            Dim CESqlite_CommandBuilder As New System.Data.SQLite.SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, "Tmp_" & CE_TableName)
            If CESqlite_Dataset.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1 Then
                Return CESqlite_Dataset.Tables("Tmp_" & CE_TableName).Rows(0)("ID_TIMESTAMP")
            Else
                Return Nothing
            End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the status of the current cell and, in one case, the data. It recomputes the
    ''' system-data flag, shows the cell text on RibbonButton1 and the 1-based row and column (row
    ''' index 0 shows "Row 1"). The reload from CE_LastQuery happens only off the last row, outside
    ''' new-row entry and when Rec_Timestamp is empty.
    ''' </summary>
    Sub Aggiorna_Dati_Griglia()
        Try

            ' Reading ROUTE_CODE throws if the current query's result has no such column; the
            ' catch then skips the rest of the refresh.
            If C1TrueDBGrid1.Columns("ROUTE_CODE").Value.ToString = "CE.Sys.Route" Then
                CE_SystemData = True
            Else
                CE_SystemData = False
            End If
            RibbonButton1.Text = C1TrueDBGrid1.Item(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString
            RibbonLabel1.Text = "Row " & (C1TrueDBGrid1.Row + 1)
            RibbonLabel2.Text = "Col " & (C1TrueDBGrid1.Col + 1)
            CE_CheckTimestamp = DateTime.UtcNow
            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                Exit Sub
            End If
            If CE_VerifyNewRow = True Then
                Exit Sub
            End If
            If String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) = False Then
                Exit Sub
            End If
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
            Dim CE_Sub_QRYString As String = Nothing
            CE_Sub_QRYString = CE_LastQuery
            Load_DataBASE(CE_Sub_QRYString, CE_TableName)
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub AddNewButton_Click(sender As Object, e As EventArgs) Handles AddNewButton.Click
        Try
            ' Moving past the last record puts the cursor on the grid's add-new line; focusing the
            ' grid lets typing start the row, which raises OnAddNew.
            C1TrueDBGrid1.MoveLast()
            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
            C1TrueDBGrid1.Select()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try
            ' System rows, identified by ROUTE_CODE "CE.Sys.Route", are never deleted here.
            If C1TrueDBGrid1.Columns("ROUTE_CODE").Value.ToString = "CE.Sys.Route" Then
                MsgBox("System data cannot be deleted ...", vbInformation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            ' The second button (No) is the default, so pressing Enter does not delete.
            If MessageBox.Show("Do you want to delete the current record ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Dim CESqlite_Connection As New System.Data.SQLite.SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                CESqlite_Connection.Open()
                Dim CESqlite_Cmd As System.Data.SQLite.SQLiteCommand
                CESqlite_Cmd = CESqlite_Connection.CreateCommand
                ' The database delete uses the bound Rec_ID. The grid row is removed only
                ' afterwards, so if the delete throws, the row stays visible.
                Dim CE_SQLStr As String = "DELETE FROM " & CE_TableName & " WHERE ID = @ID;"
                CESqlite_Cmd.CommandText = CE_SQLStr
                CESqlite_Cmd.Parameters.AddWithValue("@ID", Rec_ID.Text)
                CESqlite_Cmd.ExecuteNonQuery()
                If IsNothing(CESqlite_Connection) = False Then
                    CESqlite_Connection.Close()
                End If
                C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try
            ' Only navigation keys, and never while a cell is being edited, refresh the cell
            ' status and ribbon display.
            If C1TrueDBGrid1.EditActive = True Then Exit Sub
            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                Aggiorna_Dati_Griglia()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        Try
            ' A click may change the current cell, so the status and ribbon display are refreshed.
            Aggiorna_Dati_Griglia()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try
            Dim CE_Sub_InputData As String = Nothing
            Dim CE_Sub_SQLRecall As String = Nothing
            Dim CE_Sub_DefaultValue As String = Nothing
            Dim CE_Sub_DatafieldValue As String = Nothing
            ' The current cell's value and column name are read on every key press. The value
            ' becomes the default search text and the column name is used in the WHERE and ORDER
            ' BY.
            CE_Sub_DefaultValue = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString
            CE_Sub_DatafieldValue = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString
            Dim CE_Sub_DatafieldCol As Integer = C1TrueDBGrid1.Col
            ' F3 without Alt: LIKE search on the current column, with '*' turned into '%'. For
            ' example, AB* becomes WHERE column LIKE 'AB%' ORDER BY column, and a single * matches
            ' every non-null value, so it only reorders. Single quotes are doubled.
            If e.Alt = False And e.KeyCode = Keys.F3 Then
                CE_CheckTimestamp = DateTime.UtcNow
                CE_Sub_InputData = InputBox("Enter text to search for in the current field." & vbCrLf & vbCrLf &
                                   "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbCrLf & vbCrLf &
                "Digit a single asterisk to reorder the entire table according to the current field." & vbCrLf & vbCrLf, "Cavplus Enterprise info ...", CE_Sub_DefaultValue)
                CE_Sub_InputData = Replace(CE_Sub_InputData, "*", "%")
                ' For strings, comparison with Nothing is also true for "", so both Cancel and an
                ' empty answer end the search without reloading.
                If CE_Sub_InputData = Nothing Then
                    Exit Sub
                Else
                    Cursor = Cursors.WaitCursor
                    CE_Sub_SQLRecall = "SELECT * FROM " & CE_TableName & " WHERE " & CE_Sub_DatafieldValue & " LIKE " & "'" & Replace(CE_Sub_InputData, "'", "''") & "'" & " ORDER BY " & CE_Sub_DatafieldValue & "; "
                    Load_DataBASE(CE_Sub_SQLRecall, CE_TableName)
                End If
            End If

            ' F4 without Alt: the same pattern is OR-ed across every column. With three columns
            ' this gives A LIKE 'x' OR B LIKE 'x' OR C LIKE 'x', ordered by the current column.
            ' The last column gets no trailing OR.
            If e.Alt = False And e.KeyCode = Keys.F4 Then
                CE_CheckTimestamp = DateTime.UtcNow
                CE_Sub_InputData = InputBox("Enter text to search for all in the fields of table current ." & vbCrLf & vbCrLf &
                                   "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbCrLf & vbCrLf &
                "Digit a single asterisk to reorder the entire table according to the current field." & vbCrLf & vbCrLf, "Cavplus Enterprise info ...", CE_Sub_DefaultValue)
                CE_Sub_InputData = Replace(CE_Sub_InputData, "*", "%")
                If CE_Sub_InputData = Nothing Then
                    Exit Sub
                Else
                    CE_Sub_SQLRecall = "SELECT * FROM " & CE_TableName & " WHERE "
                    For CE_Appoggio = 0 To C1TrueDBGrid1.Columns.Count - 1
                        If CE_Appoggio = C1TrueDBGrid1.Columns.Count - 1 Then
                            CE_Sub_SQLRecall = CE_Sub_SQLRecall & " " & C1TrueDBGrid1.Columns(CE_Appoggio).DataField.ToString & " LIKE " & "'" & Replace(CE_Sub_InputData, "'", "''") & "' "
                        Else
                            CE_Sub_SQLRecall = CE_Sub_SQLRecall & " " & C1TrueDBGrid1.Columns(CE_Appoggio).DataField.ToString & " LIKE " & "'" & Replace(CE_Sub_InputData, "'", "''") & "' OR "
                        End If
                    Next
                    CE_Sub_SQLRecall = CE_Sub_SQLRecall & "ORDER BY " & CE_Sub_DatafieldValue & "; "
                    Load_DataBASE(CE_Sub_SQLRecall, CE_TableName)
                End If
            End If
            ' Shift+F1 copies the current cell unless it is DBNull. In that case the clipboard is
            ' left empty because it was cleared first.
            If e.Shift = True And e.KeyCode = Keys.F1 Then
                Clipboard.Clear()
                If IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value) = False Then
                    Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If
            End If

            ' F1 without Shift pastes the clipboard into the current cell and marks the edit
            ' active, so leaving the cell writes it through BeforeRowColChange.
            If e.Shift = False And e.KeyCode = Keys.F1 Then
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText()
                C1TrueDBGrid1.EditActive = True
            End If
            Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub DeleteFilterdDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Try
            Application.DoEvents()
            Dim DlgRes As DialogResult = MessageBox.Show("Do you want delete filterd data permanently ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Cursor = Cursors.WaitCursor
            Application.DoEvents()
            If DlgRes = DialogResult.Yes Then
                ' Deletes every row currently shown, which after an F3/F4 search means the
                ' filtered set. The loop limit is read once: for example, 3 records plus the
                ' add-new line give Rows.Count 4, so there are three passes. Each pass always
                ' works on row 0.
                For Appoggio As Integer = 1 To C1TrueDBGrid1.Splits(0).Rows.Count - 1
                    C1TrueDBGrid1.Row = 0
                    Dim CESqlite_Connection As New System.Data.SQLite.SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                    CESqlite_Connection.Open()
                    Dim CESqlite_Cmd As System.Data.SQLite.SQLiteCommand
                    CESqlite_Cmd = CESqlite_Connection.CreateCommand
                    Dim CE_SQLStr As String = "DELETE FROM " & CE_TableName & " WHERE ID = @ID;"
                    ' System rows are not deleted from the database, but the grid row is still
                    ' removed, so they only disappear from view until the next reload.
                    If C1TrueDBGrid1.Columns("ROUTE_CODE").Value.ToString <> "CE.Sys.Route" Then
                        CESqlite_Cmd.CommandText = CE_SQLStr
                        CESqlite_Cmd.Parameters.AddWithValue("@ID", Rec_ID.Text)
                        CESqlite_Cmd.ExecuteNonQuery()
                    End If
                    If IsNothing(CESqlite_Connection) = False Then
                        CESqlite_Connection.Close()
                    End If
                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
                Next
                ' Refreshes the status display for whatever row is current after the deletions.
                Aggiorna_Dati_Griglia()
                Cursor = Cursors.Default
                Application.DoEvents()
                MsgBox("Data deleted permanently ... ", vbInformation, "Cavplus Enterprise info ...")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

End Class
End Namespace
