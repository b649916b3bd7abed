' Shows the rows of the SQLite table NETWORK_LOCKED in a C1TrueDBGrid and writes each change
' straight to the database with its own SQL commands. Load_DataBASE is the single loader: it fills
' a fresh DataSet from a query, binds BindingSource1 and the grid to it, and stores the query in
' CE_LastQuery so later reloads keep the same filter. Rec_ID and Rec_Timestamp follow the current
' row's ID and ID_TIMESTAMP. BeforeRowColChange compares that timestamp with the stored one
' through CheckTimeStamp, then issues an UPDATE for the edited column. BeforeUpdate issues an
' INSERT for a row that OnAddNew has flagged in CE_VerifyNewRow. Each handler catches its own
' exceptions, shows the message, and puts the message and stack trace on the clipboard.
Imports C1.Win.C1TrueDBGrid
Imports System.Data.SQLite

Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports PdfSharp

Namespace CavplusENTERPRISE
Public Class CavplusAccountLogged

    ''' <summary>
    ''' Table name spliced into every generated SELECT, UPDATE, INSERT and DELETE. Each loader in
    ''' this form sets it to NETWORK_LOCKED, and CheckTimeStamp also uses it to name its temporary
    ''' DataTable.
    ''' </summary>
    Private CE_TableName As String = Nothing
    ''' <summary>
    ''' Set to True by OnAddNew and cleared only after BeforeUpdate's INSERT succeeds. While it is
    ''' True, BeforeRowColChange skips the timestamp check and the UPDATE, and Aggiorna_Dati_Griglia
    ''' skips its reload.
    ''' </summary>
    Private CE_VerifyNewRow As Boolean = False
    ''' <summary>
    ''' Last SQL passed to Load_DataBASE. AfterUpdate and Aggiorna_Dati_Griglia reuse it, so after
    ''' an F3 search a reload repeats that LIKE query instead of returning to the full table.
    ''' </summary>
    Private CE_LastQuery As String = Nothing
    ''' <summary>
    ''' Index of the grid's top visible row, taken before a save or reload and put back after
    ''' Load_DataBASE rebinds, so the view does not jump back to the top. Nothing here means 0.
    ''' </summary>
    Private CE_CheckFirstRow As Integer = Nothing
    Private CE_ReloadData As Boolean = Nothing
    ''' <summary>
    ''' Form width and height taken in the Load handler before docking is turned off.
    ''' </summary>
    Private CE_DimW As Integer = Nothing
    Private CE_DimH As Integer = Nothing
    ''' <summary>
    ''' Set to the UTC time whenever a column edit starts, the grid position is refreshed, or an
    ''' F3/F4 search begins. Assigning Nothing gives the default Date.
    ''' </summary>
    Private CE_CheckTimestamp As Date = Nothing
    '-------------------------------------------------
    Dim CESqlite_Connection As SQLiteConnection
    ''' <summary>
    ''' Replaced by a new DataSet on every Load_DataBASE call, so the grid always shows the latest
    ''' fill and earlier in-memory rows are dropped.
    ''' </summary>
    Dim CESqlite_Dataset As DataSet
    ''' <summary>
    ''' The adapter and command builder are rebuilt with each DataSet. Rows are saved through
    ''' explicit SQLiteCommand objects in the grid event handlers.
    ''' </summary>
    Dim CESqlite_DataAdapter As SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As SQLiteCommandBuilder
    Dim CESqlite_BindigSource As New BindingSource


    Private Sub CavplusAccountLogged_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' All startup work shares one Try. If LoadLayout throws, the data load, the text-box
        ' bindings and Settings_USER are all skipped.
        Try

            '-------------------------------------------------------------
            'Ricostruisco l'oggetto con dimensioni fisse
            '-------------------------------------------------------------
            Dim myW As Integer = Me.Size.Width
            ' The current size is read before Dock is set to None and then applied again, so the
            ' form keeps its measured size instead of following its parent.
            Dim myH As Integer = Me.Size.Height
            CE_DimW = myW
            CE_DimH = myH
            Me.Dock = DockStyle.None
            Me.Size = New Size(myW, myH)

            C1TrueDBGrid1.DataSource = BindingSource1

            ' Same file that FormClosed writes with SaveLayout, so column widths, order and
            ' captions carry over from one session to the next.
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_AccountLogged.xml")
            '-------------------------------------------------------------
            'carico i dati 
            '-------------------------------------------------------------
            Dim CE_Sub_QRY As String = "SELECT * FROM NETWORK_LOCKED; "
            ' The first load reads the whole table. Load_DataBASE records this query as
            ' CE_LastQuery.
            CE_TableName = "NETWORK_LOCKED"
            Call Load_DataBASE(CE_Sub_QRY, CE_TableName)
            '-------------------------------------------------------------

            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            ' The bindings are added only once, after the first load has pointed BindingSource1 at
            ' NETWORK_LOCKED. Binding the same Text property again would throw. These two text
            ' boxes then track the current row and supply the ID and timestamp used by UPDATE,
            ' DELETE and the concurrency check.
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")

            ' Runs after the bindings exist because its reload test reads Rec_Timestamp.Text.
            Call Aggiorna_Dati_Griglia()

            ' Permissions are applied last, so the grid's Allow flags end up as Settings_USER sets
            ' them.
            Call Settings_USER()

        Catch ex As Exception
            ' Common error pattern of this form: show the message, then replace the clipboard
            ' contents with the message and stack trace so the user can paste them.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            ' Restoring the cursor in Finally clears any wait cursor, whichever path the code
            ' took.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub CavplusAccountLogged_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try

            ' A cell still in edit mode has its text reset and edit mode switched off. The
            ' MoveFirst that follows then reaches BeforeRowColChange with EditActive False, so no
            ' UPDATE is issued.
            If (C1TrueDBGrid1.EditActive = True) Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()

            '---------------------------------------------------------------------------------------------------------------------
            For k As Integer = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms.Item(k).Name.ToString = "CavplusE" Then
                End If
            Next
            '---------------------------------------------------------------------------------------------------------------------
            For N As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                ' Every column's filter text is emptied before SaveLayout, so the layout file
                ' never stores an active filter.
                C1TrueDBGrid1.Columns(N).FilterText = ""
            Next

            ' Written to the same path LoadLayout reads at startup.
            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_AccountLogged.xml")
            '----------------------------------------
            Me.Visible = False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Try

            ' Same edit reset as in FormClosed, so closing through this button does not save a
            ' half-typed value.
            If (C1TrueDBGrid1.EditActive = True) Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()

            ' DoEvents lets the grid finish the row move before Close raises FormClosed, which
            ' then saves the layout.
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
    ''' Non-administrators lose the SQL query panel, and viewers get a read-only grid. For other
    ''' users only the grid flags are set back; the Add, Delete, Delete Filtered and Delete All
    ''' items keep whatever state they already have.
    ''' </summary>
    Private Sub Settings_USER()
        Try

            If (My.Settings.User_ADMIN = False) Then
                C1SplitContainer1.Visible = False
            End If

            If (My.Settings.User_VIEWER = True) Then
                C1TrueDBGrid1.AllowAddNew = False
                C1TrueDBGrid1.AllowDelete = False
                C1TrueDBGrid1.AllowUpdate = False
                ' The viewer test does not depend on the admin test. An admin who is also a viewer
                ' therefore keeps the query panel but gets a read-only grid with Add and Delete
                ' disabled.
                AddNewButton.Enabled = False
                DeleteButton.Enabled = False
                DeleteFilterdDataToolStripMenuItem.Enabled = False
                DeleteAllDataToolStripMenuItem.Enabled = False
            Else
                C1TrueDBGrid1.AllowAddNew = True
                C1TrueDBGrid1.AllowDelete = True
                C1TrueDBGrid1.AllowUpdate = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Public Sub ViewAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            '-------------------------------------------------------------
            'carico i dati 
            '-------------------------------------------------------------
            Dim CE_Sub_QRY As String = "SELECT * FROM NETWORK_LOCKED; "

            ' Returns to the unfiltered table. Load_DataBASE also makes this the new CE_LastQuery,
            ' so later reloads show every row again.
            CE_TableName = "NETWORK_LOCKED"
            Load_DataBASE(CE_Sub_QRY, CE_TableName)
            '-------------------------------------------------------------

            Call Aggiorna_Dati_Griglia()

            ' Reset here and again in Finally. The DoEvents repaints before the handler returns.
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

    Private Sub ColumnFilterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ColumnFilterToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            ' The loop reads the check state before it is flipped below. A checked item switches
            ' every column to typed filters (no dropdown, single select, escape "|%"). An
            ' unchecked item switches them to dropdown filters with multi-select and escape "*%".
            ' Example: starting unchecked, the first click turns dropdowns on and then checks the
            ' item.
            For k As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                If (ColumnFilterToolStripMenuItem.Checked = True) Then
                    C1TrueDBGrid1.Columns(k).FilterDropdown = False
                    C1TrueDBGrid1.Columns(k).FilterMultiSelect = False
                    C1TrueDBGrid1.Columns(k).FilterEscape = "|%"
                Else
                    C1TrueDBGrid1.Columns(k).FilterDropdown = True
                    C1TrueDBGrid1.Columns(k).FilterMultiSelect = True
                    C1TrueDBGrid1.Columns(k).FilterEscape = "*%"
                End If
            Next

            ' Flipped after the loop, so a check mark means the dropdown filters are currently on.
            If (ColumnFilterToolStripMenuItem.Checked = True) Then
                ColumnFilterToolStripMenuItem.Checked = False
            Else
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

    Private Sub SplitGridToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SplitGridToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' Keeps the menu check and the grid flag in step: checked means horizontal splits are
            ' allowed.
            If (SplitGridToolStripMenuItem.Checked = True) Then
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

            C1TrueDBGrid1.ExportTo()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_Click(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.Click

    End Sub

    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click
        Try

            ' RibbonButton1.Text holds the current cell's text, set by Aggiorna_Dati_Griglia, so a
            ' click copies that cell. Clipboard.SetText rejects an empty string, so an empty cell
            ' ends in the Catch message.
            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ExportPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportPDFToolStripMenuItem.Click

        Try

            Me.Cursor = Cursors.WaitCursor

            ' The PDF is named after the project database and saved beside it. Example: folder
            ' D:\Proj with name plant.db gives D:\Proj\plant.pdf. Each export overwrites that
            ' file.
            Dim CE_Sub_FileNamePdf As String = My.Settings.CavplusE_PrjDB_Path & "\" & _
                                               System.IO.Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & ".pdf"
            '---------------------------------------------------------------------------
            Dim CE_NumPage As Integer = 1
            Dim output = New PdfDocument()
            '-------------------------------------------------------------------------------------------------------------
            output.Info.Title = "Cavplus Enterprise" & " - " & String.Format("Version {0}", My.Application.Info.Version.ToString()) & " - " & "www.solvanex.example"
            output.SecuritySettings.PermitAnnotations = False
            output.SecuritySettings.PermitAssembleDocument = False
            output.SecuritySettings.PermitExtractContent = False
            output.SecuritySettings.PermitFormsFill = True
            output.SecuritySettings.PermitFullQualityPrint = True
            output.SecuritySettings.PermitModifyDocument = False
            output.SecuritySettings.PermitPrint = True
            '-------------------------------------------------------------------------------------------------------------
            Dim page = output.AddPage()
            ' The header and footer below use page.Width and page.Height, so they follow the page
            ' size and orientation set here. The page-number x of 750 and the watermark position
            ' are fixed values.
            page.Size = PageSize.A4
            page.Orientation = PageOrientation.Landscape

            Dim xgrCE_DocPDF = XGraphics.FromPdfPage(page)
            '----------------------------------
            Dim penYello As New System.Drawing.Pen(Color.Yellow, 1)
            Dim penBlue As New System.Drawing.Pen(Color.Blue, 2)
            Dim penLineBlue As New System.Drawing.Pen(Color.Blue, 1)
            Dim penRed As New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(255, 0, 0), 1)
            Dim penGreen As New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(Color.Green.ToArgb()), 1)
            Dim penBlack As New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(0, 0, 0), 1)
            ' Create a font
            Dim CE_Font_FNormal As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
            Dim CE_Font_FBold As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Bold)
            Dim CE_Font_Normal As XFont = New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
            Dim CE_FontC_Normal As XFont = New XFont("Arial", 8, XFontStyleEx.Regular)
            Dim CE_FontC_Bold As XFont = New XFont("Arial", 8, XFontStyleEx.Bold)
            Dim CE_Font9_Normal As XFont = New XFont("Arial", 9, XFontStyleEx.Regular)
            Dim CE_Font9_Bold As XFont = New XFont("Arial", 9, XFontStyleEx.Bold)
            Dim CE_Font10_Normal As XFont = New XFont("Arial", 10, XFontStyleEx.Regular)
            Dim CE_Font10_Bold As XFont = New XFont("Arial", 10, XFontStyleEx.Bold)
            Dim CE_Font12_Bold As XFont = New XFont("Arial", 12, XFontStyleEx.Bold)
            Dim CE_Font14_Bold As XFont = New XFont("Arial", 14, XFontStyleEx.Bold)
            Dim CE_Font20_Bold As XFont = New XFont("Arial", 20, XFontStyleEx.Bold)
            Dim CE_Font20_Italic As XFont = New XFont("Arial", 20, XFontStyleEx.BoldItalic)
            Dim CE_Font30_Bold As XFont = New XFont("Arial", 30, XFontStyleEx.Bold)
            Dim CE_FontBackground As XFont = New XFont("Arial", 40, XFontStyleEx.Bold)
            '----------------------------------
            Dim myNow As Date = Date.Now
            ' Footer 25 points above the bottom edge, grey watermark text, title at y=50, page
            ' number at x=750 and a rule at y=60. The page-break branch repeats this block, so
            ' every page has the same frame.
            xgrCE_DocPDF.DrawString("©" & " " & myNow.Year.ToString & " - " & "SOLVANEX & C. Officine Meccaniche S.p.A.", CE_FontC_Bold, XBrushes.Black, 30, page.Height.Point - 25, XStringFormats.Default)
            xgrCE_DocPDF.DrawString("SOLVANEX & C. S.p.A.", CE_FontBackground, XBrushes.LightGray, 220, 300, XStringFormats.Default)
            xgrCE_DocPDF.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  " & "Table of cable", CE_Font10_Bold, XBrushes.Black, 30, 50, XStringFormats.Default)
            xgrCE_DocPDF.DrawString("Page: " & CE_NumPage.ToString, CE_FontC_Normal, XBrushes.Black, 750, 50, XStringFormats.Default)


            xgrCE_DocPDF.DrawLine(penBlack, 30, 60, page.Width.Point - 30, 60)

            ' Captions start at x=30 and each following column moves right by 700/(columns-1),
            ' with Math.Max keeping the divisor at least 1. Assigning the Double to an Integer
            ' rounds it. Example: 4 columns give a step of 233.33, so captions sit at 30, 263, 496
            ' and 729.
            Dim CE_PrintLeft As Integer = 30
            Dim CE_PrintTop As Integer = 80
            For k As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                xgrCE_DocPDF.DrawString(C1TrueDBGrid1.Columns(k).Caption.ToString,
                                    CE_Font_FBold, XBrushes.Black,
                                    CE_PrintLeft, CE_PrintTop, XStringFormats.Default)
                CE_PrintLeft = CE_PrintLeft + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
            Next
            ' Data rows start 10 points below the captions, and each row adds another 10.
            CE_PrintTop = CE_PrintTop + 10
            Dim myBrushes As XSolidBrush = XBrushes.Black
            ' An empty source prints only the header and captions on a single page.
            If (BindingSource1.Count - 1 = -1) Then
            Else
                ' Columns(k).Value reads the grid's current row, so the loop walks BindingSource1
                ' from first to last and the grid follows it. When the export ends, the last
                ' record is current.
                BindingSource1.MoveFirst()
                '-----------------------------------------------------------------------------------------
                For Ni As Integer = 0 To BindingSource1.Count() - 1 Step 1
                    CE_PrintLeft = 30
                    For k As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                        ' Null cells print as empty text, because DBNull.ToString returns an empty
                        ' string.
                        xgrCE_DocPDF.DrawString(C1TrueDBGrid1.Columns(k).Value.ToString, CE_Font_FNormal, myBrushes, CE_PrintLeft, CE_PrintTop, XStringFormats.Default)
                        CE_PrintLeft = CE_PrintLeft + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                    Next
                    ' The brush is chosen after a row is drawn, so it applies to the next row. Row
                    ' 0 is black, row 1 magenta (chosen after Ni=0), row 2 black, and so on:
                    ' odd-indexed rows are magenta.
                    If (Ni Mod 2 = 0) Then
                        myBrushes = XBrushes.Magenta
                    Else
                        myBrushes = XBrushes.Black
                    End If
                    CE_PrintTop = CE_PrintTop + 10
                    ' A new page starts once the next row's top passes page height minus 40.
                    ' Example: if page.Height.Point is 595, the limit is 555, rows print at y=90
                    ' through 550, and each page holds 47 rows.
                    If (CE_PrintTop > page.Height.Point - 40) Then
                        CE_NumPage = CE_NumPage + 1
                        '----------------------------------------------------------------------------------------------------------------
                        page = output.AddPage()
                        page.Size = PageSize.A4
                        page.Orientation = PageOrientation.Landscape
                        xgrCE_DocPDF = XGraphics.FromPdfPage(page)
                        '-----------------------------
                        xgrCE_DocPDF.DrawString("©" & " " & myNow.Year.ToString & " - " & "SOLVANEX & C. Officine Meccaniche S.p.A.", CE_FontC_Bold, XBrushes.Black, 30, page.Height.Point - 25, XStringFormats.Default)
                        xgrCE_DocPDF.DrawString("SOLVANEX & C. S.p.A.", CE_FontBackground, XBrushes.LightGray, 220, 300, XStringFormats.Default)
                        xgrCE_DocPDF.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  " & "Table of cable", CE_Font10_Bold, XBrushes.Black, 30, 50, XStringFormats.Default)
                        xgrCE_DocPDF.DrawString("Page: " & CE_NumPage.ToString, CE_FontC_Normal, XBrushes.Black, 750, 50, XStringFormats.Default)
                        '-----------------------------
                        xgrCE_DocPDF.DrawLine(penBlack, 30, 60, page.Width.Point - 30, 60)
                        '--------------------------------------------------------------------------------------------------------------------
                        CE_PrintLeft = 30
                        CE_PrintTop = 80
                        For k As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                            xgrCE_DocPDF.DrawString(C1TrueDBGrid1.Columns(k).Caption.ToString,
                                                CE_Font_FBold, XBrushes.Black,
                                                CE_PrintLeft, CE_PrintTop, XStringFormats.Default)
                            CE_PrintLeft = CE_PrintLeft + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                        Next
                        '--------------------------------------------------------------------------------------------------------------------
                        CE_PrintTop = CE_PrintTop + 10
                    End If
                    ' Advanced after the page check, so the next pass reads the next record even
                    ' when it lands on a new page.
                    BindingSource1.MoveNext()
                Next
            End If
            ' Saved to disk, then opened through the shell with whatever program handles .pdf
            ' files.
            output.Save(CE_Sub_FileNamePdf)
            Process.Start(CE_Sub_FileNamePdf)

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
            ' Guarded because Clipboard.SetText rejects an empty string. With an empty box the
            ' clipboard is simply left cleared.
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs the query box text as the grid's source. Edits, deletes and the timestamp check still
    ''' address NETWORK_LOCKED by ID, so a query used for editing has to return that table's ID and
    ''' ID_TIMESTAMP columns.
    ''' </summary>
    Private Sub QueryButton_Click(sender As Object, e As EventArgs) Handles QueryButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            ' This local hides the field of the same name. The field is still updated, because
            ' Load_DataBASE writes CE_LastQuery itself.
            Dim CE_LastQuery As String = QueryComboBox.Text
            '-------------------------------------------------------------
            'carico i dati 
            '-------------------------------------------------------------

            CE_TableName = "NETWORK_LOCKED"
            ' The DataTable is always named NETWORK_LOCKED, whatever table the typed SQL reads,
            ' since the bindings and the generated UPDATE and DELETE statements refer to that
            ' name.
            Load_DataBASE(CE_LastQuery, CE_TableName)
            '-------------------------------------------------------------

            Call Aggiorna_Dati_Griglia()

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

    Private Sub NewQueryButton_Click(sender As Object, e As EventArgs) Handles NewQueryButton.Click
        Try

            ' The clipboard text is added as a new entry and selected, which puts it in the box
            ' ready for QueryButton. Duplicate and empty entries are accepted as they are.
            QueryComboBox.Items.Add(Clipboard.GetText)
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)
        Try

            ' Stored before the connection opens, so a query that fails still becomes CE_LastQuery
            ' and is shown in the box. Later reloads will repeat it.
            CE_LastQuery = CE_Sub_QRYString
            QueryComboBox.Text = CE_LastQuery.ToString

            ' Each load opens its own connection from the project connection string and closes it
            ' once the rows are in memory.
            Dim CE_myConnStringDb As New SQLiteConnection
            CE_myConnStringDb.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CE_myConnStringDb.Open()


            Dim CE_myStringQry As String
            CE_myStringQry = CE_Sub_QRYString

            ' A new DataSet each time, because filling an existing table would add the new rows to
            ' the old ones instead of replacing them.
            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(CE_myStringQry, CE_myConnStringDb)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            ' Filling under CE_Sub_TableName creates the DataTable that DataMember and
            ' SetDataBinding name below.
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)

            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName

            ' SetDataBinding with holdFields True keeps the grid's existing columns, including
            ' those restored from the XML layout, instead of rebuilding them from the new table.
            C1TrueDBGrid1.DataSource = BindingSource1
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)


            ' After this point the grid works only on the in-memory copy. Saves go through
            ' separate connections in the grid event handlers.
            CE_myConnStringDb.Close()

        Catch ex As Exception
            ' If Fill fails, the rebinding lines are skipped, so the grid keeps showing the
            ' previously bound data.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        ' Marks the row as new. BeforeUpdate then inserts it as a whole, and BeforeRowColChange
        ' does not try to update a row that has no ID yet.
        CE_VerifyNewRow = True
    End Sub

    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        Try

            ' Plain navigation with no cell edit in progress needs no save.
            If (C1TrueDBGrid1.EditActive = False) Then
                Exit Sub
            End If

            ' New rows are written only by the INSERT in BeforeUpdate.
            If (CE_VerifyNewRow = True) Then
                Exit Sub
            End If

            '-----------------------------------------------------------------------
            'Check 
            If (Rec_Timestamp.Text.ToString <> _
                    CheckTimeStamp("SELECT * FROM " & CE_TableName & " WHERE ID = " & "'" & Replace(Rec_ID.Text, "'", "''") & "'").ToString) Then
                ' The check compares text. Rec_Timestamp holds the ID_TIMESTAMP loaded with the
                ' row, and CheckTimeStamp reads the value stored now, with quotes in the ID
                ' doubled for the literal. A difference cancels the move and keeps the cell. If
                ' the row no longer exists, CheckTimeStamp returns Nothing; calling ToString on it
                ' throws, and the Catch cancels the move instead.
                MsgBox("Concurrency Management error ..." & vbCrLf & _
                       "Reload data !", _
                       MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
                e.Cancel = True
                Exit Sub
            End If
            '-----------------------------------------------------------------------
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
            '-----------------------------------------------------------------------
            Dim CE_myConnStringDb As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CE_myConnStringDb.Open()

            Dim CE_mySQLite_Command As SQLiteCommand
            CE_mySQLite_Command = CE_myConnStringDb.CreateCommand()

            ' The new timestamp is taken in UTC and stored as "yyyy-MM-dd HH:mm:ss.fff" text.
            Dim CE_TimeStampNow As Date = Date.UtcNow
            Dim CE_PrintTimeStampNow As String = CE_TimeStampNow.ToString("yyyy-MM-dd HH:mm:ss.fff")
            ' Rec_Timestamp is given the DateTime's default ToString form, not the stored format.
            Dim CE_PrintTimeStampNowFormat = CE_TimeStampNow.ToString()
            '---------------------------------------------------------------
            Dim CE_myStringQry As String
            ' Only the column being left is written, together with a new ID_TIMESTAMP. The column
            ' name comes from the grid column's DataField; the value, timestamp and ID go in as
            ' parameters.
            CE_myStringQry = "UPDATE " &
                (CE_TableName) &
                " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @CE_Value, " &
                                "ID_TIMESTAMP" & " = @CE_Timestamp" &
                                " WHERE ID = @CE_ID;"
            CE_mySQLite_Command.CommandText = CE_myStringQry
            ' The grid column's Text is the edited value, so it is saved as text.
            CE_mySQLite_Command.Parameters.AddWithValue("@CE_Value", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            CE_mySQLite_Command.Parameters.AddWithValue("@CE_Timestamp", CE_PrintTimeStampNow)
            ' The ID comes from the bound Rec_ID box. If no row has that ID, ExecuteNonQuery
            ' affects zero rows and raises no error.
            CE_mySQLite_Command.Parameters.AddWithValue("@CE_ID", Rec_ID.Text)
            CE_mySQLite_Command.ExecuteNonQuery()
            Rec_Timestamp.Text = CE_PrintTimeStampNowFormat
            '-----------------------------------------------------------------------
            'Close
            If (Not IsNothing(CE_myConnStringDb)) Then
                CE_myConnStringDb.Close()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            ' Any failure cancels the move, so the user stays on the cell that was being saved.
            e.Cancel = True

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        Try

            ' An existing row was already saved column by column in BeforeRowColChange. The bottom
            ' row is let through while adding is allowed. Any other row has DataChanged set to
            ' False, which discards the grid's pending edit instead of pushing it into the bound
            ' DataTable.
            If (CE_VerifyNewRow = False) Then
                If (C1TrueDBGrid1.AllowAddNew = True) Then
                    If (C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1) Then
                        Exit Sub
                    Else
                        C1TrueDBGrid1.DataChanged = False
                    End If
                Else
                    C1TrueDBGrid1.DataChanged = False
                End If
                Exit Sub
            End If

            '-------------------------------------------------------------------
            Dim CE_myConnStringDb As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CE_myConnStringDb.Open()

            Dim CE_mySQLite_Command As SQLiteCommand
            CE_mySQLite_Command = CE_myConnStringDb.CreateCommand()

            Dim InsertFld As String = Nothing
            Dim InsertVal As String = Nothing
            ' Only cells with non-empty text are inserted, each as a parameter named after its
            ' column index. Example: ID empty, NAME "A", NOTE empty gives INSERT INTO
            ' NETWORK_LOCKED (NAME) VALUES (@CE_Val1). Gaps in the numbering do no harm, because
            ' parameters are matched by name.
            For k As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                If (Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns(k).Text.ToString)) Then
                    InsertFld = InsertFld & C1TrueDBGrid1.Columns(k).DataField.ToString & ", "
                    InsertVal = InsertVal & "@CE_Val" & k.ToString & ", "
                    CE_mySQLite_Command.Parameters.AddWithValue("@CE_Val" & k.ToString, C1TrueDBGrid1.Columns(k).Text.ToString)
                End If
            Next
            ' Removes the trailing ", ". If every cell is empty, InsertFld is still Nothing, this
            ' line throws, and the Catch cancels the update.
            InsertFld = InsertFld.Remove(InsertFld.Count - 2, 2)
            InsertVal = InsertVal.Remove(InsertVal.Count - 2, 2)
            '-------------------------------------------------------------------
            Dim CE_myStringQry As String = "INSERT INTO " &
                (CE_TableName) &
                " (" & InsertFld & ")" & " VALUES " & "(" & InsertVal & ");"
            '-------------------------------------------------------------------
            CE_mySQLite_Command.CommandText = CE_myStringQry
            CE_mySQLite_Command.ExecuteNonQuery()
            '-------------------------------------------------------------------
            If (Not IsNothing(CE_myConnStringDb)) Then
                CE_myConnStringDb.Close()
            End If

            ' Cleared only after a successful INSERT. After a failure the flag stays set, so the
            ' next attempt inserts again.
            CE_VerifyNewRow = False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            e.Cancel = True

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Try
            ' The bottom row is skipped. Otherwise the view reloads with CE_LastQuery to show what
            ' the database now holds, and the top row saved by the last BeforeRowColChange or
            ' Aggiorna_Dati_Griglia is restored.
            If (C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1) Then
                Exit Sub
            End If

            Dim CE_SQL_String As String = Nothing
            CE_SQL_String = CE_LastQuery

            Call Load_DataBASE(CE_SQL_String, CE_TableName)
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow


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
            ' Records when the cell edit began.
            CE_CheckTimestamp = Date.UtcNow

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

            ' A checkbox change ends the edit at once. Turning EditActive back on lets the next
            ' row or column change reach the UPDATE in BeforeRowColChange, which exits when no
            ' edit is active.
            If (C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = PresentationEnum.CheckBox) Then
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

    Public Function CheckTimeStamp(ByVal CE_Sub_QRYString As String)
        ' Created outside the Try so the Finally can dispose it even when Open or the connection
        ' string fails.
        Dim CE_myConnStringDb As New SQLiteConnection
        Try

            CE_myConnStringDb.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CE_myConnStringDb.Open()

            Dim CE_myStringQry As String
            CE_myStringQry = CE_Sub_QRYString

            Dim CE_mysDataset As New DataSet
            Dim CE_myDataAdapter As SQLiteDataAdapter
            Dim CE_myCommandBuilder As SQLiteCommandBuilder
            CE_myDataAdapter = New SQLiteDataAdapter(CE_myStringQry, CE_myConnStringDb)
            CE_myCommandBuilder = New SQLiteCommandBuilder(CE_myDataAdapter)
            ' Filled into a temporary table inside a local DataSet, so the form's bound DataSet
            ' and the grid are untouched.
            CE_myDataAdapter.Fill(CE_mysDataset, "Tmp_" & CE_TableName)
            ' Returns the first row's ID_TIMESTAMP, or Nothing when the query finds no row. A NULL
            ' timestamp comes back as DBNull, whose text is empty, so it matches an empty
            ' Rec_Timestamp.
            If (CE_mysDataset.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1) Then
                CheckTimeStamp = CE_mysDataset.Tables("Tmp_" & CE_TableName).Rows(0)("ID_TIMESTAMP")
            Else
                CheckTimeStamp = Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            ' Errors also return Nothing, after the message box.
            CheckTimeStamp = Nothing

        Finally
            ' Dispose also closes the connection.
            CE_myConnStringDb.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Function

    Public Sub Aggiorna_Dati_Griglia()
        Try

            ' Shows the current cell's text on RibbonButton1 and the position counted from 1.
            ' Example: grid Row 0 and Col 2 display "Row 1" and "Col 3".
            RibbonButton1.Text = C1TrueDBGrid1.Item(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString()
            RibbonLabel1.Text = "Row " & (C1TrueDBGrid1.Row + 1)
            RibbonLabel2.Text = "Col " & (C1TrueDBGrid1.Col + 1)

            CE_CheckTimestamp = Date.UtcNow

            ' Reloads only when the current row is not the bottom row, no insert is pending, and
            ' the bound timestamp is empty, such as a row inserted without ID_TIMESTAMP. The
            ' reload uses CE_LastQuery and keeps the scroll position.
            If (C1TrueDBGrid1.Row <> C1TrueDBGrid1.Splits(0).Rows.Count - 1 AndAlso (CE_VerifyNewRow = False) AndAlso String.IsNullOrEmpty(Rec_Timestamp.Text.ToString)) Then
                CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
                Dim CE_SQL_String As String = Nothing
                CE_SQL_String = CE_LastQuery
                Call Load_DataBASE(CE_SQL_String, CE_TableName)
                C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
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

            ' MoveLast followed by Row+1 lands on the empty row below the data when adding is
            ' allowed. Select gives the grid focus so typing starts there and raises OnAddNew.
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

    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try

            Dim CE_Msg_Result As DialogResult
            ' No is the default button, so pressing Enter on the prompt does not delete.
            CE_Msg_Result = MessageBox.Show("Do you want to delete the current record ?", "Cavplus Enterprise info ...",
                                            MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If (CE_Msg_Result = Windows.Forms.DialogResult.Yes) Then

                '-------------------------------------------------------------------
                Dim CE_myConnStringDb As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                CE_myConnStringDb.Open()

                Dim CE_mySQLite_Command As SQLiteCommand
                CE_mySQLite_Command = CE_myConnStringDb.CreateCommand()
                '-------------------------------------------------------------------

                '-------------------------------------------------------------------------------
                '-------------------------------------------------------------------------------
                'Delete SQL
                Dim CE_myStringQry As String = "DELETE FROM " &
                    (CE_TableName) & " WHERE ID = @CE_ID;"
                '-------------------------------------------------------------------------------
                '-------------------------------------------------------------------------------


                CE_mySQLite_Command.CommandText = CE_myStringQry
                CE_mySQLite_Command.Parameters.AddWithValue("@CE_ID", Rec_ID.Text)
                ' The database row is deleted first, by the ID in Rec_ID. The grid row is then
                ' removed locally without a reload. If the SQL throws, the grid row stays.
                CE_mySQLite_Command.ExecuteNonQuery()
                If (Not IsNothing(CE_myConnStringDb)) Then
                    CE_myConnStringDb.Close()
                End If
                '----------------------------------------
                C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
                '----------------------------------------
            Else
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

            ' Keys pressed while a cell is being edited do not refresh the display.
            If (C1TrueDBGrid1.EditActive = True) Then
                Exit Sub
            End If

            ' Handled on KeyUp so the grid has already moved. Only navigation keys count: arrows,
            ' Page Up and Page Down (Prior and Next), Home and End.
            If (e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Prior Or e.KeyCode = Keys.Next Or
                e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or
                e.KeyCode = Keys.Home Or e.KeyCode = Keys.End) Then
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

            ' A mouse click can change the current cell, so the labels and the reload check run
            ' again.
            Call Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_KeyDown(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try

            Dim CE_ClipBoardText As String = Nothing
            Dim CE_mysQRYstring As String = Nothing
            Dim CE_mysCurrentRecord As String = Nothing
            Dim CE_mysCurrentField As String = Nothing
            ' The current cell's value is read first and becomes the default text of both search
            ' prompts. A null cell gives empty text.
            CE_mysCurrentRecord = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString()
            CE_mysCurrentField = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString

            Dim CE_CurrentFiedld As Integer = C1TrueDBGrid1.Col
            ' F3 without Alt runs a LIKE search on the current column. Asterisks become % and
            ' quotes are doubled. Example: AB*12 on column NAME gives SELECT * FROM NETWORK_LOCKED
            ' WHERE NAME LIKE 'AB%12' ORDER BY NAME. A lone * becomes %, which matches every
            ' non-null value, so the table is simply sorted by that column.
            If (e.Alt = False And e.KeyCode = Keys.F3) Then
                CE_CheckTimestamp = Date.UtcNow
                CE_ClipBoardText = InputBox("Enter text to search for in the current field." & vbCrLf &
                                                    vbCrLf &
                                            "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbCrLf &
                                            vbCrLf &
                                            "Digit a single asterisk to reorder the entire table according to the current field." & vbCrLf &
                                            vbCrLf,
                                            "Cavplus Enterprise info ...", CE_mysCurrentRecord)
                CE_ClipBoardText = Replace(CE_ClipBoardText, "*", "%")
                ' VB compares Nothing as an empty string, so a cancelled or empty prompt leaves
                ' the handler. The Finally still resets the cursor.
                If (CE_ClipBoardText = Nothing) Then
                    Exit Sub
                End If
                Me.Cursor = Cursors.WaitCursor
                CE_mysQRYstring = "SELECT * FROM " & CE_TableName &
                                    " WHERE " & CE_mysCurrentField &
                                        " LIKE " & "'" & Replace(CE_ClipBoardText, "'", "''") & "'" & " ORDER BY " & CE_mysCurrentField & "; "
                ' Load_DataBASE makes this search the new CE_LastQuery, so later reloads keep the
                ' filter until View All.
                Call Load_DataBASE(CE_mysQRYstring, CE_TableName)
            End If

            ' F4 matches the same pattern against every grid column, joined with OR and ordered by
            ' the current column. Example: columns ID and NAME with x* give, in effect, WHERE ID
            ' LIKE 'x%' OR NAME LIKE 'x%' ORDER BY NAME.
            If (e.Alt = False And e.KeyCode = Keys.F4) Then
                CE_CheckTimestamp = Date.UtcNow
                CE_ClipBoardText = InputBox("Enter text to search for all in the fields of table current ." & vbCrLf &
                                                    vbCrLf &
                                            "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbCrLf &
                                            vbCrLf &
                                            "Digit a single asterisk to reorder the entire table according to the current field." & vbCrLf &
                                            vbCrLf,
                                            "Cavplus Enterprise info ...", CE_mysCurrentRecord)
                CE_ClipBoardText = Replace(CE_ClipBoardText, "*", "%")
                If (CE_ClipBoardText = Nothing) Then
                    Exit Sub
                End If

                CE_mysQRYstring = "SELECT * FROM " & CE_TableName &
                                    " WHERE "
                For k As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                    If (k = C1TrueDBGrid1.Columns.Count - 1) Then
                        CE_mysQRYstring = CE_mysQRYstring & " " & C1TrueDBGrid1.Columns(k).DataField.ToString & " LIKE " & "'" & Replace(CE_ClipBoardText, "'", "''") & "' "
                    Else
                        CE_mysQRYstring = CE_mysQRYstring & " " & C1TrueDBGrid1.Columns(k).DataField.ToString & " LIKE " & "'" & Replace(CE_ClipBoardText, "'", "''") & "' " & "OR "
                    End If
                Next
                CE_mysQRYstring = CE_mysQRYstring & "ORDER BY " & CE_mysCurrentField & "; "
                Call Load_DataBASE(CE_mysQRYstring, CE_TableName)
            End If

            ' Shift+F1 copies the current cell. A null cell leaves the clipboard empty.
            If (e.Shift = True And e.KeyCode = Keys.F1) Then
                Clipboard.Clear()
                If (Not IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value)) Then
                    Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If
            End If

            ' F1 without Shift pastes the clipboard text into the current cell and forces edit
            ' mode on, so leaving the cell saves the value through BeforeRowColChange.
            If (e.Shift = False And e.KeyCode = Keys.F1) Then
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

    Private Sub DeleteFilterdDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Try

            '------------------------------------------------------------------------
            Dim CE_Msg As DialogResult
            Application.DoEvents()
            CE_Msg = MessageBox.Show("Do you want delete filterd data permanently ?", "Cavplus Enterprise info ...",
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            If (CE_Msg = DialogResult.Yes) Then
                ' The body runs Rows.Count-1 times; for example, a count of 4 gives three passes.
                ' Each pass selects row 0, deletes its ID from the database and removes it from
                ' the grid, so the next visible row moves up to 0. Only rows the current filter
                ' shows are reached.
                For k As Integer = 1 To C1TrueDBGrid1.Splits(0).Rows.Count - 1 Step 1
                    C1TrueDBGrid1.Row = 0
                    '------------------------------------------------------------------------------------------------------
                    Dim CE_myConnStringDb As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                    CE_myConnStringDb.Open()
                    Dim CE_mySQLite_Command As SQLiteCommand
                    CE_mySQLite_Command = CE_myConnStringDb.CreateCommand()
                    '------------------------------------------------------------
                    Dim CE_myStringQry As String = "DELETE FROM " & (CE_TableName) & " WHERE ID = @CE_ID;"
                    '------------------------------------------------------------
                    CE_mySQLite_Command.CommandText = CE_myStringQry
                    ' Rec_ID follows grid row 0 through its binding, so it holds the ID of the row
                    ' about to be removed.
                    CE_mySQLite_Command.Parameters.AddWithValue("@CE_ID", Rec_ID.Text)
                    CE_mySQLite_Command.ExecuteNonQuery()
                    '------------------------------------------------------------
                    If (Not IsNothing(CE_myConnStringDb)) Then
                        CE_myConnStringDb.Close()
                    End If
                    '------------------------------------------------------------
                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
                    '------------------------------------------------------------
                Next

                ' Refreshes the labels and runs the reload check on whatever row is current after
                ' the deletions.
                Call Aggiorna_Dati_Griglia()
                Me.Cursor = Cursors.Default
                Application.DoEvents()

                MsgBox("Data deleted permanently ... ", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub DeleteAllDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteAllDataToolStripMenuItem.Click
        Try

            '------------------------------------------------------------------------
            Dim CE_Msg As DialogResult
            Application.DoEvents()
            CE_Msg = MessageBox.Show("Do you want delete all data permanently ?", "Cavplus Enterprise info ...",
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            If (CE_Msg = DialogResult.Yes) Then
                ' Same row-0 loop, but the statement has no WHERE clause. The first pass empties
                ' the whole table, and the later passes run the same statement on an already empty
                ' table while removing grid rows one at a time.
                For k As Integer = 1 To C1TrueDBGrid1.Splits(0).Rows.Count - 1 Step 1
                    C1TrueDBGrid1.Row = 0
                    '------------------------------------------------------------------------------------------------------
                    Dim CE_myConnStringDb As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                    CE_myConnStringDb.Open()
                    Dim CE_mySQLite_Command As SQLiteCommand
                    CE_mySQLite_Command = CE_myConnStringDb.CreateCommand()
                    '------------------------------------------------------------
                    Dim CE_myStringQry As String = "DELETE FROM " & (CE_TableName) & ";"
                    '------------------------------------------------------------
                    CE_mySQLite_Command.CommandText = CE_myStringQry
                    ' Runs once per pass, whatever the filter or the row shown.
                    CE_mySQLite_Command.ExecuteNonQuery()
                    '------------------------------------------------------------
                    If (Not IsNothing(CE_myConnStringDb)) Then
                        CE_myConnStringDb.Close()
                    End If
                    '------------------------------------------------------------
                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
                    '------------------------------------------------------------
                Next

                ' Refreshes the labels and runs the reload check on what remains in the grid.
                Call Aggiorna_Dati_Griglia()
                Me.Cursor = Cursors.Default
                Application.DoEvents()

                MsgBox("Data deleted permanently ... ", MsgBoxStyle.Information, "Cavplus Enterprise info ...")


            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class

End Namespace
