' The form shows and edits PROJECT_DOCUMENT rows in C1TrueDBGrid1 and keeps its grid state between
' sessions. Rows come into the grid either as the whole table or from SQL text held in
' QueryComboBox; both paths set CE_TableName, call Load_DataBASE and then call
' Aggiorna_Dati_Griglia. LoadRevision reads the newest revision number of a heading table from the
' SQLite project database into My.Settings. Other handlers apply user-role limits, toggle the
' grid's filter and split modes, and export the grid through the grid's own exporter or as a paged
' landscape PDF. Every handler with a body uses the same Catch block, which shows the message and
' puts the message and stack trace on the clipboard, and a Finally block that restores the default
' cursor.
Imports C1.Win.Ribbon
Imports C1.Win.C1TrueDBGrid
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports C1.C1Excel
Imports System.Security.Permissions


Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf


Imports System.Data
Imports System.Data.SqlTypes

Imports System.Data.OleDb
Imports System.Data.SQLite

Imports System.Xml
Imports System.Security.Cryptography

Namespace CavplusENTERPRISE
Partial Public Class ProjectManagement
    Inherits C1.Win.Ribbon.C1RibbonForm


#Region "LOAD - CLOSE"
    '//---------------------------------------------------------------------------------------------
    '// Handles the FormClosed event of the ProjectManagement control.
    '//---------------------------------------------------------------------------------------------
    Private Sub ProjectManagement_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        Try

            ' Any cell edit still in progress is dropped by resetting its text and clearing
            ' EditActive, so the edit is not carried into the row move and the layout save below.
            If C1TrueDBGrid1.EditActive = True Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If

            ' The grid is moved back to its first row before its layout is written.
            C1TrueDBGrid1.MoveFirst()

            For idocx = 0 To Application.OpenForms.Count - 1
                Select Case Application.OpenForms(idocx).Name.ToString
                    Case "CavplusE"
                    Case Else

                End Select
            Next

            ' Every column's filter text is cleared before SaveLayout runs, so the filter text
            ' does not go into the saved layout.
            For i = 0 To C1TrueDBGrid1.Columns.Count - 1
                C1TrueDBGrid1.Columns(i).FilterText = ""
            Next

            ' The layout file name is fixed and is joined to the folder setting with one
            ' backslash. For example, a folder of C:\Grids gives
            ' C:\Grids\CEnterprise_Grid_ProjectManagement.xml.
            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER + "\" & "CEnterprise_Grid_ProjectManagement.xml")
            ' The form is hidden as a last step, after the layout has been saved.
            Me.Visible = False

            Exit Sub

        Catch ex As Exception

            ' This is the error pattern shared by the handlers. The message box shows only the
            ' message, while the clipboard gets the message plus the stack trace so it can be
            ' pasted.
            MsgBox(ex.Message, MsgBoxStyle.Critical, Title:="Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message) & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub

        Finally
            ' Finally runs on both the normal and the error path, so the cursor is restored even
            ' if a handler left it as WaitCursor.
            Me.Cursor = Cursors.Default
        End Try

    End Sub


#End Region


#Region "SETTINGS"
    '//---------------------------------------------------------------------------------------------
    '//EXIT BUTTON
    '//---------------------------------------------------------------------------------------------
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click

        Try


            ' This is the same edit discard as in FormClosed, done before Close so the close
            ' starts with no edit pending.
            If C1TrueDBGrid1.EditActive = True Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If

            C1TrueDBGrid1.MoveFirst()
            ' DoEvents lets the queued UI messages from the row move run before Close. Close then
            ' raises FormClosed, which saves the layout.
            Application.DoEvents()

            Me.Close()

            Exit Sub
        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, Title:="Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message) & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Role flags from My.Settings limit the form. Non-admins lose the split container and
    ''' LocalButton. Viewers get a read-only grid and have the add, delete and filtered-delete
    ''' commands disabled. The three PROJECT_LOCAL columns are locked whatever the role.
    ''' </summary>
    Private Sub Settings_USER()

        Try

            If My.Settings.User_ADMIN = False Then
                C1SplitContainer1.Visible = False

                LocalButton.Enabled = False
            Else

                LocalButton.Enabled = True
            End If

            ' When the user is not a viewer, only the grid's add, delete and update permissions
            ' are set to True here; the buttons are not touched in this branch.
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

            ' The version flag turns off both export menus, and nothing in this method turns them
            ' back on.
            If My.Settings.CavplusE_Solvanex_Version = True Then
                ExportDataToolStripMenuItem.Enabled = False
                ExportPDFToolStripMenuItem.Enabled = False
            End If


            'Abilito/Disabilito Colonne
            C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_LOCAL_LOCKED").Locked = True
            ' Together with the line above, this locks the PROJECT_LOCAL columns for every user,
            ' whether admin or not.
            C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_LOCAL_LOCKED_DATE").Locked = True
            C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_LOCAL_NOTE").Locked = True

            Exit Sub

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, Title:="Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message) & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
#End Region

    '//-----------------------------------------------------------------------------------------
    '//Load Revisione Attuale // UTILIZZATENDO ID
    '//-----------------------------------------------------------------------------------------
    Public Sub LoadRevision(HeadingTable As String)

        ' The method reads the newest revision of the named heading table, limited to rows
        ' matching the framework setting, and stores it in the matching REV_ setting. HeadingTable
        ' is used as the SQL table, as the DataSet table name and as the Select key. A name not in
        ' the Select list runs the query but stores nothing. For example, HEADING_TABLE_ROUTE rows
        ' with ID 3 rev B and ID 7 rev C set REV_Route to C.
        Dim objconnectionSQLI As New SQLiteConnection
        Try

            objconnectionSQLI.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            objconnectionSQLI.Open()

            Dim sql = "SELECT * FROM " + HeadingTable + " WHERE PROJECT_FRAMEWORK LIKE @Framework ORDER BY ID DESC; "
            Dim dscatalog As New DataSet
            Dim daCAT As New SQLiteDataAdapter(sql, objconnectionSQLI)
            ' The framework value is bound as a parameter, and a Nothing setting is bound as an
            ' empty string. A LIKE pattern with no wildcards matches only values equal to the
            ' pattern.
            daCAT.SelectCommand.Parameters.AddWithValue("@Framework", If(My.Settings.CavplusE_PrjDB_Framework, String.Empty))
            Dim cmdb As New SQLiteCommandBuilder(daCAT)

            daCAT.Fill(dscatalog, HeadingTable)

            ' Rows.Count - 1 <> -1 simply means at least one row was returned. Because of ORDER BY
            ' ID DESC, Rows(0) is the row with the highest ID.
            If dscatalog.Tables(HeadingTable).Rows.Count - 1 <> -1 Then

                Select Case HeadingTable
                    Case "HEADING_TABLE_CABLE"
                        My.Settings.REV_Cable = dscatalog.Tables(HeadingTable).Rows(0).Item("REVISION_NUMBER")


                    Case "HEADING_TABLE_INTERCONNECTION"
                        My.Settings.REV_Connection = dscatalog.Tables(HeadingTable).Rows(0).Item("REVISION_NUMBER")


                    Case "HEADING_TABLE_ROUTE"
                        My.Settings.REV_Route = dscatalog.Tables(HeadingTable).Rows(0).Item("REVISION_NUMBER")


                    Case "HEADING_TABLE_CABLE_INSTALLATION"
                        My.Settings.REV_Installation = dscatalog.Tables(HeadingTable).Rows(0).Item("REVISION_NUMBER")


                    Case "HEADING_TABLE_REEL"
                        My.Settings.REV_Reel = dscatalog.Tables(HeadingTable).Rows(0).Item("REVISION_NUMBER")


                End Select

            End If

            ' All five revision settings are checked, not only the one just queried, so any
            ' revision still empty after this call displays as "**".
            If String.IsNullOrEmpty(My.Settings.REV_Cable) Then My.Settings.REV_Cable = "**"
            If String.IsNullOrEmpty(My.Settings.REV_Connection) Then My.Settings.REV_Connection = "**"
            If String.IsNullOrEmpty(My.Settings.REV_Route) Then My.Settings.REV_Route = "**"
            If String.IsNullOrEmpty(My.Settings.REV_Installation) Then My.Settings.REV_Installation = "**"
            If String.IsNullOrEmpty(My.Settings.REV_Reel) Then My.Settings.REV_Reel = "**"

            ' The connection is closed on the normal path. Finally disposes it again, which also
            ' covers the error path where the Close call is skipped.
            objconnectionSQLI.Close()
            objconnectionSQLI.Dispose()

            Exit Sub
        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, Title:="Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message) & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub

        Finally
            objconnectionSQLI.Dispose()
            Me.Cursor = Cursors.Default
        End Try

    End Sub

#Region "BUTTON VIEW ALL"
    '//---------------------------------------------------------------------------------------------
    '//ButtonView_All_Rev
    '//---------------------------------------------------------------------------------------------
    Private Sub ViewAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllToolStripMenuItem.Click

        Try
            ' The whole PROJECT_DOCUMENT table is reloaded with no filter. CE_TableName must be
            ' set before Load_DataBASE is called, and Aggiorna_Dati_Griglia runs only after the
            ' load.
            Me.Cursor = Cursors.WaitCursor

            Dim SQL = "SELECT * FROM PROJECT_DOCUMENT; "
            ' CE_TableName is shared form state. QueryButton_Click sets it to the same value.
            CE_TableName = "PROJECT_DOCUMENT"
            Load_DataBASE(SQL, CE_TableName)

            Aggiorna_Dati_Griglia()

            Me.Cursor = Cursors.Default
            Application.DoEvents()

            Exit Sub

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, Title:="Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message) & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
#End Region

#Region "SPLIT GRID // COLUMN FILTER // EXPORT"
    '//---------------------------------------------------------------------------------------------
    '// Handles the Click event of the ColumnFilterToolStripMenuItem control.
    '//---------------------------------------------------------------------------------------------
    Private Sub ColumnFilterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ColumnFilterToolStripMenuItem.Click

        Try

            Me.Cursor = Cursors.WaitCursor

            Application.DoEvents()

            Dim N_COL As Integer
            Dim N_ROW As Integer

            ' N_ROW actually indexes columns. With 5 columns, N_COL is 4 and each loop visits
            ' indexes 0 through 4.
            N_COL = C1TrueDBGrid1.Columns.Count - 1

            N_ROW = 0
            ' The Checked state tracks the filter mode. A checked item means dropdown multi-select
            ' filters are on, so clicking it switches every column back to plain filters with the
            ' "|%" escape and unchecks the item. Clicking it while unchecked does the reverse and
            ' uses the "*%" escape.
            If ColumnFilterToolStripMenuItem.Checked = True Then
                Do While N_ROW <= N_COL
                    C1TrueDBGrid1.Columns(N_ROW).FilterDropdown = False
                    C1TrueDBGrid1.Columns(N_ROW).FilterMultiSelect = False
                    C1TrueDBGrid1.Columns(N_ROW).FilterEscape = "|%"
                    N_ROW = N_ROW + 1
                Loop
                ColumnFilterToolStripMenuItem.Checked = False

            Else
                Do While N_ROW <= N_COL
                    C1TrueDBGrid1.Columns(N_ROW).FilterDropdown = True
                    C1TrueDBGrid1.Columns(N_ROW).FilterMultiSelect = True
                    C1TrueDBGrid1.Columns(N_ROW).FilterEscape = "*%"
                    N_ROW = N_ROW + 1
                Loop
                ColumnFilterToolStripMenuItem.Checked = True
            End If

            Me.Cursor = Cursors.Default
            Application.DoEvents()

            Exit Sub
        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, Title:="Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message) & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub SplitGridToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SplitGridToolStripMenuItem.Click

        Try

            Me.Cursor = Cursors.WaitCursor

            Application.DoEvents()

            ' The item's Checked state is kept equal to AllowHorizontalSplit, so each click flips
            ' both together.
            If SplitGridToolStripMenuItem.Checked = True Then
                SplitGridToolStripMenuItem.Checked = False 'Se cliccato diventa
                C1TrueDBGrid1.AllowHorizontalSplit = False
            Else
                SplitGridToolStripMenuItem.Checked = True  'Se cliccato diventa
                C1TrueDBGrid1.AllowHorizontalSplit = True
            End If

            Me.Cursor = Cursors.Default
            Application.DoEvents()
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Title:="Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message) & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ExportDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripMenuItem.Click
        Try
            ' All export work, including choosing the format, is left to the grid's ExportTo.
            C1TrueDBGrid1.ExportTo()
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Title:="Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message) & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    '//---------------------------------------------------------------------------------------------
    '// RIBBON GROUP
    '//---------------------------------------------------------------------------------------------
    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click
        Try
            ' The button's caption text is placed on the clipboard, replacing whatever was there.
            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)
            Exit Sub
        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, Title:="Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message) & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "EXPORT PDF"
    '//---------------------------------------------------------------------------------------------
    '// PDF EXPORT // TABLE OF CABLE
    '//---------------------------------------------------------------------------------------------
    Private Sub ExportPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportPDFToolStripMenuItem.Click

        Try
            Me.Cursor = Cursors.WaitCursor

            ' The PDF goes next to the project database and takes its name. For example, path
            ' C:\Prj and name Plant.db3 give C:\Prj\Plant.pdf.
            Dim P As String = My.Settings.CavplusE_PrjDB_Path + "\" + Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) + ".pdf"
            Dim PAG As Integer = 1

            Dim document As PdfDocument = New PdfDocument
            document.Info.Title = "Cavplus Enterprise - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & " - www.solvanex.example"

            ' The permission flags allow printing and form filling, and deny annotation, assembly,
            ' content extraction and modification.
            document.SecuritySettings.PermitAnnotations = False
            document.SecuritySettings.PermitAssembleDocument = False
            document.SecuritySettings.PermitExtractContent = False
            document.SecuritySettings.PermitFormsFill = True
            document.SecuritySettings.PermitFullQualityPrint = True
            document.SecuritySettings.PermitModifyDocument = False
            document.SecuritySettings.PermitPrint = True

            Dim page As PdfPage = document.AddPage()
            page.Size = PdfSharp.PageSize.A4
            page.Orientation = PdfSharp.PageOrientation.Landscape
            Dim gfx As XGraphics = XGraphics.FromPdfPage(page)

            Dim myPen As New Pen(Color.Yellow, 1.0F)
            Dim myPen2 As New Pen(Color.Blue, 2.0F)
            Dim myPen3 As New Pen(Color.Blue, 1.0F)

            Dim pen As XPen = New XPen(XColor.FromArgb(255, 0, 0), 1)
            Dim penGREEN As XPen = New XPen(XColor.FromArgb(Color.Green.ToArgb()), 1)
            Dim penGRAY1 As XPen = New XPen(XColor.FromArgb(0, 0, 0), 1)

            Dim font7 As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
            Dim font7B As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Bold)
            Dim font8 As XFont = New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
            Dim font82 As XFont = New XFont("Arial", 8, XFontStyleEx.Regular)
            Dim font8BIO As XFont = New XFont("Arial", 8, XFontStyleEx.Bold)
            Dim font9 As XFont = New XFont("Arial", 9, XFontStyleEx.Regular)
            Dim fontBIO9 As XFont = New XFont("Arial", 9, XFontStyleEx.Bold)
            Dim font10 As XFont = New XFont("Arial", 10, XFontStyleEx.Regular)
            Dim fontBIO10 As XFont = New XFont("Arial", 10, XFontStyleEx.Bold)
            Dim fontBIO12 As XFont = New XFont("Arial", 12, XFontStyleEx.Bold)
            Dim fontBIO14 As XFont = New XFont("Arial", 14, XFontStyleEx.Bold)
            Dim fontBIO20 As XFont = New XFont("Arial", 20, XFontStyleEx.Bold)
            Dim fontBIO20CORS As XFont = New XFont("Arial", 20, XFontStyleEx.BoldItalic)
            Dim fontBIO30 As XFont = New XFont("Arial", 30, XFontStyleEx.Bold)
            Dim fontBIO40GRIGIO As XFont = New XFont("Arial", 40, XFontStyleEx.Bold)
            Dim data As DateTime
            data = DateTime.Now

            ' The footer is drawn 25 points above the page bottom, using the current year. The
            ' large light-gray text at (220, 300) is drawn under the table, which is drawn
            ' afterwards.
            gfx.DrawString("© " & data.Year.ToString() & " - SOLVANEX & C. S.p.A.", font8BIO, XBrushes.Black, 30, page.Height.Point - 25, XStringFormats.Default)
            gfx.DrawString("SOLVANEX & C. S.p.A.", fontBIO40GRIGIO, XBrushes.LightGray, 220, 300, XStringFormats.Default)

            '//TITLE
            gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) + "  -  Table of cable", fontBIO10, XBrushes.Black, 30, 50, XStringFormats.Default)

            ' The page counter sits at x 750 on the title line. PAG starts at 1 and goes up by one
            ' each time a new page is added.
            gfx.DrawString("Page: " & PAG.ToString, font82, XBrushes.Black, 30 + 720, 50, XStringFormats.Default)

            gfx.DrawLine(penGRAY1, 30, 60, page.Width.Point - 30, 60) 'RIGHE ORIENTATIVO ORIZZONTALE

            ' Coordinates are in points. The header row is drawn at y 80, and each row after it is
            ' drawn 10 points lower.
            Dim PosX As Integer = 30
            Dim PosY As Integer = 80

            'HEADER
            For i = 0 To C1TrueDBGrid1.Columns.Count - 1
                'PRINT COLUMNS HEADER
                gfx.DrawString(C1TrueDBGrid1.Columns(i).Caption.ToString, font7B, XBrushes.Black, PosX, PosY, XStringFormats.Default)
                ' The column step is 700 divided by one less than the column count, with a divisor
                ' of at least 1. With 8 columns the step is 100, so headers start at x 30, 130,
                ' and so on up to 730. PosX is an Integer, so fractional steps are rounded.
                PosX = PosX + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1)) 'Vincolo per stare nello spazio del foglio
            Next
            PosY = PosY + 10 'Vincolo per stare nello spazio del foglio

            'CONTENTS
            Dim pen1 As XBrush = XBrushes.Black
            ' Rows are walked by moving BindingSource1 from its first position and reading each
            ' grid column's Value, so the printed row follows the binding position.
            If BindingSource1.Count - 1 <> -1 Then
                BindingSource1.MoveFirst() 'Mi Posiziono sul primo record
                For i2 = 0 To BindingSource1.Count - 1
                    PosX = 30
                    For i = 0 To C1TrueDBGrid1.Columns.Count - 1
                        'PRINT COLUMNS CONTENTS
                        gfx.DrawString(C1TrueDBGrid1.Columns(i).Value.ToString, font7, pen1, PosX, PosY, XStringFormats.Default)
                        PosX = PosX + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1)) 'Vincolo per stare nello spazio del foglio
                    Next
                    ' The brush is changed after a row is drawn, so it applies to the next row.
                    ' Row 0 prints black, row 1 magenta, row 2 black, and so on.
                    If i2 Mod 2 = 0 Then
                        pen1 = XBrushes.Magenta
                    Else
                        pen1 = XBrushes.Black
                    End If

                    PosY = PosY + 10 'Vincolo per stare nello spazio del foglio

                    ' A page break happens once PosY passes 40 points above the page bottom. For a
                    ' page 595 points tall the limit is 555, so rows at y 90 through 550 fit,
                    ' which is 47 rows per page.
                    If PosY > page.Height.Point - 40 Then 'Vincolo per stare nello spazio del foglio (eventuale continua nel foglio successivo)

                        PAG = PAG + 1

                        ' The continuation page repeats the first page's size, orientation,
                        ' footer, background text, title, page number, rule and column headers.
                        ' Any change to the first page's block must be copied here too.
                        page = document.AddPage()
                        page.Size = PdfSharp.PageSize.A4
                        page.Orientation = PdfSharp.PageOrientation.Landscape
                        gfx = XGraphics.FromPdfPage(page)

                        gfx.DrawString("© " & data.Year.ToString() & " - SOLVANEX & C. S.p.A.", font8BIO, XBrushes.Black, 30, page.Height.Point - 25, XStringFormats.Default)
                        gfx.DrawString("SOLVANEX & C. S.p.A.", fontBIO40GRIGIO, XBrushes.LightGray, 220, 300, XStringFormats.Default)

                        '//TITLE

                        gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) + "  -  Table of cable", fontBIO10, XBrushes.Black, 30, 50, XStringFormats.Default)
                        gfx.DrawString("Page: " & PAG.ToString, font82, XBrushes.Black, 30 + 720, 50, XStringFormats.Default)

                        gfx.DrawLine(penGRAY1, 30, 60, page.Width.Point - 30, 60) 'RIGHE ORIENTATIVO ORIZZONTALE

                        PosX = 30
                        PosY = 80

                        'HEADER
                        For i1 = 0 To C1TrueDBGrid1.Columns.Count - 1
                            'PRINT COLUMNS HEADER
                            gfx.DrawString(C1TrueDBGrid1.Columns(i1).Caption.ToString, font7B, XBrushes.Black, PosX, PosY, XStringFormats.Default)

                            PosX = PosX + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1)) 'Vincolo per stare nello spazio del foglio

                        Next

                        PosY = PosY + 10 'Vincolo per stare nello spazio del foglio


                    End If
                    ' The binding moves to the next record for the next loop pass. After the
                    ' export it is left on the last row.
                    BindingSource1.MoveNext()
                Next

            End If

            ' Save the document...
            document.Save(P)

            ' The saved PDF is opened with the program the system associates with .pdf files.
            System.Diagnostics.Process.Start(P)

            Me.Cursor = Cursors.Default
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Title:="Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message) & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
#End Region

#Region "QUERY LOAD"
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles QueryComboBox.SelectedIndexChanged
    End Sub

    Private Sub QueryComboBox_Click(sender As Object, e As EventArgs) Handles QueryComboBox.Click

        Try

            ' The clipboard is cleared on every click, and it is refilled only when the combo box
            ' has text. This lets the current query be copied out and edited elsewhere.
            Clipboard.Clear()
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)
            Exit Sub
        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, Title:="Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message) & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    '//---------------------------------------------------------------------------------------------
    '//QueryButton_Click
    '//---------------------------------------------------------------------------------------------
    Private Sub QueryButton_Click(sender As Object, e As EventArgs) Handles QueryButton.Click

        Try
            Me.Cursor = Cursors.WaitCursor

            ' The combo box text is passed to Load_DataBASE as it stands, while CE_TableName is
            ' always set to PROJECT_DOCUMENT whatever the query text reads from.
            Dim SQL As String = QueryComboBox.Text

            CE_TableName = "PROJECT_DOCUMENT"
            Load_DataBASE(SQL, CE_TableName)
            Aggiorna_Dati_Griglia()

            Me.Cursor = Cursors.Default
            Application.DoEvents()

            Exit Sub

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, Title:="Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message) & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    '//---------------------------------------------------------------------------------------------
    '//NewQueryButton_Click
    '//---------------------------------------------------------------------------------------------
    Private Sub NewQueryButton_Click(sender As Object, e As EventArgs) Handles NewQueryButton.Click

        Try

            ' The current clipboard text is added as a new query item; duplicates are not checked.
            ' With this and QueryComboBox_Click, a query can be copied out, edited, copied back,
            ' added and then run with QueryButton.
            QueryComboBox.Items.Add(Clipboard.GetText())

            'SELEZIONO IL PIÙ RECENTE
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1
            ' Selecting the last index picks the item just added, because Add appends to the end
            ' of the list.
            Exit Sub
        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, Title:="Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message) & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

#End Region


End Class
End Namespace
