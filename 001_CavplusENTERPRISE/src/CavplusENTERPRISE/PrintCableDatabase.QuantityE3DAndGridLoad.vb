' Builds a cable-quantity report from the printing database, in two forms: a landscape A4 PDF and
' a semicolon-separated CSV saved beside it. Radio buttons pick the note RTF path and the logo
' key, which are held in form-level fields. Load_DataBASE runs any query into shared dataset,
' adapter and command-builder fields and binds the result through BindingSource1 to C1TrueDBGrid1.
' The grid's OnAddNew and BeforeRowColChange handlers then act on that bound data, and a
' single-cell edit is written to the database only if the row's shown timestamp still matches what
' CheckTimeStamp returns. Each handler with a Try block shows errors in a message box and copies
' the message and stack trace to the clipboard.
Imports System.Data.SQLite
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports C1.Win.C1Input
Namespace CavplusENTERPRISE
Partial Public Class PrintCableDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Asks for a PDF target and queries per-cable-code totals, then writes each group as one row
    ''' to both the PDF and a CSV, starting a new PDF page when the current one fills.
    ''' </summary>
    Private Sub ExportQtCodeE3D_Click(sender As Object, e As EventArgs) Handles ExportQtCodeE3D.Click
        ' Declared outside the Try so the Catch can dispose it when Open or the query throws.
        Dim sqlite_conn As SQLiteConnection = Nothing
        Try
            Dim ExportQtCodeE3D As New SaveFileDialog
            ExportQtCodeE3D.RestoreDirectory = True
            ExportQtCodeE3D.AddExtension = True
            ExportQtCodeE3D.CreatePrompt = False
            ExportQtCodeE3D.OverwritePrompt = True
            ExportQtCodeE3D.ValidateNames = True
            ExportQtCodeE3D.ShowHelp = True
            ExportQtCodeE3D.DefaultExt = "pdf"
            ' The suggested name joins the project name and framework from settings, e.g. project
            ' "Plant" and framework "F1" give "Plant_CableCodeQtE3D_Framework(F1)".
            ExportQtCodeE3D.FileName = My.Settings.CavplusE_PrjDB_Name & "_CableCodeQtE3D_Framework(" & My.Settings.CavplusE_PrjDB_Framework & ")"
            ExportQtCodeE3D.Title = "Cavplus project"
            ExportQtCodeE3D.Filter = My.Settings.CavplusE_PrjDB_Name & "_CableCodeQtE3D (*.pdf)|*.pdf"
            ExportQtCodeE3D.FilterIndex = 1
            ExportQtCodeE3D.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            ' Everything below runs only when the user confirms. Cancelling creates no files, and
            ' the Finally still restores the cursor.
            If ExportQtCodeE3D.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                Dim Stringa As String = ExportQtCodeE3D.FileName
                Me.Cursor = Cursors.WaitCursor
                ' The CSV path drops the last three characters of the chosen name and appends
                ' "csv", so "D:\Out\Plant_Report.pdf" becomes "D:\Out\Plant_Report.csv". This
                ' gives a matching .csv only when the name ends in a three-letter extension.
                ' Handle 1 is the VB legacy file number used by every Print(1, ...) below.
                FileOpen(1, Stringa.Substring(0, Len(Stringa) - 3) + "csv", OpenMode.Output)
                Dim Page As Integer
                Page = 1
                Dim document As New PdfDocument()
                document.Info.Title = "CavplusENTERPRISE - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & " - www.cableworks.example"
                ' The owner password and the permission flags that follow allow printing and form
                ' filling but block modifying, annotating, extracting and assembling, in viewers
                ' that honour PDF permissions.
                document.SecuritySettings.OwnerPassword = "<OWNER_PASSWORD>"
                document.SecuritySettings.PermitAnnotations = False
                document.SecuritySettings.PermitAssembleDocument = False
                document.SecuritySettings.PermitExtractContent = False
                document.SecuritySettings.PermitFormsFill = True
                document.SecuritySettings.PermitFullQualityPrint = True
                document.SecuritySettings.PermitModifyDocument = False
                document.SecuritySettings.PermitPrint = True
                ' The first page is set up here. The same header block is drawn again inside the
                ' loop whenever rows overflow onto a new page.
                Dim Pagina As PdfPage = document.AddPage()
                Pagina.Size = PdfSharp.PageSize.A4
                Pagina.Orientation = PdfSharp.PageOrientation.Landscape
                Dim gfx As XGraphics = XGraphics.FromPdfPage(Pagina)
                Dim PenBITMAPLine As New System.Drawing.Pen(System.Drawing.Color.Yellow, 1)
                Dim PenBITMAPLine2 As New System.Drawing.Pen(System.Drawing.Color.Blue, 2)
                Dim PenBITMAPLine3 As New System.Drawing.Pen(System.Drawing.Color.Blue, 1)
                Dim PenBITMAPLine4 As New XPen(XColors.Black, 1)
                Dim PenBITMAPLine5 As New XPen(XColors.Black, 2)
                Dim CE_PenRosso As New PdfSharp.Drawing.XPen(XColor.FromArgb(255, 0, 0), 1)
                Dim CE_PenVerde As New PdfSharp.Drawing.XPen(XColor.FromArgb(System.Drawing.Color.Green.ToArgb()), 1)
                Dim CE_PenRosso3 As New PdfSharp.Drawing.XPen(XColor.FromArgb(255, 0, 0), 1)
                Dim Font5 As New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
                Dim Font5B As New XFont("Arial Narrow", 7, XFontStyleEx.Bold)
                Dim Font6 As New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
                Dim Font7 As New XFont("Arial", 8, XFontStyleEx.Regular)
                Dim Font7B As New XFont("Arial", 8, XFontStyleEx.Bold)
                Dim Font7C As New XFont("Arial", 9, XFontStyleEx.Regular)
                Dim Font7CB As New XFont("Arial", 9, XFontStyleEx.Bold)
                Dim Font7D As New XFont("Arial", 10, XFontStyleEx.Regular)
                Dim Font7DB As New XFont("Arial", 10, XFontStyleEx.Bold)
                Dim Font7E As New XFont("Arial", 12, XFontStyleEx.Bold)
                Dim Font8 As New XFont("Arial", 14, XFontStyleEx.Bold)
                Dim Font9 As New XFont("Arial", 20, XFontStyleEx.Bold)
                Dim Font9I As New XFont("Arial", 20, XFontStyleEx.BoldItalic)
                Dim Font9NU As New XFont("Arial", 30, XFontStyleEx.Bold)
                Dim Font9NU_LOGO As New XFont("Arial", 40, XFontStyleEx.Bold)
                Dim CurrentDate As DateTime = DateTime.Now
                ' The footer sits 25 points above the bottom edge. The light gray text at (130,
                ' 300) is drawn before any rows, so rows print over it.
                gfx.DrawString("© " & CurrentDate.Year.ToString & " - Example Machinery Ltd.", Font7B, XBrushes.Black, 30, Pagina.Height.Point - 25, XStringFormats.Default)
                gfx.DrawString("Example Machinery Ltd.", Font9NU, XBrushes.LightGray, 130, 300, XStringFormats.Default)
                gfx.DrawString("SUMMARY LIST OF CABLE QUANTITY E3D - Project: " & UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & " - Framework: " & My.Settings.CavplusE_PrjDB_Framework, Font7DB, XBrushes.Black, 30, 50, XStringFormats.Default)
                gfx.DrawString("Page: " & Page.ToString, Font7, XBrushes.Black, 750, 50, XStringFormats.Default)
                gfx.DrawLine(PenBITMAPLine5, 30, 60, Pagina.Width.Point - 30, 60)
                Dim RigaN As Integer
                ' RigaN is the current baseline y in points. 80 is the column-header line, and
                ' each header or data row moves it down by 15.
                RigaN = 80
                ' The CSV gets the same footer and title text as its first two lines, before the
                ' column header row.
                Print(1, "© " & CurrentDate.Year.ToString & " - Example Machinery Ltd." & vbNewLine)
                Print(1, "SUMMARY LIST OF CABLE QUANTITY E3D - Project: " & UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & " - Framework: " & My.Settings.CavplusE_PrjDB_Framework & vbNewLine)
                gfx.DrawString("Cable Code", Font7CB, XBrushes.Black, 30, RigaN, XStringFormats.Default)
                gfx.DrawString("Type", Font7CB, XBrushes.Black, 150, RigaN, XStringFormats.Default)
                gfx.DrawString("Structure", Font7CB, XBrushes.Black, 275, RigaN, XStringFormats.Default)
                gfx.DrawString("External diameter(mm.)", Font7CB, XBrushes.Black, 400, RigaN, XStringFormats.Default)
                gfx.DrawString("Total number of cables", Font7CB, XBrushes.Black, 550, RigaN, XStringFormats.Default)
                gfx.DrawString("Cable total length", Font7CB, XBrushes.Black, 700, RigaN, XStringFormats.Default)
                RigaN = RigaN + 15
                ' Each CSV line ends with a semicolon, so every line carries an empty last field.
                Print(1, "Cable Code" & ";" & "Type" & ";" & "Structure" & ";" & "External diameter(mm.)" & ";" & "Total number of cables" & ";" & "Cable total length" & ";" & vbNewLine)
                Dim BrushToUseXBlack As XBrush
                BrushToUseXBlack = XBrushes.Black
                sqlite_conn = New SQLiteConnection()
                ' Opens the file named in CE_FilePrinting, not the settings connection string that
                ' the grid code below uses.
                sqlite_conn.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
                sqlite_conn.Open()
                ' The inner join keeps only document cables whose code exists in SYSTEM_CABLE.
                ' Grouping by code and the three catalogue columns gives one row per code, with
                ' the count of cable names and the sum of 3D lengths. For example, three rows for
                ' code X with lengths 10, 20 and 5 give a count of 3 and a sum of 35. Rows with a
                ' NULL name are not counted.
                Dim sql As String = "SELECT TABLE_CABLE_DOCUMENT.CABLE_CODE, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_DIAMETER, 
                                    Count(TABLE_CABLE_DOCUMENT.CABLE_NAME) As ConteggioDiCAVO, Sum(TABLE_CABLE_DOCUMENT.CABLE_LENGTH_3D) As SommaDiLUNGHEZZA_TOTALE 
                                    From SYSTEM_CABLE INNER Join TABLE_CABLE_DOCUMENT On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE_DOCUMENT.CABLE_CODE 
                                    Group By TABLE_CABLE_DOCUMENT.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_DIAMETER;"
                Dim ds As New DataSet
                Dim adapter As New SQLiteDataAdapter(sql, sqlite_conn)
                Dim builder As New SQLiteCommandBuilder(adapter)
                adapter.Fill(ds, "Tmp_TABLE")
                ' The empty branch is the no-rows case: the PDF is still saved with only its
                ' header, and the CSV holds only its header lines.
                If (ds.Tables("Tmp_TABLE").Rows.Count - 1) = -1 Then
                Else
                    Dim I As Integer
                    ' "TMP_TABLE" differs in case from the "Tmp_TABLE" filled above. DataSet table
                    ' lookup falls back to a case-insensitive match when only one table fits, so
                    ' both names reach the same table.
                    For I = 0 To ds.Tables("TMP_TABLE").Rows.Count - 1
                        gfx.DrawString(ds.Tables("TMP_TABLE").Rows(I).Item("CABLE_CODE").ToString(), Font7, BrushToUseXBlack, 30, RigaN, XStringFormats.Default)
                        gfx.DrawString(ds.Tables("TMP_TABLE").Rows(I).Item("CABLE_TYPE").ToString(), Font7, BrushToUseXBlack, 150, RigaN, XStringFormats.Default)
                        gfx.DrawString(ds.Tables("TMP_TABLE").Rows(I).Item("CABLE_SECTION").ToString(), Font7, BrushToUseXBlack, 275, RigaN, XStringFormats.Default)
                        gfx.DrawString(ds.Tables("TMP_TABLE").Rows(I).Item("CABLE_DIAMETER").ToString(), Font7, BrushToUseXBlack, 400, RigaN, XStringFormats.Default)
                        gfx.DrawString(ds.Tables("TMP_TABLE").Rows(I).Item("ConteggioDiCAVO").ToString(), Font7, BrushToUseXBlack, 550, RigaN, XStringFormats.Default)
                        gfx.DrawString(ds.Tables("TMP_TABLE").Rows(I).Item("SommaDiLUNGHEZZA_TOTALE").ToString(), Font7, BrushToUseXBlack, 700, RigaN, XStringFormats.Default)
                        ' The rule under each row is drawn 5 points below its baseline.
                        gfx.DrawLine(PenBITMAPLine4, 30, RigaN + 5, Pagina.Width.Point - 30, RigaN + 5)
                        Print(1, ds.Tables("TMP_TABLE").Rows(I).Item("CABLE_CODE").ToString() & ";" & ds.Tables("TMP_TABLE").Rows(I).Item("CABLE_TYPE").ToString() & ";" & ds.Tables("TMP_TABLE").Rows(I).Item("CABLE_SECTION").ToString() & ";" & ds.Tables("TMP_TABLE").Rows(I).Item("CABLE_DIAMETER").ToString() & ";" & ds.Tables("TMP_TABLE").Rows(I).Item("ConteggioDiCAVO").ToString() & ";" & ds.Tables("TMP_TABLE").Rows(I).Item("SommaDiLUNGHEZZA_TOTALE").ToString() & ";" & vbNewLine)
                        ' The brush changes after the row is drawn, so it applies to the next row.
                        ' Row 0 is black, row 1 magenta, row 2 black, and so on.
                        If I Mod 2 = 0 Then
                            BrushToUseXBlack = XBrushes.Magenta
                        Else
                            BrushToUseXBlack = XBrushes.Black
                        End If
                        RigaN = RigaN + 15
                        ' A4 landscape is 595 points high, so the limit is 555. Data starts at 95
                        ' and steps by 15, so rows at 95 through 545 fit (31 rows). After the row
                        ' at 545, RigaN reaches 560 and a new page begins. This check also runs
                        ' after the last row, so when the final row lands at 545 a page holding
                        ' only the header follows.
                        If RigaN > Pagina.Height.Point - 40 Then
                            Page = Page + 1
                            Pagina = document.AddPage()
                            Pagina.Size = PdfSharp.PageSize.A4
                            Pagina.Orientation = PdfSharp.PageOrientation.Landscape
                            ' Replacing gfx makes all later drawing, including the headers below,
                            ' go to the new page.
                            gfx = XGraphics.FromPdfPage(Pagina)
                            gfx.DrawString("© " & CurrentDate.Year.ToString & " - Example Machinery Ltd.", Font7B, XBrushes.Black, 30, Pagina.Height.Point - 25, XStringFormats.Default)
                            gfx.DrawString("Example Machinery Ltd.", Font9NU, XBrushes.LightGray, 130, 300, XStringFormats.Default)
                            gfx.DrawString("SUMMARY LIST OF CABLE QUANTITY E3D - Project: " & UCase(Trim(My.Settings.CavplusE_PrjDB_Name)), Font7DB, XBrushes.Black, 30, 50, XStringFormats.Default)
                            gfx.DrawString("Page: " & Page.ToString, Font7, XBrushes.Black, 750, 50, XStringFormats.Default)
                            gfx.DrawLine(PenBITMAPLine5, 30, 60, Pagina.Width.Point - 30, 60)
                            RigaN = 80
                            gfx.DrawString("Cable Code", Font7CB, XBrushes.Black, 30, RigaN, XStringFormats.Default)
                            gfx.DrawString("Type", Font7CB, XBrushes.Black, 150, RigaN, XStringFormats.Default)
                            gfx.DrawString("Structure", Font7CB, XBrushes.Black, 275, RigaN, XStringFormats.Default)
                            gfx.DrawString("External diameter(mm.)", Font7CB, XBrushes.Black, 400, RigaN, XStringFormats.Default)
                            gfx.DrawString("Total number of cables", Font7CB, XBrushes.Black, 550, RigaN, XStringFormats.Default)
                            gfx.DrawString("Cable total length", Font7CB, XBrushes.Black, 700, RigaN, XStringFormats.Default)
                            RigaN = RigaN + 15
                        End If
                    Next
                End If
                ' The connection can be closed before saving because the dataset already holds
                ' every row.
                sqlite_conn.Close()
                sqlite_conn.Dispose()
                document.Save(Stringa)
                ' Opens the saved PDF with the shell's default handler for .pdf files.
                System.Diagnostics.Process.Start(Stringa)
                FileClose()
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            ' FileClose with no argument closes every file opened through FileOpen, so the CSV
            ' handle is released even if the failure happened mid-write. Rows already printed stay
            ' in the file.
            FileClose()
            If sqlite_conn IsNot Nothing Then sqlite_conn.Dispose()
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            ' The message and stack trace are placed on the clipboard so the user can paste them
            ' into a report.
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Builds the note RTF path from the report folder setting and the current framework language,
    ''' with suffix _BD. For language "EN" the name is CEnterprise_ReportNote_TC_EN_BD.RTF. Only the
    ''' Checked state assigns, so the unchecked event of the previously selected button changes
    ''' nothing and the last checked button decides CE_NoteType.
    ''' </summary>
    Private Sub NOTERadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles NOTERadioButton1.CheckedChanged
        Try
            If NOTERadioButton1.Checked Then
                CE_NoteType = My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\" & "CEnterprise_ReportNote_TC_" & My.Settings.PRJ_CurrentFrameworkLanguage & "_BD.RTF"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the first note button, with suffix _DD.
    ''' </summary>
    Private Sub NOTERadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles NOTERadioButton2.CheckedChanged
        Try
            If NOTERadioButton2.Checked Then
                CE_NoteType = My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\" & "CEnterprise_ReportNote_TC_" & My.Settings.PRJ_CurrentFrameworkLanguage & "_DD.RTF"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern again, with suffix _PROJECT.
    ''' </summary>
    Private Sub NOTERadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles NOTERadioButton3.CheckedChanged
        Try
            If NOTERadioButton3.Checked Then
                CE_NoteType = My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\" & "CEnterprise_ReportNote_TC_" & My.Settings.PRJ_CurrentFrameworkLanguage & "_PROJECT.RTF"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Only the checked state writes, so CE_Logo keeps the key string of the most recently selected
    ''' logo button, here "LogoDC".
    ''' </summary>
    Private Sub LOGORadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles LOGORadioButton1.CheckedChanged
        Try
            If LOGORadioButton1.Checked = True Then
                CE_Logo = "LogoDC"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Same as the first logo button, storing "LogoDA".
    ''' </summary>
    Private Sub LOGORadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles LOGORadioButton2.CheckedChanged
        Try
            If LOGORadioButton2.Checked = True Then
                CE_Logo = "LogoDA"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Runs the given query text unchanged against the settings connection string, fills a new
    ''' DataSet table named CE_Sub_TableName, and binds C1TrueDBGrid1 to it through BindingSource1.
    ''' The adapter and command builder are kept in form fields, replacing those of any earlier
    ''' load.
    ''' </summary>
    Public Sub Load_DataBASE(CE_Sub_QRYString As String, CE_Sub_TableName As String)
        Dim sqlite_conn As SQLiteConnection = Nothing
        Try
            ' Set before connecting, so the combo box shows the query even when the load then
            ' fails.
            CE_LastQuery = CE_Sub_QRYString
            QueryComboBox.Text = CE_LastQuery.ToString
            sqlite_conn = New SQLiteConnection()
            sqlite_conn.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
            sqlite_conn.Open()
            Dim sql As String = CE_Sub_QRYString
            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(sql, sqlite_conn)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            ' The table name passed here must match the DataMember and SetDataBinding names below
            ' for the grid to find the rows.
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)
            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName
            C1TrueDBGrid1.DataSource = BindingSource1
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)
            ' Closing does not affect the grid, because the filled DataSet is disconnected from
            ' the database.
            sqlite_conn.Close()
        Catch ex As Exception
            ' After a failure the grid keeps its earlier binding. If Fill threw, the
            ' CESqlite_Dataset field may already point to the new, partly filled dataset.
            If sqlite_conn IsNot Nothing Then sqlite_conn.Close()
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' While this flag is True, BeforeRowColChange returns without writing anything.
    ''' </summary>
    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        CE_VerifyNewRow = True
    End Sub
    ''' <summary>
    ''' Saves the edited cell straight to the database when the user leaves it, rather than through
    ''' the adapter. It skips the save when no edit is active or the flag set by OnAddNew is True,
    ''' and it checks the row's timestamp first. Setting e.Cancel keeps the grid on the current
    ''' cell.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        Dim sqlite_conn As SQLiteConnection = Nothing
        Try
            ' With no active edit there is nothing to save. Returning leaves e.Cancel False, so
            ' navigation goes ahead.
            If C1TrueDBGrid1.EditActive = False Then
                Exit Sub
            End If
            If CE_VerifyNewRow Then
                Exit Sub
            End If
            ' Compares, as strings, the timestamp shown for the record with the value
            ' CheckTimeStamp returns for Rec_ID. On a mismatch the move is cancelled and the user
            ' is told to reload.
            If Not Rec_Timestamp.Text.ToString = CheckTimeStamp("SELECT * FROM " & CE_TableName & " WHERE ID = '" & Rec_ID.Text & "'").ToString Then
                MsgBox("Concurrency Management error ..." & vbCrLf & "Reload data !", vbCritical, "Cavplus Enterprise error ...")
                e.Cancel = True
                Exit Sub
            End If
            ' Stores the grid's first visible row in CE_CheckFirstRow before the write.
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
            sqlite_conn = New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
            sqlite_conn.Open()
            Dim sqlite_cmd As SQLiteCommand = sqlite_conn.CreateCommand
            Dim CurrentDateUTC = Date.UtcNow
            ' The same instant is kept in two forms. The database gets the fixed "yyyy-MM-dd
            ' HH:mm:ss.fff" text, while Rec_Timestamp gets the culture-dependent default ToString
            ' text.
            Dim UTCStr As String = CurrentDateUTC.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim ActualTimeStamp As String = CurrentDateUTC.ToString
            ' The table and column names are concatenated into the SQL because identifiers cannot
            ' be bound as parameters. The value, timestamp and ID are bound as parameters below.
            Dim sqlite_cmdStringToRun As String = "UPDATE " & CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @Value, ID_TIMESTAMP = @TimeStamp WHERE ID = @ID;"
            sqlite_cmd.CommandText = sqlite_cmdStringToRun
            ' The bound value is the column's Text, meaning the grid's current text for the cell.
            sqlite_cmd.Parameters.AddWithValue("@Value", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            sqlite_cmd.Parameters.AddWithValue("@TimeStamp", UTCStr)
            sqlite_cmd.Parameters.AddWithValue("@ID", Rec_ID.Text)
            ' If no row has this ID, nothing is updated and no error is raised, yet Rec_Timestamp
            ' is still changed below.
            sqlite_cmd.ExecuteNonQuery()
            Rec_Timestamp.Text = ActualTimeStamp
            If Not IsNothing(sqlite_conn) Then
                sqlite_conn.Close()
            End If
        Catch ex As Exception
            If sqlite_conn IsNot Nothing Then sqlite_conn.Close()
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            ' Cancelling on error keeps the grid on the unsaved cell, so the edit remains visible.
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
