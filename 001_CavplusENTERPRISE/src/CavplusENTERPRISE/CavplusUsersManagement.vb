Imports C1.Win.C1TrueDBGrid
Imports C1.Win.Ribbon
Imports System.Data.SQLite
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace CavplusENTERPRISE
''' <summary>
''' Form that lists and edits the USERS table of a SQLite database through a C1TrueDBGrid bound to
''' BindingSource1. Reads go through Load_DataBASE, which refills a fresh DataSet from a query text.
''' Writes bypass the adapter and run their own UPDATE, INSERT or DELETE commands from grid events
''' and buttons. Before an existing cell is written, its shown ID_TIMESTAMP is compared with the
''' stored one. Several actions end by rerunning the last query so the grid matches the database
''' again.
''' </summary>
Public Class CavplusUsersManagement


    ''' <summary>
    ''' Table name spliced into every SELECT, UPDATE, INSERT and DELETE text built in this form;
    ''' each loading path sets it to "USERS" before querying.
    ''' </summary>
    Private CE_TableName As String = Nothing
    ''' <summary>
    ''' Set by OnAddNew and cleared after a successful INSERT in BeforeUpdate. While it is True,
    ''' BeforeRowColChange skips the timestamp check and the per-cell UPDATE, BeforeUpdate inserts
    ''' instead of discarding, and Aggiorna_Dati_Griglia does not reload.
    ''' </summary>
    Private CE_VerifyNewRow As Boolean = False
    ''' <summary>
    ''' SQL text of the latest Load_DataBASE call. It is rerun after row commits, encryption,
    ''' decryption and empty timestamps, so the grid keeps the same filter and order after a
    ''' refresh.
    ''' </summary>
    Private CE_LastQuery As String = Nothing
    ''' <summary>
    ''' Index of the top visible grid row, saved before a reload and put back afterwards so a
    ''' refresh does not scroll the grid to the start.
    ''' </summary>
    Private CE_CheckFirstRow As Integer = 0
    Private CE_ReloadData As Boolean = False
    Private CE_CheckTimestamp As Date = Nothing
    ''' <summary>
    ''' Form width and height, recorded once in the Load handler.
    ''' </summary>
    Private CE_DimW As Integer = 0
    Private CE_DimH As Integer = 0
    ''' <summary>
    ''' Connection string for every SQLite connection this form opens; it and the file path and name
    ''' below are set only by the constructor.
    ''' </summary>
    Private CE_dbUsers_StrConn As String = Nothing
    Private CE_dbUsers_FilePathName As String = Nothing
    Private CE_dbUsers_FileName As String = Nothing

    'Connessione sqlite
    Private CESqlite_Connection As SQLiteConnection
    ''' <summary>
    ''' The data set, adapter and command builder are replaced on every Load_DataBASE call; the grid
    ''' sees the current data set only through BindingSource1.
    ''' </summary>
    Private CESqlite_Dataset As DataSet
    Private CESqlite_DataAdapter As SQLiteDataAdapter
    Private CESqlite_CommandBuilder As SQLiteCommandBuilder
    Private CESqlite_BindigSource As BindingSource = New BindingSource


    ''' <summary>
    ''' Only stores the connection string, database path and file name; no connection is opened
    ''' until the Load event runs a query.
    ''' </summary>
    Public Sub New(dbUsers_StrConn As String, dbUsers_FilePathName As String, dbUsers_FileName As String)

        ' questa chiamata è richiesta da Progettazione Windows Form.
        InitializeComponent()
        CE_dbUsers_StrConn = dbUsers_StrConn
        CE_dbUsers_FilePathName = dbUsers_FilePathName
        CE_dbUsers_FileName = dbUsers_FileName

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata InitializeComponent().

    End Sub

    ''' <summary>
    ''' Sets up the grid and loads the whole USERS table, in a fixed order: layout, data, record
    ''' bindings, readouts, then the user's permissions.
    ''' </summary>
    Private Sub CavplusUsersManagement_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim DimW As Integer = Me.Size.Width
            Dim DimH As Integer = Me.Size.Height
            CE_DimW = DimW
            CE_DimH = DimH
            C1TrueDBGrid1.DataSource = BindingSource1

            ' Restores the column layout that FormClosed saves to the same file. If that file
            ' cannot be read, the exception jumps to the catch, so the query, the text-box
            ' bindings and the permission settings below are all skipped.
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_CavplusUsersManagement.xml")

            Dim CE_QRYString As String = "SELECT * FROM USERS; "
            CE_TableName = "USERS"

            Load_DataBASE(CE_QRYString, CE_TableName)
            ' Rec_ID and Rec_Timestamp are bound once, after the first load. Load_DataBASE keeps
            ' the same BindingSource1 and changes only its DataSource and DataMember, so these
            ' bindings survive every later reload and always show the ID and ID_TIMESTAMP of the
            ' grid's current record.
            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")
            Aggiorna_Dati_Griglia()
            ' Permissions are applied last, so they override the grid flags as they stand after
            ' the first load.
            Settings_USER()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub CavplusUsersManagement_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' An active cell edit is thrown away rather than written: ResetText undoes it and
            ' EditActive is turned off before the grid moves to its first row.
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()

            For i As Integer = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
                If System.Windows.Forms.Application.OpenForms(i).Name.ToString = "CavplusE" Then
                End If
            Next i

            ' Filter texts are emptied before the layout is saved, so the next opening of the form
            ' starts unfiltered.
            For col As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                C1TrueDBGrid1.Columns(col).FilterText = ""
            Next col

            ' Same file the Load handler reads, so column widths and order carry over between
            ' sessions.
            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_CavplusUsersManagement.xml")
            Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Discards any open cell edit and goes to the first row before closing; the layout is then
    ''' saved by the FormClosed handler.
    ''' </summary>
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Try
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()
            ' Lets the grid process the discarded edit and the row move before the form starts
            ' closing.
            Application.DoEvents()
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Applies the current user's rights from My.Settings. Non-admins lose the split container, and
    ''' viewers get a read-only grid with the add and delete commands disabled; every other user
    ''' gets add, delete and update on the grid.
    ''' </summary>
    Private Sub Settings_USER()

        Try
            If My.Settings.User_ADMIN = False Then
                C1SplitContainer1.Visible = False
            End If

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
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the complete USERS table. This also replaces CE_LastQuery, so later refreshes stop
    ''' applying any earlier search.
    ''' </summary>
    Private Sub ViewAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim CE_QRYString As String = "SELECT * FROM USERS; "
            CE_TableName = "USERS"
            Load_DataBASE(CE_QRYString, CE_TableName)
            Aggiorna_Dati_Griglia()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Switches every column between plain filter boxes and multi-select dropdown filters, with a
    ''' different filter escape string for each mode.
    ''' </summary>
    Private Sub ColumnFilterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ColumnFilterToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            Dim indcol As Integer = C1TrueDBGrid1.Columns.Count - 1
            Dim ir As Integer = 0
            ' The menu check mark holds the current mode: checked means dropdown filters are on,
            ' so clicking turns them off and clears the mark, and the other way round.
            If (ColumnFilterToolStripMenuItem.Checked = True) Then
                While (ir <= indcol)
                    C1TrueDBGrid1.Columns(ir).FilterDropdown = False
                    C1TrueDBGrid1.Columns(ir).FilterMultiSelect = False
                    C1TrueDBGrid1.Columns(ir).FilterEscape = "|%"
                    ir = ir + 1
                End While
                ColumnFilterToolStripMenuItem.Checked = False
            Else
                While (ir <= indcol)
                    C1TrueDBGrid1.Columns(ir).FilterDropdown = True
                    C1TrueDBGrid1.Columns(ir).FilterMultiSelect = True
                    C1TrueDBGrid1.Columns(ir).FilterEscape = "*%"
                    ir = ir + 1
                End While
                ColumnFilterToolStripMenuItem.Checked = True
            End If
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Turns horizontal splitting of the grid on or off, with the menu check mark kept equal to
    ''' AllowHorizontalSplit.
    ''' </summary>
    Private Sub SplitGridToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SplitGridToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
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
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ExportDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripMenuItem.Click
        Try
            ' Hands the export over to the grid's own ExportTo, which works on the grid's current
            ' contents.
            C1TrueDBGrid1.ExportTo()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' RibbonButton1 shows the current cell's value, set by Aggiorna_Dati_Griglia; clicking it
    ''' copies that text to the clipboard.
    ''' </summary>
    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click
        Try
            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Writes the rows held by BindingSource1 to a landscape A4 PDF with the grid's column captions
    ''' as headers, breaking onto new pages as needed, then opens the file.
    ''' </summary>
    Private Sub ExportPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportPDFToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The PDF goes into the project database folder, named after the project database with
            ' its extension replaced; for example a project named Plant.db in folder D:\Prj gives
            ' D:\Prj\Plant.pdf.
            Dim nomeFile As String = My.Settings.CavplusE_PrjDB_Path & "\" & System.IO.Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & ".pdf"

            Dim pagina As Integer = 1
            ' Create a new PDF document
            Dim document As New PdfDocument
            document.Info.Title = "Cavplus Enterprise - " & String.Format("Version {0}", My.Application.Info.Version.ToString()) & " - www.solvanex.com"
            ' Printing and form filling are allowed, while annotation, page assembly, content
            ' extraction and modification are denied.
            document.SecuritySettings.PermitAnnotations = False
            document.SecuritySettings.PermitAssembleDocument = False
            document.SecuritySettings.PermitExtractContent = False
            document.SecuritySettings.PermitFormsFill = True
            document.SecuritySettings.PermitFullQualityPrint = True
            document.SecuritySettings.PermitModifyDocument = False
            document.SecuritySettings.PermitPrint = True

            ' Create an empty page
            Dim pagecorrente As PdfPage = document.AddPage()
            ' Every page, including those added during the row loop, is set to A4 landscape.
            pagecorrente.Size = PageSize.A4
            pagecorrente.Orientation = PageOrientation.Landscape


            ' Get an XGraphics object for drawing
            Dim gfx As XGraphics = XGraphics.FromPdfPage(pagecorrente)

            ' Fonts
            Dim FontRiepTitlet As System.Drawing.Font = Nothing
            Dim FontRiepNormal As System.Drawing.Font = Nothing
            Dim FontRiepClassSel As System.Drawing.Font = Nothing
            Dim FontRiepValue As System.Drawing.Font = Nothing
            Dim FontRiepWarning As System.Drawing.Font = Nothing

            'Phuture collor
            Dim PenRiep As System.Drawing.Pen = New System.Drawing.Pen(Color.Yellow, 1)
            Dim PenClassSel As System.Drawing.Pen = New System.Drawing.Pen(Color.Blue, 2)
            Dim PenGray As System.Drawing.Pen = New System.Drawing.Pen(Color.Blue, 1)

            'Cavalnet collor
            Dim PenRed As XPen = New XPen(XColor.FromArgb(255, 0, 0), 1)
            Dim PenGreen As XPen = New XPen(XColor.FromArgb(Color.Green.ToArgb()), 1)
            Dim PenBlack As XPen = New XPen(XColor.FromArgb(0, 0, 0), 1)

            Dim CavalnetFontNormalTitlet As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
            Dim CavalnetFontNormalTitletBold As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Bold)
            Dim CavalnetFontNormal As XFont = New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
            Dim CavalnetFontNormalB As XFont = New XFont("Arial", 8, XFontStyleEx.Regular)
            Dim CavalnetFontNormalBold As XFont = New XFont("Arial", 8, XFontStyleEx.Bold)

            Dim CavalnetFontB10 As XFont = New XFont("Arial", 9, XFontStyleEx.Regular)
            Dim CavalnetFontB10Bold As XFont = New XFont("Arial", 9, XFontStyleEx.Bold)
            Dim CavalnetFont10 As XFont = New XFont("Arial", 10, XFontStyleEx.Regular)
            Dim CavalnetFont10BOLD As XFont = New XFont("Arial", 10, XFontStyleEx.Bold)
            Dim CavalnetFont12BOLD As XFont = New XFont("Arial", 12, XFontStyleEx.Bold)
            Dim CavalnetFont14Bold As XFont = New XFont("Arial", 14, XFontStyleEx.Bold)

            Dim CavalnetFont20Bold As XFont = New XFont("Arial", 20, XFontStyleEx.Bold)
            Dim CavalnetFont20BI As XFont = New XFont("Arial", 20, XFontStyleEx.BoldItalic)
            Dim CavalnetFont30Bold As XFont = New XFont("Arial", 30, XFontStyleEx.Bold)
            Dim DeviceFontDrawTextBold As XFont = New XFont("Arial", 40, XFontStyleEx.Bold)

            Dim datetimeCurrent As Date = System.DateTime.Now

            ' Footer and large light-gray background text are drawn before anything else, so the
            ' header and row text are painted over them.
            gfx.DrawString("©" & " " & datetimeCurrent.Year.ToString & " - SOLVANEX & C. Officine Meccaniche S.p.A.", CavalnetFontNormalBold, XBrushes.Black, 30, pagecorrente.Height.Point - 25, XStringFormats.Default)
            gfx.DrawString("SOLVANEX & C. S.p.A.", DeviceFontDrawTextBold, XBrushes.LightGray, 220, 300, XStringFormats.Default)

            ' Title from the project name in upper case, page number at the top right, and a rule
            ' at y=60 running to 30 points from the right edge.
            gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", CavalnetFont10BOLD, XBrushes.Black, 30, 50, XStringFormats.Default)
            gfx.DrawString("Page: " & pagina.ToString, CavalnetFontNormalB, XBrushes.Black, 750, 50, XStringFormats.Default)
            gfx.DrawLine(PenBlack, 30, 60, pagecorrente.Width.Point - 30, 60)

            'Legger intestazioni e disegno linee
            Dim xx As Integer = 30
            Dim yy As Integer = 80

            For xc As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                gfx.DrawString(C1TrueDBGrid1.Columns(xc).Caption.ToString, CavalnetFontNormalTitletBold, XBrushes.Black, xx, yy, XStringFormats.Default)
                ' The column step is 700 points divided by one less than the column count, never
                ' by less than 1, and the sum is stored back as an Integer. For example, 8 columns
                ' give a step of 100, so headers start at x=30, 130, and so on up to 730.
                xx = xx + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
            Next

            Dim ColorY As Integer = 0 Mod 3
            Dim BrushY As XBrush

            ' The first data row is drawn 10 points under the headers, at y=90, in black.
            yy = yy + 10
            BrushY = XBrushes.Black

            ' With no rows the loop is skipped, and the PDF holds one page with headers only.
            If Not BindingSource1.Count - 1 = -1 Then
                ' Rows are walked by moving BindingSource1, which the grid follows, so
                ' Columns(xc).Value reads the current record. When the loop ends, the current
                ' record is left on the last row.
                BindingSource1.MoveFirst()
                For yi As Integer = 0 To BindingSource1.Count - 1
                    xx = 30
                    For xc As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                        gfx.DrawString(C1TrueDBGrid1.Columns(xc).Value.ToString, CavalnetFontNormalTitlet, BrushY, xx, yy, XStringFormats.Default)
                        xx = xx + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                    Next

                    ' The brush set here colours the next row: row 0 is black, rows 1, 3, 5 and so
                    ' on are magenta, and rows 2, 4 and so on are black.
                    If ((yi Mod 2) = 0) Then
                        BrushY = XBrushes.Magenta
                    Else
                        BrushY = XBrushes.Black
                    End If
                    yy = yy + 10

                    ' A new page starts once the next line would fall within 40 points of the
                    ' bottom edge. For example, on a page 595 points tall the limit is 555, so the
                    ' last row drawn on a page sits at y=550 and the first page holds 47 rows.
                    If yy > pagecorrente.Height.Point - 40 Then
                        pagina = pagina + 1
                        pagecorrente = document.AddPage()
                        pagecorrente.Size = PageSize.A4
                        pagecorrente.Orientation = PageOrientation.Landscape
                        ' Drawing moves to the new page, and the footer, background text, title,
                        ' page number, rule and headers are repeated exactly as on page one. Rows
                        ' continue at y=90.
                        gfx = XGraphics.FromPdfPage(pagecorrente)

                        gfx.DrawString("©" & " " & datetimeCurrent.Year.ToString & " - SOLVANEX & C. Officine Meccaniche S.p.A.", CavalnetFontNormalBold, XBrushes.Black, 30, pagecorrente.Height.Point - 25, XStringFormats.Default)
                        gfx.DrawString("SOLVANEX & C. S.p.A.", DeviceFontDrawTextBold, XBrushes.LightGray, 220, 300, XStringFormats.Default)

                        gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", CavalnetFont10BOLD, XBrushes.Black, 30, 50, XStringFormats.Default)
                        gfx.DrawString("Page: " & pagina.ToString, CavalnetFontNormalB, XBrushes.Black, 750, 50, XStringFormats.Default)
                        gfx.DrawLine(PenBlack, 30, 60, pagecorrente.Width.Point - 30, 60)

                        'Legger intestazioni e disegno linee
                        xx = 30
                        yy = 80
                        For xc As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                            gfx.DrawString(C1TrueDBGrid1.Columns(xc).Caption.ToString, CavalnetFontNormalTitletBold, XBrushes.Black, xx, yy, XStringFormats.Default)
                            xx = xx + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                        Next

                        yy = yy + 10
                    End If
                    BindingSource1.MoveNext()

                Next
            End If

            ' Saves the PDF, then opens it with the application the system associates with .pdf
            ' files.
            document.Save(nomeFile)


            Process.Start(nomeFile)

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles QueryComboBox.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Copies the query text to the clipboard; the clipboard is cleared even when the box is empty.
    ''' </summary>
    Private Sub QueryComboBox_Click(sender As Object, e As EventArgs) Handles QueryComboBox.Click
        Try
            Clipboard.Clear()
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs whatever SQL is typed in the query box. The result is always stored as table "USERS"
    ''' and becomes CE_LastQuery, so later refreshes repeat it.
    ''' </summary>
    Private Sub QueryButton_Click(sender As Object, e As EventArgs) Handles QueryButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim CE_QRYString As String = QueryComboBox.Text
            CE_TableName = "USERS"
            Load_DataBASE(CE_QRYString, CE_TableName)
            Aggiorna_Dati_Griglia()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Adds the clipboard text to the query list and selects it, which puts it in the box ready for
    ''' QueryButton. A text already in the list is added again.
    ''' </summary>
    Private Sub NewQueryButton_Click(sender As Object, e As EventArgs) Handles NewQueryButton.Click
        Try
            QueryComboBox.Items.Add(Clipboard.GetText())
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs a query on a fresh connection into a new DataSet table named CE_Sub_TableName and binds
    ''' the grid to it. Every reload in the form goes through here.
    ''' </summary>
    Public Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)
        Try
            ' The query is stored and shown before it runs, so a query that fails still becomes
            ' CE_LastQuery and is repeated by later refreshes.
            CE_LastQuery = CE_Sub_QRYString
            QueryComboBox.Text = CE_LastQuery.ToString
            Dim SqliteConnect As SQLite.SQLiteConnection = New SQLite.SQLiteConnection()

            SqliteConnect.ConnectionString = CE_dbUsers_StrConn
            SqliteConnect.Open()

            Dim sql As String = CE_Sub_QRYString
            ' A new DataSet on each call, so no rows from the previous query remain in the grid.
            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(sql, SqliteConnect)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)

            ' Only the source and member of BindingSource1 change, never the object itself, so the
            ' Rec_ID and Rec_Timestamp bindings made in the Load handler stay attached.
            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName
            C1TrueDBGrid1.DataSource = BindingSource1
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)

            ' The grid works on the filled, disconnected copy; the connection is needed only
            ' during Fill.
            SqliteConnect.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        ' Marks that the row being edited is new, so the next commit inserts it instead of
        ' updating existing data.
        CE_VerifyNewRow = True
    End Sub

    ''' <summary>
    ''' Runs when the user leaves a cell or row. For an existing record, this is where the edited
    ''' cell is written to the database, one column per call, guarded by the timestamp check.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        Try
            ' Nothing is written unless a cell edit is active; new rows are left to the INSERT in
            ' BeforeUpdate.
            If Not C1TrueDBGrid1.EditActive Then Exit Sub
            If CE_VerifyNewRow Then Exit Sub

            ' Concurrency check: the ID_TIMESTAMP shown for this record must equal the one now
            ' stored under the same ID, otherwise the move is cancelled and the user must reload.
            ' If the record no longer exists, CheckTimeStamp returns Nothing, the ToString call
            ' throws, and the catch cancels the move as well.
            If Not Rec_Timestamp.Text.ToString = CheckTimeStamp("SELECT * FROM " & CE_TableName & " WHERE ID = @id", Rec_ID.Text).ToString Then
                MsgBox("Concurrency Management error ..." & vbNewLine & "Reload data !", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
                e.Cancel = True

                Exit Sub
            End If

            ' Scroll position saved here so AfterUpdate can restore it after its reload.
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow

            Dim conn As New SQLiteConnection(CE_dbUsers_StrConn)

            conn.Open()

            Dim command As SQLiteCommand
            command = conn.CreateCommand()

            ' The new stamp is taken in UTC and stored as text with milliseconds, written in the
            ' same UPDATE as the value so the two always change together.
            Dim timestampUTC As Date = DateTime.UtcNow
            Dim timestampformattedIsoString As String = timestampUTC.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim timestampNOFormatted As String = timestampUTC.ToString()

            ' Only the current column, named by its DataField, is updated together with
            ' ID_TIMESTAMP. The value and the ID go in as parameters, while the table and column
            ' names are part of the command text.
            Dim text = "UPDATE " & CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @value, ID_TIMESTAMP = @timestamp" & " WHERE ID = @id;"
            command.CommandText = text
            command.Parameters.AddWithValue("@value", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            command.Parameters.AddWithValue("@timestamp", timestampformattedIsoString)
            command.Parameters.AddWithValue("@id", Rec_ID.Text)

            command.ExecuteNonQuery()

            ' Rec_Timestamp receives the new stamp in the current culture's default date format,
            ' not the millisecond pattern that was stored.
            Rec_Timestamp.Text = timestampNOFormatted

            If Not IsNothing(conn) Then
                conn.Close()
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            ' Cancelling keeps the user on the cell whose write failed.
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Fires when the grid commits a row. Existing records were already written cell by cell, so
    ''' their grid-side changes are normally dropped by clearing DataChanged; they are kept only
    ''' when the current row is the split's last row and new rows are allowed. A row flagged as new
    ''' becomes an INSERT.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        Try
            If CE_VerifyNewRow = False Then

                If C1TrueDBGrid1.AllowAddNew = True Then

                    If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then

                        Exit Sub

                    Else
                        C1TrueDBGrid1.DataChanged = False

                        Exit Sub

                    End If

                Else
                    C1TrueDBGrid1.DataChanged = False

                    Exit Sub
                End If

            End If

            Dim conn As New SQLiteConnection(CE_dbUsers_StrConn)

            conn.Open()

            Dim command As SQLiteCommand
            command = conn.CreateCommand()

            Dim text As String = Nothing
            Dim campi As String = Nothing
            Dim valori As String = Nothing

            ' Only columns with text are inserted, so empty cells take the table's defaults. For
            ' example, with NAME at index 1 and PWD at index 2 filled and ID empty, this builds
            ' INSERT INTO USERS (NAME, PWD) VALUES (@p1, @p2);.
            For fieldi As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns(fieldi).Text.ToString) Then

                    campi = campi & C1TrueDBGrid1.Columns(fieldi).DataField.ToString & ", "
                    valori = valori & "@p" & fieldi & ", "
                    command.Parameters.AddWithValue("@p" & fieldi, C1TrueDBGrid1.Columns(fieldi).Text.ToString)

                End If
            Next

            ' The trailing ", " is cut from both lists. If every column was empty, campi is still
            ' Nothing, this call throws, and the catch cancels the update.
            campi = campi.Remove(campi.Count - 2, 2)
            valori = valori.Remove(valori.Count - 2, 2)

            text = "INSERT INTO " & CE_TableName & " (" & campi & ") VALUES (" & valori & ");"

            command.CommandText = text

            command.ExecuteNonQuery()

            If Not IsNothing(conn) Then
                conn.Close()
            End If

            ' Cleared only after the INSERT succeeds, so a failed insert keeps the row in new-row
            ' mode.
            CE_VerifyNewRow = False


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' After a committed row that is not the split's last row, reruns CE_LastQuery so values and
    ''' timestamps come back from the database. It then restores the top row saved earlier.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Try
            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                Exit Sub
            End If

            Dim CE_QRYString As String = Nothing
            CE_QRYString = CE_LastQuery
            Load_DataBASE(CE_QRYString, CE_TableName)
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_BeforeColEdit(sender As Object, e As BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        Try
            ' Records when a cell edit starts.
            CE_CheckTimestamp = DateTime.UtcNow
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        Try
            ' Toggling a checkbox column does not leave an active edit on its own. Forcing
            ' EditActive makes BeforeRowColChange, which ignores moves without an active edit,
            ' write the new checkbox value.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = PresentationEnum.CheckBox Then
                C1TrueDBGrid1.EditActive = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Public Function CheckTimeStamp(ByVal CE_Sub_QRYString As String) As Object
        Return CheckTimeStamp(CE_Sub_QRYString, Nothing)
    End Function

    ''' <summary>
    ''' Runs the query on its own connection into a throwaway table named "Tmp_" plus CE_TableName,
    ''' leaving the form's data set untouched. It returns ID_TIMESTAMP of the first row, or Nothing
    ''' when no row matches or the query fails.
    ''' </summary>
    Private Function CheckTimeStamp(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_ID As String) As Object
        Dim SqliteConnect As SQLite.SQLiteConnection = New SQLite.SQLiteConnection()
        Try

            SqliteConnect.ConnectionString = CE_dbUsers_StrConn
            SqliteConnect.Open()

            Dim sql As String = CE_Sub_QRYString

            Dim CE_Sub_TableName As String = "Tmp_" & CE_TableName

            Dim CE_Sub_Dataset As DataSet = New DataSet
            Dim CE_Sub_Command As SQLiteCommand = New SQLiteCommand(sql, SqliteConnect)
            ' The @id parameter is bound only when an ID is given, matching the WHERE ID = @id
            ' text built by BeforeRowColChange.
            If CE_Sub_ID IsNot Nothing Then
                CE_Sub_Command.Parameters.AddWithValue("@id", CE_Sub_ID)
            End If
            Dim CE_Sub_DataAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(CE_Sub_Command)
            Dim CE_Sub_CommandBuilder As SQLiteCommandBuilder = New SQLiteCommandBuilder(CE_Sub_DataAdapter)
            CE_Sub_DataAdapter.Fill(CE_Sub_Dataset, CE_Sub_TableName)

            ' Tests that at least one row came back; only the first row is read even if several
            ' match.
            If (CE_Sub_Dataset.Tables(CE_Sub_TableName).Rows.Count - 1) <> -1 Then
                Return CE_Sub_Dataset.Tables(CE_Sub_TableName).Rows(0)("ID_TIMESTAMP")
            Else
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Return Nothing
        Finally
            ' Runs on every path, including the Return statements inside the Try, so the
            ' connection is always disposed.
            SqliteConnect.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Function

    Private Sub EncryptDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EncryptDataToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            ' Passes the stored database path and file name with the key from My.Settings to
            ' Users_Management.UsersEncrypt.
            Users_Management.UsersEncrypt(CE_dbUsers_FilePathName, CE_dbUsers_FileName, My.Settings.CavplusE_CryptoKEY)

            ' Reruns the last query, so the grid shows the table as it is after the call.
            Dim CE_QRYString As String = CE_LastQuery
            CE_TableName = "USERS"
            Load_DataBASE(CE_QRYString, CE_TableName)
            Aggiorna_Dati_Griglia()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            MsgBox("DB User successfully Encrypt ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub DecryptDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DecryptDataToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            ' Mirror of the encrypt handler, calling Users_Management.UsersDecrypt with the same
            ' path, file name and key, then reloading the last query.
            Users_Management.UsersDecrypt(CE_dbUsers_FilePathName, CE_dbUsers_FileName, My.Settings.CavplusE_CryptoKEY)

            Dim CE_QRYString As String = CE_LastQuery
            CE_TableName = "USERS"
            Load_DataBASE(CE_QRYString, CE_TableName)
            Aggiorna_Dati_Griglia()
            Me.Cursor = Cursors.Default
            MsgBox("DB User successfully Decrypt ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the ribbon readouts for the current cell. When an existing record shows an empty
    ''' timestamp, it reloads the last query while keeping the scroll position. It is called after
    ''' loads, mouse clicks, navigation keys and filtered deletes.
    ''' </summary>
    Public Sub Aggiorna_Dati_Griglia()
        Try
            RibbonButton1.Text = C1TrueDBGrid1(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString

            ' Row and Col are zero-based, so the third row of the first column is shown as "Row 3"
            ' and "Col 1".
            RibbonLabel1.Text = "Row " & (C1TrueDBGrid1.Row + 1)
            RibbonLabel2.Text = "Col " & (C1TrueDBGrid1.Col + 1)

            ' Stamps the time of this refresh, as BeforeColEdit does when an edit starts.
            CE_CheckTimestamp = DateTime.UtcNow

            ' A reload happens only when all three hold: the current row is not the split's last
            ' row, no new row is being added, and the bound ID_TIMESTAMP text is empty.
            If C1TrueDBGrid1.Row <> C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                If CE_VerifyNewRow = False Then

                    If String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) Then

                        CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
                        Dim CE_QRYString As String = Nothing
                        CE_QRYString = CE_LastQuery
                        Load_DataBASE(CE_QRYString, CE_TableName)
                        C1TrueDBGrid1.FirstRow = CE_CheckFirstRow

                    End If

                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Moves one row past the last record and gives the grid focus, so the user can type a new
    ''' record there.
    ''' </summary>
    Private Sub AddNewButton_Click(sender As Object, e As EventArgs) Handles AddNewButton.Click
        Try
            C1TrueDBGrid1.MoveLast()
            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
            C1TrueDBGrid1.Select()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try
            ' The default button is No, so pressing Enter does not delete anything.
            Dim result As DialogResult = MessageBox.Show("Do you want to delete the current record ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If result = DialogResult.Yes Then

                Dim conn As New SQLiteConnection(CE_dbUsers_StrConn)

                conn.Open()

                Dim command As SQLiteCommand
                command = conn.CreateCommand()

                Dim text = "DELETE FROM " & CE_TableName & " WHERE ID = @id;"
                command.CommandText = text
                ' The record is chosen by Rec_ID, which follows the grid's current row through
                ' BindingSource1.
                command.Parameters.AddWithValue("@id", Rec_ID.Text)

                command.ExecuteNonQuery()

                If Not IsNothing(conn) Then
                    conn.Close()
                End If
                ' The row is removed from the grid locally instead of reloading, so the current
                ' filter and scroll position stay as they are.
                C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Permanently deletes, one by one, the rows currently listed in the grid's first split, after
    ''' the user confirms.
    ''' </summary>
    Private Sub DeleteFilterdDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Try
            Application.DoEvents()

            Dim result As DialogResult = MessageBox.Show("Do you want delete filterd data permanently ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            If result = DialogResult.Yes Then

                ' Each pass selects row 0, deletes that record by Rec_ID, and removes it from the
                ' grid, so the next row moves up to index 0. The loop runs Rows.Count - 1 times;
                ' for example, 4 rows in the split give 3 passes. Each pass opens and closes its
                ' own connection.
                For indi = 1 To C1TrueDBGrid1.Splits(0).Rows.Count - 1

                    C1TrueDBGrid1.Row = 0

                    Dim conn As New SQLiteConnection(CE_dbUsers_StrConn)

                    conn.Open()

                    Dim command As SQLiteCommand
                    command = conn.CreateCommand()

                    Dim text = "DELETE FROM " & CE_TableName & " WHERE ID = @id;"
                    command.CommandText = text
                    command.Parameters.AddWithValue("@id", Rec_ID.Text)

                    command.ExecuteNonQuery()

                    If Not IsNothing(conn) Then
                        conn.Close()
                    End If
                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

                Next

                ' Updates the ribbon readouts for whatever row is current after the deletes.
                Aggiorna_Dati_Griglia()
                Me.Cursor = Cursors.Default
                Application.DoEvents()
                MsgBox("Data deleted permanently ... ", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_KeyUp(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try
            ' Navigation keys only refresh the readouts; keys pressed while a cell is being edited
            ' are ignored here.
            If C1TrueDBGrid1.EditActive Then Exit Sub

            If (e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End) Then
                Aggiorna_Dati_Griglia()

            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_MouseClick(sender As Object, e As MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        Try
            ' A click can change the current cell, so the readouts are refreshed.
            Aggiorna_Dati_Griglia()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Keyboard shortcuts on the grid: F3 searches the current column, F4 searches all columns,
    ''' Shift+F1 copies the cell, and F1 pastes into it.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyDown(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try
            Dim CE_QRYString As String = Nothing
            Dim CE_QRYSearch As String = Nothing
            Dim VAL_FIELD As String = Nothing
            Dim NAME_FIELD As String = Nothing
            ' The current cell's value becomes the default answer of the search prompts, and its
            ' column's DataField becomes the search and sort column.
            VAL_FIELD = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString
            NAME_FIELD = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString
            'Misc
            Dim indcol As Integer = C1TrueDBGrid1.Col

            If e.Alt = False And e.KeyCode = Keys.F3 Then
                CE_CheckTimestamp = DateTime.UtcNow

                CE_QRYSearch = InputBox("Enter text to search for in the current field." & vbNewLine & vbNewLine & "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbNewLine & vbNewLine & "Digit a single asterisk to reorder the entire table according to the current field." & vbNewLine & vbNewLine, "Cavplus Enterprise info ...", VAL_FIELD)
                ' "*" becomes the SQL LIKE wildcard "%". For example, "ab*" in column NAME gives
                ' WHERE NAME LIKE 'ab%' ORDER BY NAME; a lone "*" gives "%", which matches every
                ' non-null value, so the table is reordered by the current field.
                CE_QRYSearch = Replace(CE_QRYSearch, "*", "%")
                ' Cancel makes InputBox return an empty string, and VB treats Nothing as an empty
                ' string in this comparison, so an empty or cancelled answer ends the handler.
                If CE_QRYSearch = Nothing Then Exit Sub
                ' Single quotes are doubled so the text stays inside the quoted literal.
                CE_QRYSearch = Replace(CE_QRYSearch, "'", "''")
                Me.Cursor = Cursors.WaitCursor

                CE_QRYString = "SELECT * FROM " & CE_TableName & " WHERE " & NAME_FIELD & " LIKE '" & CE_QRYSearch & "' ORDER BY " & NAME_FIELD & "; "
                ' Going through Load_DataBASE makes the search the new CE_LastQuery, so refreshes
                ' keep the search result.
                Load_DataBASE(CE_QRYString, CE_TableName)
            End If

            If e.Alt = False And e.KeyCode = Keys.F4 Then
                CE_CheckTimestamp = DateTime.UtcNow

                CE_QRYSearch = InputBox("Enter text to search for all in the fields of table current ." & vbNewLine & vbNewLine & "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbNewLine & vbNewLine & "Digit a single asterisk to reorder the entire table according to the current field." & vbNewLine & vbNewLine, "Cavplus Enterprise info ...", VAL_FIELD)
                CE_QRYSearch = Replace(CE_QRYSearch, "*", "%")
                If CE_QRYSearch = Nothing Then Exit Sub
                CE_QRYSearch = Replace(CE_QRYSearch, "'", "''")

                ' Every column is tested with the same pattern, joined by OR. For example, with
                ' columns ID and NAME, pattern "%x%" and NAME current, this gives WHERE ID LIKE
                ' '%x%' OR NAME LIKE '%x%' ORDER BY NAME.
                CE_QRYString = "SELECT * FROM " & CE_TableName & " WHERE "
                For indi = 0 To C1TrueDBGrid1.Columns.Count - 1
                    If indi = C1TrueDBGrid1.Columns.Count - 1 Then
                        CE_QRYString = CE_QRYString & " " & C1TrueDBGrid1.Columns(indi).DataField.ToString & " LIKE '" & CE_QRYSearch & "' "

                    Else
                        CE_QRYString = CE_QRYString & " " & C1TrueDBGrid1.Columns(indi).DataField.ToString & " LIKE '" & CE_QRYSearch & "' OR "
                    End If
                Next

                CE_QRYString = CE_QRYString & "ORDER BY " & NAME_FIELD & "; "
                Load_DataBASE(CE_QRYString, CE_TableName)
            End If

            If e.Shift = True And e.KeyCode = Keys.F1 Then
                Clipboard.Clear()
                ' A DBNull cell leaves the clipboard empty instead of copying text.
                If Not IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value) Then
                    Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If
            End If

            If e.Shift = False And e.KeyCode = Keys.F1 Then

                ' Pastes the clipboard into the current cell and marks the edit active, so
                ' BeforeRowColChange writes it to the database when the user leaves the cell.
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText()
                C1TrueDBGrid1.EditActive = True
            End If

            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
