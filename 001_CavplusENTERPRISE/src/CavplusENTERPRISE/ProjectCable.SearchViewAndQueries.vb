' Code for the cable table window: it applies user-role and layout settings, searches and checks
' cables, switches grid filters, exports the grid to a file or to paired PDF and CSV files, and
' runs SQL queries typed or pasted by the user. Grid loading goes through Load_DataBASE followed
' by Aggiorna_Dati_Griglia, after CE_TableName is set, and the search helpers read the rows those
' calls leave in the grids. Every handler uses the same error path: it shows the message in a box,
' replaces the clipboard with the message plus stack trace, and resets the cursor in Finally.
Imports System.Data.SQLite
Imports System.IO
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Applies the saved user role and layout preferences to the form's controls; any exception is
    ''' reported and the remaining settings after the failing one are skipped.
    ''' </summary>
    Private Sub Settings_USER()
        Try


            ' Users who are not administrators lose the split container entirely.
            If My.Settings.User_ADMIN = False Then
                Me.C1SplitContainer1.Visible = False
            End If
            ' Viewer mode makes the main grid read-only and disables the add and delete commands;
            ' the Else branch turns grid editing back on but leaves the buttons in whatever state
            ' they already had.
            If My.Settings.User_VIEWER = True Then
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
            ' Exports are disabled only when the version setting is on and the user is not an
            ' administrator; both conditions are evaluated because And does not short-circuit.
            If My.Settings.CavplusE_Solvanex_Version = True And My.Settings.User_ADMIN = False Then
                Me.ExportDataToolStripMenuItem.Enabled = False
                Me.ExportPDFToolStripMenuItem.Enabled = False
            End If


            ' PROJECT_FRAMEWORK is locked in every role, so it cannot be edited even when updates
            ' are allowed.
            Me.C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_FRAMEWORK").Locked = True

            ' The dock setting is stored as text holding the numeric DockStyle value, so "3"
            ' (Left) and "4" (Right) check the matching menu items, and any other value leaves
            ' both unchecked.
            If My.Settings.UI_ProjectCable_CablePropertyDock = "3" Then
                UI_ProjectCable_CablePropertyDockLeft.Checked = True
            Else
                UI_ProjectCable_CablePropertyDockLeft.Checked = False
            End If
            If My.Settings.UI_ProjectCable_CablePropertyDock = "4" Then
                UI_ProjectCable_CablePropertyDockRight.Checked = True
            Else
                UI_ProjectCable_CablePropertyDockRight.Checked = False
            End If
            ' The same text is converted implicitly to the dock style here, so a value that is not
            ' a number raises an exception and skips the remaining settings.
            Me.C1CommandDock1.Dock = My.Settings.UI_ProjectCable_CablePropertyDock
            Me.C1DockingTab1.AutoHiding = My.Settings.UI_ProjectCable_CablePropertyAutoHide
            ' With auto-hide on, the dock width is forced to 0 and the saved width is ignored.
            If My.Settings.UI_ProjectCable_CablePropertyAutoHide = True Then
                Me.C1CommandDock1.Width = 0
            Else
                Me.C1CommandDock1.Width = My.Settings.UI_ProjectCable_CablePropertyWidth
            End If
            If My.Settings.UI_ProjectCable_CableCodeAlignment = True Then
                UI_CableCodeAlignmentMenuItem.Checked = True
            Else
                UI_CableCodeAlignmentMenuItem.Checked = False
            End If
            If My.Settings.UI_ProjectCable_TipsCableCode = True Then
                UI_TipsCableCodeMenuItem.Checked = True
            Else
                UI_TipsCableCodeMenuItem.Checked = False
            End If
            If My.Settings.UI_ProjectCable_VerifyNoiseLevel = False Then
                UI_VerifyNoiseLevelMenuItem.Checked = False
            Else
                UI_VerifyNoiseLevelMenuItem.Checked = True
            End If
            ' The saved order option is an index into the combo box and must be within its item
            ' count, or the assignment throws.
            Me.OrderCableComboBox1.SelectedIndex = My.Settings.UI_ProjectCable_OrderCable

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Try
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Returns the index of the first row in the main grid's first split whose CABLE value equals
    ''' the argument, ignoring case, or -1 when none matches or an error occurs; the result is
    ''' untyped (Object). For example, "c-12" finds a row holding "C-12".
    ''' </summary>
    Public Function Cable_Search(ByVal Cable As String)
        Try
            For k As Integer = 0 To Me.C1TrueDBGrid1.Splits(0).Rows.Count - 1
                ' Item(k, ...) reads the display row k; a null cell or a Nothing argument raises
                ' an exception, which is reported and turns into -1.
                If Me.C1TrueDBGrid1.Item(k, "CABLE").ToString.ToUpper = Cable.ToUpper Then
                    Return k
                End If
            Next
            Return -1
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Return -1
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Queries the project database directly, not the grid, and returns the ID_TIMESTAMP of the
    ''' first TABLE_CABLE row whose CABLE_NAME matches, Nothing when there is no match, and -1 after
    ''' an error, so callers must tell these three results apart.
    ''' </summary>
    Public Function Cable_Exist(ByVal Cable As String)
        Dim SQLconnection1 As New SQLiteConnection
        Dim Dadapter As SQLiteDataAdapter = Nothing
        Dim Dcomm As SQLiteCommandBuilder = Nothing
        Try
            SQLconnection1.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            SQLconnection1.Open()
            ' LIKE in SQLite ignores case for ASCII letters and treats % and _ in the argument as
            ' wildcards, so a name containing them can match other cables.
            Dim Sql As String = "SELECT * FROM TABLE_CABLE WHERE CABLE_NAME LIKE @Cable;"
            Dim dset As New DataSet
            Dadapter = New SQLiteDataAdapter(Sql, SQLconnection1)
            ' A Nothing argument is sent as an empty string, which matches only empty names.
            Dadapter.SelectCommand.Parameters.AddWithValue("@Cable", If(Cable, ""))
            ' The command builder is created but only its disposal follows, since the adapter here
            ' is used just to read.
            Dcomm = New SQLiteCommandBuilder(Dadapter)
            Dadapter.Fill(dset, "Tmp_CheckCableExist")
            ' Rows.Count - 1 <> -1 is simply a test for at least one row; with several matches
            ' only the first row's timestamp is returned.
            If dset.Tables("Tmp_CheckCableExist").Rows.Count - 1 <> -1 Then
                Return dset.Tables("Tmp_CheckCableExist").Rows(0).Item("ID_TIMESTAMP")
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Return -1
        Finally
            ' Builder, adapter and connection are disposed in every outcome, including the early
            ' returns inside Try.
            If Dcomm IsNot Nothing Then Dcomm.Dispose()
            If Dadapter IsNot Nothing Then Dadapter.Dispose()
            SQLconnection1.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Same search as Cable_Search, but over the CABLE CODE column of the second grid, returning
    ''' its row index or -1.
    ''' </summary>
    Public Function CableCode_Search(ByVal CableCode As String)
        Try
            For k As Integer = 0 To Me.C1TrueDBGrid2.Splits(0).Rows.Count - 1
                If Me.C1TrueDBGrid2.Item(k, "CABLE CODE").ToString.ToUpper = CableCode.ToUpper Then
                    Return k
                End If
            Next
            Return -1
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Return -1
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Reloads every cable of the current framework, sorted by CE_OrderCable, into the main grid.
    ''' </summary>
    Private Sub ViewAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Single quotes in the framework name are doubled so the literal stays valid, for
            ' example O'Neil becomes 'O''Neil'; CE_OrderCable is inserted as is and must be a
            ' valid ORDER BY expression.
            Dim Sql As String = "SELECT * FROM TABLE_CABLE WHERE PROJECT_FRAMEWORK LIKE '" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "' " & "ORDER BY " & CE_OrderCable & "; "
            ' CE_TableName must be set before the load, since Load_DataBASE receives it and later
            ' code on this form shares it.
            CE_TableName = "TABLE_CABLE"
            Load_DataBASE(Sql, CE_TableName)
            Aggiorna_Dati_Griglia()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Try
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Toggles between two filter modes for all main-grid columns, and the menu check mark records
    ''' which mode is active.
    ''' </summary>
    Private Sub ColumnFilterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ColumnFilterToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            With Me
                Dim cc As Integer = Me.C1TrueDBGrid1.Columns.Count - 1
                Dim i As Integer = 0
                ' Checked means drop-down multi-select filters are on, so this branch turns them
                ' off and sets the other escape string; the Else branch does the reverse and then
                ' checks the item.
                If ColumnFilterToolStripMenuItem.Checked Then
                    Do While i <= cc
                        .C1TrueDBGrid1.Columns(i).FilterDropdown = False
                        .C1TrueDBGrid1.Columns(i).FilterMultiSelect = False
                        .C1TrueDBGrid1.Columns(i).FilterEscape = "|%"
                        i += 1
                    Loop
                    ColumnFilterToolStripMenuItem.Checked = False
                Else
                    Do While i <= cc
                        .C1TrueDBGrid1.Columns(i).FilterDropdown = True
                        .C1TrueDBGrid1.Columns(i).FilterMultiSelect = True
                        .C1TrueDBGrid1.Columns(i).FilterEscape = "*%"
                        i += 1
                    Loop
                    ColumnFilterToolStripMenuItem.Checked = True
                End If
            End With
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Try
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The process working directory is set to the desktop before the grid export runs, and that
    ''' change stays in force for the rest of the application.
    ''' </summary>
    Private Sub ExportDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripMenuItem.Click
        Try
            Environment.CurrentDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            C1TrueDBGrid1.ExportTo()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the button's caption to the clipboard.
    ''' </summary>
    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click
        Try
            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Try
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Writes the rows of BindingSource1 both as an A3 landscape PDF and as a semicolon-separated
    ''' CSV, both named after the project database and saved in its folder, then opens the PDF.
    ''' </summary>
    Private Sub ExportPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportPDFToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim myfilePDF_CSV As String = My.Settings.CavplusE_PrjDB_Path & "\" & Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & ".pdf"
            Dim Page As Integer = 1
            ' The CSV goes through legacy file number 1, so no other code may hold that number
            ' open while this runs.
            FileOpen(1, My.Settings.CavplusE_PrjDB_Path & "\" & Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & ".csv", OpenMode.Output)
            Dim pdfDoc As PdfDocument = New PdfDocument()

            pdfDoc.Info.Title = "Cavplus Enterprise - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & " - www.solvanex.example"
            ' These permission flags are written into the PDF's security settings.
            pdfDoc.SecuritySettings.PermitAnnotations = False
            pdfDoc.SecuritySettings.PermitAssembleDocument = False
            pdfDoc.SecuritySettings.PermitExtractContent = False
            pdfDoc.SecuritySettings.PermitFormsFill = True
            pdfDoc.SecuritySettings.PermitFullQualityPrint = True
            pdfDoc.SecuritySettings.PermitModifyDocument = False
            pdfDoc.SecuritySettings.PermitPrint = True

            Dim pdfPage As PdfPage = pdfDoc.AddPage()
            pdfPage.Size = PageSize.A3
            pdfPage.Orientation = PageOrientation.Landscape
            Dim gfxPDF As XGraphics = XGraphics.FromPdfPage(pdfPage)
            Dim penRed As New Pen(Color.Yellow, 1)
            Dim penBlue2 As New Pen(Color.Blue, 2)
            Dim penBlue As New Pen(Color.Blue, 1)
            Dim penRed_PDF As New XPen(XColor.FromArgb(255, 0, 0), 1.0)
            Dim penGreen_PDF As New XPen(XColor.FromArgb(Color.Green.ToArgb()), 1.0)
            Dim penBlack_PDF As New XPen(XColor.FromArgb(0, 0, 0), 1.0)
            Dim fontarial_Data_PDF As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
            Dim fontarial_Title_PDF As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Bold)
            Dim fontarial8 As XFont = New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
            Dim fontarial10 As XFont = New XFont("Arial", 8, XFontStyleEx.Regular)
            Dim fontarial10_PDF_Bold As XFont = New XFont("Arial", 8, XFontStyleEx.Bold)
            Dim fontarial12_PDF As XFont = New XFont("Arial", 9, XFontStyleEx.Regular)
            Dim fontarial12_PDF_Bold As XFont = New XFont("Arial", 9, XFontStyleEx.Bold)
            Dim fontarial14_PDF As XFont = New XFont("Arial", 10, XFontStyleEx.Regular)
            Dim fontarial14_PDF_Bold As XFont = New XFont("Arial", 10, XFontStyleEx.Bold)
            Dim fontarial16_PDF_Bold As XFont = New XFont("Arial", 12, XFontStyleEx.Bold)
            Dim fontarial20_PDF_Bold As XFont = New XFont("Arial", 14, XFontStyleEx.Bold)
            Dim fontarial26_PDF_Bold As XFont = New XFont("Arial", 20, XFontStyleEx.Bold)
            Dim fontarial26Italic_PDF As XFont = New XFont("Arial", 20, XFontStyleEx.BoldItalic)
            Dim fontarial30_PDF_Bold As XFont = New XFont("Arial", 30, XFontStyleEx.Bold)
            Dim fontarial40_PDF_Bold As XFont = New XFont("Arial", 40, XFontStyleEx.Bold)

            ' The time is read once, so every page footer shows the same year.
            Dim now As DateTime = DateTime.Now()
            gfxPDF.DrawString("© " & now.Year.ToString & " - SOLVANEX & C. Officine Meccaniche S.p.A.", fontarial10_PDF_Bold, XBrushes.Black, 30, pdfPage.Height.Point - 25,
                                           XStringFormats.Default)
            gfxPDF.DrawString("SOLVANEX & C. S.p.A.", fontarial40_PDF_Bold, XBrushes.LightGray, 220, 300,
                                           XStringFormats.Default)
            gfxPDF.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable" & " - Framework: " & My.Settings.CavplusE_PrjDB_Framework, fontarial14_PDF_Bold, XBrushes.Black, 30, 50,
                                           XStringFormats.Default)
            gfxPDF.DrawString("Page: " & (Page).ToString, fontarial10, XBrushes.Black, 750, 50,
                                               XStringFormats.Default)
            gfxPDF.DrawLine(penBlack_PDF, 30, 60, pdfPage.Width.Point - 30, 60)
            Print(1, UCase((Trim((My.Settings.CavplusE_PrjDB_Name))) & "  -  Table of cable" & " - Framework: " & My.Settings.CavplusE_PrjDB_Framework & vbNewLine))
            ' vPDF is the horizontal position and hPDF the vertical one, in points from the
            ' top-left corner.
            Dim vPDF As Integer = 30
            Dim hPDF As Integer = 80
            Dim Line_csv As String = Nothing
            For xx As Integer = 0 To Me.C1TrueDBGrid1.Columns.Count - 1
                gfxPDF.DrawString(Me.C1TrueDBGrid1.Columns(xx).Caption.ToString, fontarial_Title_PDF, XBrushes.Black, vPDF, hPDF,
                                         XStringFormats.Default)
                Line_csv &= Me.C1TrueDBGrid1.Columns(xx).Caption.ToString & ";"
                ' Column widths are fixed by index: 40 points for 1 and 9 to 12, 80 for 0 and 2 to
                ' 8, and 70 for all others. Column 0 starts at 30, column 1 at 110, column 2 at
                ' 150 and column 3 at 230.
                If xx = 1 Or xx = 9 Or xx = 10 Or xx = 11 Or xx = 12 Then
                    vPDF = vPDF + 40
                Else
                    If xx = 0 Or xx = 2 Or xx = 3 Or xx = 4 Or xx = 5 Or xx = 6 Or xx = 7 Or xx = 8 Then
                        vPDF = vPDF + 80
                    Else
                        vPDF = vPDF + 70
                    End If
                End If

            Next
            ' The CSV gets the project title line, then one caption line, then one line per row,
            ' and every field ends with a semicolon.
            Print(1, Line_csv & vbNewLine)
            hPDF = hPDF + 10
            Dim Colore As XSolidBrush = XBrushes.Black
            ' With no rows, only the headers are written.
            If Me.BindingSource1.Count - 1 <> -1 Then
                ' Cell values are read through Columns(x).Value, which follows the current
                ' position, so the position starts at the first row and moves forward once per
                ' loop.
                BindingSource1.MoveFirst()
                For y As Integer = 0 To Me.BindingSource1.Count - 1
                    vPDF = 30
                    Dim Line_csv1 As String = Nothing
                    For x As Integer = 0 To Me.C1TrueDBGrid1.Columns.Count - 1
                        ' A null cell value would make ToString throw and end the export through
                        ' the error path.
                        gfxPDF.DrawString(Me.C1TrueDBGrid1.Columns(x).Value.ToString, fontarial_Data_PDF, Colore, vPDF, hPDF,
                                             XStringFormats.Default)
                        Line_csv1 &= Me.C1TrueDBGrid1.Columns(x).Value.ToString & ";"

                        If x = 1 Or x = 9 Or x = 10 Or x = 11 Or x = 12 Then
                            vPDF = vPDF + 40
                        Else
                            If x = 0 Or x = 2 Or x = 3 Or x = 4 Or x = 5 Or x = 6 Or x = 7 Or x = 8 Then
                                vPDF = vPDF + 80
                            Else
                                vPDF = vPDF + 70
                            End If
                        End If

                    Next
                    Print(1, Line_csv1 & vbNewLine)
                    ' The brush is chosen after the row is drawn, so row 0 is black, row 1
                    ' magenta, row 2 black, and so on.
                    If y Mod 2 = 0 Then
                        Colore = XBrushes.Magenta
                    Else
                        Colore = XBrushes.Black
                    End If
                    hPDF = hPDF + 10
                    ' Rows advance 10 points apiece; once the next row would fall within 40 points
                    ' of the bottom, a new page is started with the footer, watermark, title, page
                    ' number, rule and column headers drawn again, and data resumes 10 points
                    ' below the headers.
                    If hPDF > pdfPage.Height.Point - 40 Then
                        Page = Page + 1
                        pdfPage = pdfDoc.AddPage()
                        pdfPage.Size = PageSize.A3
                        pdfPage.Orientation = PageOrientation.Landscape
                        gfxPDF = XGraphics.FromPdfPage(pdfPage)

                        gfxPDF.DrawString("© " & now.Year.ToString & " - SOLVANEX & C. Officine Meccaniche S.p.A.", fontarial10_PDF_Bold, XBrushes.Black, 30, pdfPage.Height.Point - 25,
                                           XStringFormats.Default)
                        gfxPDF.DrawString("SOLVANEX & C. S.p.A.", fontarial40_PDF_Bold, XBrushes.LightGray, 220, 300,
                                           XStringFormats.Default)
                        ' The title on later pages leaves out the framework shown on page 1.
                        gfxPDF.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", fontarial14_PDF_Bold, XBrushes.Black, 30, 50,
                                           XStringFormats.Default)
                        gfxPDF.DrawString("Page: " & (Page).ToString, fontarial10, XBrushes.Black, 750, 50,
                                               XStringFormats.Default)
                        gfxPDF.DrawLine(penBlack_PDF, 30, 60, pdfPage.Width.Point - 30, 60)

                        vPDF = 30
                        hPDF = 80
                        ' Captions are repeated only in the PDF; the CSV keeps a single caption
                        ' line.
                        For xx As Integer = 0 To Me.C1TrueDBGrid1.Columns.Count - 1
                            gfxPDF.DrawString(Me.C1TrueDBGrid1.Columns(xx).Caption.ToString, fontarial_Title_PDF, XBrushes.Black, vPDF, hPDF,
                                                     XStringFormats.Default)

                            If xx = 1 Or xx = 9 Or xx = 10 Or xx = 11 Or xx = 12 Then
                                vPDF = vPDF + 40
                            Else
                                If xx = 0 Or xx = 2 Or xx = 3 Or xx = 4 Or xx = 5 Or xx = 6 Or xx = 7 Or xx = 8 Then
                                    vPDF = vPDF + 80
                                Else
                                    vPDF = vPDF + 70
                                End If
                            End If
                        Next
                        hPDF = hPDF + 10
                    End If
                    Me.BindingSource1.MoveNext()
                Next
            End If

            ' The PDF is saved before being opened with the default program for its type; the CSV
            ' is closed afterwards and again in Finally.
            pdfDoc.Save(myfilePDF_CSV)
            System.Diagnostics.Process.Start(myfilePDF_CSV)
            FileClose(1)
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Try
        Finally
            FileClose(1)
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Copies the current query text to the clipboard, or just clears the clipboard when the box is
    ''' empty.
    ''' </summary>
    Private Sub QueryComboBox_Click(sender As Object, e As EventArgs) Handles QueryComboBox.Click
        Try
            Clipboard.Clear()
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Try
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs whatever text is in the query box as the SQL statement to fill the main grid, through
    ''' the same load and refresh steps as View All.
    ''' </summary>
    Private Sub QueryButton_Click(sender As Object, e As EventArgs) Handles QueryButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim Sql As String = QueryComboBox.Text
            CE_TableName = "TABLE_CABLE"
            Load_DataBASE(Sql, CE_TableName)
            Aggiorna_Dati_Griglia()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Try
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Adds the clipboard text as a new saved query and selects it, so it is ready for QueryButton;
    ''' identical entries can be added more than once.
    ''' </summary>
    Private Sub NewQueryButton_Click(sender As Object, e As EventArgs) Handles NewQueryButton.Click

        Try

            QueryComboBox.Items.Add(Clipboard.GetText())
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Try
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
