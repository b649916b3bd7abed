Imports System.IO
Imports System.Globalization

Imports C1.C1Excel
Imports C1.Win.C1Document.Export
Imports C1.Win.FlexReport

Imports System.Data.SQLite
Imports Microsoft.VisualBasic.FileIO
Imports C1.Win.C1FlexGrid

Namespace CavplusENTERPRISE
Partial Public Class PrintInterconnectionDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "Preview print form CODE"

#Region "Print Document Database on PDF"

    ''' <summary>
    ''' Builds the PDF from five queries on the database file at CE_FilePrinting. The rows feed the
    ''' main report, then the subreports Field100, Field101, Field102, Field200 and Field300, in
    ''' that order. The chosen note RTF is then attached, and the result is rendered and opened. If
    ''' any of the five queries returns no rows, a message names the missing data and nothing is
    ''' rendered.
    ''' </summary>
    Private Sub ExportDocumentPDF_Click(sender As Object, e As EventArgs) Handles ExportDocumentPDF.Click

        ' Declared outside the Try so that the Finally block can dispose whichever connection is
        ' still open when an empty table, a Return or an exception ends the method early.
        Dim conn_pdf As SQLite.SQLiteConnection = Nothing

        Try

            ' The report object is created first but stays in memory only: no file is written
            ' unless every later query returns at least one row.
            Dim report As C1FlexReport = New C1FlexReport()

            conn_pdf = New SQLite.SQLiteConnection()
            ' The same connection string is rebuilt before each of the five queries, so every
            ' query gets a fresh connection to the same file. "foreign keys=true" turns on SQLite
            ' foreign key enforcement for that connection.
            conn_pdf.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            conn_pdf.Open()
            Dim sqlquery_pdf As String = "SELECT * FROM TABLE_INTERCONNECTION_DOCUMENT"
            Dim datasetSQLITE_pdf As DataSet = New DataSet
            Dim dataadapterSQLITE_pdf As New SQLiteDataAdapter(sqlquery_pdf, conn_pdf)
            Dim commandbuilderSQLITE_pdf As New SQLiteCommandBuilder(dataadapterSQLITE_pdf)
            ' Fill loads every row into a DataTable named Tmp_PRINT_DOCUMENT. Each later query
            ' reuses that name, but each one fills a new DataSet, so the tables handed to the
            ' report stay separate objects.
            dataadapterSQLITE_pdf.Fill(datasetSQLITE_pdf, "Tmp_PRINT_DOCUMENT")
            ' Count - 1 <> -1 is the same as Count > 0. Any empty source table stops the export
            ' with a message.
            If (datasetSQLITE_pdf.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                ' The layout file depends on the current language setting. It must be loaded
                ' before any subreport field (Field100 to Field300, FieldNOTE) is looked up below.
                report.Load(My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER + "\" + "CEnterprise_Report_TI_" + My.Settings.PRJ_CurrentFrameworkLanguage + ".flxr", "TABLE_INTERCONNECTION Report")
                ' The report keeps a reference to this DataTable, so pointing datasetSQLITE_pdf at
                ' a new DataSet further down does not detach the main recordset.
                report.DataSource.Recordset = datasetSQLITE_pdf.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Interconnection data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                ' Returning from inside the Try still runs the Finally block, which disposes the
                ' connection that is open at this point and resets the cursor.
                Return
            End If
            conn_pdf.Close()
            conn_pdf.Dispose()

            conn_pdf = New SQLite.SQLiteConnection()
            conn_pdf.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            conn_pdf.Open()
            ' The whole heading table, with every row, goes to Field100. Fields Field101 and
            ' Field102 further down get only the newest heading row.
            sqlquery_pdf = "SELECT * FROM HEADING_TABLE_INTERCONNECTION"
            datasetSQLITE_pdf = New DataSet
            dataadapterSQLITE_pdf = New SQLiteDataAdapter(sqlquery_pdf, conn_pdf)
            commandbuilderSQLITE_pdf = New SQLiteCommandBuilder(dataadapterSQLITE_pdf)
            dataadapterSQLITE_pdf.Fill(datasetSQLITE_pdf, "Tmp_PRINT_DOCUMENT")
            If (datasetSQLITE_pdf.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                ' If the layout has no field named Field100, or that field is not a
                ' SubreportField, this line throws. The export then ends in the error box.
                CType(report.Fields("Field100"), SubreportField).Subreport.DataSource.Recordset = datasetSQLITE_pdf.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Interconnection Heading data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                Return
            End If
            conn_pdf.Close()
            conn_pdf.Dispose()

            conn_pdf = New SQLite.SQLiteConnection()
            conn_pdf.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            conn_pdf.Open()
            ' Only the heading row with the highest ID feeds both the page-one subreport and the
            ' footer subreport.
            sqlquery_pdf = "SELECT * FROM HEADING_TABLE_INTERCONNECTION ORDER BY ID DESC LIMIT 1"
            datasetSQLITE_pdf = New DataSet
            dataadapterSQLITE_pdf = New SQLiteDataAdapter(sqlquery_pdf, conn_pdf)
            commandbuilderSQLITE_pdf = New SQLiteCommandBuilder(dataadapterSQLITE_pdf)
            dataadapterSQLITE_pdf.Fill(datasetSQLITE_pdf, "Tmp_PRINT_DOCUMENT")
            If (datasetSQLITE_pdf.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                ' One single-row table is bound to two subreports, so the page-one block and the
                ' footer always show the same heading record.
                Dim tempSubReport_Field101 As SubreportField = CType(report.Fields("Field101"), SubreportField)
                tempSubReport_Field101.Subreport.DataSource.Recordset = datasetSQLITE_pdf.Tables("Tmp_PRINT_DOCUMENT")
                ' CE_Logo must be exactly "LogoDC" or "LogoDA". Any other value leaves both logos
                ' as the layout file sets them.
                If CE_Logo = "LogoDC" Then
                    tempSubReport_Field101.Subreport.Fields("LogoDA_Pag1").Visible = False
                    tempSubReport_Field101.Subreport.Fields("LogoDC_Pag1").Visible = True
                ElseIf CE_Logo = "LogoDA" Then
                    tempSubReport_Field101.Subreport.Fields("LogoDC_Pag1").Visible = False
                    tempSubReport_Field101.Subreport.Fields("LogoDA_Pag1").Visible = True
                End If

                ' The footer logos follow the same CE_Logo rule as the page-one logos above, using
                ' fields with the _Footer suffix in place of _Pag1.
                Dim tempSubReport_Field102 As SubreportField = CType(report.Fields("Field102"), SubreportField)
                tempSubReport_Field102.Subreport.DataSource.Recordset = datasetSQLITE_pdf.Tables("Tmp_PRINT_DOCUMENT")
                If CE_Logo = "LogoDC" Then
                    tempSubReport_Field102.Subreport.Fields("LogoDA_Footer").Visible = False
                    tempSubReport_Field102.Subreport.Fields("LogoDC_Footer").Visible = True
                ElseIf CE_Logo = "LogoDA" Then
                    tempSubReport_Field102.Subreport.Fields("LogoDC_Footer").Visible = False
                    tempSubReport_Field102.Subreport.Fields("LogoDA_Footer").Visible = True
                End If
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Interconnection Heading data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                Return
            End If
            conn_pdf.Close()
            conn_pdf.Dispose()

            conn_pdf = New SQLite.SQLiteConnection()
            conn_pdf.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            conn_pdf.Open()
            sqlquery_pdf = "SELECT * FROM HEADING_REFERENCE_DRAWINGS"
            datasetSQLITE_pdf = New DataSet
            dataadapterSQLITE_pdf = New SQLiteDataAdapter(sqlquery_pdf, conn_pdf)
            commandbuilderSQLITE_pdf = New SQLiteCommandBuilder(dataadapterSQLITE_pdf)
            dataadapterSQLITE_pdf.Fill(datasetSQLITE_pdf, "Tmp_PRINT_DOCUMENT")
            If (datasetSQLITE_pdf.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                ' Field200 receives every row of the reference drawings table, unfiltered and in
                ' the order SQLite returns them.
                CType(report.Fields("Field200"), SubreportField).Subreport.DataSource.Recordset = datasetSQLITE_pdf.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Reference drawings data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                Return
            End If
            conn_pdf.Close()
            conn_pdf.Dispose()

            conn_pdf = New SQLite.SQLiteConnection()
            conn_pdf.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            conn_pdf.Open()
            sqlquery_pdf = "SELECT * FROM CHAPTER_TABLE_INTERCONNECTION"
            datasetSQLITE_pdf = New DataSet
            dataadapterSQLITE_pdf = New SQLiteDataAdapter(sqlquery_pdf, conn_pdf)
            commandbuilderSQLITE_pdf = New SQLiteCommandBuilder(dataadapterSQLITE_pdf)
            dataadapterSQLITE_pdf.Fill(datasetSQLITE_pdf, "Tmp_PRINT_DOCUMENT")
            If (datasetSQLITE_pdf.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                ' Field300 receives every chapter row. This is the last of the five recordsets,
                ' and once it is set all subreport data is in place.
                CType(report.Fields("Field300"), SubreportField).Subreport.DataSource.Recordset = datasetSQLITE_pdf.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Chapter data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                Return
            End If
            conn_pdf.Close()
            conn_pdf.Dispose()

            ' If the layout has no RtfField named FieldNOTE, either the cast or the Text
            ' assignment below throws, and the export ends in the error box.
            Dim myRtfField As RtfField = CType(report.Fields("FieldNOTE"), RtfField)
            ' CE_NoteType is set only by the note radio buttons. If none has been checked, the
            ' path is Nothing, the read throws, and the export ends in the error box.
            Dim txtNote As String = File.ReadAllText(CE_NoteType)
            ' The note file is read again on each export, so changes saved to the RTF file show up
            ' in the next PDF without restarting.
            myRtfField.Text = txtNote

            Dim filterPdf As PdfFilter = New PdfFilter()
            ' With ShowOptions off, rendering goes straight to the file named below and shows no
            ' export options dialog.
            filterPdf.ShowOptions = False
            ' The PDF takes the database file's name. For example, "Plant.db" becomes
            ' "<profile>/Cavplus Enterprise/Plant.pdf", with backslashes turned into forward
            ' slashes.
            filterPdf.FileName = Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/") & Path.GetFileNameWithoutExtension(CE_FilePrinting) & ".pdf"
            ' Rendering runs only after the main recordset, all five subreport recordsets and the
            ' note text have been set by the steps above.
            report.RenderToFilter(filterPdf)

            ' Opens the PDF in the program associated with .pdf, then opens its folder.
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/") & Path.GetFileNameWithoutExtension(CE_FilePrinting) & ".pdf")

            ' Passing a folder path to Process.Start opens that folder in the shell, right after
            ' the PDF itself is opened.
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/"))

        Catch ex As Exception
            'For the unexpected error
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            ' The message and stack trace are copied to the clipboard so the user can paste them.
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' This covers the connection left open when a query or an Open call throws. After a
            ' normal run, the connection was already disposed, and it is disposed again here.
            If conn_pdf IsNot Nothing Then conn_pdf.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "Print Document Database on EXCEL (EXPORT)"

    ''' <summary>
    ''' Sets each column's width to fit its widest non-empty cell, measured in the workbook's or the
    ''' cell's font.
    ''' </summary>
    Private Sub ExportDocumentAutoSizeColumns(sheet As XLSheet)

        ' A Graphics object for window handle zero measures text against the screen, with no
        ' visible control needed. The Using block releases it after all columns are done.
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            For c As Integer = 0 To sheet.Columns.Count - 1
                ' Stays -1 when a column has no values, and such a column keeps its width.
                Dim maxWidth As Integer = -1
                For r As Integer = 0 To sheet.Rows.Count - 1
                    ' Cells with no value are skipped. They neither raise nor lower the column's
                    ' maximum width.
                    Dim o As Object = sheet(r, c).Value
                    If o IsNot Nothing Then
                        Dim s As String = o.ToString()
                        Dim style As XLStyle = sheet(r, c).Style
                        ' apply number formatting from the style
                        If style IsNot Nothing AndAlso style.Format.Length > 0 Then
                            ' Values that support formatting are measured as Excel would show
                            ' them. For example, a number with format "0.00" is measured as
                            ' "3.50", not "3.5".
                            Dim f As IFormattable = TryCast(o, IFormattable)
                            If f IsNot Nothing Then
                                ' FormatXLToDotNet converts the Excel number format held in the
                                ' style into a .NET format string that IFormattable.ToString
                                ' accepts.
                                Dim fmt As String = XLStyle.FormatXLToDotNet(style.Format)
                                ' CurrentCulture decides the separators. For example, 3.5 with
                                ' format "0.00" measures as "3,50" under an Italian culture
                                ' setting.
                                s = f.ToString(fmt, CultureInfo.CurrentCulture)
                            End If
                        End If
                        ' measure the string
                        Dim cellFont As Font = C1XLBook1.DefaultFont
                        If style IsNot Nothing AndAlso style.Font IsNot Nothing Then
                            cellFont = style.Font
                        End If
                        ' The "XX" adds about two characters of padding to the measured width.
                        Dim sz As Size = Size.Ceiling(g.MeasureString(s & "XX", cellFont))
                        ' keep maximum width
                        If sz.Width > maxWidth Then
                            maxWidth = sz.Width
                        End If
                    End If
                    ' set column width
                    If maxWidth > -1 Then
                        ' The width is reassigned whenever the maximum grows and ends at the
                        ' widest cell's width. Pixels are converted to twips for the sheet.
                        sheet.Columns(c).Width = C1XLBook.PixelsToTwips(maxWidth)
                    End If
                Next
            Next
        End Using
    End Sub

#End Region

    ''' <summary>
    ''' Puts the documents folder setting on the clipboard and opens the profile's Cavplus
    ''' Enterprise folder, where ExportDocumentPDF_Click writes its PDF.
    ''' </summary>
    Private Sub OpenFolder_Click(sender As Object, e As EventArgs) Handles OpenFolder.Click

        Try

            Me.Cursor = Cursors.WaitCursor

            ' The clipboard gets the documents folder setting, while the window opened is the
            ' profile's Cavplus Enterprise folder.
            Clipboard.Clear()
            Clipboard.SetText(My.Settings.User_MYDOCUMENT_FOLDER)
            ' The backslashes are replaced with forward slashes, giving a path like
            ' "<profile>/Cavplus Enterprise/" that is passed to the shell.
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/"))

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            'For the unexpected error
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Selects the BD note file for the next PDF export. The three NOTE buttons differ only in the
    ''' suffix they write into CE_NoteType.
    ''' </summary>
    Private Sub NOTERadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles NOTERadioButton1.CheckedChanged

        Try

            ' CheckedChanged also fires on the button being cleared, so the path is set only for
            ' the checked one. The file name has the form
            ' folder\CEnterprise_ReportNote_TI_<language>_BD.RTF.
            If NOTERadioButton1.Checked Then
                ' The language setting is read at the moment the button is checked. If the
                ' language changes later, the stored path keeps the old language until a note
                ' button is checked again.
                CE_NoteType = My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER + "\" + "CEnterprise_ReportNote_TI_" + My.Settings.PRJ_CurrentFrameworkLanguage + "_BD.RTF"
            End If

        Catch ex As Exception
            'For the unexpected error
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub NOTERadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles NOTERadioButton2.CheckedChanged

        Try

            If NOTERadioButton2.Checked Then
                ' This stores the DD note path. Whether the file exists is checked only when
                ' ExportDocumentPDF_Click reads it, not here.
                CE_NoteType = My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER + "\" + "CEnterprise_ReportNote_TI_" + My.Settings.PRJ_CurrentFrameworkLanguage + "_DD.RTF"
            End If

        Catch ex As Exception
            'For the unexpected error
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub NOTERadioButton3_CheckedChanged(sender As Object, e As EventArgs) Handles NOTERadioButton3.CheckedChanged

        Try

            If NOTERadioButton3.Checked Then
                ' This stores the PROJECT note path. It replaces whichever note path an earlier
                ' button stored.
                CE_NoteType = My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER + "\" + "CEnterprise_ReportNote_TI_" + My.Settings.PRJ_CurrentFrameworkLanguage + "_PROJECT.RTF"
            End If

        Catch ex As Exception
            'For the unexpected error
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Selects the logo pair that ExportDocumentPDF_Click shows on page one and in the footer.
    ''' </summary>
    Private Sub LOGORadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles LOGORadioButton1.CheckedChanged

        Try

            ' These strings must match the values tested in ExportDocumentPDF_Click.
            If LOGORadioButton1.Checked Then
                CE_Logo = "LogoDC"
            End If

        Catch ex As Exception
            'For the unexpected error
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub LOGORadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles LOGORadioButton2.CheckedChanged

        Try

            If LOGORadioButton2.Checked Then
                ' CE_Logo keeps this value until the other logo button is checked. Clearing this
                ' button never resets it.
                CE_Logo = "LogoDA"
            End If

        Catch ex As Exception
            'For the unexpected error
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Routine per caricare il database SQLite nella Form dalla Query eseguita.
    ''' </summary>
    ''' <param name="CE_Sub_QRYString"> vuole la stringa SQL di caricamento della singola tabella (usato per ricaricare i dati dopo le modifiche a video) </param>
    ''' <param name="CE_Sub_TableName"> vuole il Nome della Tabella da caricare (usato per ricaricare i dati dopo le modifiche a video) </param>
    Public Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)

        ' Both the initial load and the reload after grid edits (from C1TrueDBGrid1_AfterUpdate)
        ' come through this method.
        Try

            ' Kept so that AfterUpdate can rerun the same query after edits.
            CE_LastQuery = CE_Sub_QRYString
            ' The combo box shows the query that is currently loaded into the grid.
            QueryComboBox.Text = CE_LastQuery.ToString

            Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection()
            ' This connection string comes from the settings, unlike the PDF export, which opens
            ' the CE_FilePrinting file directly.
            conn.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
            conn.Open()

            Dim sqlquery As String = CE_Sub_QRYString
            ' Each load replaces the DataSet and adapter. The connection is closed after Fill, and
            ' grid edits reach the database through the direct commands in the grid handlers.
            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(sqlquery, conn)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            ' The table name passed in must match the DataMember and the SetDataBinding member
            ' below. Otherwise the grid binds to a table that does not exist.
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)

            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName
            C1TrueDBGrid1.DataSource = BindingSource1
            ' The grid is bound to the BindingSource a second time, now naming the table. The True
            ' argument keeps the grid's existing column layout across reloads.
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)

            conn.Close()

        Catch ex As Exception
            'For the unexpected error
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Marks the current grid row as new. With this flag set, BeforeRowColChange skips its
    ''' single-cell UPDATE, and BeforeUpdate performs a full INSERT. BeforeUpdate clears the flag
    ''' only after the INSERT succeeds.
    ''' </summary>
    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        '
        CE_VerifyNewRow = True
        '
    End Sub

    ''' <summary>
    ''' Writes one edited cell to the database when the cursor leaves the cell. The write uses
    ''' optimistic concurrency: it happens only if the row's stored timestamp still matches the one
    ''' shown in Rec_Timestamp.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        '
        Dim CE_db As SQLiteConnection = Nothing
        Try
            '
            If C1TrueDBGrid1.EditActive = False Then
                Return
            End If
            '
            If CE_VerifyNewRow = True Then
                ' New rows are written as a whole by C1TrueDBGrid1_BeforeUpdate, not one cell at a
                ' time here.
                Return
            End If
            '
            'Richiama ultimo TimeDate
            If Rec_Timestamp.Text.ToString <> CheckTimeStamp("SELECT * FROM " & CE_TableName & " WHERE ID = '" & Rec_ID.Text & "'").ToString Then
                '
                MsgBox("Concurrency Management error ..." & vbCrLf & "Reload data !", MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
                ' Cancelling keeps the cursor on the current cell, so the user's edit is not
                ' written over the newer data.
                e.Cancel = True
                '
                Return
                '
            Else
                '
                CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
                '
                CE_db = New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
                CE_db.Open()
                '
                Dim sqlite_cmd As SQLiteCommand = CE_db.CreateCommand()
                '
                Dim RecTimeStamp As DateTime = DateTime.UtcNow
                ' The UTC time is stored with milliseconds in a sortable text form. The label gets
                ' the current-culture default text of the same instant.
                Dim RecTimeStampQuery As String = RecTimeStamp.ToString("yyyy-MM-dd HH:mm:ss.fff")
                Dim RecTimeStampVar As String = RecTimeStamp.ToString
                '
                Dim query As String = "UPDATE " & CE_TableName & _
                    " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @CellValue, " & _
                    "ID_TIMESTAMP = @RecTimeStamp" & _
                    " WHERE ID = @RecID;"
                sqlite_cmd.CommandText = query
                ' The column's Text, meaning its display text, is what gets stored in the cell.
                sqlite_cmd.Parameters.AddWithValue("@CellValue", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
                sqlite_cmd.Parameters.AddWithValue("@RecTimeStamp", RecTimeStampQuery)
                sqlite_cmd.Parameters.AddWithValue("@RecID", Rec_ID.Text)
                sqlite_cmd.ExecuteNonQuery()
                '
                Rec_Timestamp.Text = RecTimeStampVar
                '
                If Not IsNothing(CE_db) Then CE_db.Close()
                '
            End If
            '
        Catch ex As Exception
            'For the unexpected error
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            ' On any failure the move is cancelled, so the edited cell stays active and the user
            ' can try again.
            e.Cancel = True
        Finally
            If Not IsNothing(CE_db) Then CE_db.Close()
            Me.Cursor = Cursors.Default
        End Try
        '
    End Sub

    ''' <summary>
    ''' Inserts the new row marked by OnAddNew. For any other row it returns early, because
    ''' BeforeRowColChange has already written the cell to the database.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        '
        Dim CE_db As SQLiteConnection = Nothing
        Try
            '
            If CE_VerifyNewRow = False Then
                ' On the grid's add-new row the pending change is left as it is. On any other row,
                ' DataChanged is cleared before returning.
                If C1TrueDBGrid1.AllowAddNew = True Then
                    If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                        Return
                    Else
                        C1TrueDBGrid1.DataChanged = False
                        Return
                    End If
                Else
                    C1TrueDBGrid1.DataChanged = False
                    Return
                End If
            End If
            '
            'Il controllo 'e.cancel' non posso metterlo perche 'e gia messo.
            CE_db = New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
            CE_db.Open()
            '
            Dim sqlite_cmd As SQLiteCommand = CE_db.CreateCommand()
            '
            Dim query As String = Nothing
            '
            Dim query2 As String = Nothing
            Dim query_FIELDS As String = Nothing
            '
            For FieldsIndex As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                '
                If String.IsNullOrEmpty(C1TrueDBGrid1.Columns(FieldsIndex).Text.ToString) = False Then
                    query_FIELDS = query_FIELDS & C1TrueDBGrid1.Columns(FieldsIndex).DataField.ToString & ", "
                    query2 = query2 & "@p" & FieldsIndex & ", "
                    sqlite_cmd.Parameters.AddWithValue("@p" & FieldsIndex, C1TrueDBGrid1.Columns(FieldsIndex).Text.ToString)
                End If
                '
            Next FieldsIndex
            '
            query_FIELDS = query_FIELDS & "PROJECT_FRAMEWORK, "
            query2 = query2 & "@PrjFramework, "
            sqlite_cmd.Parameters.AddWithValue("@PrjFramework", My.Settings.CavplusE_PrjDB_Framework)
            '
            query_FIELDS = query_FIELDS.Remove(query_FIELDS.Count - 2, 2)
            query2 = query2.Remove(query2.Count - 2, 2)
            query = "INSERT INTO " & CE_TableName & " (" & query_FIELDS & ") VALUES (" & query2 & ");"
            sqlite_cmd.CommandText = query
            sqlite_cmd.ExecuteNonQuery()
            '
            If Not IsNothing(CE_db) Then CE_db.Close()

            '
            C1TrueDBGrid1.Columns("PROJECT_FRAMEWORK").Value = My.Settings.CavplusE_PrjDB_Framework
            '
            CE_VerifyNewRow = False
            '
        Catch ex As Exception
            'For the unexpected error
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            e.Cancel = True
        Finally
            If Not IsNothing(CE_db) Then CE_db.Close()
            Me.Cursor = Cursors.Default
        End Try
        '
    End Sub

    ''' <summary>
    ''' Reloads the last query after an update so the grid shows the database state, then restores
    ''' the scroll position saved in BeforeRowColChange.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        '
        Try
            '
            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                ' The last row, at index Rows.Count - 1, is skipped, so that row is not reloaded
                ' here.
                Return
            End If

            Dim ReloadQuery As String = Nothing
            ReloadQuery = CE_LastQuery
            Load_DataBASE(ReloadQuery, CE_TableName)
            ' After an insert, CE_CheckFirstRow still holds whatever the last cell update saved,
            ' because only BeforeRowColChange sets it.
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
            '
        Catch ex As Exception
            'For the unexpected error
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        '
    End Sub

    Private Sub C1TrueDBGrid1_BeforeColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        '
        Try
            '
            CE_CheckTimestamp = DateTime.UtcNow
            '
        Catch ex As Exception
            'For the unexpected error
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        '
    End Sub

    ''' <summary>
    ''' Keeps checkbox edits writable by the cell-level update in BeforeRowColChange.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        '
        Try
            '
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox Then
                ' Forcing EditActive back to True after a checkbox edit means BeforeRowColChange
                ' does not return early. The checkbox change is then written when the cursor
                ' leaves the cell.
                C1TrueDBGrid1.EditActive = True
            End If
            '
        Catch ex As Exception
            'For the unexpected error
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        '
    End Sub

#End Region

End Class
End Namespace
