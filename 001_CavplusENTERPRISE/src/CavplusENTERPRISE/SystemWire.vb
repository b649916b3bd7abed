' Shows and edits two SQLite tables side by side: every SYSTEM_WIRE row in the upper grid, and in
' the lower grid only the SYSTEM_WIRE_CONNECTION rows whose WIRE_CODE matches the wire selected
' above. Load_DataBASE and Load_DataBASE_Linked fill a new DataSet on each call and rebind
' BindingSource1 or BindingSource2. Edits reach the database through SQL commands built in the
' grid events. BeforeRowColChange runs a one-column UPDATE after comparing ID_TIMESTAMP values,
' BeforeUpdate runs an INSERT for a new row, and AfterUpdate reloads. Aggiorna_Dati_Griglia runs
' after each navigation in the upper grid, refreshes the status controls and reloads the lower
' grid for the current wire code. The two halves share the table names, the last query, the
' new-row flags and the saved first-row positions, and the form also offers PDF export, a query
' history kept through the clipboard, and two import paths.
Imports System.IO
Imports C1.C1Excel
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.Data.SQLite

Namespace CavplusENTERPRISE
Public Class SystemWire

    'Variables used for DataBase driver / obj
    Dim CE_TableName As String = Nothing
    ''' <summary>
    ''' Set by OnAddNew when the user starts the add-new row. While it is True, BeforeRowColChange
    ''' writes nothing and BeforeUpdate builds an INSERT instead of clearing DataChanged.
    ''' BeforeUpdate clears it only after the INSERT succeeds.
    ''' </summary>
    Dim CE_VerifyNewRow As Boolean = False
    ''' <summary>
    ''' Holds the upper grid's top visible row, saved before a write or reload. After Load_DataBASE
    ''' rebinds the grid it is written back so the scroll position survives. As an Integer, Nothing
    ''' makes its start value 0.
    ''' </summary>
    Dim CE_CheckFirstRow As Integer = Nothing
    Dim CE_ReloadData As Boolean = False
    Dim CE_TableNameLinked As String = Nothing
    Dim CE_VerifyNewRowLinked As Boolean = False
    Dim CE_CheckFirstRowLinked As Integer = Nothing
    Dim CE_ReloadDataLinked As Boolean = False
    ''' <summary>
    ''' Holds the last text passed to Load_DataBASE, including F3/F4 searches and typed queries.
    ''' AfterUpdate and Aggiorna_Dati_Griglia replay it, so a reload keeps the current filter and
    ''' sort.
    ''' </summary>
    Dim CE_LastQuery As String = Nothing
    Dim CE_DimW As Integer = Nothing
    Dim CE_DimH As Integer = Nothing
    ''' <summary>
    ''' Holds the WIRE_CODE of the upper grid's current row. It builds the WHERE clause of every
    ''' lower-grid query and is stamped into each new connection row. It stays Nothing until
    ''' Aggiorna_Dati_Griglia first runs.
    ''' </summary>
    Dim CE_CurrentWireCode As String = Nothing
    Dim CE_CheckTimestamp As DateTime = Nothing
    ''' <summary>
    ''' True when the current upper row's WIRE_CODE is exactly "CE.Sys.Wire". BeforeRowColChange
    ''' then refuses to write the edit. As a Boolean, Nothing makes it start False.
    ''' </summary>
    Dim CE_SystemData As Boolean = Nothing

    ''' <summary>
    ''' Both loaders replace the dataset, adapter and command-builder fields on every call, so after
    ''' Load_DataBASE_Linked they refer to the connection table's objects. The grids read their rows
    ''' through BindingSource1 and BindingSource2, which hold their own reference to the DataSet
    ''' they were given.
    ''' </summary>
    Dim CESqlite_Connection As SQLiteConnection
    Dim CESqlite_Dataset As DataSet
    Dim CESqlite_DataAdapter As SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As SQLiteCommandBuilder
    Dim CESqlite_BindigSource As New BindingSource

    ''' <summary>
    ''' Order matters here. The upper table is loaded first so its columns exist when the text boxes
    ''' are bound. CE_TableNameLinked is set before Aggiorna_Dati_Griglia needs it, and
    ''' Settings_USER runs last, once the lower grid has a WIRE_CODE display column to lock.
    ''' </summary>
    Private Sub SystemWire_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Try

            'Base Dimension of forn
            Dim CE_Sub_DimW As Integer = Me.Size.Width
            Dim CE_Sub_DimH As Integer = Me.Size.Height

            CE_DimW = CE_Sub_DimW
            CE_DimH = CE_Sub_DimH

            C1TrueDBGrid1.DataSource = BindingSource1

            ' Restores the column layout the user last saved for the upper grid from the per-user
            ' grid folder. FormClosed writes the same file back.
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_SystemWire.xml")

            Dim CE_Sub_QRYString As String = "SELECT * FROM SYSTEM_WIRE; "
            CE_TableName = "SYSTEM_WIRE"

            Load_DataBASE(CE_Sub_QRYString, CE_TableName)

            ' Rec_ID and Rec_Timestamp mirror the current row's ID and ID_TIMESTAMP through
            ' BindingSource1. The concurrency check, the UPDATE and the DELETE commands read these
            ' text boxes, not the grid cells, so they must follow the current row.
            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")

            C1TrueDBGrid2.DataSource = BindingSource2

            C1TrueDBGrid2.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_SystemWireConnection.xml")

            ' CE_CurrentWireCode is still Nothing at this point, and concatenating Nothing gives
            ' LIKE '', which matches only rows with an empty WIRE_CODE. The real filter comes when
            ' Aggiorna_Dati_Griglia reloads. Doubling single quotes keeps the literal intact, so
            ' A'B becomes 'A''B'. LIKE still treats % and _ in a code as wildcards.
            Dim CE_Sub_QRYStringLinked As String = "SELECT * FROM SYSTEM_WIRE_CONNECTION WHERE WIRE_CODE LIKE '" & Replace(CE_CurrentWireCode, "'", "''") & "'; "
            CE_TableNameLinked = "SYSTEM_WIRE_CONNECTION"

            Load_DataBASE_Linked(CE_Sub_QRYStringLinked, CE_TableNameLinked)

            Rec_ID_Linked.DataBindings.Add("Text", BindingSource2, "ID")
            Rec_Timestamp_Linked.DataBindings.Add("Text", BindingSource2, "ID_TIMESTAMP")

            ' Takes the first upper row as current: sets the system-data flag, fills the ribbon
            ' labels, and reloads the lower grid with that row's wire code.
            Aggiorna_Dati_Griglia()

            ' Runs after both grids are bound because it addresses the lower grid's WIRE_CODE
            ' display column, which exists only once data is loaded.
            Settings_USER()


        Catch ex As Exception
            ' Every handler in this form reports failures the same way: a critical message box,
            ' then the message and stack trace placed on the clipboard. Any text the user had
            ' copied is replaced.
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' Every handler resets the cursor in Finally, so a WaitCursor set inside a handler
            ' never outlasts it, even when an exception is caught.
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Pending cell edits are dropped before MoveFirst. BeforeRowColChange returns at once when
    ''' EditActive is False, so moving to the first row here cannot start an UPDATE while the form
    ''' closes.
    ''' </summary>
    Private Sub SystemWire_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed

        Try

            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If

            If C1TrueDBGrid2.EditActive Then
                C1TrueDBGrid2.ResetText()
                C1TrueDBGrid2.EditActive = False
            End If

            C1TrueDBGrid1.MoveFirst()
            C1TrueDBGrid2.MoveFirst()

            Dim CE_Counter As Integer = 0
            Dim CE_Sub_FOR_C As Integer = Application.OpenForms.Count - 1
            For CE_Counter = 0 To CE_Sub_FOR_C
                If Application.OpenForms(CE_Counter).Name.ToString = "CavplusE" Then
                End If
            Next

            ' Column filter text is blanked before SaveLayout, so the layout file written next
            ' carries no filter into the next session.
            For CE_Counter = 0 To C1TrueDBGrid1.Columns.Count - 1
                C1TrueDBGrid1.Columns(CE_Counter).FilterText = ""
            Next

            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_SystemWire.xml")

            ' Only the upper grid's layout is saved before the form is hidden; the lower grid's
            ' layout file is only loaded.
            Me.Visible = False

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Drops pending edits the same way FormClosed does, then closes. Close raises FormClosed,
    ''' which repeats those steps and saves the layout.
    ''' </summary>
    Private Sub ExitButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitButton.Click

        Try

            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If

            If C1TrueDBGrid2.EditActive Then
                C1TrueDBGrid2.ResetText()
                C1TrueDBGrid2.EditActive = False
            End If

            C1TrueDBGrid1.MoveFirst()
            C1TrueDBGrid2.MoveFirst()

            ' Lets queued messages from the two MoveFirst calls be handled before Close starts the
            ' FormClosed handler.
            Application.DoEvents()
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Applies the user's role from My.Settings. If the user is not an admin, C1SplitContainer1 is
    ''' hidden. A viewer gets both grids read-only with the add and delete controls disabled. Anyone
    ''' else gets add, delete and update on both grids. The Else branch changes only the grid flags,
    ''' so the buttons keep whatever state they already had.
    ''' </summary>
    Private Sub Settings_USER()

        Try

            If Not My.Settings.User_ADMIN Then

                C1SplitContainer1.Visible = False

            End If

            If My.Settings.User_VIEWER Then

                C1TrueDBGrid1.AllowAddNew = False
                C1TrueDBGrid1.AllowDelete = False
                C1TrueDBGrid1.AllowUpdate = False
                AddNewButton.Enabled = False
                DeleteButton.Enabled = False
                DeleteFilterdDataToolStripMenuItem.Enabled = False

                C1TrueDBGrid2.AllowAddNew = False
                C1TrueDBGrid2.AllowDelete = False
                C1TrueDBGrid2.AllowUpdate = False
                AddNewLinkedButton.Enabled = False
                DeleteLinkedButton.Enabled = False

            Else

                C1TrueDBGrid1.AllowAddNew = True
                C1TrueDBGrid1.AllowDelete = True
                C1TrueDBGrid1.AllowUpdate = True

                C1TrueDBGrid2.AllowAddNew = True
                C1TrueDBGrid2.AllowDelete = True
                C1TrueDBGrid2.AllowUpdate = True

            End If

            ' When this settings flag is True, both export menu items are disabled whatever the
            ' user's role.
            If My.Settings.CavplusE_Solvanex_Version = True Then
                ExportDataToolStripMenuItem.Enabled = False
                ExportPDFToolStripMenuItem.Enabled = False
            End If

            ' New connection rows get their WIRE_CODE from CE_CurrentWireCode in
            ' C1TrueDBGrid2_OnAddNew. Locking the column keeps the user from typing a different
            ' code there.
            C1TrueDBGrid2.Splits(0).DisplayColumns("WIRE_CODE").Locked = True

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Replaces any F3/F4 search or typed query with the full table. Because Load_DataBASE records
    ''' the query, later reloads also show everything. Aggiorna_Dati_Griglia then refreshes the
    ''' lower grid for the new current row.
    ''' </summary>
    Public Sub ViewAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ViewAllToolStripMenuItem.Click

        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            Dim CE_Sub_QRYString As String = "SELECT * FROM SYSTEM_WIRE; "
            CE_TableName = "SYSTEM_WIRE"

            Load_DataBASE(CE_Sub_QRYString, CE_TableName)

            Aggiorna_Dati_Griglia()

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Passes the export to the upper grid's own ExportTo. Only the rows the grid currently holds
    ''' are exported.
    ''' </summary>
    Private Sub ExportDataToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportDataToolStripMenuItem.Click

        Try

            C1TrueDBGrid1.ExportTo()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Aggiorna_Dati_Griglia writes the current cell's text into this button, so clicking it copies
    ''' that cell to the clipboard.
    ''' </summary>
    Private Sub RibbonButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RibbonButton1.Click

        Try
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(RibbonButton1.Text)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Builds a PdfSharp document of A4 landscape pages listing the upper grid's captions and rows.
    ''' It saves the file beside the project database and opens it with Process.Start. Row values
    ''' are read by moving BindingSource1 through the records, so afterwards the grid's current row
    ''' is the last one printed.
    ''' </summary>
    Private Sub ExportPDFToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportPDFToolStripMenuItem.Click

        Try

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            ' The PDF goes in the project database folder with the database's base name, so folder
            ' X and name Line1.db give X\Line1.pdf. Each export overwrites the previous file at
            ' that path.
            Dim CESql_Script As String = My.Settings.CavplusE_PrjDB_Path & "\" & Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & ".pdf"

            ' Page number shown in each page header; it is raised by one each time a new page is
            ' added.
            Dim CESubProg As Integer = 1

            ' Create a new 'PDF' document
            Dim CESubProg_Pdf_MyDocument As New PdfDocument
            CESubProg_Pdf_MyDocument.Info.Title = "Cavplus Enterprise" & " - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & " - " & "www.solvanex.com"
            ' Forbids annotations, page assembly, content extraction and modification, and allows
            ' printing, full-quality printing and form filling.
            CESubProg_Pdf_MyDocument.SecuritySettings.PermitAnnotations = False
            CESubProg_Pdf_MyDocument.SecuritySettings.PermitAssembleDocument = False
            CESubProg_Pdf_MyDocument.SecuritySettings.PermitExtractContent = False
            CESubProg_Pdf_MyDocument.SecuritySettings.PermitFormsFill = True
            CESubProg_Pdf_MyDocument.SecuritySettings.PermitFullQualityPrint = True
            CESubProg_Pdf_MyDocument.SecuritySettings.PermitModifyDocument = False
            CESubProg_Pdf_MyDocument.SecuritySettings.PermitPrint = True

            ' Create an empty page
            Dim CESubProg_Pdf_Page_01 As PdfPage = CESubProg_Pdf_MyDocument.AddPage()
            ' Size is set before Orientation, so the landscape change applies to the A4 size.
            CESubProg_Pdf_Page_01.Size = PageSize.A4
            CESubProg_Pdf_Page_01.Orientation = PageOrientation.Landscape
            Dim CESubProg_XGraphics_1 = XGraphics.FromPdfPage(CESubProg_Pdf_Page_01)

            Dim CESubProg_WindowPen_1 As New Pen(Color.Yellow, 1)
            Dim CESubProg_WindowPen_2 As New Pen(Color.Blue, 2)
            Dim CESubProg_WindowPen_3 As New Pen(Color.Blue, 1)
            Dim CESubProgDrawPen_1 As New XPen(XColor.FromArgb(255, 0, 0), 1)
            Dim CESubProgDrawPen_2 As New XPen(XColor.FromArgb(Color.Green.ToArgb()), 1)
            Dim CESubProgDrawPen_3 As New XPen(XColor.FromArgb(0, 0, 0), 1)

            Dim CESubProgFont_1 As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
            Dim CESubProgFont_1_b As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Bold)
            Dim CESubProgFont_2 As XFont = New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
            Dim CESubProgFont_3 As XFont = New XFont("Arial", 8, XFontStyleEx.Regular)
            Dim CESubProgFont_3_b As XFont = New XFont("Arial", 8, XFontStyleEx.Bold)
            Dim CESubProgFont_4 As XFont = New XFont("Arial", 9, XFontStyleEx.Regular)
            Dim CESubProgFont_4_b As XFont = New XFont("Arial", 9, XFontStyleEx.Bold)
            Dim CESubProgFont_5 As XFont = New XFont("Arial", 10, XFontStyleEx.Regular)
            Dim CESubProgFont_5_b As XFont = New XFont("Arial", 10, XFontStyleEx.Bold)
            Dim CESubProgFont_6 As XFont = New XFont("Arial", 12, XFontStyleEx.Bold)
            Dim CESubProgFont_7 As XFont = New XFont("Arial", 14, XFontStyleEx.Bold)
            Dim CESubProgFont_8 As XFont = New XFont("Arial", 20, XFontStyleEx.Bold)
            Dim CESubProgFont_8_b As XFont = New XFont("Arial", 20, XFontStyleEx.Bold Or XFontStyleEx.Italic)
            Dim CESubProgFont_9 As XFont = New XFont("Arial", 30, XFontStyleEx.Bold)
            Dim CESubProgFont_10 As XFont = New XFont("Arial", 40, XFontStyleEx.Bold)

            Dim CESubProg_Now As DateTime = DateTime.Now


            ' X and Y are drawing positions in PDF points, passed straight to DrawString and
            ' DrawLine.
            Dim CESubProg_X As Integer ' Column position
            Dim CESubProg_Y As Integer ' Row position

            ' Print color
            Dim CESubProgBrushColor As XBrush = XBrushes.Black

            'Footer
            CESubProg_XGraphics_1.DrawString("© " & CESubProg_Now.Year.ToString & " - " & "SOLVANEX & C. Officine Meccaniche S.p.A.", CESubProgFont_3_b, XBrushes.Black, 30, CESubProg_Pdf_Page_01.Height.Point - 25, XStringFormats.Default)
            'Header
            CESubProg_XGraphics_1.DrawString("SOLVANEX & C. S.p.A.", CESubProgFont_10, XBrushes.LightGray, 220, 300, XStringFormats.Default)
            'Titolo
            CESubProg_XGraphics_1.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", CESubProgFont_5_b, XBrushes.Black, 30, 50, XStringFormats.Default)
            ' The page label is drawn at x 750, near the right edge of a landscape A4 page, on the
            ' same baseline (y 50) as the title. The rule at y 60 spans the page width minus 30
            ' points on each side.
            CESubProg_XGraphics_1.DrawString("Page: " & CESubProg.ToString, CESubProgFont_3, XBrushes.Black, 750, 50, XStringFormats.Default)
            CESubProg_XGraphics_1.DrawLine(CESubProgDrawPen_3, 30, 60, CESubProg_Pdf_Page_01.Width.Point - 30, 60)

            ' Captions start at x 30, y 80; data rows start 10 points lower, and each row advances
            ' Y by 10.
            CESubProg_X = 30 ' set column 1
            CESubProg_Y = 80 ' set row 1

            For CESubColumn_Index = 0 To C1TrueDBGrid1.Columns.Count - 1 ' Column Caption

                CESubProg_XGraphics_1.DrawString(C1TrueDBGrid1.Columns(CESubColumn_Index).Caption.ToString, CESubProgFont_1_b, XBrushes.Black, CESubProg_X, CESubProg_Y, XStringFormats.Default)
                ' Columns are spread over 700 points by dividing by the column count minus one.
                ' Math.Max stops a one-column grid from dividing by zero. With 4 columns the step
                ' is 233.33, and CInt rounds the running sum: 30, 263, 496, 729. So the last
                ' column always starts near x 730.
                CESubProg_X = CInt(CESubProg_X + 700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))

            Next

            CESubProg_Y = CESubProg_Y + 10

            CESubProgBrushColor = XBrushes.Black

            ' Count - 1 <> -1 is the same as Count > 0, so an empty table yields a header-only
            ' page.
            If BindingSource1.Count - 1 <> -1 Then

                ' The grid is bound to BindingSource1, so moving the source also moves the grid's
                ' current row. Columns(i).Value in the inner loop then reads the values of the
                ' record being printed.
                BindingSource1.MoveFirst()

                For CESubROWIndex = 0 To BindingSource1.Count - 1

                    CESubProg_X = 30 ' set column 1

                    For CESubColumn_Index = 0 To C1TrueDBGrid1.Columns.Count - 1 ' Column value row n.

                        CESubProg_XGraphics_1.DrawString(C1TrueDBGrid1.Columns(CESubColumn_Index).Value.ToString, CESubProgFont_1, CESubProgBrushColor, CESubProg_X, CESubProg_Y, XStringFormats.Default)
                        CESubProg_X = CInt(CESubProg_X + 700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))

                    Next

                    ' The brush chosen after a row is drawn is used for the next row. Row 0 is
                    ' black (set before the loop), row 1 magenta, row 2 black, so odd-indexed rows
                    ' print in magenta.
                    If CESubROWIndex Mod 2 = 0 Then
                        CESubProgBrushColor = XBrushes.Magenta
                    Else
                        CESubProgBrushColor = XBrushes.Black
                    End If

                    CESubProg_Y = CESubProg_Y + 10

                    ' A new page starts when Y passes the page height minus 40. For a page 595
                    ' points high the limit is 555, so rows at Y 90 through 550 fit, 47 rows a
                    ' page. The footer sits at height minus 25.
                    If CESubProg_Y > CESubProg_Pdf_Page_01.Height.Point - 40 Then ' New page

                        CESubProg = CESubProg + 1

                        ' The page variable and the XGraphics object are switched to the new page;
                        ' the footer, header, title, page number, rule and captions are drawn
                        ' again so every page stands alone.
                        CESubProg_Pdf_Page_01 = CESubProg_Pdf_MyDocument.AddPage()
                        CESubProg_Pdf_Page_01.Size = PageSize.A4
                        CESubProg_Pdf_Page_01.Orientation = PageOrientation.Landscape

                        CESubProg_XGraphics_1 = XGraphics.FromPdfPage(CESubProg_Pdf_Page_01)

                        CESubProg_XGraphics_1.DrawString("© " & CESubProg_Now.Year.ToString & " - " & "SOLVANEX & C. Officine Meccaniche S.p.A.", CESubProgFont_3_b, XBrushes.Black, 30, CESubProg_Pdf_Page_01.Height.Point - 25, XStringFormats.Default)
                        'Header
                        CESubProg_XGraphics_1.DrawString("SOLVANEX & C. S.p.A.", CESubProgFont_10, XBrushes.LightGray, 220, 300, XStringFormats.Default)
                        'Titolo
                        CESubProg_XGraphics_1.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", CESubProgFont_5_b, XBrushes.Black, 30, 50, XStringFormats.Default)
                        CESubProg_XGraphics_1.DrawString("Page: " & CESubProg.ToString, CESubProgFont_3, XBrushes.Black, 750, 50, XStringFormats.Default)
                        CESubProg_XGraphics_1.DrawLine(CESubProgDrawPen_3, 30, 60, CESubProg_Pdf_Page_01.Width.Point - 30, 60)

                        CESubProg_X = 30 ' set column 1
                        CESubProg_Y = 80 ' set row 1

                        For CESubColumn_Index = 0 To C1TrueDBGrid1.Columns.Count - 1 ' Column Caption

                            CESubProg_XGraphics_1.DrawString(C1TrueDBGrid1.Columns(CESubColumn_Index).Caption.ToString, CESubProgFont_1_b, XBrushes.Black, CESubProg_X, CESubProg_Y, XStringFormats.Default)
                            CESubProg_X = CInt(CESubProg_X + 700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))

                        Next

                        CESubProg_Y = CESubProg_Y + 10

                    End If

                    ' Advances to the next record for the next pass; after the last record
                    ' MoveNext leaves the position on the last row.
                    BindingSource1.MoveNext()

                Next

            End If

            CESubProg_Pdf_MyDocument.Save(CESql_Script)
            ' Opens the saved file with whatever program the system associates with PDF files.
            Process.Start(CESql_Script)

            Me.Cursor = System.Windows.Forms.Cursors.Default

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Clipboard.SetText throws on an empty string, hence the check. With an empty combo the
    ''' clipboard is simply left cleared.
    ''' </summary>
    Private Sub QueryComboBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueryComboBox.Click

        Try
            System.Windows.Forms.Clipboard.Clear()
            If QueryComboBox.Text <> "" Then System.Windows.Forms.Clipboard.SetText(QueryComboBox.Text)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Appends the clipboard text as a new history entry and selects it, which puts it in the
    ''' combo's text for QueryButton. Duplicates are allowed, and an empty clipboard adds an empty
    ''' entry.
    ''' </summary>
    Private Sub NewQueryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewQueryButton.Click

        Try
            QueryComboBox.Items.Add(System.Windows.Forms.Clipboard.GetText())
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Runs whatever SQL the combo shows against the upper grid, still under the table name
    ''' SYSTEM_WIRE. UPDATE, INSERT and DELETE keep targeting SYSTEM_WIRE, and the ID, ID_TIMESTAMP
    ''' and WIRE_CODE fields are read by the bindings and Aggiorna_Dati_Griglia, so a usable query
    ''' must return those columns.
    ''' </summary>
    Private Sub QueryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueryButton.Click

        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

            Dim CE_Sub_QRYString As String = QueryComboBox.Text
            CE_TableName = "SYSTEM_WIRE"

            Load_DataBASE(CE_Sub_QRYString, CE_TableName)

            Aggiorna_Dati_Griglia()

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub
#Region "Sub Query Data"

    ''' <summary>
    ''' Loads the upper grid from a query. The query is recorded and shown first, then a new
    ''' connection fills a new DataSet table named after CE_Sub_TableName, and BindingSource1 and
    ''' the grid are rebound to it. Any failure is reported here and not rethrown, so callers go on
    ''' with the previous binding in place.
    ''' </summary>
    Public Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)

        Try

            ' The query is recorded before it runs, so CE_LastQuery and the combo hold the new
            ' text even when Fill fails, and later replays use it.
            CE_LastQuery = CE_Sub_QRYString
            QueryComboBox.Text = CE_LastQuery.ToString

            Using CESqlite_Connection As New SQLiteConnection()
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()

            Dim sql As String = CE_Sub_QRYString

            ' A new DataSet each time means the grid always shows a fresh copy of the query
            ' result; rows deleted or inserted through direct commands appear only after the next
            ' load.
            CESqlite_Dataset = New DataSet()
            CESqlite_DataAdapter = New SQLiteDataAdapter(sql, CESqlite_Connection)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)

            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)

            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName

            C1TrueDBGrid1.DataSource = BindingSource1
            ' Passing True as the last argument to SetDataBinding keeps the columns already
            ' defined (those loaded from the layout file) instead of regenerating them from the
            ' new table.
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)

            CESqlite_Connection.Close()
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Same steps as Load_DataBASE for the lower grid and BindingSource2, except that the query is
    ''' not stored. Callers rebuild the wire-code filter from CE_CurrentWireCode each time instead.
    ''' </summary>
    Public Sub Load_DataBASE_Linked(ByVal CE_Sub_QRYStringLinked As String, ByVal CE_Sub_TableNameLinked As String)

        Try

            Dim CESqlite_Connection As New SQLiteConnection()
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()

            Dim sql As String = CE_Sub_QRYStringLinked

            ' Reuses the shared dataset and adapter fields, so after this call they no longer
            ' refer to the upper table's objects.
            CESqlite_Dataset = New DataSet()
            CESqlite_DataAdapter = New SQLiteDataAdapter(sql, CESqlite_Connection)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)

            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableNameLinked)

            BindingSource2.DataSource = CESqlite_Dataset
            BindingSource2.DataMember = CE_Sub_TableNameLinked

            C1TrueDBGrid2.DataSource = BindingSource2
            C1TrueDBGrid2.SetDataBinding(BindingSource2, CE_Sub_TableNameLinked, True)

            CESqlite_Connection.Close()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

#End Region
#Region "Griglia Wire Code"

    ''' <summary>
    ''' Raised when the user starts typing in the grid's add-new row. The flag routes the eventual
    ''' row commit to the INSERT path in BeforeUpdate.
    ''' </summary>
    Private Sub C1TrueDBGrid1_OnAddNew(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1TrueDBGrid1.OnAddNew

        CE_VerifyNewRow = True

    End Sub

    ''' <summary>
    ''' Saves an edited cell of an existing row as the user leaves it. Nothing happens unless a cell
    ''' is being edited, new rows are left to BeforeUpdate, and system rows are refused. The row's
    ''' ID_TIMESTAMP is compared with the database copy, and only the current column plus a fresh
    ''' timestamp is written. Setting e.Cancel keeps the user in the cell when the check or the
    ''' write fails.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange

        Try

            If Not C1TrueDBGrid1.EditActive Then Exit Sub

            If CE_VerifyNewRow Then
                Exit Sub
            End If

            ' Only the edit mode is ended; the typed text stays in the grid cell until the data is
            ' reloaded, but nothing is written.
            If CE_SystemData Then
                MsgBox("System data cannot be editable ...", vbInformation, "Cavplus Enterprise info ...")
                C1TrueDBGrid1.EditActive = False
                Exit Sub
            End If

            Dim CE_Sub_QRYString As String = Nothing

            ' Compares the string form of the bound timestamp with the one now stored. If another
            ' user wrote the row since it was loaded they differ and the move is cancelled. If the
            ' row no longer exists, CheckTimeStamp returns Nothing and calling ToString on it
            ' throws, which the Catch turns into a message and a cancel. The quoted ID is compared
            ' under SQLite's type affinity rules.
            If Rec_Timestamp.Text.ToString <> CheckTimeStamp("SELECT * FROM " & CE_TableName & " WHERE ID = '" & Rec_ID.Text & "'").ToString Then
                MsgBox("Concurrency Management error ..." & vbNewLine & "Reload data !", vbCritical, "Cavplus Enterprise error ...")
                e.Cancel = True
                Exit Sub
            End If

            ' Saved for AfterUpdate, which rebinds the grid and scrolls back to this top row.
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow

            Using CE_Connection As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CE_Connection.Open()

            Dim CE_Command = CE_Connection.CreateCommand()

            Dim CE_sender As DateTime = DateTime.UtcNow

            ' The new timestamp is stored as UTC text in the yyyy-MM-dd HH:mm:ss.fff pattern, with
            ' milliseconds.
            Dim CE_mySenderStr As String = CE_sender.ToString("yyyy-MM-dd HH:mm:ss.fff")
            ' The column name comes from the grid column's DataField and is concatenated into the
            ' SQL. The value, timestamp and ID go in as parameters. Columns(Col).Text is the
            ' edited text as a string.
            Dim CE_sql As String = "UPDATE " & CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @CE_Value, ID_TIMESTAMP = @CE_Timestamp WHERE ID = @CE_ID;"

            CE_Command.CommandText = CE_sql
            CE_Command.Parameters.AddWithValue("@CE_Value", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            CE_Command.Parameters.AddWithValue("@CE_Timestamp", CE_mySenderStr)
            CE_Command.Parameters.AddWithValue("@CE_ID", Rec_ID.Text)
            CE_Command.ExecuteNonQuery()

            ' Updates the bound text box at once, so the next check on this row compares against
            ' the new stamp without a reload. Its text is formatted by DateTime.ToString with the
            ' current culture rather than the stored pattern.
            Rec_Timestamp.Text = CE_sender.ToString

            If Not IsNothing(CE_Connection) Then
                CE_Connection.Close()
            End If
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            e.Cancel = True
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Raised when the grid commits a whole row. For an existing row its cells were already written
    ''' one by one in BeforeRowColChange, so DataChanged is cleared. When add-new is allowed and the
    ''' current row index equals Splits(0).Rows.Count - 1, the handler returns first and leaves
    ''' DataChanged as it is. A new row is inserted.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate

        Try

            If CE_VerifyNewRow = False Then
                If C1TrueDBGrid1.AllowAddNew Then
                    If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then Exit Sub
                    C1TrueDBGrid1.DataChanged = False
                Else
                    C1TrueDBGrid1.DataChanged = False
                End If
                Exit Sub
            End If

            Using CE_Connection As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CE_Connection.Open()

            Dim CE_Command = CE_Connection.CreateCommand()

            Dim CE_mysql1 As String = Nothing
            Dim CE_mysql2 As String = Nothing

            ' Only non-empty cells go into the INSERT; omitted columns get whatever the database
            ' supplies. Parameters are named by column index, so with cells 0 empty, 1 W1 and 2 X
            ' the SQL reads (WIRE_CODE, DESCR) VALUES (@p1, @p2) for columns named that way.
            For CE_index = 0 To C1TrueDBGrid1.Columns.Count - 1
                If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns(CE_index).Text.ToString) Then
                    CE_mysql1 = CE_mysql1 & C1TrueDBGrid1.Columns(CE_index).DataField.ToString & ", "
                    CE_mysql2 = CE_mysql2 & "@p" & CE_index & ", "
                    CE_Command.Parameters.AddWithValue("@p" & CE_index, C1TrueDBGrid1.Columns(CE_index).Text.ToString)
                End If
            Next

            ' Strips the trailing ", " from both lists. If every cell was empty both strings are
            ' still Nothing, Count throws, and the Catch cancels the commit.
            CE_mysql1 = CE_mysql1.Remove(CE_mysql1.Count - 2, 2)
            CE_mysql2 = CE_mysql2.Remove(CE_mysql2.Count - 2, 2)

            Dim CE_sql As String = "INSERT INTO " & CE_TableName & " (" & CE_mysql1 & ") VALUES (" & CE_mysql2 & ");"

            CE_Command.CommandText = CE_sql
            CE_Command.ExecuteNonQuery()

            If Not IsNothing(CE_Connection) Then
                CE_Connection.Close()
            End If
            End Using

            ' Cleared only after a successful INSERT. On failure the flag stays True, so the next
            ' commit of the row tries the INSERT again.
            CE_VerifyNewRow = False

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            e.Cancel = True
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' After a committed row the table is reloaded with the recorded query, so the grid gets the
    ''' row as the database now holds it, including ID and ID_TIMESTAMP. It then scrolls back to the
    ''' saved top row. No reload happens when the current row index equals Splits(0).Rows.Count - 1.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1TrueDBGrid1.AfterUpdate

        Try

            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then Exit Sub

            Dim CE_Sub_QRYString As String = Nothing
            CE_Sub_QRYString = CE_LastQuery

            Load_DataBASE(CE_Sub_QRYString, CE_TableName)

            ' For an insert, nothing in this pass sets CE_CheckFirstRow, so the position restored
            ' is whatever the last update or refresh saved (0 at start).
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Marks when a cell edit starts by storing the current UTC time in CE_CheckTimestamp.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeColEdit(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit

        Try

            CE_CheckTimestamp = DateTime.UtcNow

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' BeforeRowColChange writes nothing unless EditActive is True. For checkbox columns, edit mode
    ''' is set back on after the change so the toggled value is still written when the user leaves
    ''' the cell.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit

        Try

            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox Then
                ' Salva le modifiche fatte dalla CheckBox
                C1TrueDBGrid1.EditActive = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Runs the given query on its own connection and returns the first row's ID_TIMESTAMP, or
    ''' Nothing when there is no row or the query fails. The Dim lines declare locals with the same
    ''' names as the shared fields, so the grid's dataset and adapter are left alone. The result
    ''' table is named "Tmp_" plus CE_TableName only within this local DataSet.
    ''' </summary>
    Public Function CheckTimeStamp(ByVal CE_Sub_QRYString As String) As Object

        Try

            Using CESqlite_Connection As New SQLiteConnection()
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()

            Dim sql As String = CE_Sub_QRYString

            Dim CESqlite_Dataset As New DataSet()
            Dim CESqlite_DataAdapter = New SQLiteDataAdapter(sql, CESqlite_Connection)
            Dim CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)

            CESqlite_DataAdapter.Fill(CESqlite_Dataset, "Tmp_" & CE_TableName)

            ' Count - 1 <> -1 means at least one row; only the first row's timestamp is used, so
            ' the query is expected to select a single ID.
            If CESqlite_Dataset.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1 Then
                CheckTimeStamp = CESqlite_Dataset.Tables("Tmp_" & CE_TableName).Rows(0).Item("ID_TIMESTAMP")
            Else
                CheckTimeStamp = Nothing
            End If
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            CheckTimeStamp = Nothing
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Called after each click or navigation key in the upper grid, and after loads. It sets the
    ''' system-data flag from the current WIRE_CODE, shows the current cell and its 1-based position
    ''' in the ribbon, reloads the upper table when the row's timestamp is blank, and finally
    ''' reloads the lower grid for the current wire code.
    ''' </summary>
    Public Sub Aggiorna_Dati_Griglia()

        Try

            ' The flag is decided by exact text equality, so only rows whose WIRE_CODE is
            ' "CE.Sys.Wire" are treated as system data; a DBNull value converts to an empty string
            ' and counts as ordinary.
            If C1TrueDBGrid1.Columns("WIRE_CODE").Value.ToString() = "CE.Sys.Wire" Then
                CE_SystemData = True
            Else
                CE_SystemData = False
            End If

            ' Row and Col are zero-based, so the first cell shows as Row 1, Col 1.
            RibbonButton1.Text = C1TrueDBGrid1.Item(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString
            RibbonLabel1.Text = "Row " & (C1TrueDBGrid1.Row + 1)
            RibbonLabel2.Text = "Col " & (C1TrueDBGrid1.Col + 1)
            CE_CheckTimestamp = DateTime.UtcNow

            ' A blank ID_TIMESTAMP on a row other than the one at index Splits(0).Rows.Count - 1,
            ' with no new row pending, marks a row whose stored values are not yet in the grid,
            ' such as one just inserted with that column left empty. The table is reloaded with
            ' the recorded query and the scroll position restored.
            If C1TrueDBGrid1.Row <> C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                If CE_VerifyNewRow = False Then
                    If String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) Then

                        CE_CheckFirstRow = C1TrueDBGrid1.FirstRow

                        Dim CE_Sub_QRYString As String = Nothing
                        CE_Sub_QRYString = CE_LastQuery

                        Load_DataBASE(CE_Sub_QRYString, CE_TableName)

                        C1TrueDBGrid1.FirstRow = CE_CheckFirstRow

                    End If
                End If
            End If

            ' Read after any reload above, so the lower grid follows the row now current.
            ' CE_TableNameLinked must already be set, which Load does before its first call here.
            CE_CurrentWireCode = C1TrueDBGrid1.Columns("WIRE_CODE").Text.ToString()

            Load_DataBASE_Linked("SELECT * FROM SYSTEM_WIRE_CONNECTION WHERE WIRE_CODE LIKE '" & Replace(CE_CurrentWireCode, "'", "''") & "'; ", CE_TableNameLinked)

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' MoveLast then Row + 1 moves past the last data row onto the grid's add-new row; focusing the
    ''' grid lets the first keystroke start the new row and raise OnAddNew.
    ''' </summary>
    Private Sub AddNewButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddNewButton.Click

        Try

            C1TrueDBGrid1.MoveLast()
            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
            CType(C1TrueDBGrid1, Control).Select()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the current upper row after a Yes/No prompt whose default button is No. The database
    ''' row is removed by the ID in Rec_ID, and only then is the grid row removed locally, without a
    ''' reload. System rows are refused before the prompt. If the DELETE throws, the grid row stays.
    ''' </summary>
    Private Sub DeleteButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteButton.Click

        Try

            If C1TrueDBGrid1.Columns("WIRE_CODE").Value.ToString() = "CE.Sys.Wire" Then
                MsgBox("System data cannot be deleted ...", vbInformation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            If MessageBox.Show("Do you want to delete the current record ?" _
                         , "Cavplus Enterprise info ...", _
                         MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                         MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

                Dim CE_Connection As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                CE_Connection.Open()

                Dim CE_Command = CE_Connection.CreateCommand()

                Dim CE_sql As String = "DELETE FROM " & CE_TableName & " WHERE ID = @CE_ID;"

                CE_Command.CommandText = CE_sql
                CE_Command.Parameters.AddWithValue("@CE_ID", Rec_ID.Text)
                CE_Command.ExecuteNonQuery()

                If Not IsNothing(CE_Connection) Then
                    CE_Connection.Close()
                End If

                C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Navigation keys refresh the dependent controls only when no cell is being edited; Prior and
    ''' Next are Page Up and Page Down.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1TrueDBGrid1.KeyUp

        Try

            If C1TrueDBGrid1.EditActive Then
                Exit Sub
            End If

            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Prior Or e.KeyCode = Keys.Next Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                Aggiorna_Dati_Griglia()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Any click in the grid, including clicks on headers or empty space, refreshes the ribbon and
    ''' the lower grid through Aggiorna_Dati_Griglia.
    ''' </summary>
    Private Sub C1TrueDBGrid1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1TrueDBGrid1.MouseClick

        Try

            Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' F3 searches the current field and F4 searches every field, both through Load_DataBASE, so
    ''' the search becomes the recorded query. Shift+F1 copies the current cell, and F1 without
    ''' Shift pastes the clipboard text into it. The current value and field name are read first, so
    ''' they prefill the search box and name the field to filter and sort by.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1TrueDBGrid1.KeyDown

        Try

            Dim CE_Sub_QRYString As String = Nothing
            Dim CE_SQL_String As String = Nothing
            Dim CE_Sub_String As String = Nothing
            Dim CE_Current_String As String = Nothing
            Dim CE_Current_Field As String = Nothing
            Dim CE_Current_Column As Integer = C1TrueDBGrid1.Col

            CE_Current_String = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString
            CE_Current_Field = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString

            If e.Alt = False And e.KeyCode = Keys.F3 Then

                CE_CheckTimestamp = DateTime.UtcNow
                CE_Sub_String = InputBox("Enter text to search for in the current field." & vbNewLine & vbNewLine & _
                                         "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbNewLine & _
                                         vbNewLine & "Digit a single asterisk to reorder the entire table according to the current field." & vbNewLine & _
                                         vbNewLine, "Cavplus Enterprise info ...", CE_Current_String)
                ' A * typed by the user becomes SQL's % wildcard: AB* turns into LIKE 'AB%', and a
                ' lone * into LIKE '%', which matches every non-NULL value so the whole table is
                ' re-sorted by this field.
                CE_Sub_String = Replace(CE_Sub_String, "*", "%")
                ' InputBox returns an empty string on Cancel, and in Visual Basic an empty string
                ' compares equal to Nothing, so Cancel or empty input ends the search without a
                ' query.
                If CE_Sub_String = Nothing Then
                    Exit Sub
                End If
                ' Quotes are doubled after the wildcard step so the search text stays inside its
                ' SQL literal; the field name itself comes from the column's DataField.
                CE_Sub_String = Replace(CE_Sub_String, "'", "''")

                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' The current field both filters and orders the result, so a search lists its
                ' matches sorted by the searched field.
                CE_SQL_String = "SELECT * FROM " & CE_TableName & " WHERE " & CE_Current_Field & " LIKE '" & CE_Sub_String & "' ORDER BY " & CE_Current_Field & "; "

                Load_DataBASE(CE_SQL_String, CE_TableName)

            End If

            ' Builds one LIKE test per grid column joined by OR. With columns A and B and input x*
            ' the text reads WHERE  A LIKE 'x%' OR  B LIKE 'x%' ORDER BY followed by the current
            ' field. A row shows when any column matches.
            If e.Alt = False And e.KeyCode = Keys.F4 Then

                CE_CheckTimestamp = DateTime.UtcNow
                CE_Sub_String = InputBox("Enter text to search for all in the fields of table current ." & vbNewLine & vbNewLine & _
                                         "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbNewLine & _
                                         vbNewLine & "Digit a single asterisk to reorder the entire table according to the current field." & vbNewLine & _
                                         vbNewLine, "Cavplus Enterprise info ...", CE_Current_String)
                CE_Sub_String = Replace(CE_Sub_String, "*", "%")
                If CE_Sub_String = Nothing Then
                    Exit Sub
                End If
                CE_Sub_String = Replace(CE_Sub_String, "'", "''")

                CE_SQL_String = "SELECT * FROM " & CE_TableName & " WHERE "
                For CE_Index = 0 To C1TrueDBGrid1.Columns.Count - 1

                    If CE_Index = C1TrueDBGrid1.Columns.Count - 1 Then
                        CE_SQL_String = CE_SQL_String & " " & C1TrueDBGrid1.Columns(CE_Index).DataField.ToString & " LIKE '" & CE_Sub_String & "' "
                    Else
                        CE_SQL_String = CE_SQL_String & " " & C1TrueDBGrid1.Columns(CE_Index).DataField.ToString & " LIKE '" & CE_Sub_String & "' OR "
                    End If

                Next

                CE_SQL_String = CE_SQL_String & "ORDER BY " & CE_Current_Field & "; "

                Load_DataBASE(CE_SQL_String, CE_TableName)

            End If


            ' DBNull is skipped because its string form is empty and Clipboard.SetText rejects an
            ' empty string; the clipboard is already cleared, so it ends up empty for a null cell.
            If e.Shift = True And e.KeyCode = Keys.F1 Then

                System.Windows.Forms.Clipboard.Clear()
                If Not IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value) Then
                    System.Windows.Forms.Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If

            End If


            ' After the pasted value is put in the cell, edit mode is turned on so that
            ' BeforeRowColChange writes it when the user leaves the cell.
            If e.Shift = False And e.KeyCode = Keys.F1 Then
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = System.Windows.Forms.Clipboard.GetText()

                C1TrueDBGrid1.EditActive = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every row the upper grid currently shows, for example after an F3/F4 search, once
    ''' the user confirms. The cursor turns to a wait cursor even when the answer is No; Finally
    ''' restores it.
    ''' </summary>
    Private Sub DeleteFilterdDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click

        Try
            Application.DoEvents()
            Dim response As DialogResult = Nothing
            response = MessageBox.Show("Do you want delete filterd data permanently ?" _
                         , "Cavplus Enterprise info ...", _
                         MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                         MessageBoxDefaultButton.Button2)

            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Application.DoEvents()

            If response = System.Windows.Forms.DialogResult.Yes Then

                ' The bound is read once when the loop starts, so a grid with Rows.Count 5 runs 4
                ' passes. Each pass selects row 0, deletes it from the database by Rec_ID, then
                ' removes it from the grid so the next row moves up to index 0.
                For ii = 1 To C1TrueDBGrid1.Splits(0).Rows.Count - 1

                    C1TrueDBGrid1.Row = 0

                    Dim CE_Connection As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                    CE_Connection.Open()

                    Dim CE_Command = CE_Connection.CreateCommand()

                    Dim CE_sql As String = "DELETE FROM " & CE_TableName & " WHERE ID = @CE_ID;"

                    ' System rows are not deleted in the database, but the grid row is still
                    ' removed below, so such a row disappears from view until the next load.
                    If C1TrueDBGrid1.Columns("WIRE_CODE").Value.ToString() <> "CE.Sys.Wire" Then
                        CE_Command.CommandText = CE_sql
                        CE_Command.Parameters.AddWithValue("@CE_ID", Rec_ID.Text)
                        CE_Command.ExecuteNonQuery()
                    End If

                    If Not IsNothing(CE_Connection) Then
                        CE_Connection.Close()
                    End If

                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

                Next

                ' Refreshes the ribbon, system flag and lower grid for whatever row is current
                ' once the deletions are done.
                Aggiorna_Dati_Griglia()

                Me.Cursor = System.Windows.Forms.Cursors.Default
                Application.DoEvents()

                MsgBox("Data deleted permanently ... ", vbInformation, "Cavplus Enterprise info ...")

            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

#End Region
#Region "Griglia Wire Connection"

    ''' <summary>
    ''' A new connection row gets the selected wire's code before the user types anything, so it is
    ''' inserted under that wire; the column is locked by Settings_USER.
    ''' </summary>
    Private Sub C1TrueDBGrid2_OnAddNew(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1TrueDBGrid2.OnAddNew

        CE_VerifyNewRowLinked = True
        C1TrueDBGrid2.Columns("WIRE_CODE").Value = CE_CurrentWireCode

    End Sub

    ''' <summary>
    ''' Same edit-save path as the upper grid's BeforeRowColChange, using the lower grid, its text
    ''' boxes and CheckTimeStampLinked. There is no system-data check here, so connection rows of
    ''' any wire can be edited.
    ''' </summary>
    Private Sub C1TrueDBGrid2_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid2.BeforeRowColChange

        Try

            If Not C1TrueDBGrid2.EditActive Then Exit Sub

            If CE_VerifyNewRowLinked Then
                Exit Sub
            End If

            Dim CE_Sub_QRYStringLinked As String = Nothing

            ' The concurrency check reads Rec_ID_Linked and Rec_Timestamp_Linked, which are bound
            ' to BindingSource2 and follow the lower grid's current row.
            If Rec_Timestamp_Linked.Text.ToString <> CheckTimeStampLinked("SELECT * FROM " & CE_TableNameLinked & " WHERE ID = '" & Rec_ID_Linked.Text & "'").ToString Then
                MsgBox("Concurrency Management error ..." & vbNewLine & "Reload data !", vbCritical, "Cavplus Enterprise error ...")
                e.Cancel = True
                Exit Sub
            End If

            CE_CheckFirstRowLinked = C1TrueDBGrid2.FirstRow

            Dim CE_Connection As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CE_Connection.Open()

            Dim CE_Command = CE_Connection.CreateCommand()

            Dim CE_sender As DateTime = DateTime.UtcNow

            Dim CE_mySenderStr As String = CE_sender.ToString("yyyy-MM-dd HH:mm:ss.fff")
            ' Only the edited column and ID_TIMESTAMP are written, in the same UTC text pattern
            ' used for the upper table.
            Dim CE_sql As String = "UPDATE " & CE_TableNameLinked & " SET " & C1TrueDBGrid2.Columns(C1TrueDBGrid2.Col).DataField.ToString & " = @CE_Value, ID_TIMESTAMP = @CE_Timestamp WHERE ID = @CE_ID;"

            CE_Command.CommandText = CE_sql
            CE_Command.Parameters.AddWithValue("@CE_Value", C1TrueDBGrid2.Columns(C1TrueDBGrid2.Col).Text)
            CE_Command.Parameters.AddWithValue("@CE_Timestamp", CE_mySenderStr)
            CE_Command.Parameters.AddWithValue("@CE_ID", Rec_ID_Linked.Text)
            CE_Command.ExecuteNonQuery()

            Rec_Timestamp_Linked.Text = CE_sender.ToString

            If Not IsNothing(CE_Connection) Then
                CE_Connection.Close()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            e.Cancel = True
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Row commit for the lower grid, following the same rules as the upper grid's BeforeUpdate.
    ''' Existing rows only have DataChanged cleared, and a new row is inserted from its non-empty
    ''' cells. That includes the WIRE_CODE set in OnAddNew.
    ''' </summary>
    Private Sub C1TrueDBGrid2_BeforeUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid2.BeforeUpdate

        Try
            If CE_VerifyNewRowLinked = False Then
                If C1TrueDBGrid2.AllowAddNew Then
                    If C1TrueDBGrid2.Row = C1TrueDBGrid2.Splits(0).Rows.Count - 1 Then Exit Sub
                    C1TrueDBGrid2.DataChanged = False
                Else
                    C1TrueDBGrid2.DataChanged = False
                End If
                Exit Sub
            End If

            Dim CE_Connection As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CE_Connection.Open()

            Dim CE_Command = CE_Connection.CreateCommand()

            Dim CE_mysql1 As String = Nothing
            Dim CE_mysql2 As String = Nothing

            ' Parameter names again follow column indexes; a row whose cells are all empty makes
            ' the Remove calls below throw and the commit is cancelled.
            For CE_index = 0 To C1TrueDBGrid2.Columns.Count - 1
                If Not String.IsNullOrEmpty(C1TrueDBGrid2.Columns(CE_index).Text.ToString) Then
                    CE_mysql1 = CE_mysql1 & C1TrueDBGrid2.Columns(CE_index).DataField.ToString & ", "
                    CE_mysql2 = CE_mysql2 & "@p" & CE_index & ", "
                    CE_Command.Parameters.AddWithValue("@p" & CE_index, C1TrueDBGrid2.Columns(CE_index).Text.ToString)
                End If
            Next

            CE_mysql1 = CE_mysql1.Remove(CE_mysql1.Count - 2, 2)
            CE_mysql2 = CE_mysql2.Remove(CE_mysql2.Count - 2, 2)

            Dim CE_sql As String = "INSERT INTO " & CE_TableNameLinked & " (" & CE_mysql1 & ") VALUES (" & CE_mysql2 & ");"

            CE_Command.CommandText = CE_sql
            CE_Command.ExecuteNonQuery()

            If Not IsNothing(CE_Connection) Then
                CE_Connection.Close()
            End If

            ' Cleared only after a successful INSERT, so a failed commit is retried as an insert.
            CE_VerifyNewRowLinked = False

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            e.Cancel = True
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the lower grid after a committed row, rebuilding the filter from CE_CurrentWireCode,
    ''' and scrolls back to the saved top row. No reload happens when the current row index equals
    ''' Splits(0).Rows.Count - 1.
    ''' </summary>
    Private Sub C1TrueDBGrid2_AfterUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1TrueDBGrid2.AfterUpdate

        Try
            If C1TrueDBGrid2.Row = C1TrueDBGrid2.Splits(0).Rows.Count - 1 Then Exit Sub

            Dim CE_Sub_QRYStringLinked As String = "SELECT * FROM SYSTEM_WIRE_CONNECTION WHERE WIRE_CODE LIKE '" & Replace(CE_CurrentWireCode, "'", "''") & "'; "

            Load_DataBASE_Linked(CE_Sub_QRYStringLinked, CE_TableNameLinked)

            C1TrueDBGrid2.FirstRow = CE_CheckFirstRowLinked

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Same as CheckTimeStamp but for the connection table: returns the first row's ID_TIMESTAMP
    ''' from a local DataSet, or Nothing when there is no row or the query fails.
    ''' </summary>
    Public Function CheckTimeStampLinked(ByVal CE_Sub_QRYStringLinked As String) As Object

        Try

            Using CESqlite_Connection As New SQLiteConnection()
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()

            Dim sql As String = CE_Sub_QRYStringLinked

            Dim CESqlite_Dataset As New DataSet()
            Dim CESqlite_DataAdapter = New SQLiteDataAdapter(sql, CESqlite_Connection)
            Dim CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)

            CESqlite_DataAdapter.Fill(CESqlite_Dataset, "Tmp_" & CE_TableNameLinked)

            If CESqlite_Dataset.Tables("Tmp_" & CE_TableNameLinked).Rows.Count - 1 <> -1 Then
                CheckTimeStampLinked = CESqlite_Dataset.Tables("Tmp_" & CE_TableNameLinked).Rows(0).Item("ID_TIMESTAMP")
            Else
                CheckTimeStampLinked = Nothing
            End If
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            CheckTimeStampLinked = Nothing
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Navigation refresh for the lower grid. It reloads only when the current row is not at index
    ''' Splits(0).Rows.Count - 1, no new row is pending and the row's timestamp text is blank, and
    ''' it restores the scroll position afterwards.
    ''' </summary>
    Public Sub Aggiorna_Dati_Griglia_Linked()

        Try

            If C1TrueDBGrid2.Row <> C1TrueDBGrid2.Splits(0).Rows.Count - 1 Then
                If CE_VerifyNewRowLinked = False Then
                    If String.IsNullOrEmpty(Rec_Timestamp_Linked.Text.ToString) Then

                        CE_CheckFirstRowLinked = C1TrueDBGrid2.FirstRow

                        Dim CE_Sub_QRYStringLinked As String = "SELECT * FROM SYSTEM_WIRE_CONNECTION WHERE WIRE_CODE LIKE '" & Replace(CE_CurrentWireCode, "'", "''") & "'; "

                        Load_DataBASE_Linked(CE_Sub_QRYStringLinked, CE_TableNameLinked)

                        C1TrueDBGrid2.FirstRow = CE_CheckFirstRowLinked

                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Moves the lower grid onto its add-new row and focuses it; typing then raises
    ''' C1TrueDBGrid2_OnAddNew, which fills in the wire code.
    ''' </summary>
    Private Sub AddNewLinkedButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddNewLinkedButton.Click

        Try

            C1TrueDBGrid2.MoveLast()
            C1TrueDBGrid2.Row = C1TrueDBGrid2.Row + 1
            CType(C1TrueDBGrid2, Control).Select()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the current connection row by Rec_ID_Linked after a Yes/No prompt defaulting to No,
    ''' then removes it from the grid without a reload.
    ''' </summary>
    Private Sub DeleteLinkedButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteLinkedButton.Click

        Try

            If MessageBox.Show("Do you want to delete the current record ?" _
                                  , "Cavplus Enterprise info ...", _
                                  MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                  MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

                Dim CE_Connection As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                CE_Connection.Open()

                Dim CE_Command = CE_Connection.CreateCommand()

                Dim CE_sql As String = "DELETE FROM " & CE_TableNameLinked & " WHERE ID = @CE_ID;"

                CE_Command.CommandText = CE_sql
                CE_Command.Parameters.AddWithValue("@CE_ID", Rec_ID_Linked.Text)
                CE_Command.ExecuteNonQuery()

                If Not IsNothing(CE_Connection) Then
                    CE_Connection.Close()
                End If

                C1TrueDBGrid2.Delete(C1TrueDBGrid2.Row)

            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Navigation keys outside edit mode run Aggiorna_Dati_Griglia_Linked, which reloads only in
    ''' the blank-timestamp case.
    ''' </summary>
    Private Sub C1TrueDBGrid2_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles C1TrueDBGrid2.KeyUp

        Try

            If C1TrueDBGrid2.EditActive Then
                Exit Sub
            End If

            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Prior Or e.KeyCode = Keys.Next Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                Aggiorna_Dati_Griglia_Linked()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Lets the user pick a file and opens CavplusImport as an MDI child of CavplusE. It receives
    ''' the table name SYSTEM_WIRE, a format label, the chosen path and a semicolon. Cancelling the
    ''' dialog does nothing, and the grid is not reloaded here.
    ''' </summary>
    Private Sub ImportWireCodeButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportWireCodeButton.Click

        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Application.DoEvents()
            Dim DlgOpen As New OpenFileDialog

            DlgOpen.InitialDirectory = My.Application.Info.DirectoryPath
            ' A filter string is description|pattern, so the dialog lists the entry "*.*" but
            ' shows only files ending in .csv.
            DlgOpen.Filter = "*.*|*.csv"

            If DlgOpen.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Else
                Dim CE_SysWire_Import_Form As New CavplusImport("SYSTEM_WIRE", "CSV File Format", DlgOpen.FileName, ";")
                CE_SysWire_Import_Form.MdiParent = CavplusE
                CE_SysWire_Import_Form.Show()
            End If

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Imports connection rows from another SQLite file, but only into an empty
    ''' SYSTEM_WIRE_CONNECTION table. The file is attached, its WIRE_CODE and CONNECTION_NAME pairs
    ''' are copied in, and it is detached again whether the copy succeeds or fails. The lower grid
    ''' is then reloaded for the current wire.
    ''' </summary>
    Private Sub ImportWireConnectionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportWireConnectionButton.Click

        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Application.DoEvents()

            ' Loads the whole connection table into the lower grid so its row count tells whether
            ' anything has been imported; when it returns early the grid keeps showing all
            ' connections.
            Load_DataBASE_Linked("SELECT * FROM SYSTEM_WIRE_CONNECTION; ", CE_TableNameLinked)

            If BindingSource2.Count - 1 <> -1 Then
                MsgBox("Wire connection data has already been imported ...", vbInformation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            Dim DlgOpen As New OpenFileDialog()
            DlgOpen.InitialDirectory = My.Application.Info.DirectoryPath
            ' The pattern part of the filter is the literal name SYSTEM_WIRE.db, so only a file
            ' with that exact name is listed.
            DlgOpen.Filter = "*.*|SYSTEM_WIRE.db"

            If DlgOpen.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Else

                Using CE_SysWireConn_Connection As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)

                CE_SysWireConn_Connection.Open()

                Dim CE_SysWireConn_Command = CE_SysWireConn_Connection.CreateCommand()
                Dim CE_SysWireConn_sql As String = Nothing

                ' The file path goes in as a parameter. SQLite creates an empty database when the
                ' named file does not exist, in which case the INSERT fails and the Catch detaches
                ' it.
                CE_SysWireConn_sql = "ATTACH DATABASE @CE_File AS SYSTEM_WIRE_DB;"

                CE_SysWireConn_Command.CommandText = CE_SysWireConn_sql
                CE_SysWireConn_Command.Parameters.AddWithValue("@CE_File", DlgOpen.FileName)
                CE_SysWireConn_Command.ExecuteNonQuery()
                CE_SysWireConn_Command.Parameters.Clear()

                Try

                    ' Copies only WIRE_CODE and CONNECTION_NAME; every other column of the new
                    ' rows gets the target table's own values.
                    CE_SysWireConn_sql = "INSERT INTO SYSTEM_WIRE_CONNECTION (WIRE_CODE, CONNECTION_NAME) " &
                                       "SELECT WIRE_CODE, CONNECTION_NAME " &
                                       "From SYSTEM_WIRE_DB.SYSTEM_WIRE_CONNECTION;"

                    CE_SysWireConn_Command.CommandText = CE_SysWireConn_sql
                    CE_SysWireConn_Command.ExecuteNonQuery()

                    CE_SysWireConn_sql = "DETACH DATABASE SYSTEM_WIRE_DB;"
                    CE_SysWireConn_Command.CommandText = CE_SysWireConn_sql
                    CE_SysWireConn_Command.ExecuteNonQuery()

                    MsgBox("Import procedure completed successfully." & vbNewLine & "Please reload data ...", vbInformation, "Cavplus Enterprise info ...")

                Catch
                    ' Detaching here too keeps the attached name free, so a later import on a new
                    ' connection can use SYSTEM_WIRE_DB again.
                    CE_SysWireConn_sql = "DETACH DATABASE SYSTEM_WIRE_DB;"
                    CE_SysWireConn_Command.CommandText = CE_SysWireConn_sql
                    CE_SysWireConn_Command.ExecuteNonQuery()

                    ' Any failure of the copy ends here, whatever its cause, and the message asks
                    ' the user to import wire codes first.
                    MsgBox("Import procedure not completed correctly !" & vbNewLine & "Import wire code before wire connection ...", vbCritical, "Cavplus Enterprise info ...")

                End Try

                If Not IsNothing(CE_SysWireConn_Connection) Then
                    CE_SysWireConn_Connection.Close()
                    CE_SysWireConn_Connection.Dispose()
                End If
                End Using


            End If

            ' Restores the lower grid to the current wire's rows, replacing the full-table view
            ' used for the emptiness check.
            Dim CE_Sub_QRYStringLinked As String = "SELECT * FROM SYSTEM_WIRE_CONNECTION WHERE WIRE_CODE LIKE '" & Replace(CE_CurrentWireCode, "'", "''") & "'; "
            CE_TableNameLinked = "SYSTEM_WIRE_CONNECTION"

            Load_DataBASE_Linked(CE_Sub_QRYStringLinked, CE_TableNameLinked)

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub

End Class
End Namespace
