' Builds a PDF of the cable document from a SQLite printing database using a FlexReport layout,
' sizes C1Excel sheet columns to fit their text, and opens the output folder on request. The
' export handler loads the main report first, then runs one query per source table, each on a
' fresh connection, and binds each result to the main report or to a named subreport field. If any
' table comes back empty, a message is shown and the export stops. Once everything is bound, it
' fills the note field from a text file, renders the PDF into the Cavplus Enterprise folder under
' the user profile, and opens both the file and the folder. Errors are shown and copied to the
' clipboard together with the stack trace.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports System.Data.SQLite
Imports System.Drawing
Imports C1.C1Excel
Imports C1.Win.FlexReport
Imports C1.Win.C1Document.Export
Namespace CavplusENTERPRISE
Partial Public Class PrintCableDatabase

    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Every block follows the same steps: open CE_FilePrinting, fill a table named
    ''' Tmp_PRINT_DOCUMENT, test for rows, then bind. FR1.Load has to run in the first block,
    ''' because every later block looks up subreport fields in the loaded layout.
    ''' </summary>
    Private Sub ExportDocumentPDF_Click(sender As Object, e As EventArgs) Handles ExportDocumentPDF.Click
        ' Declared outside the Try so that Finally can dispose whichever connection is current,
        ' including after an early Exit Sub.
        Dim SqlConnDocument As SQLiteConnection = Nothing
        Try
            Dim FR1 As New C1.Win.FlexReport.C1FlexReport
            SqlConnDocument = New SQLiteConnection
            SqlConnDocument.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            SqlConnDocument.Open()
            Dim Sql As String
            Sql = "SELECT * FROM TABLE_CABLE_DOCUMENT"
            Dim DsDocument As New DataSet
            Dim DaDocument As New SQLiteDataAdapter(Sql, SqlConnDocument)
            Dim cb2 = New SQLiteCommandBuilder(DaDocument)
            DaDocument.Fill(DsDocument, "Tmp_PRINT_DOCUMENT")
            ' j is the index of the last row, so 3 rows gives 2 and an empty table gives -1.
            Dim j As Integer = DsDocument.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1
            If j <> -1 Then
                ' The layout file name ends with the PRJ_CurrentFrameworkLanguage setting, and the
                ' report loaded from it is the one named TABLE_CABLE Report.
                FR1.Load(My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\CEnterprise_Report_TC_" & My.Settings.PRJ_CurrentFrameworkLanguage & ".flxr", "TABLE_CABLE Report")
                FR1.DataSource.Recordset = DsDocument.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Table of cable data) ... ", vbExclamation + vbOKOnly, "Cavplus Info")
                Exit Sub
            End If
            SqlConnDocument.Close()
            SqlConnDocument.Dispose()
            SqlConnDocument = New SQLiteConnection
            SqlConnDocument.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            SqlConnDocument.Open()
            Sql = "SELECT * FROM HEADING_TABLE_CABLE"
            ' A new DataSet is needed here, because filling the old one under the same table name
            ' would add rows to the table already bound to the main report.
            DsDocument = New DataSet
            DaDocument = New SQLiteDataAdapter(Sql, SqlConnDocument)
            cb2 = New SQLiteCommandBuilder(DaDocument)
            DaDocument.Fill(DsDocument, "Tmp_PRINT_DOCUMENT")
            j = DsDocument.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1
            If j <> -1 Then
                ' Field100 receives every heading row.
                Dim s1 As SubreportField = DirectCast(FR1.Fields("Field100"), SubreportField)
                s1.Subreport.DataSource.Recordset = DsDocument.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Table of cable Heading data) ... ", vbExclamation + vbOKOnly, "Cavplus Info")
                Exit Sub
            End If
            SqlConnDocument.Close()
            SqlConnDocument.Dispose()
            SqlConnDocument = New SQLiteConnection
            SqlConnDocument.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            SqlConnDocument.Open()
            ' Only the heading row with the highest ID is fetched, and that single row feeds both
            ' the page-one subreport (Field101) and the footer subreport (Field102).
            Sql = "SELECT * FROM HEADING_TABLE_CABLE ORDER BY ID DESC LIMIT 1"
            DsDocument = New DataSet
            DaDocument = New SQLiteDataAdapter(Sql, SqlConnDocument)
            cb2 = New SQLiteCommandBuilder(DaDocument)
            DaDocument.Fill(DsDocument, "Tmp_PRINT_DOCUMENT")
            j = DsDocument.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1
            If j <> -1 Then
                Dim s1 As SubreportField = DirectCast(FR1.Fields("Field101"), SubreportField)
                s1.Subreport.DataSource.Recordset = DsDocument.Tables("Tmp_PRINT_DOCUMENT")
                ' CE_Logo decides which logo is shown. Any value other than LogoDC or LogoDA
                ' leaves the visibility as set in the layout.
                If CE_Logo = "LogoDC" Then
                    s1.Subreport.Fields("LogoDA_Pag1").Visible = False
                    s1.Subreport.Fields("LogoDC_Pag1").Visible = True
                ElseIf CE_Logo = "LogoDA" Then
                    s1.Subreport.Fields("LogoDC_Pag1").Visible = False
                    s1.Subreport.Fields("LogoDA_Pag1").Visible = True
                End If
                Dim s2 As SubreportField = DirectCast(FR1.Fields("Field102"), SubreportField)
                s2.Subreport.DataSource.Recordset = DsDocument.Tables("Tmp_PRINT_DOCUMENT")
                If CE_Logo = "LogoDC" Then
                    s2.Subreport.Fields("LogoDA_Footer").Visible = False
                    s2.Subreport.Fields("LogoDC_Footer").Visible = True
                ElseIf CE_Logo = "LogoDA" Then
                    s2.Subreport.Fields("LogoDC_Footer").Visible = False
                    s2.Subreport.Fields("LogoDA_Footer").Visible = True
                End If
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Table of cable Heading data) ... ", vbExclamation + vbOKOnly, "Cavplus Info")
                Exit Sub
            End If
            SqlConnDocument.Close()
            SqlConnDocument.Dispose()
            SqlConnDocument = New SQLiteConnection
            SqlConnDocument.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            SqlConnDocument.Open()
            Sql = "SELECT * FROM HEADING_REFERENCE_DRAWINGS"
            DsDocument = New DataSet
            DaDocument = New SQLiteDataAdapter(Sql, SqlConnDocument)
            cb2 = New SQLiteCommandBuilder(DaDocument)
            DaDocument.Fill(DsDocument, "Tmp_PRINT_DOCUMENT")
            j = DsDocument.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1
            If j <> -1 Then
                ' Reference drawing rows are bound to the Field200 subreport.
                Dim s2 As SubreportField = DirectCast(FR1.Fields("Field200"), SubreportField)
                s2.Subreport.DataSource.Recordset = DsDocument.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Reference drawings data) ... ", vbExclamation + vbOKOnly, "Cavplus Info")
                Exit Sub
            End If
            SqlConnDocument.Close()
            SqlConnDocument.Dispose()
            SqlConnDocument = New SQLiteConnection
            SqlConnDocument.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            SqlConnDocument.Open()
            ' Chapter rows are bound to the Field300 subreport.
            Sql = "SELECT * FROM CHAPTER_TABLE_CABLE"
            DsDocument = New DataSet
            DaDocument = New SQLiteDataAdapter(Sql, SqlConnDocument)
            cb2 = New SQLiteCommandBuilder(DaDocument)
            DaDocument.Fill(DsDocument, "Tmp_PRINT_DOCUMENT")
            j = DsDocument.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1
            If j <> -1 Then
                Dim s2 As SubreportField = DirectCast(FR1.Fields("Field300"), SubreportField)
                s2.Subreport.DataSource.Recordset = DsDocument.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Chapter data) ... ", vbExclamation + vbOKOnly, "Cavplus Info")
                Exit Sub
            End If
            SqlConnDocument.Close()
            SqlConnDocument.Dispose()
            ' The RTF note field takes the whole text of the file named by CE_NoteType. If that
            ' file cannot be read, the exception goes to the Catch and no PDF is written.
            Dim tbf As RtfField = DirectCast(FR1.Fields("FieldNOTE"), RtfField)
            Dim NoteText As String = File.ReadAllText(CE_NoteType)
            tbf.Text = NoteText
            ' With ShowOptions off, the PDF is rendered without any export dialog.
            Dim flt As New PdfFilter
            flt.ShowOptions = False
            ' The name joins the profile folder plus \Cavplus Enterprise\, with backslashes turned
            ' into forward slashes, and the database file name without its extension. For example,
            ' CE_FilePrinting D:\x\Job12.db gives .../Cavplus Enterprise/Job12.pdf.
            flt.FileName = Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/") & Path.GetFileNameWithoutExtension(CE_FilePrinting) & ".pdf"
            FR1.RenderToFilter(flt)
            ' The PDF opens in the shell's associated viewer, and then the containing folder is
            ' opened.
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/") & Path.GetFileNameWithoutExtension(CE_FilePrinting) & ".pdf")
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/"))
        Catch ex As Exception
            ' The message box shows only the message, while the clipboard receives the message and
            ' the stack trace.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace:  " & vbCrLf & ex.StackTrace)
        Finally
            ' Only the connection assigned last is still held here. The earlier ones were already
            ' disposed before being replaced.
            If SqlConnDocument IsNot Nothing Then SqlConnDocument.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' For each column, the displayed text of every non-empty cell is measured in that cell's font,
    ''' and the widest result becomes the column width. The screen graphics from
    ''' Graphics.FromHwnd(IntPtr.Zero) serve only as the measuring context.
    ''' </summary>
    Private Sub ExportDocumentAutoSizeColumns(ByVal sheet As XLSheet)
        Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Dim c As Integer
            For c = 0 To sheet.Columns.Count - 1
                ' -1 means no non-empty cell has been seen yet, so a column with no values keeps
                ' its existing width.
                Dim width As Integer = -1
                Dim r As Integer
                For r = 0 To sheet.Rows.Count - 1
                    Dim val As Object = sheet(r, c).Value
                    If val IsNot Nothing Then
                        Dim text As String = val.ToString()
                        Dim style As XLStyle = sheet(r, c).Style
                        ' When the cell has an Excel number format and the value is IFormattable,
                        ' the text is re-rendered with the matching .NET format, so a formatted
                        ' number is measured as it is displayed rather than as its raw ToString.
                        If style IsNot Nothing AndAlso (style.Format.Length > 0) Then
                            Dim fval As System.IFormattable = TryCast(val, System.IFormattable)
                            If fval IsNot Nothing Then
                                Dim format As String = XLStyle.FormatXLToDotNet(style.Format)
                                text = fval.ToString(format, System.Globalization.CultureInfo.CurrentCulture)
                            End If
                        End If
                        ' The book's default font is used when the cell style has no font of its
                        ' own.
                        Dim font As Font = C1XLBook1.DefaultFont
                        If (style IsNot Nothing) AndAlso (style.Font IsNot Nothing) Then font = style.Font
                        ' The XX suffix adds roughly two characters of padding, and Ceiling rounds
                        ' fractional pixels up so the text is not clipped.
                        Dim sz As Size = Size.Ceiling(g.MeasureString(text & "XX", font))
                        If sz.Width > width Then width = sz.Width
                    End If
                    ' The width is set after each row, using the running maximum, so the value
                    ' left after the last row is the widest cell in the column.
                    ' C1XLBook.PixelsToTwips converts pixels into the twips the sheet expects.
                    If width > -1 Then
                        'for some reason column sizes get a bit big when using AutoFitWidth,
                        'so we're setting explicit width values instead:
                        sheet.Columns(c).Width = C1XLBook.PixelsToTwips(width)
                    End If
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Copies the User_MYDOCUMENT_FOLDER setting to the clipboard, then opens the Cavplus
    ''' Enterprise folder under the user profile, the same folder the PDF export writes to.
    ''' </summary>
    Private Sub OpenFolder_Click(sender As Object, e As EventArgs) Handles OpenFolder.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The clipboard is cleared before SetText, the same way the error handlers do it.
            Clipboard.Clear()
            Clipboard.SetText(My.Settings.User_MYDOCUMENT_FOLDER)
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/"))
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Finally restores the cursor even when Process.Start throws, because the reset inside
            ' the Try is then skipped.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
End Namespace
