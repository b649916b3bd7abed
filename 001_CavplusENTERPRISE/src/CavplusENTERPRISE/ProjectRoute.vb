' Shows and edits the route records of a SQLite project database in a grid, limited to the current
' project framework. It also offers search, bulk delete, duplication and a PDF listing.
' Load_DataBASE is the only place that fills the grid's binding source: every search or refresh
' builds a SELECT and passes it there, and the last query is remembered so later refreshes can
' replay it. Edits go straight to the database from grid events. BeforeRowColChange checks the row
' timestamp, validates noise levels and UPDATEs the edited cell, BeforeUpdate INSERTs a new row,
' and AfterUpdate reloads. Aggiorna_Dati_Griglia runs after navigation and copies the current
' route's name, code, dimension and type into application settings, which the validation and
' fill-percentage queries then read.
Imports System.Data.OleDb
Imports C1.C1Excel
Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports System.IO
Imports System.Collections
Imports System.ComponentModel
Imports System.Resources
Imports Microsoft.VisualBasic
Imports System.Security.Cryptography
Imports System.Data.SQLite

Namespace CavplusENTERPRISE
Public Class ProjectRoute

    ''' <summary>
    ''' Table that every UPDATE, INSERT, DELETE, search and timestamp check targets. It is set to
    ''' TABLE_ROUTE before each main load and is concatenated into SQL text, so it must only ever
    ''' hold a plain table name, never user input.
    ''' </summary>
    Dim CE_TableName As String = Nothing
    ''' <summary>
    ''' True from the grid's OnAddNew until BeforeUpdate has inserted the row. While it is set,
    ''' BeforeRowColChange skips its timestamp check and UPDATE, and Aggiorna_Dati_Griglia skips its
    ''' reload and route-code lookup.
    ''' </summary>
    Dim CE_VerifyNewRow As Boolean = False
    ''' <summary>
    ''' The SELECT most recently passed to Load_DataBASE. AfterUpdate and Aggiorna_Dati_Griglia
    ''' replay it, so a refresh keeps the user's current search instead of falling back to the full
    ''' list.
    ''' </summary>
    Dim CE_LastQuery As String = Nothing
    ''' <summary>
    ''' Grid scroll position (FirstRow), saved before a reload and restored after it so the view
    ''' does not jump back to the top.
    ''' </summary>
    Dim CE_CheckFirstRow As Integer = 0
    Dim CE_ReloadData As Boolean = False
    ''' <summary>
    ''' Form size captured on load. Load_DataBASE_Dropdown sizes the route-code dropdown from these
    ''' values, so they must be set before that call.
    ''' </summary>
    Dim CE_DimW As Integer = 0
    Dim CE_DimH As Integer = 0
    ''' <summary>
    ''' Public copy of the load-time form size; in this form it is written only by the Load handler.
    ''' </summary>
    Public CLIENT_AREA_W As Integer = 0
    Public CLIENT_AREA_H As Integer = 0
    Dim CE_CheckTimestamp As Date = Nothing

    Dim CESqlite_Connection As SQLiteConnection
    ''' <summary>
    ''' Dataset, adapter and command builder of the current grid load. Load_DataBASE replaces all
    ''' three on every call, so the grid always shows a freshly filled DataSet rather than a merged
    ''' one.
    ''' </summary>
    Dim CESqlite_Dataset As DataSet
    Dim CESqlite_DataAdapter As SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As SQLiteCommandBuilder
    Dim CESqlite_BindigSource As New BindingSource


    ''' <summary>
    ''' Setup runs in a fixed order: size and position, saved layout, route query, field bindings,
    ''' dropdown source, first settings sync, then role permissions. Everything shares one Try
    ''' block, so an exception at any step skips all the steps after it.
    ''' </summary>
    Private Sub ProjectRoute_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            Dim DimW As Integer
            Dim DimH As Integer
            DimW = Me.Size.Width
            DimH = Me.Size.Height
            CE_DimW = DimW
            CE_DimH = DimH
            CLIENT_AREA_W = DimW
            CLIENT_AREA_H = DimH
            ' Undocks the form and reapplies the captured size at the origin, fixing the
            ' dimensions stored above.
            Me.Dock = DockStyle.None
            Me.Size = New Size(DimW, DimH)
            Me.Location = New Point(0, 0)

            '-------------------------------------------------------------------------------------------------------------------------
            '                                      --- Load / Format / Dim a grid ---
            C1TrueDBGrid1.DataSource = (BindingSource1)

            ' Restores the column layout that FormClosed saves to the same file name.
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_ProjectRoute.xml")

            '-------------------------------------------------------------------------------------------------------------------------
            '                                      --- Query SQL ---
            'TABLE_ROUTE
            '-------------------------------------------------------------------------------------------------------------------------
            Dim Sub_QRYString_1 As String = Nothing
            ' Only routes of the current framework are listed. The framework text is embedded with
            ' apostrophes doubled, so A'B becomes 'A''B'; because the test is LIKE, a % or _ in
            ' the framework acts as a wildcard.
            Sub_QRYString_1 = "SELECT * FROM TABLE_ROUTE WHERE PROJECT_FRAMEWORK LIKE '" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "' ORDER BY ROUTE_NAME; "
            ' CE_TableName must be set before any grid event can build SQL from it.
            CE_TableName = "TABLE_ROUTE"
            Load_DataBASE(Sub_QRYString_1, CE_TableName)
            '-------------------------------------------------------------------------------------------------------------------------
            '                                        --- Data Binding ---
            'TABLE_ROUTE
            '-------------------------------------------------------------------------------------------------------------------------

            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            ' Rec_ID and Rec_Timestamp follow the grid's current row through BindingSource1. These
            ' bindings are added only after Load_DataBASE has set the DataMember, so the ID and
            ' ID_TIMESTAMP fields already exist. Every UPDATE and DELETE takes the row ID from
            ' Rec_ID, and the concurrency check compares Rec_Timestamp with the stored value.
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")
            '-------------------------------------------------------------------------------------------------------------------------
            Dim Sub_QRYString_2 As String = Nothing
            Dim Sub_TableName_2 As String = Nothing
            ' Route-code catalogue for the grid's dropdown editor; ROUTE_CODE is the value the
            ' dropdown writes back into the cell.
            Sub_QRYString_2 = "SELECT ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE, " &
                                      "ROUTE_DESCRIPTION_1, ROUTE_DESCRIPTION_2, ROUTE_DESCRIPTION_3 FROM SYSTEM_ROUTE; "
            Sub_TableName_2 = "SYSTEM_ROUTE"
            Load_DataBASE_Dropdown(Sub_QRYString_2, Sub_TableName_2)
            '-------------------------------------------------------------------------------------------------------------------------
            'Carica dati nella griglia
            Aggiorna_Dati_Griglia()
            '-------------------------------------------------------------------------------------------------------------------------
            Settings_USER()
            '-------------------------------------------------------------------------------------------------------------------------
            My.Settings.ActiveArea_Route = True
            '-------------------------------------------------------------------------------------------------------------------------
        Catch ex As Exception
            ' Every catch block in this form reports the same way: a message box, then the message
            ' and stack trace copied to the clipboard, replacing whatever the user had copied.
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Resetting the cursor here means a failed operation never leaves the wait cursor
            ' showing.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Discards any open cell edit, returns to the first row, clears column filters, saves the
    ''' layout and marks the route area inactive.
    ''' </summary>
    Private Sub ProjectRoute_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If C1TrueDBGrid1.EditActive = True Then
                ' With EditActive False, the move triggered by MoveFirst reaches
                ' BeforeRowColChange, which exits at once, so a half-typed value is dropped rather
                ' than written.
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If

            C1TrueDBGrid1.MoveFirst()

            Dim I As Integer
            Dim K As Integer

            For I = 0 To Application.OpenForms.Count - 1
                If (Application.OpenForms.Item(I).Name.ToString = "CavplusE") Then
                End If
            Next

            ' Clearing FilterText before SaveLayout keeps filter values out of the saved layout
            ' file, so the next Load opens unfiltered.
            For K = 0 To C1TrueDBGrid1.Columns.Count - 1
                C1TrueDBGrid1.Columns(K).FilterText = ""
            Next

            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_ProjectRoute.xml")
            ' Set True at the end of Load and cleared here, so the setting tracks whether this
            ' route view is open.
            My.Settings.ActiveArea_Route = False
            Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Same discard-and-move-first step as FormClosed; Close then raises FormClosed, which saves
    ''' the layout.
    ''' </summary>
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Try
            If C1TrueDBGrid1.EditActive = True Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()
            ' Lets the grid finish processing the row move before the form starts closing.
            Application.DoEvents()
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Applies role flags from settings: non-admins lose the split container, viewers get a
    ''' read-only grid with the add and delete commands disabled, and the edition flag disables both
    ''' export items.
    ''' </summary>
    Private Sub Settings_USER()
        Try
            If My.Settings.User_ADMIN = False Then
                C1SplitContainer1.Visible = False
            End If
            If My.Settings.User_VIEWER = True Then
                'Modificare le impostazioni della maschera per VIEWER
                C1TrueDBGrid1.AllowAddNew = False
                C1TrueDBGrid1.AllowDelete = False
                C1TrueDBGrid1.AllowUpdate = False
                AddNewButton.Enabled = False
                DeleteButton.Enabled = False
                DeleteFilterdDataToolStripMenuItem.Enabled = False
            Else
                ' Non-viewers get editing enabled explicitly, so the grid's permissions always
                ' match the flag after this call.
                C1TrueDBGrid1.AllowAddNew = True
                C1TrueDBGrid1.AllowDelete = True
                C1TrueDBGrid1.AllowUpdate = True
            End If
            If My.Settings.CavplusE_Solvanex_Version = True Then
                ExportDataToolStripMenuItem.Enabled = False
                ExportPDFToolStripMenuItem.Enabled = False
            End If
            ' PROJECT_FRAMEWORK is never typed in; BeforeUpdate fills it from the framework
            ' setting when inserting.
            C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_FRAMEWORK").Locked = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Returns the ID_TIMESTAMP of the first TABLE_ROUTE row whose name matches, Nothing when none
    ''' does, and -1 after a reported error. DuplicateRouteToolStripMenuItem_Click relies on these
    ''' three outcomes. The match uses LIKE with no framework filter, so a name used in any
    ''' framework counts as taken, and % or _ in the name act as wildcards.
    ''' </summary>
    Public Function Route_Exist(ByVal Route As String)
        Try
            Dim CESqlite_Connection As SQLiteConnection
            CESqlite_Connection = New SQLiteConnection()
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()

            Dim Sub_QRYString As String = Nothing
            Dim Sub_Dataset As DataSet
            Dim Sub_DataAdapter As SQLiteDataAdapter
            Dim Sub_CommandBuilder As SQLiteCommandBuilder
            Dim Sub_TableName As String = Nothing

            Sub_QRYString = "SELECT * FROM TABLE_ROUTE WHERE ROUTE_NAME LIKE @Route;"

            Sub_Dataset = New DataSet
            Sub_DataAdapter = New SQLiteDataAdapter(Sub_QRYString, CESqlite_Connection)
            Sub_DataAdapter.SelectCommand.Parameters.AddWithValue("@Route", Route)
            Sub_CommandBuilder = New SQLiteCommandBuilder(Sub_DataAdapter)
            Sub_TableName = "Tmp_CheckRouteExist"
            Sub_DataAdapter.Fill(Sub_Dataset, Sub_TableName)
            CESqlite_Connection.Close()

            ' Rows.Count - 1 <> -1 is a test for at least one row.
            If Sub_Dataset.Tables(Sub_TableName).Rows.Count - 1 <> -1 Then
                Return Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("ID_TIMESTAMP")
            Else
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            ' The boxed Integer -1 lets callers tell a failure apart from Nothing, which means "no
            ' match".
            Return -1
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Reloads every route of the current framework and drops any search. Unlike the Load query it
    ''' has no ORDER BY, so row order is whatever SQLite returns.
    ''' </summary>
    Private Sub ViewAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim Sub_QRYString As String = Nothing
            Sub_QRYString = "SELECT * FROM TABLE_ROUTE WHERE PROJECT_FRAMEWORK LIKE '" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "'; "
            CE_TableName = "TABLE_ROUTE"

            Load_DataBASE(Sub_QRYString, CE_TableName)
            Aggiorna_Dati_Griglia()


            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Toggles the grid's filter bar between typed filters (checked to unchecked) and multi-select
    ''' dropdown filters (unchecked to checked). The menu's checked state is the only record of
    ''' which mode is active, and each mode sets its own FilterEscape string on every column.
    ''' </summary>
    Private Sub ColumnFilterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ColumnFilterToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Dim numc As Integer
            Dim K As Integer
            numc = C1TrueDBGrid1.Columns.Count - 1
            K = 0

            If ColumnFilterToolStripMenuItem.Checked = True Then
                Do While K <= numc
                    C1TrueDBGrid1.Columns(K).FilterDropdown = False
                    C1TrueDBGrid1.Columns(K).FilterMultiSelect = False
                    C1TrueDBGrid1.Columns(K).FilterEscape = "|%"
                    K = K + 1
                Loop
                ColumnFilterToolStripMenuItem.Checked = False
            Else
                Do While K <= numc
                    C1TrueDBGrid1.Columns(K).FilterDropdown = True
                    C1TrueDBGrid1.Columns(K).FilterMultiSelect = True
                    C1TrueDBGrid1.Columns(K).FilterEscape = "*%"
                    K = K + 1
                Loop
                ColumnFilterToolStripMenuItem.Checked = True
            End If

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Delegates entirely to the grid's built-in export; Settings_USER disables this item under the
    ''' edition flag.
    ''' </summary>
    Private Sub ExportDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripMenuItem.Click
        Try
            C1TrueDBGrid1.ExportTo()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Copies the current cell text to the clipboard; Aggiorna_Dati_Griglia keeps that text on this
    ''' button.
    ''' </summary>
    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click
        Try
            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Writes the grid's captions and rows, in binding order, to a landscape A4 PDF named after the
    ''' project database and stored beside it, then opens the file with the system's default
    ''' handler. Text is placed at fixed coordinates. A new page with the same header starts
    ''' whenever the next line would fall within 40 points of the bottom edge.
    ''' </summary>
    Private Sub ExportPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportPDFToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            ' Example: project folder Data and database Plant.db give Data\Plant.pdf; only the
            ' database name's extension is replaced.
            Dim PdfFilePath As String = My.Settings.CavplusE_PrjDB_Path & "\" & System.IO.Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & ".pdf"
            Dim NumPagg As Integer = 1

            Dim document As PdfDocument = New PdfDocument
            document.Info.Title = "Cavplus Enterprise - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & " - " & "www.company.example"
            ' Permissions deny annotating, assembling, extracting and modifying, and allow
            ' printing and form filling.
            document.SecuritySettings.PermitAnnotations = False
            document.SecuritySettings.PermitAssembleDocument = False
            document.SecuritySettings.PermitExtractContent = False
            document.SecuritySettings.PermitFormsFill = True
            document.SecuritySettings.PermitFullQualityPrint = True
            document.SecuritySettings.PermitModifyDocument = False
            document.SecuritySettings.PermitPrint = True
            Dim page As PdfPage = document.AddPage()
            page.Size = PageSize.A4
            page.Orientation = PageOrientation.Landscape
            Dim gfx As XGraphics = XGraphics.FromPdfPage(page)

            Dim Obj_Linea_1 As Pen = New Pen(System.Drawing.Color.Yellow, 1)
            Dim Obj_Linea_2 As Pen = New Pen(System.Drawing.Color.Blue, 2)
            Dim Obj_Linea_3 As Pen = New Pen(System.Drawing.Color.Blue, 1)

            Dim Xpen_Red As XPen = New XPen(XColor.FromArgb(255, 0, 0), 1)
            Dim Xpen_Green As XPen = New XPen(XColor.FromArgb(System.Drawing.Color.Green.ToArgb()), 1)
            Dim Xpen_Black As XPen = New XPen(XColor.FromArgb(0, 0, 0), 1)

            Dim Normal_Font_Size_7 As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
            Dim Bold_Font_Size_7 As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Bold)
            Dim Normal_Font_Size_8_1 As XFont = New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
            Dim Normal_Font_Size_8 As XFont = New XFont("Arial", 8, XFontStyleEx.Regular)
            Dim Bold_Font_Size_8 As XFont = New XFont("Arial", 8, XFontStyleEx.Bold)
            Dim Normal_Font_Size_9 As XFont = New XFont("Arial", 9, XFontStyleEx.Regular)
            Dim Bold_Font_Size_9 As XFont = New XFont("Arial", 9, XFontStyleEx.Bold)
            Dim Normal_Font_Size_10 As XFont = New XFont("Arial", 10, XFontStyleEx.Regular)
            Dim Bold_Font_Size_10 As XFont = New XFont("Arial", 10, XFontStyleEx.Bold)
            Dim Bold_Font_Size_12 As XFont = New XFont("Arial", 12, XFontStyleEx.Bold)
            Dim Bold_Font_Size_14 As XFont = New XFont("Arial", 14, XFontStyleEx.Bold)
            Dim Bold_Font_Size_20 As XFont = New XFont("Arial", 20, XFontStyleEx.Bold)
            Dim Bold_Italic_Font_Size_20 As XFont = New XFont("Arial", 20, XFontStyleEx.BoldItalic)
            Dim Bold_Font_Size_30 As XFont = New XFont("Arial", 30, XFontStyleEx.Bold) 'Title 1
            Dim Bold_Font_Size_40 As XFont = New XFont("Arial", 40, XFontStyleEx.Bold)

            Dim TimeDateStamp As Date = Date.Now

            ' Footer, watermark, title, page number and rule are drawn at fixed positions. The
            ' same block is repeated for each new page further down, so a change here has to be
            ' made in both places.
            gfx.DrawString("© " & TimeDateStamp.Year.ToString() & " - Example Machinery Co.", Bold_Font_Size_8, XBrushes.Black, 30, page.Height.Point - 25, XStringFormats.Default)

            gfx.DrawString("EXAMPLE MACHINERY CO.", Bold_Font_Size_40, XBrushes.LightGray, 220, 300, XStringFormats.Default)
            gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", Bold_Font_Size_10, XBrushes.Black, 30, 50, XStringFormats.Default)
            gfx.DrawString("Page: " & NumPagg.ToString(), Normal_Font_Size_8, XBrushes.Black, 750, 50, XStringFormats.Default)
            gfx.DrawLine(Xpen_Black, 30, 60, page.Width.Point - 30, 60)

            Dim X_1 As Int32 = 0
            Dim Y_1 As Int32 = 0

            X_1 = 30
            Y_1 = 80

            Dim I As Integer = 0
            For I = 0 To C1TrueDBGrid1.Columns.Count - 1
                gfx.DrawString(C1TrueDBGrid1.Columns(I).Caption.ToString(), Bold_Font_Size_7, XBrushes.Black, X_1, Y_1, XStringFormats.Default)
                ' Spreads the columns over 700 points. With 8 columns each step is 700 / 7 = 100,
                ' so captions start at 30, 130 … 730. Math.Max keeps a one-column grid from
                ' dividing by zero. X_1 is an Int32, so a fractional step such as 700 / 6 is
                ' rounded on each assignment.
                X_1 = X_1 + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
            Next

            Y_1 = Y_1 + 10

            Dim Color As XBrush = XBrushes.Black

            ' Cell text comes from the grid column's Value, which follows the current row of
            ' BindingSource1. The loop therefore walks the binding position from first to last
            ' instead of indexing rows, and it leaves the grid on the last row afterwards.
            If (BindingSource1.Count - 1) <> -1 Then
                BindingSource1.MoveFirst()

                For K As Integer = 0 To (BindingSource1.Count - 1)
                    X_1 = 30
                    For J = 0 To C1TrueDBGrid1.Columns.Count - 1
                        ' Prints the current row's value for each column at the same horizontal
                        ' steps used for the captions.
                        gfx.DrawString(C1TrueDBGrid1.Columns(J).Value.ToString(), Normal_Font_Size_7, Color, X_1, Y_1, XStringFormats.Default)
                        X_1 = X_1 + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                    Next

                    ' The brush is chosen after a row is drawn, so it applies to the next row: row
                    ' 0 black, row 1 magenta, row 2 black, and so on.
                    If K Mod (2) = 0 Then
                        Color = XBrushes.Magenta
                    Else
                        Color = XBrushes.Black
                    End If

                    Y_1 = Y_1 + 10
                    'Nuova pagina in questo caso  cambia colore al font
                    If Y_1 > page.Height.Point - 40 Then
                        ' The new page repeats the header and captions, and its first data row
                        ' again starts at Y 90. The alternating brush and the binding position
                        ' carry on unchanged.
                        NumPagg = NumPagg + 1
                        page = document.AddPage()
                        page.Size = PageSize.A4
                        page.Orientation = PageOrientation.Landscape
                        gfx = XGraphics.FromPdfPage(page)
                        gfx.DrawString("© " & TimeDateStamp.Year.ToString() & " - Example Machinery Co.", Bold_Font_Size_8, XBrushes.Black, 30, page.Height.Point - 25, XStringFormats.Default)

                        gfx.DrawString("EXAMPLE MACHINERY CO.", Bold_Font_Size_40, XBrushes.LightGray, 220, 300, XStringFormats.Default)
                        gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", Bold_Font_Size_10, XBrushes.Black, 30, 50, XStringFormats.Default)
                        gfx.DrawString("Page: " & NumPagg.ToString(), Normal_Font_Size_8, XBrushes.Black, 750, 50, XStringFormats.Default)
                        gfx.DrawLine(Xpen_Black, 30, 60, page.Width.Point - 30, 60)

                        X_1 = 30
                        Y_1 = 80
                        For I = 0 To C1TrueDBGrid1.Columns.Count - 1
                            gfx.DrawString(C1TrueDBGrid1.Columns(I).Caption.ToString(), Bold_Font_Size_7, XBrushes.Black, X_1, Y_1, XStringFormats.Default)
                            X_1 = X_1 + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                        Next

                        Y_1 = Y_1 + 10

                    End If
                    BindingSource1.MoveNext()
                Next

            End If
            ' The page count and content are final only here; the file is written and then opened.
            document.Save(PdfFilePath)
            System.Diagnostics.Process.Start(PdfFilePath)

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the query text in the combo box, which Load_DataBASE keeps set to the last executed
    ''' SELECT. Empty text is skipped because Clipboard.SetText rejects an empty string.
    ''' </summary>
    Private Sub QueryComboBox_Click(sender As Object, e As EventArgs) Handles QueryComboBox.Click
        Try
            Clipboard.Clear()
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Adds the clipboard text as a new query entry and selects it, ready for QueryButton.
    ''' </summary>
    Private Sub NewQueryButton_Click(sender As Object, e As EventArgs) Handles NewQueryButton.Click
        Try
            QueryComboBox.Items.Add(Clipboard.GetText())
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Runs the SQL text in the combo box as the grid's source and records it as the last query.
    ''' The editing events keep writing to TABLE_ROUTE by ID and read columns such as ROUTE_NAME,
    ''' ROUTE_NOISE_LEVEL and ID_TIMESTAMP, so a query run here needs to return those columns.
    ''' </summary>
    Private Sub QueryButton_Click(sender As Object, e As EventArgs) Handles QueryButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim Sub_QRYString As String = Nothing
            Sub_QRYString = QueryComboBox.Text
            CE_TableName = "TABLE_ROUTE"

            Load_DataBASE(Sub_QRYString, CE_TableName)
            Aggiorna_Dati_Griglia()

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Central loader. It records the SELECT as CE_LastQuery and in the combo box, fills a new
    ''' DataSet table named after the second argument, and rebinds BindingSource1 and the grid to
    ''' it. A failing query is reported and leaves the grid on its previous data, but CE_LastQuery
    ''' already holds the new text.
    ''' </summary>
    Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)

        Dim CESqlite_Connection As SQLiteConnection = Nothing
        Try
            CE_LastQuery = CE_Sub_QRYString
            QueryComboBox.Text = CE_LastQuery.ToString

            CESqlite_Connection = New SQLiteConnection()
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()

            Dim Sub_QRYString As String = CE_Sub_QRYString
            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(Sub_QRYString, CESqlite_Connection)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            ' Fill runs the SELECT; nothing before this step touches the grid, so an error here
            ' leaves the grid bindings untouched.
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)

            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName

            C1TrueDBGrid1.DataSource = (BindingSource1)
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True) 'Mandatory for autoincrement, senza questa riga il nuovo record non viene inserito

            CESqlite_Connection.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Closes the connection on the error path as well; on success it has already been
            ' closed.
            If CESqlite_Connection IsNot Nothing Then CESqlite_Connection.Close()
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Loads the route-code list into BindingSource2 and binds the grid's dropdown editor to it,
    ''' with ROUTE_CODE as the value written into the cell. This loader does not change
    ''' CE_LastQuery, so refreshes never replay it.
    ''' </summary>
    Sub Load_DataBASE_Dropdown(ByVal Dropdown_CE_Sub_QRYString As String, ByVal Dropdown_CE_Sub_TableName As String)
        Try
            Dim CESqlite_BindigSource As New BindingSource
            Dim CESqlite_Connection As SQLiteConnection
            Dim CESqlite_DataAdapter_2 As SQLiteDataAdapter
            Dim CESqlite_Dataset_2 As DataSet
            Dim CESqlite_CommandBuilder_2 As SQLiteCommandBuilder

            CESqlite_Connection = New SQLiteConnection()
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()

            Dim Sub_QRYString As String = Dropdown_CE_Sub_QRYString
            CESqlite_Dataset_2 = New DataSet
            CESqlite_DataAdapter_2 = New SQLiteDataAdapter(Sub_QRYString, CESqlite_Connection)
            CESqlite_CommandBuilder_2 = New SQLiteCommandBuilder(CESqlite_DataAdapter_2)
            CESqlite_DataAdapter_2.Fill(CESqlite_Dataset_2, Dropdown_CE_Sub_TableName)

            BindingSource2.DataSource = CESqlite_Dataset_2
            BindingSource2.DataMember = Dropdown_CE_Sub_TableName

            C1TrueDBDropdownRoute.DataSource = (BindingSource2)
            C1TrueDBDropdownRoute.SetDataBinding(BindingSource2, Dropdown_CE_Sub_TableName, True) 'Mandatory for autoincrement, senza questa riga il nuovo record non viene inserito

            C1TrueDBDropdownRoute.BorderStyle = BorderStyle.FixedSingle
            ' The dropdown takes a third of the form size captured in Load: 1200 × 900 gives 400 ×
            ' 300, and 1000 / 3 rounds to 333.
            C1TrueDBDropdownRoute.Width = (CE_DimW / (3))
            C1TrueDBDropdownRoute.Height = (CE_DimH / (3))
            C1TrueDBDropdownRoute.ValueMember = "ROUTE_CODE"

            CESqlite_Connection.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Raised when the user starts a record in the add-new row; the flag routes the next commit to
    ''' the INSERT branch of BeforeUpdate.
    ''' </summary>
    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        CE_VerifyNewRow = True
    End Sub
    ''' <summary>
    ''' Commit point for edits to existing rows, run when the cell or row is about to change with an
    ''' edit active. It stamps the revision, checks the stored timestamp, validates the route's
    ''' noise level against its installed cables, and writes the one edited field with a fresh
    ''' timestamp. Setting e.Cancel keeps the user on the cell.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        Try
            ' Nothing has been typed, or the filter bar is in use, so there is nothing to save.
            If C1TrueDBGrid1.EditActive = False Then Exit Sub
            If C1TrueDBGrid1.FilterActive = True Then Exit Sub

            ' Any edit outside ROUTE_REVISION also stamps the revision column with the current
            ' revision setting; editing the revision itself keeps the typed value.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField = "ROUTE_REVISION" Then
            Else
                C1TrueDBGrid1.Columns("ROUTE_REVISION").Value = My.Settings.REV_Route
            End If

            ' If record to work on is new record then exit
            If CE_VerifyNewRow = True Then Exit Sub

            ' Concurrency management verify if the last timestamp is equal to the database one.
            If Rec_Timestamp.Text.ToString <> CheckTimeStamp("SELECT * FROM " & CE_TableName & " WHERE ID = '" & Replace(Rec_ID.Text, "'", "''") & "'").ToString Then
                ' Rec_Timestamp holds the value loaded with the row. If the row has been saved
                ' elsewhere since then, the stored value differs and the move is cancelled until
                ' the data is reloaded.
                MsgBox("Concurrency Management error ..." & vbCrLf & "Reload data !", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
                e.Cancel = True
                Exit Sub
            End If

            ' Saved for AfterUpdate, which reloads and scrolls back to this position.
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
            '-------------------------------------------------------------------------------------------
            ' Check noise level for route
            '-------------------------------------------------------------------------------------------
            Dim CESqlite_Connection_W As SQLiteConnection
            ' Checks the route against every cable installed on it, using PRJ_CurrentRoute from
            ' the last Aggiorna_Dati_Griglia call rather than the cell being edited.
            CESqlite_Connection_W = New SQLiteConnection()
            CESqlite_Connection_W.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection_W.Open()

            Dim Sub_QRYString As String = Nothing
            Dim Sub_Dataset As DataSet
            Dim Sub_DataAdapter As SQLiteDataAdapter
            Dim Sub_CommandBuilder As SQLiteCommandBuilder
            Dim Sub_TableName As String = Nothing

            Sub_QRYString = "SELECT TABLE_CABLE.* FROM TABLE_CABLE INNER JOIN TABLE_CABLE_INSTALLATION On TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME" &
               " WHERE TABLE_CABLE_INSTALLATION.ROUTE_NAME LIKE @Route" &
               " ORDER BY TABLE_CABLE.CABLE_NAME ASC ;"

            Sub_Dataset = New DataSet
            Sub_DataAdapter = New SQLiteDataAdapter(Sub_QRYString, CESqlite_Connection_W)
            Sub_DataAdapter.SelectCommand.Parameters.AddWithValue("@Route", My.Settings.PRJ_CurrentRoute)
            Sub_CommandBuilder = New SQLiteCommandBuilder(Sub_DataAdapter)
            Sub_TableName = "Tmp_CableInstalledOnRoute"
            Sub_DataAdapter.Fill(Sub_Dataset, Sub_TableName)

            If Sub_Dataset.Tables(Sub_TableName).Rows.Count - 1 <> -1 Then

                For I As Integer = 0 To (Sub_Dataset.Tables(Sub_TableName).Rows.Count - 1)
                    Dim Cable_Noise_Level_Char As String = Sub_Dataset.Tables(Sub_TableName).Rows(I).Item("CABLE_NOISE_LEVEL").ToString
                    ' A route level containing X or Z accepts any cable; otherwise it must contain
                    ' each cable's level text. Route AB with cables A and B passes; adding a cable
                    ' C fails, and the cell is reset to the level stored in settings. A cable with
                    ' an empty level always passes.
                    If Not (C1TrueDBGrid1.Columns("ROUTE_NOISE_LEVEL").Value.ToString.Contains("X")) And Not (C1TrueDBGrid1.Columns("ROUTE_NOISE_LEVEL").Value.ToString.Contains("Z")) Then
                        If Not (C1TrueDBGrid1.Columns("ROUTE_NOISE_LEVEL").Value.ToString.Contains(Cable_Noise_Level_Char)) Then
                            MsgBox("Noise Level not correct ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                            C1TrueDBGrid1.Columns("ROUTE_NOISE_LEVEL").Value = My.Settings.PRJ_CurrentRouteNoiseLevel
                            ' Ending the edit and leaving here skips the UPDATE below, so the
                            ' rejected value is not written; the row change itself is not
                            ' cancelled.
                            C1TrueDBGrid1.EditActive = False
                            CESqlite_Connection_W.Close()
                            CESqlite_Connection_W.Dispose()
                            Exit Sub
                        End If
                    End If
                Next

            End If

            CESqlite_Connection_W.Close()
            CESqlite_Connection_W.Dispose()

            '-------------------------------------------------------------------------------------------

            Dim linkOpen As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            linkOpen.Open()
            Dim cmd As SQLiteCommand = linkOpen.CreateCommand()

            ' Get current timestamp
            Dim Timestamp_oDate As DateTime = DateTime.UtcNow
            ' The database receives the fixed yyyy-MM-dd HH:mm:ss.fff form in UTC, while the bound
            ' label gets the culture-dependent DateTime text.
            Dim Timestamp_String As String = Timestamp_oDate.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim TimeDate_Label As String = Timestamp_oDate.ToString
            ' Only the edited column is updated. Its name comes from the grid's DataField and its
            ' value from the cell text, and the row is found through Rec_ID. ID_TIMESTAMP and
            ' ROUTE_REVISION are rewritten on every edit.
            Dim CommandString As String = "UPDATE " & CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString &
                                          " = @Value, ID_TIMESTAMP = @Timestamp, ROUTE_REVISION = @Revision WHERE ID = @ID;"
            cmd.CommandText = CommandString
            cmd.Parameters.AddWithValue("@Value", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            cmd.Parameters.AddWithValue("@Timestamp", Timestamp_String)
            cmd.Parameters.AddWithValue("@Revision", C1TrueDBGrid1.Columns("ROUTE_REVISION").Value.ToString)
            cmd.Parameters.AddWithValue("@ID", Rec_ID.Text)

            cmd.ExecuteNonQuery()

            ' Updates the bound timestamp so the next edit of this row does not fail the
            ' concurrency comparison against its own write.
            Rec_Timestamp.Text = TimeDate_Label

            If Information.IsNothing(linkOpen) = False Then linkOpen.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            ' SQLite's foreign-key failure message is matched exactly to add an explanation after
            ' the raw message; any other error shows only the raw message.
            If ex.Message = "constraint failed" & vbCrLf & "FOREIGN KEY constraint failed" Then
                MsgBox("This data can not be changed directly because it is related to other tables. Delete the relationship and proceed with the modification of the data.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            End If
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            ' Cancelling keeps the user on the failed cell so the edit can be corrected.
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Runs when the grid commits a row. Existing rows have already been written cell by cell in
    ''' BeforeRowColChange, so their commit is neutralised by clearing DataChanged. Only a row
    ''' started through OnAddNew is written here, as an INSERT.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        Try
            If CE_VerifyNewRow = False Then
                If C1TrueDBGrid1.AllowAddNew = True Then
                    ' The last grid row is the add-new row; a commit there is left to the grid.
                    If C1TrueDBGrid1.Row = (C1TrueDBGrid1.Splits(0).Rows.Count - 1) Then
                        Exit Sub
                    Else
                        C1TrueDBGrid1.DataChanged = False
                    End If
                Else
                    C1TrueDBGrid1.DataChanged = False
                End If
            Else

                Dim linkOpen As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                linkOpen.Open()
                Dim cmd As SQLiteCommand = linkOpen.CreateCommand()

                Dim DataField As String = Nothing
                Dim DataValue As String = Nothing
                ' Only non-empty cells become columns, and parameter names follow the column
                ' index. ROUTE_NAME R1 in column 1 and ROUTE_LENGTH 12 in column 3 give INSERT
                ' INTO TABLE_ROUTE (ROUTE_NAME, ROUTE_LENGTH, PROJECT_FRAMEWORK) VALUES (@Value1,
                ' @Value3, @Framework);
                For I As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                    If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns(I).Text.ToString) Then
                        DataField += C1TrueDBGrid1.Columns(I).DataField.ToString & ", "
                        DataValue += "@Value" & I.ToString & ", "
                        cmd.Parameters.AddWithValue("@Value" & I.ToString, C1TrueDBGrid1.Columns(I).Text.ToString)
                    End If
                Next
                DataField += "PROJECT_FRAMEWORK, "
                DataValue += "@Framework, "
                cmd.Parameters.AddWithValue("@Framework", My.Settings.CavplusE_PrjDB_Framework)

                ' Removes the trailing ", " from both lists. The framework pair is always
                ' appended, so there is always one entry to trim.
                DataField = DataField.Remove(DataField.Count - 2, 2)
                DataValue = DataValue.Remove(DataValue.Count - 2, 2)

                Dim CommandString As String = "INSERT INTO " & CE_TableName & " (" & DataField & ") VALUES (" & DataValue & ");"
                cmd.CommandText = CommandString

                Try
                    cmd.ExecuteNonQuery()
                Finally
                    linkOpen.Close()
                End Try

                If Information.IsNothing(linkOpen) = False Then linkOpen.Close()

                ' Puts the framework into the grid row too and clears the pending-new-row flag.
                ' The row still lacks its stored ID and timestamp until the data is reread;
                ' Aggiorna_Dati_Griglia reloads when it finds the timestamp empty.
                C1TrueDBGrid1.Columns("PROJECT_FRAMEWORK").Value = My.Settings.CavplusE_PrjDB_Framework
                CE_VerifyNewRow = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' After a committed row other than the add-new row, replays the last query so the grid shows
    ''' stored values, including the new ID_TIMESTAMP. It then restores the scroll position saved in
    ''' BeforeRowColChange.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Try
            ' If record to work on is new record then exit

            If C1TrueDBGrid1.Row = (C1TrueDBGrid1.Splits(0).Rows.Count - 1) Then
                Exit Sub
            End If

            Dim Sub_QRYString As String = Nothing
            Sub_QRYString = CE_LastQuery

            Load_DataBASE(Sub_QRYString, CE_TableName)

            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub C1TrueDBGrid1_BeforeColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        Try
            ' Records in UTC when the cell edit began.
            CE_CheckTimestamp = System.DateTime.UtcNow

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        Try
            ' For columns whose value items use presentation 4, the grid stays in edit mode after
            ' the edit closes, so the next move still passes through the save in
            ' BeforeRowColChange.
            If (C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = CType(4, C1.Win.C1TrueDBGrid.PresentationEnum)) Then
                C1TrueDBGrid1.EditActive = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Runs a caller-built SELECT and returns the ID_TIMESTAMP of its first row, or Nothing when no
    ''' row matches or the query fails. The temporary table is named after CE_TableName, for example
    ''' Tmp_TABLE_ROUTE.
    ''' </summary>
    Function CheckTimeStamp(ByVal CE_Sub_QRYString As String)
        Try
            Dim CESqlite_Connection As SQLiteConnection
            CESqlite_Connection = New SQLiteConnection()
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()

            Dim Sub_QRYString As String = CE_Sub_QRYString
            Dim Sub_Dataset As DataSet
            Dim Sub_DataAdapter As SQLiteDataAdapter
            Dim Sub_CommandBuilder As SQLiteCommandBuilder
            Dim Sub_TableName As String = Nothing
            Sub_Dataset = New DataSet
            Sub_DataAdapter = New SQLiteDataAdapter(Sub_QRYString, CESqlite_Connection)
            Sub_CommandBuilder = New SQLiteCommandBuilder(Sub_DataAdapter)
            Sub_TableName = "Tmp_" & CE_TableName
            Sub_DataAdapter.Fill(Sub_Dataset, Sub_TableName)
            CESqlite_Connection.Close()

            If Sub_Dataset.Tables(Sub_TableName).Rows.Count - 1 <> -1 Then
                Return Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("ID_TIMESTAMP")
            Else
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Syncs the form with the grid's current row. It copies route name, code, noise level and
    ''' length into settings and shows the cell, row and column in the ribbon. It reloads when a
    ''' freshly inserted row lacks its timestamp, looks up the route code, and shows the fill
    ''' percentage. It is called after load, searches, key navigation, clicks and bulk delete.
    ''' </summary>
    Sub Aggiorna_Dati_Griglia()
        Try
            My.Settings.PRJ_CurrentRoute = C1TrueDBGrid1.Columns("ROUTE_NAME").Value.ToString
            My.Settings.PRJ_CurrentRouteCode = C1TrueDBGrid1.Columns("ROUTE_CODE").Value.ToString
            My.Settings.PRJ_CurrentRouteNoiseLevel = C1TrueDBGrid1.Columns("ROUTE_NOISE_LEVEL").Value.ToString
            My.Settings.PRJ_CurrentRouteLength = C1TrueDBGrid1.Columns("ROUTE_LENGTH").Value.ToString
            RibbonButton1.Text = C1TrueDBGrid1(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString
            ' Row and Col are zero-based but shown one-based, so row 0 appears as Row 1.
            RibbonLabel1.Text = "Row " & (C1TrueDBGrid1.Row + 1)
            RibbonLabel2.Text = "Col " & (C1TrueDBGrid1.Col + 1)

            CE_CheckTimestamp = System.DateTime.UtcNow

            ' After an insert the new row carries no ID_TIMESTAMP until the data is reread. A
            ' committed row with an empty timestamp therefore triggers a replay of the last query
            ' at the same scroll position; the add-new row and a still-pending insert are
            ' excluded.
            If C1TrueDBGrid1.Row <> (C1TrueDBGrid1.Splits(0).Rows.Count - 1) AndAlso CE_VerifyNewRow = False AndAlso String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) Then
                CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
                Dim Sub_QRYString As String = Nothing
                Sub_QRYString = CE_LastQuery
                Load_DataBASE(Sub_QRYString, CE_TableName)
                C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
            End If

            If CE_VerifyNewRow = False Then
                ' This lookup must come before the fill computation, because it sets
                ' PRJ_CurrentRouteDimension and PRJ_CurrentRouteType, which the branch below and
                ' both fill functions read. While an insert is pending, the previous route's
                ' values stay in those settings.
                Dim INFO_SystemRouteCODE_Info As Object = INFO_SystemRouteCode(C1TrueDBGrid1.Columns("ROUTE_CODE").Value.ToString)

                If INFO_SystemRouteCODE_Info Is Nothing Then
                Else
                    ' With no matching code, RouteCodeInfo keeps its previous text.
                    RouteCodeInfo.Text = INFO_SystemRouteCODE_Info.ToString
                End If
            End If

            ' Type T uses the tube formula and type P the cable-tray formula; any other type
            ' leaves RouteFillingInfo showing its previous text.
            If String.IsNullOrEmpty(C1TrueDBGrid1.Columns("ROUTE_NAME").Text.ToString) = False Then
                'calcolo RIEMPIMENTO tubazione se ROUTE_TYPE è = T

                If UCase(My.Settings.PRJ_CurrentRouteType) = "T" Then
                    RouteFillingInfo.Text = "[Filling:" & INFO_FillingTube(My.Settings.PRJ_CurrentRoute).ToString & "%]"
                ElseIf UCase(My.Settings.PRJ_CurrentRouteType) = "P" Then
                    'calcolo RIEMPIMENTO canaletta se ROUTE_TYPE è = P
                    RouteFillingInfo.Text = "[Filling:" & INFO_FillingCabletray(My.Settings.PRJ_CurrentRoute).ToString & "%]"
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Sums the diameters of the cables installed on the route, as a percentage of the route
    ''' dimension rounded to two places. Diameters 10, 12 and 8 on a route of dimension 200 give 30
    ''' / 200 × 100 = 15. With no cables the HAVING clause leaves no row and the result is 0. A
    ''' dimension setting that does not parse is reported and returns Nothing.
    ''' </summary>
    Private Function INFO_FillingCabletray(ByVal RouteName As String)
        Try
            Dim CESqlite_Connection As SQLiteConnection
            CESqlite_Connection = New SQLiteConnection()
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()

            Dim Sub_QRYString As String = "SELECT Sum(SYSTEM_CABLE.CABLE_DIAMETER) AS SommaDiCABLE_DIAMETER FROM (SYSTEM_CABLE INNER JOIN TABLE_CABLE ON SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) INNER JOIN TABLE_CABLE_INSTALLATION" &
                " ON TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME GROUP BY TABLE_CABLE_INSTALLATION.ROUTE_NAME HAVING (((TABLE_CABLE_INSTALLATION.ROUTE_NAME)=@RouteName));"
            Dim Sub_Dataset As DataSet
            Dim Sub_DataAdapter As SQLiteDataAdapter
            Dim Sub_CommandBuilder As SQLiteCommandBuilder
            Dim Sub_TableName As String = "Tmp_FillingCableTray"
            Sub_Dataset = New DataSet
            Sub_DataAdapter = New SQLiteDataAdapter(Sub_QRYString, CESqlite_Connection)
            Sub_DataAdapter.SelectCommand.Parameters.AddWithValue("@RouteName", RouteName)
            Sub_CommandBuilder = New SQLiteCommandBuilder(Sub_DataAdapter)
            Sub_DataAdapter.Fill(Sub_Dataset, Sub_TableName)
            CESqlite_Connection.Close()

            If Sub_Dataset.Tables(Sub_TableName).Rows.Count - 1 <> -1 Then
                Return Math.Round(CDbl(Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("SommaDiCABLE_DIAMETER") / Double.Parse(My.Settings.PRJ_CurrentRouteDimension) * 100), 2)
            Else
                Return 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Sums the circle areas d × d × 3.14 / 4 of the installed cables, multiplies by 1.2739, and
    ''' divides by the same area formula applied to 0.75 × the route dimension, as a percentage
    ''' rounded to two places. One cable of diameter 10 gives 78.5 × 1.2739 ≈ 100.0. A dimension of
    ''' 40 gives 30 × 30 × 3.14 / 4 = 706.5, and 100.0 / 706.5 × 100 ≈ 14.15. No installed cables
    ''' returns 0.
    ''' </summary>
    Private Function INFO_FillingTube(ByVal RouteName As String)
        Try
            Dim CESqlite_Connection As SQLiteConnection
            CESqlite_Connection = New SQLiteConnection()
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()

            Dim Sub_QRYString As String = "SELECT Sum(([CABLE_DIAMETER]*[CABLE_DIAMETER]*3.14)/4) AS SommaDiSuperficiCABLE FROM (SYSTEM_CABLE INNER JOIN TABLE_CABLE ON SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) INNER JOIN TABLE_CABLE_INSTALLATION" &
                " ON TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME GROUP BY TABLE_CABLE_INSTALLATION.ROUTE_NAME HAVING (((TABLE_CABLE_INSTALLATION.ROUTE_NAME)=@RouteName)); "
            Dim Sub_Dataset As DataSet
            Dim Sub_DataAdapter As SQLiteDataAdapter
            Dim Sub_CommandBuilder As SQLiteCommandBuilder
            Dim Sub_TableName As String = "Tmp_FillingTube"
            Sub_Dataset = New DataSet
            Sub_DataAdapter = New SQLiteDataAdapter(Sub_QRYString, CESqlite_Connection)
            Sub_DataAdapter.SelectCommand.Parameters.AddWithValue("@RouteName", RouteName)
            Sub_CommandBuilder = New SQLiteCommandBuilder(Sub_DataAdapter)
            Sub_DataAdapter.Fill(Sub_Dataset, Sub_TableName)
            CESqlite_Connection.Close()

            If Sub_Dataset.Tables(Sub_TableName).Rows.Count - 1 <> -1 Then
                Return Math.Round(CDbl((Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("SommaDiSuperficiCABLE") * 1.2739) / ((((Double.Parse(My.Settings.PRJ_CurrentRouteDimension) * 0.75) * (Double.Parse(My.Settings.PRJ_CurrentRouteDimension) * 0.75)) * 3.14) / 4) * 100), 2)
            Else
                Return 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' Looks up a route code in SYSTEM_ROUTE and returns a one-line summary of its code, dimension,
    ''' type and three descriptions. As a side effect it stores code, dimension and type in settings
    ''' for the fill calculations. No match returns Nothing and leaves those settings as they were.
    ''' Because the match is LIKE, a code containing % or _ can match several rows, and the first
    ''' returned is used.
    ''' </summary>
    Private Function INFO_SystemRouteCode(ByVal SystemRouteCode As String)
        Try
            Dim CESqlite_Connection As SQLiteConnection
            CESqlite_Connection = New SQLiteConnection()
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()

            Dim Sub_QRYString As String = "SELECT * FROM SYSTEM_ROUTE WHERE ROUTE_CODE LIKE @RouteCode;"
            Dim Sub_Dataset As DataSet
            Dim Sub_DataAdapter As SQLiteDataAdapter
            Dim Sub_CommandBuilder As SQLiteCommandBuilder
            Dim Sub_TableName As String = "Tmp_" & CE_TableName
            Sub_Dataset = New DataSet
            Sub_DataAdapter = New SQLiteDataAdapter(Sub_QRYString, CESqlite_Connection)
            Sub_DataAdapter.SelectCommand.Parameters.AddWithValue("@RouteCode", SystemRouteCode)
            Sub_CommandBuilder = New SQLiteCommandBuilder(Sub_DataAdapter)
            Sub_DataAdapter.Fill(Sub_Dataset, Sub_TableName)
            CESqlite_Connection.Close()

            Dim Info_Series As String = Nothing
            If Sub_Dataset.Tables(Sub_TableName).Rows.Count - 1 <> -1 Then
                Info_Series = "[Route Code: " & Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("ROUTE_CODE").ToString & "] - " &
                    "[Dimension: " & Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("ROUTE_DIMENSION").ToString & "] - " &
                    "[Type: " & Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("ROUTE_TYPE").ToString & "] - " &
                    "[Description: " &
                    Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("ROUTE_DESCRIPTION_1").ToString & " - " &
                    Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("ROUTE_DESCRIPTION_2").ToString & " - " &
                    Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("ROUTE_DESCRIPTION_3").ToString & "]"
                My.Settings.PRJ_CurrentRouteCode = Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("ROUTE_CODE").ToString
                My.Settings.PRJ_CurrentRouteDimension = Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("ROUTE_DIMENSION").ToString
                My.Settings.PRJ_CurrentRouteType = Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("ROUTE_TYPE").ToString
            End If
            Return Info_Series
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' MoveLast, then one row further, lands on the add-new row; Select gives the grid focus so
    ''' typing starts the new record.
    ''' </summary>
    Private Sub AddNewButton_Click(sender As Object, e As EventArgs) Handles AddNewButton.Click
        Try
            C1TrueDBGrid1.MoveLast()
            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
            C1TrueDBGrid1.Select()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' After confirmation (No is the default button), deletes the current row in the database by
    ''' Rec_ID, then removes it from the grid without reloading.
    ''' </summary>
    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try

            Dim SqlNC_Dialog As Integer = MessageBox.Show("Do you want to delete the current record ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            If SqlNC_Dialog = DialogResult.Yes Then

                Dim linkOpen As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                linkOpen.Open()
                Dim cmd As SQLiteCommand = linkOpen.CreateCommand()
                Dim CommandString As String = "DELETE FROM " & CE_TableName & " WHERE ID = @ID;"
                cmd.CommandText = CommandString
                cmd.Parameters.AddWithValue("@ID", Rec_ID.Text)

                cmd.ExecuteNonQuery()

                If Information.IsNothing(linkOpen) = False Then linkOpen.Close()

                C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Deletes every row the grid currently shows, from both the database and the grid, one row at
    ''' a time. The rows shown come from the loaded query plus any filter. Each pass goes to row 0,
    ''' so the bound Rec_ID holds that row's ID, deletes it, and lets the next row move up. The
    ''' count excludes the add-new row: 5 records plus the add-new row give 6, so there are 5
    ''' passes.
    ''' </summary>
    Private Sub DeleteFilterdDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Try
            Application.DoEvents()

            Dim SqlNC_Dialog As Integer = MessageBox.Show("Do you want delete filterd data permanently ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            ' The wait cursor is set even when the answer is No; Finally restores it.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            If SqlNC_Dialog = DialogResult.Yes Then

                Dim IntCount As Integer = C1TrueDBGrid1.Splits(0).Rows.Count - 1
                For I As Integer = 1 To IntCount

                    'Lascia sempre la prima riga e la cancella
                    C1TrueDBGrid1.Row = 0

                    Dim linkOpen As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                    linkOpen.Open()
                    Dim cmd As SQLiteCommand = linkOpen.CreateCommand()
                    Dim CommandString As String = "DELETE FROM " & CE_TableName & " WHERE ID = @ID;"
                    cmd.CommandText = CommandString
                    cmd.Parameters.AddWithValue("@ID", Rec_ID.Text)

                    cmd.ExecuteNonQuery()

                    If Information.IsNothing(linkOpen) = False Then linkOpen.Close()

                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

                Next

                ' Refreshes the current-route settings from whatever row remains after the
                ' deletions.
                Aggiorna_Dati_Griglia()

                Me.Cursor = Cursors.Default
                Application.DoEvents()

                MsgBox("Data deleted permanently ... ", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Navigation keys (arrows, page keys, Home, End) refresh the current-route state after the
    ''' move has happened. The refresh is skipped while a cell edit is active, so typing does not
    ''' trigger it.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try
            If C1TrueDBGrid1.EditActive = True Then Exit Sub

            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or
                  e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or
                  e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                Aggiorna_Dati_Griglia()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Any click in the grid refreshes the current-route state, even when the row does not change.
    ''' </summary>
    Private Sub C1TrueDBGrid1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        Try
            Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Shortcut keys: F3 searches the current column, F4 searches every column, F7 duplicates the
    ''' route, and F8 deletes it (not for viewers). Shift+F1 copies the cell and F1 pastes the
    ''' clipboard into it.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try
            Dim Filter As String = Nothing
            Dim Sub_QRYString As String = Nothing
            Dim Testo_riga As String = Nothing
            Dim DataFieldName As String = Nothing
            ' Read before any key test; the current value is the default search text, and the
            ' current field is the search and ORDER BY column.
            Testo_riga = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString
            DataFieldName = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString

            If (e.Alt = False And e.KeyCode = Keys.F3) Then
                CE_CheckTimestamp = System.DateTime.UtcNow

                Filter = InputBox("Enter text to search for in the current field." & vbCrLf & vbCrLf &
                                  "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbCrLf & vbCrLf &
                                  "Digit a single asterisk to reorder the entire table according to the current field." & vbCrLf & vbCrLf,
                                  "Cavplus Enterprise info ...", Testo_riga)
                ' The user's * becomes SQL %, so R* becomes R%, and a lone * becomes %, which
                ' matches every row and just re-sorts by this column.
                Filter = Replace(Filter, "*", "%")

                ' Cancel or an empty entry yields an empty string, which equals Nothing in a VB
                ' string comparison, so no query runs.
                If Filter = Nothing Then Exit Sub

                Me.Cursor = Cursors.WaitCursor

                ' The column name goes in as is, and the search text with apostrophes doubled; the
                ' framework test keeps results inside the current project.
                Sub_QRYString = "SELECT * FROM " & CE_TableName & " WHERE " & DataFieldName & " LIKE '" & Replace(Filter, "'", "''") & "' AND PROJECT_FRAMEWORK LIKE '" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "' ORDER BY " & DataFieldName & "; "
                Load_DataBASE(Sub_QRYString, CE_TableName)


            End If

            If (e.Alt = False And e.KeyCode = Keys.F4) Then
                CE_CheckTimestamp = System.DateTime.UtcNow

                Filter = InputBox("Enter text to search for all in the fields of table current ." & vbCrLf & vbCrLf &
                                  "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbCrLf & vbCrLf &
                                  "Digit a single asterisk to reorder the entire table according to the current field." & vbCrLf & vbCrLf,
                                  "Cavplus Enterprise info ...", Testo_riga)
                Filter = Replace(Filter, "*", "%")

                If Filter = Nothing Then Exit Sub

                ' Builds one OR term per column except PROJECT_FRAMEWORK, each repeating the
                ' framework test. Columns ID and ROUTE_NAME with text R% give WHERE
                ' (PROJECT_FRAMEWORK LIKE 'F' AND ID LIKE 'R%') OR (PROJECT_FRAMEWORK LIKE 'F' AND
                ' ROUTE_NAME LIKE 'R%') ORDER BY the current field.
                Sub_QRYString = "SELECT * FROM " & CE_TableName & " WHERE "

                For K As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                    If Not C1TrueDBGrid1.Columns.Item(K).DataField.ToString = "PROJECT_FRAMEWORK" Then
                        Sub_QRYString = Sub_QRYString & " (PROJECT_FRAMEWORK LIKE '" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "' AND " & C1TrueDBGrid1.Columns.Item(K).DataField.ToString & " LIKE '" & Replace(Filter, "'", "''") & "') "
                        If K <> C1TrueDBGrid1.Columns.Count - 1 Then
                            Sub_QRYString = Sub_QRYString & " OR"
                        End If
                    End If
                Next

                Sub_QRYString = Sub_QRYString & "ORDER BY " & DataFieldName & "; "

                Load_DataBASE(Sub_QRYString, CE_TableName)
            End If

            If (e.Alt = False And e.KeyCode = Keys.F7) Then
                DuplicateRouteToolStripMenuItem_Click(sender, e)
            End If
            ' F8 goes through the same confirmation dialog as the delete button.
            If (e.Alt = False And e.KeyCode = Keys.F8) And My.Settings.User_VIEWER = False Then
                DeleteButton_Click(sender, e)
            End If

            If e.Shift = True And e.KeyCode = Keys.F1 Then
                Clipboard.Clear()
                ' A DBNull cell leaves the clipboard empty, since it was cleared just before.
                If Not Information.IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value) Then
                    Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If
            End If

            If e.Shift = False And e.KeyCode = Keys.F1 Then
                ' Marking the edit active makes the next row or column change save the pasted
                ' value through BeforeRowColChange.
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText()
                C1TrueDBGrid1.EditActive = True
            End If
            Me.Cursor = Cursors.Default
            Application.DoEvents()


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Copies the current route's code, length and noise level into the add-new row under the next
    ''' free name derived from the current one, checking each candidate with Route_Exist. Trailing
    ''' digits are incremented while keeping their width: R009 becomes R010, and R99 becomes R100. A
    ''' name without trailing digits has its last character advanced, so Ra becomes Rb. Candidates
    ''' are tried until Route_Exist finds none; an error there (-1) abandons the copy.
    ''' </summary>
    Private Sub DuplicateRouteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DuplicateRouteToolStripMenuItem.Click
        Try

            Dim Enter_copy_label As String = Nothing
            Dim Sub_label As String = Nothing
            Dim Sub_route_length As String = Nothing
            Dim Sub_noise_quotes As String = Nothing

            Enter_copy_label = C1TrueDBGrid1.Columns("ROUTE_NAME").Value.ToString()
            Sub_label = C1TrueDBGrid1.Columns("ROUTE_CODE").Value.ToString()
            Sub_route_length = C1TrueDBGrid1.Columns("ROUTE_LENGTH").Value.ToString()
            Sub_noise_quotes = C1TrueDBGrid1.Columns("ROUTE_NOISE_LEVEL").Value.ToString()
            ' The source values are captured before moving, because after the move to the add-new
            ' row the columns return that row's values.
            C1TrueDBGrid1.MoveLast()
            C1TrueDBGrid1.Row = (C1TrueDBGrid1.Row + 1)
            C1TrueDBGrid1.Select()

            ' Cerco la risposta già ad uso
            Dim Found_Answer_string1 As String = Nothing
            Dim Found_Answer_string2 As String = Nothing
            Dim Found_Answer_Num As Integer = 0
            Dim Val As String = Nothing
            Dim Exist_Result As Object = Nothing

            ' Scans from the end, collecting digits into Val until the first non-digit, and keeps
            ' everything up to that character as the prefix. For R12A3, Val is 3 and the prefix is
            ' R12A.
            For I = Enter_copy_label.Length - 1 To 0 Step -1
                If Char.IsNumber(Enter_copy_label.Substring(I, 1)) Then
                    Val = Enter_copy_label.Substring(I, 1) & Val
                Else
                    Found_Answer_string1 = Enter_copy_label.Substring(0, I + 1)
                    Exit For
                End If
            Next

            If Val <> Nothing Then
                'dalla sottostringa lascia la stringa e incrementa la stringa
                Do
                    ' Adds one to the numeric part. Found_Answer_Num is an Integer, so a digit run
                    ' beyond its range raises an error, which the catch block reports.
                    Found_Answer_Num = Integer.Parse(Val) + (1).ToString()
                    If Found_Answer_Num.ToString().Length < Val.Length Then
                        ' Pads with leading zeros back to the old width only when the new number
                        ' is shorter: 009 + 1 = 10 is written as 010, while 099 + 1 = 100 needs no
                        ' padding.
                        Dim Zeros As String = "D" & Val.Length.ToString()
                        Found_Answer_string2 = Found_Answer_Num.ToString(Zeros)
                    Else
                        Found_Answer_string2 = Found_Answer_Num.ToString()
                    End If
                    ' Val keeps the last candidate number so the next pass increments from it,
                    ' e.g. R010 taken leads to R011.
                    Val = Found_Answer_string2
                    Found_Answer_string2 = Found_Answer_string1 & Found_Answer_string2
                    Exist_Result = Route_Exist(Found_Answer_string2)
                    If TypeOf Exist_Result Is Integer AndAlso CInt(Exist_Result) = -1 Then Exit Sub
                Loop Until Exist_Result = Nothing
            Else
                'a partire dalla stringa cerco il carattere successivo
                Do
                    ' Advances the character code of the last character by one and keeps the
                    ' result as the base for the next pass, so repeated collisions give Rb, Rc,
                    ' Rd.
                    Found_Answer_string2 = Found_Answer_string1.Substring(0, Len(Found_Answer_string1) - 1) & (Chr(Asc(Found_Answer_string1.Substring(Len(Found_Answer_string1) - 1, 1)) + 1))
                    Found_Answer_string1 = Found_Answer_string2
                    Exist_Result = Route_Exist(Found_Answer_string2)
                    If TypeOf Exist_Result Is Integer AndAlso CInt(Exist_Result) = -1 Then Exit Sub
                Loop Until Exist_Result = Nothing
            End If


            ' The copied values sit in the add-new row and reach the database only when that row
            ' is committed through the grid's update events.
            C1TrueDBGrid1.Columns("ROUTE_REVISION").Value = My.Settings.REV_Route
            C1TrueDBGrid1.Columns("ROUTE_NAME").Value = Found_Answer_string2
            C1TrueDBGrid1.Columns("ROUTE_CODE").Value = Sub_label
            C1TrueDBGrid1.Columns("ROUTE_LENGTH").Value = Sub_route_length
            C1TrueDBGrid1.Columns("ROUTE_NOISE_LEVEL").Value = Sub_noise_quotes

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


End Class
End Namespace
