' Exports the grid and the printing database to Excel and PDF, loads a query into the grid, and
' writes single-cell grid edits back to SQLite. The Excel export copies the grid captions and cell
' text into the first sheet of C1XLBook1. The PDF export reads five tables from the SQLite file
' named by CE_FilePrinting, binds them to a FlexReport and its subreport fields, and inserts an
' RTF note. The radio button handlers set the shared fields CE_NoteType and CE_Logo, which the PDF
' export reads, so they must be set before exporting. Load_DataBASE binds the grid;
' BeforeRowColChange then checks a timestamp and issues an UPDATE for the edited cell, unless
' OnAddNew has set CE_VerifyNewRow.
Imports System.IO

Imports C1.C1Excel
Imports C1.Win.FlexReport
Imports C1.Win.C1Document.Export

Imports System.Data.SQLite

Namespace CavplusENTERPRISE
Partial Public Class PrintCableInterconnectionDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

    'SQLite CavplusENTERPRISE Table

    Private Sub ExportDocumentXLS_Click(sender As Object, e As EventArgs) Handles ExportDocumentXLS.Click
        '---------------------------------------------------------------------------------------------------
        '20220706 - Nuova Release Con DataParent
        '---------------------------------------------------------------------------------------------------

        'Grid and Excel variables
        Dim i, j, k As Integer

        ' Any failure shows the message and copies the message plus stack trace to the clipboard.
        ' The Finally block restores the default cursor.
        Try

            ' N_RIGHE is the last row index of split 0. With 5 rows it is 4, so the loop runs i =
            ' 0..4. With no rows it is -1, the data loop never runs, and the sheet holds only the
            ' caption row.
            Dim N_RIGHE As Integer = C1TrueDBGrid1.Splits(0).Rows.Count - 1
            ' Last column index over the whole Columns collection, so every column in that
            ' collection gets a sheet column at the same index.
            Dim N_COLONNE As Integer = C1TrueDBGrid1.Columns.Count - 1
            Dim xlBook = C1XLBook1
            Dim xlSheet As XLSheet

            ' i walks grid rows, j walks columns, and k walks sheet rows. Once the header is
            ' written, k stays one ahead of i.
            i = 0 : j = 0 : k = 0

            'clear all pages
            xlBook.Clear()
            ' The styles are created against C1XLBook1 so they can be assigned to cells of that
            ' book.
            Dim titleStyle As New XLStyle(C1XLBook1)
            Dim dataStyle As New XLStyle(C1XLBook1)
            Dim dateStyle As New XLStyle(C1XLBook1)

            titleStyle.Font = New Font("Arial", 12, FontStyle.Bold)
            dataStyle.Font = New Font("Courier New", 10, FontStyle.Regular)

            ' All writes go to the first sheet of the freshly cleared book.
            xlSheet = xlBook.Sheets(0)

            'print column captions
            For j = 0 To N_COLONNE
                ' Row 0 of the sheet holds the column captions, not the DataField names.
                xlSheet(k, j).Value = C1TrueDBGrid1.Columns(j).Caption.ToString
                xlSheet(k, j).Style = titleStyle
            Next

            k += 1 'Next row

            ' Grid row i is written to sheet row i + 1. For example, grid row 0 lands in sheet row
            ' 1, directly below the captions.
            Do While i <= N_RIGHE

                C1TrueDBGrid1.Row = 0

                For j = 0 To N_COLONNE

                    ' The cell value is stored through ToString, so every exported cell, numbers
                    ' included, is text in the sheet.
                    xlSheet(k, j).Value = C1TrueDBGrid1(i, j).ToString
                    xlSheet(k, j).Style = dataStyle

                Next

                i += 1
                k += 1

            Loop

            ' The target is the user profile folder plus the application folder, with backslashes
            ' turned into forward slashes, and the base name of CE_FilePrinting plus .xls. For
            ' example, a print database named Job1.db gives .../Job1.xls.
            C1XLBook1.Save(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/") & Path.GetFileNameWithoutExtension(CE_FilePrinting) & ".xls")
            '-----------------------------------------------------------------
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/") & Path.GetFileNameWithoutExtension(CE_FilePrinting) & ".xls")
            ' After opening the saved workbook with the shell, the containing folder is also
            ' opened.
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/"))

        Catch ex As Exception
            ' The full error text goes to the clipboard so it can be pasted elsewhere.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Builds the PDF from five result sets read in a fixed order. The main table comes first
    ''' because the layout is loaded only there, and the subreport fields used later exist only
    ''' after that load. If any result set is empty, a message is shown and the method exits without
    ''' producing a PDF.
    ''' </summary>
    Private Sub ExportDocumentPDF_Click(sender As Object, e As EventArgs) Handles ExportDocumentPDF.Click
        '---------------------------------------------------------------------------------------------------
        '20230612 - Nuova Release
        '---------------------------------------------------------------------------------------------------
        Dim Sqlite_Conn As SQLiteConnection = Nothing
        ' Each early Exit Sub inside this Try still runs the Finally block, which disposes the
        ' connection opened for that section.
        Try
            Dim flxrpt As New C1FlexReport

            '-----------------------------------------------------------------
            ' TABLE_CABLE_INTERCONNECTION_DOCUMENT
            '-----------------------------------------------------------------
            Sqlite_Conn = New SQLiteConnection()
            ' The connection opens the file named by CE_FilePrinting and enables foreign-key
            ' enforcement. This string is repeated verbatim for each section.
            Sqlite_Conn.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            Sqlite_Conn.Open()

            ' Reads the whole table; there is no filter.
            Dim SelectCommand As String = "SELECT * FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT"

            Dim dsCimiDocument As New DataSet
            Dim daCimiDocument As SQLiteDataAdapter

            daCimiDocument = New SQLiteDataAdapter(SelectCommand, Sqlite_Conn)
            Dim cbCimiDocument As New SQLiteCommandBuilder(daCimiDocument)

            daCimiDocument.Fill(dsCimiDocument, "Tmp_PRINT_DOCUMENT")
            ' Rows.Count - 1 <> -1 is the same test as Rows.Count <> 0. Zero rows gives -1, which
            ' takes the Else branch.
            If (dsCimiDocument.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                ' The layout file name carries the current language. For example, language EN
                ' gives CEnterprise_Report_TCI_EN.flxr. The second argument picks the report
                ' inside that file by its name.
                flxrpt.Load(My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\CEnterprise_Report_TCI_" & My.Settings.PRJ_CurrentFrameworkLanguage & ".flxr", "TABLE_CABLE_INTERCONNECTION Report")
                ' The report reads from the in-memory DataTable, which is why the connection can
                ' be closed right after.
                flxrpt.DataSource.Recordset = dsCimiDocument.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Cable & Interconnection data) ... ", vbExclamation, "Cavplus Info")
                Exit Sub
            End If

            ' Each section closes and disposes its connection before the variable is reassigned,
            ' so at most one connection is open at a time.
            Sqlite_Conn.Close()
            Sqlite_Conn.Dispose()

            '-----------------------------------------------------------------
            ' HEADING_TABLE_CABLE_INSTALLATION
            '-----------------------------------------------------------------
            Sqlite_Conn = New SQLiteConnection()
            Sqlite_Conn.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            Sqlite_Conn.Open()

            ' Every section fills a table named Tmp_PRINT_DOCUMENT, but each in its own DataSet,
            ' so the names do not clash.
            SelectCommand = "SELECT * FROM HEADING_TABLE_CABLE_INSTALLATION"

            Dim dsCimiHeader As New DataSet
            Dim daCimiHeader As SQLiteDataAdapter

            daCimiHeader = New SQLiteDataAdapter(SelectCommand, Sqlite_Conn)
            Dim cbCimiHeader As New SQLiteCommandBuilder(daCimiHeader)

            daCimiHeader.Fill(dsCimiHeader, "Tmp_PRINT_DOCUMENT")
            If (dsCimiHeader.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                ' The loaded layout must contain a subreport field named Field100. Otherwise this
                ' line fails and the catch reports the error.
                CType(flxrpt.Fields("Field100"), SubreportField).Subreport.DataSource.Recordset = dsCimiHeader.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Interconnection Heading data) ... ", vbExclamation, "Cavplus Info")
                Exit Sub
            End If

            Sqlite_Conn.Close()
            Sqlite_Conn.Dispose()

            '-----------------------------------------------------------------
            ' HEADING_TABLE_CABLE_INSTALLATION_LOGO
            '-----------------------------------------------------------------
            Sqlite_Conn = New SQLiteConnection()
            Sqlite_Conn.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            Sqlite_Conn.Open()

            ' Same table as the previous section, but only the row with the highest ID. That
            ' single row feeds both the page-1 logo subreport and the footer subreport.
            SelectCommand = "SELECT * FROM HEADING_TABLE_CABLE_INSTALLATION ORDER BY ID DESC LIMIT 1"

            Dim dsCimiHeaderLogo As New DataSet
            Dim daCimiHeaderLogo As SQLiteDataAdapter

            daCimiHeaderLogo = New SQLiteDataAdapter(SelectCommand, Sqlite_Conn)
            Dim cbCimiHeaderLogo As New SQLiteCommandBuilder(daCimiHeaderLogo)

            daCimiHeaderLogo.Fill(dsCimiHeaderLogo, "Tmp_PRINT_DOCUMENT")
            ' This table can only be empty if the previous read of the same table was also empty,
            ' and that case has already exited.
            If (dsCimiHeaderLogo.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                With CType(flxrpt.Fields("Field101"), SubreportField)
                    .Subreport.DataSource.Recordset = dsCimiHeaderLogo.Tables("Tmp_PRINT_DOCUMENT")
                    ' CE_Logo chooses which of the two logo fields is visible. Any other value,
                    ' including an unset one, leaves visibility as saved in the layout.
                    If CE_Logo = "LogoDC" Then
                        .Subreport.Fields("LogoDA_Pag1").Visible = False
                        .Subreport.Fields("LogoDC_Pag1").Visible = True
                    ElseIf CE_Logo = "LogoDA" Then
                        .Subreport.Fields("LogoDC_Pag1").Visible = False
                        .Subreport.Fields("LogoDA_Pag1").Visible = True
                    End If
                End With

                ' The footer subreport is bound to the same one-row DataTable as Field101, and the
                ' same CE_Logo rule applies.
                With CType(flxrpt.Fields("Field102"), SubreportField)
                    .Subreport.DataSource.Recordset = dsCimiHeaderLogo.Tables("Tmp_PRINT_DOCUMENT")
                    If CE_Logo = "LogoDC" Then
                        .Subreport.Fields("LogoDA_Footer").Visible = False
                        .Subreport.Fields("LogoDC_Footer").Visible = True
                    ElseIf CE_Logo = "LogoDA" Then
                        .Subreport.Fields("LogoDC_Footer").Visible = False
                        .Subreport.Fields("LogoDA_Footer").Visible = True
                    End If
                End With
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Interconnection Heading data) ... ", vbExclamation, "Cavplus Info")
                Exit Sub
            End If

            Sqlite_Conn.Close()
            Sqlite_Conn.Dispose()

            '-----------------------------------------------------------------
            ' HEADING_REFERENCE_DRAWINGS
            '-----------------------------------------------------------------
            Sqlite_Conn = New SQLiteConnection()
            Sqlite_Conn.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            Sqlite_Conn.Open()

            SelectCommand = "SELECT * FROM HEADING_REFERENCE_DRAWINGS"

            Dim dsCimiHeaderRefDrawing As New DataSet
            Dim daCimiHeaderRefDrawing As SQLiteDataAdapter

            daCimiHeaderRefDrawing = New SQLiteDataAdapter(SelectCommand, Sqlite_Conn)
            Dim cbCimiHeaderRefDrawing As New SQLiteCommandBuilder(daCimiHeaderRefDrawing)

            daCimiHeaderRefDrawing.Fill(dsCimiHeaderRefDrawing, "Tmp_PRINT_DOCUMENT")
            If (dsCimiHeaderRefDrawing.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                ' The reference drawings feed the subreport field Field200.
                CType(flxrpt.Fields("Field200"), SubreportField).Subreport.DataSource.Recordset = dsCimiHeaderRefDrawing.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Reference drawings data) ... ", vbExclamation, "Cavplus Info")
                Exit Sub
            End If

            Sqlite_Conn.Close()
            Sqlite_Conn.Dispose()

            '-----------------------------------------------------------------
            ' CHAPTER_TABLE_INTERCONNECTION
            '-----------------------------------------------------------------
            Sqlite_Conn = New SQLiteConnection()
            Sqlite_Conn.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            Sqlite_Conn.Open()

            SelectCommand = "SELECT * FROM CHAPTER_TABLE_INTERCONNECTION"

            Dim dsCimiChapter As New DataSet
            Dim daCimiChapter As SQLiteDataAdapter

            daCimiChapter = New SQLiteDataAdapter(SelectCommand, Sqlite_Conn)
            Dim cbCimiChapter As New SQLiteCommandBuilder(daCimiChapter)

            daCimiChapter.Fill(dsCimiChapter, "Tmp_PRINT_DOCUMENT")
            If (dsCimiChapter.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                ' The chapter rows feed the subreport field Field300.
                CType(flxrpt.Fields("Field300"), SubreportField).Subreport.DataSource.Recordset = dsCimiChapter.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Chapter data) ... ", vbExclamation, "Cavplus Info")
                Exit Sub
            End If

            Sqlite_Conn.Close()
            Sqlite_Conn.Dispose()

            '-----------------------------------------------------------------
            ' REPORT NOTE
            '-----------------------------------------------------------------
            Dim Note = CType(flxrpt.Fields.Item("FieldNOTE"), RtfField)
            ' CE_NoteType is set by the NOTE radio buttons. If no button has set a path to an
            ' existing file, ReadAllText throws and the catch reports it, so no PDF is written.
            Dim readText1 As String = File.ReadAllText(CE_NoteType)
            ' The raw RTF text is assigned as it is, so the note keeps its formatting.
            Note.Text = readText1

            '-----------------------------------------------------------------
            ' B. Export
            '-----------------------------------------------------------------
            Dim pdfFilter = New PdfFilter
            ' With ShowOptions off, the PDF renders without showing an options dialog.
            pdfFilter.ShowOptions = False

            ' Same folder and base name as the Excel export, with the .pdf extension.
            pdfFilter.FileName = Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/") & Path.GetFileNameWithoutExtension(CE_FilePrinting) & ".pdf"
            flxrpt.RenderToFilter(pdfFilter)
            '-----------------------------------------------------------------
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/") & Path.GetFileNameWithoutExtension(CE_FilePrinting) & ".pdf")
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/"))

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
            ' The last connection is usually already disposed on the normal path. Disposing it
            ' again is harmless and covers the paths that exit early or fail.
            If Sqlite_Conn IsNot Nothing Then Sqlite_Conn.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Fits each column to its widest non-empty cell. Each value is formatted as Excel would show
    ''' it where possible, measured in the cell's font, and the width is stored in twips.
    ''' </summary>
    Private Sub ExportDocumentAutoSizeColumns(sheet As XLSheet)
        ' A Graphics object from the desktop handle measures text against the screen without
        ' needing a form. Using disposes it.
        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromHwnd(IntPtr.Zero)
            For c As Integer = 0 To sheet.Columns.Count - 1
                ' -1 means no non-empty cell has been seen yet, so a column with only empty cells
                ' keeps its current width.
                Dim MaxWidth As Integer = -1
                For r As Integer = 0 To sheet.Rows.Count - 1
                    Dim value = sheet(r, c).Value
                    ' skip empty cells
                    If value IsNot Nothing Then
                        Dim s As String = value.ToString()
                        Dim style As XLStyle = sheet(r, c).Style
                        ' apply formatting if necessary
                        If style IsNot Nothing AndAlso style.Format.Length > 0 Then
                            Dim f As IFormattable = TryCast(value, IFormattable)
                            If f IsNot Nothing Then
                                ' Converts the Excel format code to a .NET format string, so the
                                ' measured text matches the formatted display.
                                Dim fmt As String = XLStyle.FormatXLToDotNet(style.Format)
                                s = f.ToString(fmt, System.Globalization.CultureInfo.CurrentCulture)
                            End If
                        End If
                        ' measure the string and keep if it's the widest
                        Dim font As Font = C1XLBook1.DefaultFont
                        If style IsNot Nothing AndAlso style.Font IsNot Nothing Then
                            font = style.Font
                        End If
                        ' Appending "XX" adds about two characters of padding. Size.Ceiling rounds
                        ' up, so a measured width of 57.3 px becomes 58.
                        Dim sz As Size = Size.Ceiling(g.MeasureString(s & "XX", font))
                        If sz.Width > MaxWidth Then
                            MaxWidth = sz.Width
                        End If
                    End If
                    ' then set column width accordingly...
                    If MaxWidth > -1 Then
                        ' The width is reapplied after each wider cell, so it ends at the widest
                        ' value. PixelsToTwips converts to the unit that sheet widths use.
                        sheet.Columns(c).Width = C1XLBook.PixelsToTwips(MaxWidth)
                    End If
                Next

            Next
        End Using
    End Sub

    Private Sub OpenFolder_Click(sender As Object, e As EventArgs) Handles OpenFolder.Click
        '-------------------------------------------
        Try
            ' The wait cursor shows while the shell starts; the Finally block restores the default
            ' cursor even if Process.Start fails.
            Me.Cursor = Cursors.WaitCursor
            '------------------------------------------------------
            ' MyDocument \Cavplus Enterprise
            '------------------------------------------------------
            Clipboard.Clear()
            ' Puts the User_MYDOCUMENT_FOLDER setting on the clipboard. The folder opened next is
            ' built from the user profile, not from that setting.
            Clipboard.SetText(My.Settings.User_MYDOCUMENT_FOLDER)
            '------------------------------------------------------
            'PAIR
            '------------------------------------------------------
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/"))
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
        '-------------------------------------------
        Try
            ' CheckedChanged fires both when this button is checked and when it is unchecked; the
            ' If ignores the unchecking. For example, language IT gives
            ' ...\CEnterprise_ReportNote_TCI_IT_BD.RTF.
            If NOTERadioButton1.Checked = True Then
                CE_NoteType = My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\CEnterprise_ReportNote_TCI_" & My.Settings.PRJ_CurrentFrameworkLanguage & "_BD.RTF"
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
        '-------------------------------------------
        Try
            ' Same pattern as the first note button, selecting the _DD note file.
            If NOTERadioButton2.Checked = True Then
                CE_NoteType = My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\CEnterprise_ReportNote_TCI_" & My.Settings.PRJ_CurrentFrameworkLanguage & "_DD.RTF"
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
        '-------------------------------------------
        Try
            ' Same pattern, selecting the _PROJECT note file.
            If NOTERadioButton3.Checked = True Then
                CE_NoteType = My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\CEnterprise_ReportNote_TCI_" & My.Settings.PRJ_CurrentFrameworkLanguage & "_PROJECT.RTF"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    Private Sub LOGORadioButton1_CheckedChanged(sender As Object, e As EventArgs) Handles LOGORadioButton1.CheckedChanged
        '-------------------------------------------
        Try
            ' Sets the value that the PDF export compares to choose the visible header and footer
            ' logo.
            If LOGORadioButton1.Checked = True Then
                CE_Logo = "LogoDC"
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
        '-------------------------------------------
        Try
            ' The other logo value; only the button being checked writes CE_Logo.
            If LOGORadioButton2.Checked = True Then
                CE_Logo = "LogoDA"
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
    ''' Runs the given query on the CavplusE_PrintDB_StrConn database, which is separate from the
    ''' CE_FilePrinting file used by the PDF export. The rows are loaded into a table named
    ''' CE_Sub_TableName and the grid is bound to it. The DataSet, adapter and command builder are
    ''' kept in form fields, so they outlive this call.
    ''' </summary>
    Public Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)

        Dim Sqlite_Conn As SQLiteConnection = Nothing
        Try
            '******************************************************************************************************************
            'Carico il DB di riferimento
            '******************************************************************************************************************

            '------------------------------------------------------------------
            ' Dichiarazione del filtro di ricerca
            ' Cè tutta la tabella di alimentazione
            '------------------------------------------------------------------
            CE_LastQuery = CE_Sub_QRYString
            ' The last query is echoed into QueryComboBox and kept in CE_LastQuery.
            QueryComboBox.Text = CE_LastQuery.ToString

            '------------------------------------------------------------------
            ' Apertura DB
            '------------------------------------------------------------------
            Sqlite_Conn = New SQLiteConnection()
            Sqlite_Conn.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
            Sqlite_Conn.Open()

            '------------------------------------------------------------------
            ' CREA IL DATAADPTER
            '------------------------------------------------------------------
            Dim sSQL As String = CE_Sub_QRYString
            ' A new DataSet on each call replaces whatever the grid was bound to before.
            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(sSQL, Sqlite_Conn)

            '------------------------------------------------------------------
            ' CREA IL COMMANDBUILDER. QUESTO OGGETTO GENERA AUTOMATICAMENTE
            ' LE ISTRUZIONI DI INSERT/UPDATE/DELETE. SE NON SI USA IL 
            ' COMMANDBUILDER, INVOCARE IL METODO 
            '  SqliteCommadBuilder=New SQLiteCommandbuilder(SqliteDataAdapter)
            ' NB: QUESTO FUNZIONA SOLO SE HO UNA SOLA TABELLA NEL DATASET!
            ' ALTRIMENTI GLI UPDATE SU PIU TABELLE SONO PIU' COMPLESSI...
            '------------------------------------------------------------------
            Me.CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)

            '------------------------------------------------------------------
            ' RIEMPIO IL DATASET CON I DATI. DOPO QUESTA ISTRUZIONE
            ' IL RECORDSET E' GIA' NAVIGABILE E POPOLATO
            '------------------------------------------------------------------
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)

            '------------------------------------------------------------------
            ' L'oggetto BindingSource permette di interfacciare il recordset
            ' al controllo DataGridView
            ' collego allora il dataset al bindingsource per sincronizzare il controllo
            ' al recordset!
            '------------------------------------------------------------------
            BindingSource1.DataSource = CESqlite_Dataset
            ' DataMember must equal the table name used in Fill; otherwise the binding finds no
            ' table.
            BindingSource1.DataMember = CE_Sub_TableName
            C1TrueDBGrid1.DataSource = BindingSource1  '=datagridview
            ' The third argument keeps the grid's existing column layout instead of rebuilding it
            ' from the data.
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)
            '------------------------------------------------------------------
            Sqlite_Conn.Close()
            '------------------------------------------------------------------

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
            ' The Finally block closes the connection on the error path too. Closing an already
            ' closed connection does nothing.
            If Sqlite_Conn IsNot Nothing Then Sqlite_Conn.Close()
            '--------------------------------------------------------
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        ' Marks the row as being added, so BeforeRowColChange skips the timestamp check and the
        ' UPDATE. Nothing in this code clears the flag.
        Me.CE_VerifyNewRow = True
    End Sub

    ''' <summary>
    ''' Before the cursor leaves an edited cell, writes that cell's value to CE_TableName. It first
    ''' checks that the row's timestamp still matches the stored one, then updates both the column
    ''' and ID_TIMESTAMP. Setting e.Cancel keeps the cursor on the cell.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        Dim SqliteCon As SQLiteConnection = Nothing
        Try

            ' Acts only while an edit is active; plain navigation writes nothing.
            If C1TrueDBGrid1.EditActive = False Then Exit Sub               'Se non sono in editing...esco!!!
            ' Rows in the add-new state are skipped.
            If CE_VerifyNewRow = True Then Exit Sub                         'Se sono in AddNew...esco!!!

            '-------------------------------------------------------
            'Verifica TIMESTAMP prima di scrivere il record
            '-------------------------------------------------------
            If Rec_Timestamp.Text.ToString <> CheckTimeStamp("SELECT * FROM " & CE_TableName & " WHERE ID = '" & Rec_ID.Text & "'").ToString Then
                ' Reached when Rec_Timestamp differs from the value CheckTimeStamp returns for the
                ' current ID. Nothing is written, and cancelling keeps the user on the cell.
                MsgBox("Concurrency Management error ..." & vbCrLf & "Reload data !", MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
                e.Cancel = True
                Exit Sub
            End If
            '-------------------------------------------------------

            'FIRST ROW CHECK
            Me.CE_CheckFirstRow = C1TrueDBGrid1.FirstRow

            'SQLITE
            Dim SqliteCommand As SQLiteCommand
            ' A short-lived connection is opened for just this one UPDATE.
            SqliteCon = New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)

            '3. Aprire la connessione
            SqliteCon.Open()

            '4. Creare il Command
            SqliteCommand = SqliteCon.CreateCommand

            'TIMESTAMP Management
            Dim MyDateTime As DateTime = DateTime.UtcNow
            ' UTC time as millisecond-precision text in SQLite's date/time layout; this is what
            ' the ID_TIMESTAMP column receives.
            Dim ID_TIMESTAMP As String = MyDateTime.ToString("yyyy-MM-dd HH:mm:ss.fff")      '<- UTC DateTIME in SQLITE Format
            ' The same instant in the current culture's default format. This form goes into
            ' Rec_Timestamp for the next comparison.
            Dim VIEW_TIMESTAMP As String = MyDateTime.ToString                              '<- UTC DateTIME in VIEW Format

            ' The target column is the DataField of the current grid column and the row is chosen
            ' by Rec_ID. The edited value is passed as the @CellValue parameter rather than
            ' written into the SQL text.
            Dim SqliteCommandText As String = "UPDATE " & CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @CellValue, ID_TIMESTAMP = '" & ID_TIMESTAMP & "' WHERE ID = " & Rec_ID.Text & ";"
            SqliteCommand.CommandText = SqliteCommandText
            ' Columns(...).Text is the text currently in the edited cell.
            SqliteCommand.Parameters.AddWithValue("@CellValue", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)

            SqliteCommand.ExecuteNonQuery()    'Only for UPDATE

            'TIMESTAMP Management
            Rec_Timestamp.Text = VIEW_TIMESTAMP

            '8. Chiudo la Connessione
            If IsNothing(SqliteCon) Then
            Else
                SqliteCon.Close()
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            ' On any error the move is cancelled, so the user stays on the edited cell.
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
            ' The connection is disposed on every path, including the early exits and the
            ' concurrency cancel.
            If SqliteCon IsNot Nothing Then SqliteCon.Dispose()

        End Try
    End Sub


End Class
End Namespace
