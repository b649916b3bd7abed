' Lets a user open an Excel workbook, check the rows of one worksheet against a SQLite project
' database, and insert the rows that pass into TABLE_CABLE. LoadExcelButton_Click builds one
' C1FlexGrid per worksheet through LoadSheet, which turns Excel styles into grid styles through
' StyleFromExcel and the shared _styles cache. Mouse clicks and navigation keys on a grid call
' Aggiorna_Dati_Griglia, which shows the current cell in RibbonButton1 and the two ribbon labels.
' AnalyzeDataButton_Click colours the cells that fail a lookup and enables ImportDataButton only
' when no row fails. ImportDataButton_Click repeats the same three lookups row by row and inserts
' each row that passes. Both buttons read the grid that has focus and refuse to run while
' RibbonButton1 still reads "*".
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.InteropServices
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Collections
Imports System.Drawing.Drawing2D
Imports C1.Win.Ribbon
Imports System.Data.SQLite
Imports CavplusENTERPRISE.EplanCable
Imports CavplusENTERPRISE.Prj_Document
Imports CavplusE_Lic.License_Identify

Namespace CavplusENTERPRISE
Public Class EplanCable


    Private CE_TableName As String = Nothing
    Private CE_VerifyNewRow As Boolean = False
    Private CE_LastQuery As String = Nothing
    Private CE_CheckFirstRow As Integer = 0
    Private CE_ReloadData As Boolean = False
    Private CE_DimW As Integer = 0
    Private CE_DimH As Integer = 0
    Private CE_CheckTimestamp As DateTime = Nothing

    Private CESqlite_Connection As SQLiteConnection
    Private CESqlite_Dataset As DataSet
    Private CESqlite_DataAdapter As SQLiteDataAdapter
    Private CESqlite_CommandBuilder As SQLiteCommandBuilder
    Private CESqlite_BindigSource As New BindingSource


    ''' <summary>
    ''' Keeps the form at its current size after undocking it, pins it to the top-left corner of its
    ''' container, and disables importing until an analysis run finds no problem.
    ''' </summary>
    Private Sub EplanCable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            Dim WidthW As Integer = Me.Size.Width
            Dim HeightH As Integer = Me.Size.Height

            ' The starting width and height are stored in CE_DimW and CE_DimH before the form is
            ' undocked.
            CE_DimW = WidthW
            CE_DimH = HeightH

            ' Dock is cleared before the size is set again, so the form keeps its current
            ' dimensions instead of filling its parent.
            Me.Dock = DockStyle.None
            Me.Size = New System.Drawing.Size(WidthW, HeightH)
            Me.Location = New Point(0, 0)

            ' Only AnalyzeDataButton_Click turns this button back on, and only after a run with no
            ' failing cell.
            ImportDataButton.Enabled = False


            Call Settings_USER()


        Catch ex As Exception
            ' Every handler reports errors the same way: a message box, then the message and stack
            ' trace copied to the clipboard for pasting into a report.
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' The Finally block resets the cursor, so a failure during a WaitCursor section never
            ' leaves the busy cursor showing.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub EplanCable_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        Try

            ' formCount is the last valid index, so the loop visits indices 0 through Count-1
            ' inclusive.
            Dim formCount As Integer = Application.OpenForms.Count - 1
            Dim i As Integer = 0
            Do While i <= formCount
                Select Case Application.OpenForms().Item(i).Name.ToString
                    Case "CavplusE"
                End Select
                i = i + 1
            Loop

            ' The form is hidden after the loop over the open forms.
            Me.Visible = False


        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Reads the User_ADMIN application setting during Load. A failure while reading settings goes
    ''' to the error dialog and does not abort the rest of Load.
    ''' </summary>
    Private Sub Settings_USER()

        Try

            Dim Auto_User_Login As String = My.Settings.User_ADMIN


        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' RibbonButton1 holds the value of the current grid cell, as written by Aggiorna_Dati_Griglia,
    ''' and this click copies that text to the clipboard.
    ''' </summary>
    Private Sub RibbonButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RibbonButton1.Click

        Try

            ' Clipboard.SetText throws on an empty string, so clicking while the button text is
            ' empty leads to the error dialog and not to a copy.
            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click

        Try

            ' Pending window messages are processed before closing. Close then raises FormClosed,
            ' which runs EplanCable_FormClosed.
            System.Windows.Forms.Application.DoEvents()
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Replaces whatever workbook is on screen with a new one, adding one tab and one grid for each
    ''' worksheet in workbook order.
    ''' </summary>
    Private Sub LoadExcelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadExcelButton.Click

        Try

            ' get file name
            Dim dlg As OpenFileDialog = New OpenFileDialog()
            ' The default extension and the "*.xls" file name pattern make the dialog open on .xls
            ' files. Cancelling leaves the current tabs and book untouched.
            dlg.DefaultExt = "xls"
            dlg.FileName = "*.xls"
            If dlg.ShowDialog() <> DialogResult.OK Then
                Exit Sub
            End If

            ' load file
            _book.Clear()
            _tab.TabPages.Clear()
            _book.Load(dlg.FileName)

            ' display worksheets on tabs
            For Each sheet As XLSheet In _book.Sheets
                ' create/configure new flex
                Dim flex As New C1FlexGrid()
                ' Each new grid copies border, merging and dock settings from the template grid
                ' _flex, so every tab looks and fills the page the same way.
                flex.BorderStyle = _flex.BorderStyle
                flex.AllowMerging = _flex.AllowMerging
                flex.Dock = _flex.Dock
                ' These handlers keep the ribbon's cell value and row/column labels up to date as
                ' the user moves around this grid.
                AddHandler flex.MouseClick, AddressOf FlexMouseClick
                AddHandler flex.KeyUp, AddressOf FlexKeyUp

                ' load data into sheet
                LoadSheet(flex, sheet, True)

                ' add it to new tab
                Dim page As New TabPage()
                page.Text = sheet.Name
                flex.Name = sheet.Name
                page.Controls.Add(flex)
                _tab.TabPages.Add(page)
            Next

            ' go to selected sheet
            _tab.SelectedIndex = _book.Sheets.SelectedIndex

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    ' load contents of an XLSheet into a C1FlexGrid
    Private Sub LoadSheet(ByVal flex As C1FlexGrid, ByVal sheet As XLSheet, ByVal fixedCells As Boolean)
        ' get starting dimensions
        Dim rStart As Integer = flex.Rows.Fixed()
        Dim cStart As Integer = flex.Cols.Fixed()

        ' set required size
        flex.Rows.Count = sheet.Rows.Count + rStart
        flex.Cols.Count = sheet.Columns.Count + cStart

        ' show row and column indices in headers if necessary
        If fixedCells AndAlso rStart > 0 AndAlso cStart > 0 Then
            ' row indices in leftmost column
            flex.Styles.Fixed.TextAlign = TextAlignEnum.CenterCenter
            For r As Integer = 1 To flex.Rows.Count - 1
                flex(r, 0) = r
            Next

            ' column indices in top row
            For c As Integer = 1 To flex.Cols.Count - 1
                ' Column c gets Chr(64 + c): c = 1 gives "A" and c = 3 gives "C", matching Excel's
                ' first column letters.
                flex(0, c) = String.Format("{0}", Chr(65 + c - 1))
            Next
        End If

        ' set default size
        flex.Font = sheet.Book.DefaultFont
        ' Excel stores sizes in twips, so the sheet defaults are converted to pixels before they
        ' become the grid's default row height and column width.
        flex.Rows.DefaultSize = C1XLBook.TwipsToPixels(sheet.DefaultRowHeight)
        flex.Cols.DefaultSize = C1XLBook.TwipsToPixels(sheet.DefaultColumnWidth)

        ' clear style cache
        _styles = New Hashtable()

        ' load row information
        Dim r1 As Integer
        For r1 = 0 To sheet.Rows.Count - 1
            Dim rowFlex As C1.Win.C1FlexGrid.Row = flex.Rows(r1 + rStart)
            Dim rowXL As XLRow = sheet.Rows(r1)
            ' A negative height marks a row with no explicit height. That row keeps the grid
            ' default and its style and visibility are not copied.
            If rowXL.Height >= 0 Then
                ' set height and visibility (ignore not set here)
                rowFlex.Height = C1XLBook.TwipsToPixels(rowXL.Height)
                rowFlex.Visible = rowXL.Visible

                ' set style
                Dim style As CellStyle = StyleFromExcel(flex, rowXL.Style)
                If style IsNot Nothing Then
                    rowFlex.Style = style
                End If
            End If
        Next

        ' load column information
        Dim col As Integer
        For col = 0 To sheet.Columns.Count - 1
            Dim colFlex As C1.Win.C1FlexGrid.Column = flex.Cols(col + cStart)
            Dim colXL As XLColumn = sheet.Columns(col)
            ' As with rows, a negative width means the column keeps the default width and its
            ' style is not applied.
            If colXL.Width >= 0 Then
                ' set width and visibility (ignore not set here)
                colFlex.Width = C1XLBook.TwipsToPixels(colXL.Width)
                colFlex.Visible = colXL.Visible

                ' set style
                Dim style As CellStyle = StyleFromExcel(flex, colXL.Style)
                If style IsNot Nothing Then
                    colFlex.Style = style
                End If
            End If
        Next

        ' load data
        For r1 = 0 To sheet.Rows.Count - 1
            For col = 0 To sheet.Columns.Count - 1
                ' get cell
                Dim cell As XLCell = sheet.GetCell(r1, col)
                If cell IsNot Nothing Then
                    ' set value
                    flex(r1 + rStart, col + cStart) = cell.Value

                    ' set style
                    Dim style As CellStyle = StyleFromExcel(flex, cell.Style)
                    If style IsNot Nothing Then
                        flex.SetCellStyle(r1 + rStart, col + cStart, style)
                    End If
                End If
            Next
        Next
    End Sub

    ' create a CellStyle on the C1FlexGrid that matches an XLStyle on the
    ' C1XLBook. Use a cache so we only create each style once.
    Dim _styles As Hashtable
    ''' <summary>
    ''' Returns Nothing for a missing style so callers can skip the assignment. Each distinct
    ''' XLStyle object is turned into a CellStyle once per grid and then served from _styles.
    ''' _styles must already exist, which LoadSheet ensures before it calls here.
    ''' </summary>
    Private Function StyleFromExcel(ByVal flex As C1FlexGrid, ByVal style As XLStyle) As CellStyle
        ' nothing set?
        If style Is Nothing Then
            Return Nothing
        End If

        ' in cache?
        If _styles.Contains(style) Then
            Return DirectCast(_styles(style), CellStyle)
        End If

        ' create style on flex
        Dim flexStyle As CellStyle = flex.Styles.Add(_styles.Count.ToString())

        ' copy properties from XLStyle
        If style.Font IsNot Nothing Then
            flexStyle.Font = style.Font
        End If
        ' Transparent colours are treated as "not set" and leave the grid's default colours in
        ' place.
        If style.ForeColor <> Color.Transparent Then
            flexStyle.ForeColor = style.ForeColor
        End If
        If style.BackColor <> Color.Transparent Then
            flexStyle.BackColor = style.BackColor
        End If
        ' Only rotations of exactly 90 and 180 degrees map to a text direction. Any other angle
        ' leaves the text horizontal.
        If style.Rotation = 90 Then
            flexStyle.TextDirection = TextDirectionEnum.Up
        End If
        If style.Rotation = 180 Then
            flexStyle.TextDirection = TextDirectionEnum.Down
        End If
        ' Alignment and word wrap are converted only when the Excel style has a number format. A
        ' style with no format keeps the grid's default alignment.
        If style.Format IsNot Nothing AndAlso style.Format.Length <> 0 Then
            flexStyle.Format = XLStyle.FormatXLToDotNet(style.Format)

            ' convert excel horizontal, vertical alignment into text alignment
            Select Case style.AlignHorz
                Case XLAlignHorzEnum.Left
                    flexStyle.WordWrap = style.WordWrap
                    Select Case style.AlignVert
                        Case XLAlignVertEnum.Top
                            flexStyle.TextAlign = TextAlignEnum.LeftTop
                        Case XLAlignVertEnum.Center
                            flexStyle.TextAlign = TextAlignEnum.LeftCenter
                        Case Else
                            flexStyle.TextAlign = TextAlignEnum.LeftBottom
                    End Select
                Case XLAlignHorzEnum.Right
                    flexStyle.WordWrap = style.WordWrap
                    Select Case style.AlignVert
                        Case XLAlignVertEnum.Top
                            flexStyle.TextAlign = TextAlignEnum.RightTop
                        Case XLAlignVertEnum.Center
                            flexStyle.TextAlign = TextAlignEnum.RightCenter
                        Case Else
                            flexStyle.TextAlign = TextAlignEnum.RightBottom
                    End Select
                Case XLAlignHorzEnum.Center
                    flexStyle.WordWrap = style.WordWrap
                    Select Case style.AlignVert
                        Case XLAlignVertEnum.Top
                            flexStyle.TextAlign = TextAlignEnum.CenterTop
                        Case XLAlignVertEnum.Center
                            flexStyle.TextAlign = TextAlignEnum.CenterCenter
                        Case Else
                            flexStyle.TextAlign = TextAlignEnum.CenterBottom
                    End Select
                Case Else
                    flexStyle.WordWrap = style.WordWrap
                    Select Case style.AlignVert
                        Case XLAlignVertEnum.Top
                            flexStyle.TextAlign = TextAlignEnum.GeneralTop
                        Case XLAlignVertEnum.Center
                            flexStyle.TextAlign = TextAlignEnum.GeneralCenter
                        Case Else
                            flexStyle.TextAlign = TextAlignEnum.GeneralBottom
                    End Select
            End Select
        End If

        ' save in cache
        _styles.Add(style, flexStyle)

        ' done
        Return flexStyle
    End Function

    ' create an XLStyle based on a C1FlexGrid CellStyle
    Private Function StyleFromFlex(ByVal style As CellStyle) As XLStyle
        ' nothing set?
        If style Is Nothing Then
            Return Nothing
        End If

        ' in cache?
        If _styles.Contains(style) Then
            Return DirectCast(_styles(style), XLStyle)
        End If

        ' create style
        Dim excelStyle As XLStyle = New XLStyle(_book)

        ' copy properties from CellStyle to XLStyle
        excelStyle.Font = style.Font
        ' A background equal to the system Window colour counts as the default and is not written
        ' to Excel.
        If style.BackColor.ToArgb() <> SystemColors.Window.ToArgb() Then
            excelStyle.BackColor = style.BackColor
        End If
        excelStyle.WordWrap = style.WordWrap
        excelStyle.Format = XLStyle.FormatDotNetToXL(style.Format)

        ' set rotation
        Select Case style.TextDirection
            Case TextDirectionEnum.Up
                excelStyle.Rotation = 90
            Case TextDirectionEnum.Down
                excelStyle.Rotation = 180
        End Select

        ' set alignment
        Select Case style.TextAlign
            Case TextAlignEnum.CenterBottom
                excelStyle.AlignHorz = XLAlignHorzEnum.Center
                excelStyle.AlignVert = XLAlignVertEnum.Bottom
            Case TextAlignEnum.CenterCenter
                excelStyle.AlignHorz = XLAlignHorzEnum.Center
                excelStyle.AlignVert = XLAlignVertEnum.Center
            Case TextAlignEnum.CenterTop
                excelStyle.AlignHorz = XLAlignHorzEnum.Center
                excelStyle.AlignVert = XLAlignVertEnum.Top
            Case TextAlignEnum.GeneralBottom
                excelStyle.AlignHorz = XLAlignHorzEnum.General
                excelStyle.AlignVert = XLAlignVertEnum.Bottom
            Case TextAlignEnum.GeneralCenter
                excelStyle.AlignHorz = XLAlignHorzEnum.General
                excelStyle.AlignVert = XLAlignVertEnum.Center
            Case TextAlignEnum.GeneralTop
                excelStyle.AlignHorz = XLAlignHorzEnum.General
                excelStyle.AlignVert = XLAlignVertEnum.Top
            Case TextAlignEnum.LeftBottom
                excelStyle.AlignHorz = XLAlignHorzEnum.Left
                excelStyle.AlignVert = XLAlignVertEnum.Bottom
            Case TextAlignEnum.LeftCenter
                excelStyle.AlignHorz = XLAlignHorzEnum.Left
                excelStyle.AlignVert = XLAlignVertEnum.Center
            Case TextAlignEnum.LeftTop
                excelStyle.AlignHorz = XLAlignHorzEnum.Left
                excelStyle.AlignVert = XLAlignVertEnum.Top
            Case TextAlignEnum.RightBottom
                excelStyle.AlignHorz = XLAlignHorzEnum.Right
                excelStyle.AlignVert = XLAlignVertEnum.Bottom
            Case TextAlignEnum.RightCenter
                excelStyle.AlignHorz = XLAlignHorzEnum.Right
                excelStyle.AlignVert = XLAlignVertEnum.Center
            Case TextAlignEnum.RightTop
                excelStyle.AlignHorz = XLAlignHorzEnum.Right
                excelStyle.AlignVert = XLAlignVertEnum.Top
        End Select

        ' save in cache
        _styles.Add(style, excelStyle)

        ' done
        Return excelStyle
    End Function

    ''' <summary>
    ''' Shows the value and position of the current cell of the focused grid. If focus is not on a
    ''' grid, the DirectCast throws and the error dialog appears instead.
    ''' </summary>
    Sub Aggiorna_Dati_Griglia()

        Try

            Dim flex As C1FlexGrid = DirectCast(Me.ActiveControl, C1FlexGrid)
            ' This text is also the guard the analyze and import buttons check against "*". The
            ' row and column shown are grid indices, so they include the fixed header row and
            ' column.
            RibbonButton1.Text = CStr(flex(flex.Row, flex.Col))
            RibbonLabel1.Text = "Row " & flex.Row
            RibbonLabel2.Text = "Col " & flex.Col

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    Private Sub FlexKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Try

            ' Only navigation keys refresh the display. KeyUp fires after the grid has already
            ' moved its cursor, so the labels show the new cell.
            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                Aggiorna_Dati_Griglia()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    Private Sub FlexMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Try

            Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Checks every data row of the focused grid against the project database and colours the cells
    ''' that fail: red on column 1, blue on column 2 and green on column 19. ImportDataButton is
    ''' enabled only if no row fails.
    ''' </summary>
    Private Sub AnalyzeDataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnalyzeDataButton.Click

        Try

            ' "*" in RibbonButton1 means no grid cell has been shown there yet, so there is no
            ' sheet to analyse.
            If RibbonButton1.Text = "*" Then

                MsgBox("Select Excel Sheet to continued ...", vbExclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            Dim flex As C1FlexGrid = DirectCast(Me.ActiveControl, C1FlexGrid)

            Me.Cursor = Cursors.WaitCursor

            ' Once any row fails a check this flag stays True for the rest of the loop, so a
            ' single failing cell is enough to keep importing blocked.
            Dim CheckCellPrj As Boolean = False

            For ROWsheet As Integer = 0 To flex.Rows.Count - 1

                Dim ROWList As New ArrayList

                ' Grid column 0 holds the row numbers and is skipped, so ROWList(k) holds grid
                ' column k+1. For example, ROWList(0) is sheet column A and ROWList(18) is grid
                ' column 19.
                For COLsheet As Integer = 0 To flex.Cols.Count - 1

                    If COLsheet <> 0 Then

                        With flex
                            ROWList.Add(.Item(ROWsheet, COLsheet))
                        End With

                    End If

                Next

                ' Rows up to and including the HeaderLinesNumber value are skipped. For example,
                ' "1" skips grid rows 0 and 1 and starts checking at grid row 2. Text that is not
                ' an integer makes Integer.Parse throw into the error dialog.
                If ROWsheet > Integer.Parse(HeaderLinesNumber.Text) Then

                    Dim CE_EplanCableSqlite_Connection As New SQLiteConnection
                    CE_EplanCableSqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                    CE_EplanCableSqlite_Connection.Open()
                    ' The first check fails when the cable name already exists in TABLE_CABLE.
                    ' LIKE in SQLite ignores ASCII case, and % or _ in the value act as wildcards.
                    Dim CE_EplanCableQuery As String = "SELECT * FROM TABLE_CABLE WHERE CABLE_NAME LIKE @CABLE_NAME;"
                    Dim CE_EplanCableSqlite_Dataset As New DataSet
                    Dim CE_EplanCableSqlite_DataAdapter As New SQLiteDataAdapter(CE_EplanCableQuery, CE_EplanCableSqlite_Connection)
                    ' ToString needs a value in grid column 1. An empty cell in a data row raises
                    ' an exception that ends the whole run through the error dialog.
                    CE_EplanCableSqlite_DataAdapter.SelectCommand.Parameters.AddWithValue("@CABLE_NAME", ROWList.Item(0).ToString)
                    Dim CE_EplanCableSqlite_CommandBuilder As New SQLiteCommandBuilder(CE_EplanCableSqlite_DataAdapter)
                    CE_EplanCableSqlite_DataAdapter.Fill(CE_EplanCableSqlite_Dataset, "Tmp_EPLANCABLE")

                    ' The count minus one is -1 exactly when the query returned no rows, so "<>
                    ' -1" means a matching name was found.
                    Dim DtRows_Count As Integer = CE_EplanCableSqlite_Dataset.Tables("Tmp_EPLANCABLE").Rows.Count - 1

                    If DtRows_Count <> -1 Then
                        ' Verified item ...

                        Dim style As CellStyle = flex.Styles("Red")
                        If style Is Nothing Then
                            style = flex.Styles.Add("Red")
                            style.BackColor = System.Drawing.Color.Red
                            style.Font = New System.Drawing.Font("Arial Black", 8, FontStyle.Bold)
                            style.TextAlign = TextAlignEnum.CenterCenter
                        End If
                        Dim rng As CellRange = flex.GetCellRange(ROWsheet, 1)
                        rng.Style = style

                        CheckCellPrj = True

                    End If

                    ' Each check opens and closes its own connection for every row, so the
                    ' database is opened up to three times per data row.
                    CE_EplanCableSqlite_Connection.Close()
                    CE_EplanCableSqlite_Connection.Dispose()

                End If

                If ROWsheet > Integer.Parse(HeaderLinesNumber.Text) Then

                    Dim CE_EplanCableSqlite_Connection_02 As New SQLiteConnection
                    CE_EplanCableSqlite_Connection_02.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                    CE_EplanCableSqlite_Connection_02.Open()
                    ' The second check fails when the cable code in grid column 2 has no match in
                    ' SYSTEM_CABLE.
                    Dim CE_EplanCableQuery_02 As String = "SELECT * FROM SYSTEM_CABLE WHERE CABLE_CODE LIKE @CABLE_CODE;"
                    Dim CE_EplanCableSqlite_Dataset_02 As New DataSet
                    Dim CE_EplanCableSqlite_DataAdapter_02 As New SQLiteDataAdapter(CE_EplanCableQuery_02, CE_EplanCableSqlite_Connection_02)
                    CE_EplanCableSqlite_DataAdapter_02.SelectCommand.Parameters.AddWithValue("@CABLE_CODE", ROWList.Item(1).ToString)
                    Dim CE_EplanCableSqlite_CommandBuilder_02 As New SQLiteCommandBuilder(CE_EplanCableSqlite_DataAdapter_02)
                    CE_EplanCableSqlite_DataAdapter_02.Fill(CE_EplanCableSqlite_Dataset_02, "Tmp_EPLANCABLE")

                    Dim DtRows_Count_02 As Integer = CE_EplanCableSqlite_Dataset_02.Tables("Tmp_EPLANCABLE").Rows.Count - 1

                    If DtRows_Count_02 = -1 Then
                        ' Not Verified item ...

                        Dim style As CellStyle = flex.Styles("Blue")
                        If style Is Nothing Then
                            style = flex.Styles.Add("Blue")
                            style.BackColor = System.Drawing.Color.Blue
                            style.Font = New System.Drawing.Font("Arial Black", 8, FontStyle.Bold)
                            style.TextAlign = TextAlignEnum.CenterCenter
                        End If
                        Dim rng As CellRange = flex.GetCellRange(ROWsheet, 2)
                        rng.Style = style

                        CheckCellPrj = True

                    End If

                    CE_EplanCableSqlite_Connection_02.Close()
                    CE_EplanCableSqlite_Connection_02.Dispose()

                End If

                ' The third check runs only when grid column 19 is not blank. An empty cell
                ' compares equal to Nothing here and skips the framework lookup.
                If ROWsheet > Integer.Parse(HeaderLinesNumber.Text) AndAlso ROWList.Item(18) <> Nothing Then

                    Dim CE_EplanCableSqlite_Connection_03 As New SQLiteConnection
                    CE_EplanCableSqlite_Connection_03.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                    CE_EplanCableSqlite_Connection_03.Open()
                    ' The framework check fails when no PROJECT_DOCUMENT row has that
                    ' PROJECT_FRAMEWORK.
                    Dim CE_EplanCableQuery_03 As String = "SELECT * FROM PROJECT_DOCUMENT WHERE PROJECT_FRAMEWORK LIKE @PROJECT_FRAMEWORK;"
                    Dim CE_EplanCableSqlite_Dataset_03 As New DataSet
                    Dim CE_EplanCableSqlite_DataAdapter_03 As New SQLiteDataAdapter(CE_EplanCableQuery_03, CE_EplanCableSqlite_Connection_03)
                    CE_EplanCableSqlite_DataAdapter_03.SelectCommand.Parameters.AddWithValue("@PROJECT_FRAMEWORK", ROWList.Item(18) & "")
                    Dim CE_EplanCableSqlite_CommandBuilder_03 As New SQLiteCommandBuilder(CE_EplanCableSqlite_DataAdapter_03)
                    CE_EplanCableSqlite_DataAdapter_03.Fill(CE_EplanCableSqlite_Dataset_03, "Tmp_EPLANCABLE")

                    Dim DtRows_Count_03 As Integer = CE_EplanCableSqlite_Dataset_03.Tables("Tmp_EPLANCABLE").Rows.Count - 1

                    If DtRows_Count_03 = -1 Then
                        ' Not Verified item ...

                        Dim style As CellStyle = flex.Styles("Green")
                        If style Is Nothing Then
                            style = flex.Styles.Add("Green")
                            style.BackColor = System.Drawing.Color.Green
                            style.Font = New System.Drawing.Font("Arial Black", 8, FontStyle.Bold)
                            style.TextAlign = TextAlignEnum.CenterCenter
                        End If
                        Dim rng As CellRange = flex.GetCellRange(ROWsheet, 19)
                        rng.Style = style

                        CheckCellPrj = True

                    End If

                    CE_EplanCableSqlite_Connection_03.Close()
                    CE_EplanCableSqlite_Connection_03.Dispose()

                End If

            Next

            ' Only the clean branch touches ImportDataButton, so once one run passes, the button
            ' stays enabled through later analyses.
            If CheckCellPrj = True Then

                MsgBox("This sheet contains data that cannot be imported into the current table, check the cells marked with red, blue and green colors ...", vbExclamation, "Cavplus Enterprise info ...")

            Else

                ImportDataButton.Enabled = True

                MsgBox("This sheet can be imported into the current table ...", vbInformation, "Cavplus Enterprise info ...")

            End If

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Imports every row of the focused grid that passes the same three checks as
    ''' AnalyzeDataButton_Click, one INSERT per row. It does not rely on the colours from an earlier
    ''' analysis, and rows that fail are skipped without notice.
    ''' </summary>
    Private Sub ImportDataButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportDataButton.Click

        Try

            If RibbonButton1.Text = "*" Then

                MsgBox("Select Excel Sheet to continued ...", vbExclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            Dim flex As C1FlexGrid = DirectCast(Me.ActiveControl, C1FlexGrid)

            Me.Cursor = Cursors.WaitCursor

            For ROWsheet As Integer = 0 To flex.Rows.Count - 1

                ' The flag is declared inside the loop, so each row starts as importable and any
                ' failed check below excludes only that row.
                Dim CheckCellPrj As Boolean = True

                Dim ROWList As New ArrayList

                For COLsheet As Integer = 0 To flex.Cols.Count - 1

                    If COLsheet <> 0 Then

                        With flex
                            ROWList.Add(.Item(ROWsheet, COLsheet))
                        End With

                    End If

                Next

                If ROWsheet > Integer.Parse(HeaderLinesNumber.Text) Then

                    Dim CE_EplanCableSqlite_Connection As New SQLiteConnection
                    CE_EplanCableSqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                    CE_EplanCableSqlite_Connection.Open()
                    Dim CE_EplanCableQuery As String = "SELECT * FROM TABLE_CABLE WHERE CABLE_NAME LIKE @CABLE_NAME;"
                    Dim CE_EplanCableSqlite_Dataset As New DataSet
                    Dim CE_EplanCableSqlite_DataAdapter As New SQLiteDataAdapter(CE_EplanCableQuery, CE_EplanCableSqlite_Connection)
                    CE_EplanCableSqlite_DataAdapter.SelectCommand.Parameters.AddWithValue("@CABLE_NAME", ROWList.Item(0).ToString)
                    Dim CE_EplanCableSqlite_CommandBuilder As New SQLiteCommandBuilder(CE_EplanCableSqlite_DataAdapter)
                    CE_EplanCableSqlite_DataAdapter.Fill(CE_EplanCableSqlite_Dataset, "Tmp_EPLANCABLE")

                    Dim DtRows_Count As Integer = CE_EplanCableSqlite_Dataset.Tables("Tmp_EPLANCABLE").Rows.Count - 1

                    ' Because each row is inserted before the next row is checked, a name that
                    ' appears twice in the sheet is inserted once; the second row finds the first
                    ' in TABLE_CABLE and is skipped.
                    If DtRows_Count <> -1 Then

                        CheckCellPrj = False

                    End If

                    CE_EplanCableSqlite_Connection.Close()
                    CE_EplanCableSqlite_Connection.Dispose()

                End If

                If ROWsheet > Integer.Parse(HeaderLinesNumber.Text) Then

                    Dim CE_EplanCableSqlite_Connection_02 As New SQLiteConnection
                    CE_EplanCableSqlite_Connection_02.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                    CE_EplanCableSqlite_Connection_02.Open()
                    Dim CE_EplanCableQuery_02 As String = "SELECT * FROM SYSTEM_CABLE WHERE CABLE_CODE LIKE @CABLE_CODE;"
                    Dim CE_EplanCableSqlite_Dataset_02 As New DataSet
                    Dim CE_EplanCableSqlite_DataAdapter_02 As New SQLiteDataAdapter(CE_EplanCableQuery_02, CE_EplanCableSqlite_Connection_02)
                    CE_EplanCableSqlite_DataAdapter_02.SelectCommand.Parameters.AddWithValue("@CABLE_CODE", ROWList.Item(1).ToString)
                    Dim CE_EplanCableSqlite_CommandBuilder_02 As New SQLiteCommandBuilder(CE_EplanCableSqlite_DataAdapter_02)
                    CE_EplanCableSqlite_DataAdapter_02.Fill(CE_EplanCableSqlite_Dataset_02, "Tmp_EPLANCABLE")

                    Dim DtRows_Count_02 As Integer = CE_EplanCableSqlite_Dataset_02.Tables("Tmp_EPLANCABLE").Rows.Count - 1

                    If DtRows_Count_02 = -1 Then

                        CheckCellPrj = False

                    End If

                    CE_EplanCableSqlite_Connection_02.Close()
                    CE_EplanCableSqlite_Connection_02.Dispose()

                End If

                If ROWsheet > Integer.Parse(HeaderLinesNumber.Text) AndAlso ROWList.Item(18) <> Nothing Then

                    Dim CE_EplanCableSqlite_Connection_03 As New SQLiteConnection
                    CE_EplanCableSqlite_Connection_03.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                    CE_EplanCableSqlite_Connection_03.Open()
                    Dim CE_EplanCableQuery_03 As String = "SELECT * FROM PROJECT_DOCUMENT WHERE PROJECT_FRAMEWORK LIKE @PROJECT_FRAMEWORK;"
                    Dim CE_EplanCableSqlite_Dataset_03 As New DataSet
                    Dim CE_EplanCableSqlite_DataAdapter_03 As New SQLiteDataAdapter(CE_EplanCableQuery_03, CE_EplanCableSqlite_Connection_03)
                    CE_EplanCableSqlite_DataAdapter_03.SelectCommand.Parameters.AddWithValue("@PROJECT_FRAMEWORK", ROWList.Item(18) & "")
                    Dim CE_EplanCableSqlite_CommandBuilder_03 As New SQLiteCommandBuilder(CE_EplanCableSqlite_DataAdapter_03)
                    CE_EplanCableSqlite_DataAdapter_03.Fill(CE_EplanCableSqlite_Dataset_03, "Tmp_EPLANCABLE")

                    Dim DtRows_Count_03 As Integer = CE_EplanCableSqlite_Dataset_03.Tables("Tmp_EPLANCABLE").Rows.Count - 1

                    If DtRows_Count_03 = -1 Then

                        CheckCellPrj = False

                    End If

                    CE_EplanCableSqlite_Connection_03.Close()
                    CE_EplanCableSqlite_Connection_03.Dispose()

                End If

                If ROWsheet > Integer.Parse(HeaderLinesNumber.Text) Then

                    ' Only rows past the header lines that passed all checks reach the insert.
                    If CheckCellPrj = True Then

                        ' SAVE --> TABLE CABLE
                        Dim TabCableSqliteConnection As New SQLiteConnection
                        TabCableSqliteConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                        TabCableSqliteConnection.Open()

                        Dim TabCableSqlite_SAVE As SQLiteCommand = TabCableSqliteConnection.CreateCommand
                        Dim TabCablelocalDate As DateTime = DateTime.UtcNow
                        Dim TabCableInsertDate As String = TabCablelocalDate.ToString("yyyy-MM-dd HH:mm:ss.fff")
                        Dim TabCable_ProjectFramework As String = Nothing

                        ' A blank grid column 19 falls back to the CavplusE_PrjDB_Framework
                        ' setting. A blank grid column 17 falls back to REV_Cable for the
                        ' revision.
                        If ROWList.Item(18) = Nothing Then
                            TabCable_ProjectFramework = My.Settings.CavplusE_PrjDB_Framework
                        Else
                            TabCable_ProjectFramework = ROWList.Item(18)
                        End If

                        Dim TabCable_ProjectRevision As String = Nothing

                        If ROWList.Item(16) = Nothing Then
                            TabCable_ProjectRevision = My.Settings.REV_Cable
                        Else
                            TabCable_ProjectRevision = ROWList.Item(16)
                        End If

                        Dim TabCableSqlite_Query As String = "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CABLE_NOISE_LEVEL, 
                                                 CABLE_LENGTH_INITIAL, CABLE_LENGTH_FINAL, CABLE_LENGTH_PRELIMINARY, CABLE_ELET_DIAG_PAGE) VALUES ( @PROJECT_FRAMEWORK, @CABLE_REVISION, @CABLE_NAME, @CABLE_CODE, @CABLE_REFERENCE_BOARD, @CABLE_FROM_BOARD, @CABLE_FROM_TERMINAL, @CABLE_TO_BOARD, @CABLE_TO_TERMINAL, @CABLE_NOISE_LEVEL, @CABLE_LENGTH_INITIAL, @CABLE_LENGTH_FINAL, @CABLE_LENGTH_PRELIMINARY, @CABLE_ELET_DIAG_PAGE )"
                        TabCableSqlite_SAVE.CommandText = TabCableSqlite_Query
                        ' Concatenating with "" turns empty cells into empty strings, so the text
                        ' columns get "" rather than a null.
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@PROJECT_FRAMEWORK", TabCable_ProjectFramework & "")
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@CABLE_REVISION", TabCable_ProjectRevision & "")
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@CABLE_NAME", ROWList.Item(0) & "")
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@CABLE_CODE", ROWList.Item(1) & "")
                        ' The ROWList indices map to grid columns one higher: name 1, code 2,
                        ' noise level 5, from board/terminal 6–7, to board/terminal 8–9, lengths
                        ' 10–12, sheet 15, reference board 16.
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@CABLE_REFERENCE_BOARD", ROWList.Item(15) & "")
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@CABLE_FROM_BOARD", ROWList.Item(5) & "")
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@CABLE_FROM_TERMINAL", ROWList.Item(6) & "")
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@CABLE_TO_BOARD", ROWList.Item(7) & "")
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@CABLE_TO_TERMINAL", ROWList.Item(8) & "")
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@CABLE_NOISE_LEVEL", ROWList.Item(4) & "")
                        ' Val reads the leading number of each length cell, so "12.5 m" gives 12.5
                        ' and text with no leading number gives 0.
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@CABLE_LENGTH_INITIAL", Val(ROWList.Item(9)))
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@CABLE_LENGTH_FINAL", Val(ROWList.Item(10)))
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@CABLE_LENGTH_PRELIMINARY", Val(ROWList.Item(11)))
                        ' Sheet number and reference board are joined into one text. For example,
                        ' 12 and Q1 become "Sh.n.12 - Ref.Board.: Q1".
                        TabCableSqlite_SAVE.Parameters.AddWithValue("@CABLE_ELET_DIAG_PAGE", "Sh.n." & ROWList.Item(14) & " - Ref.Board.: " & ROWList.Item(15))
                        ' Each row is written on its own connection with no shared transaction, so
                        ' an exception midway leaves the rows already inserted in the table.
                        TabCableSqlite_SAVE.ExecuteNonQuery()

                        TabCableSqliteConnection.Close()
                        TabCableSqliteConnection.Dispose()

                    End If

                End If

            Next

            Me.Cursor = Cursors.Default

            ' This message appears after the loop whether or not any rows were skipped by the
            ' checks.
            MsgBox("Excel Sheet successfully imported ...", vbInformation, "Cavplus Enterprise info ...")

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub


End Class
End Namespace
