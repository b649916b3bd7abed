' Shows one revision-heading table of the SQLite project database in an editable grid, limited to
' the rows whose PROJECT_FRAMEWORK matches the current framework setting. Load_DataBASE is the
' single loader: it runs a query, rebuilds the shared DataSet, rebinds BindingSource1 and the
' grid, and stores the query in CE_LastQuery so later refreshes can replay it. Edits go straight
' to the database from grid events. BeforeRowColChange writes one cell after a timestamp check,
' and BeforeUpdate inserts rows that OnAddNew has flagged. On close the newest REVISION_NUMBER is
' copied into the user settings and shown on the parent window; the form also searches, deletes
' and exports a PDF.
Imports System.ComponentModel
Imports System.Data
Imports System.Data.SQLite
Imports PdfSharp.Drawing

Namespace CavplusENTERPRISE
''' <summary>
''' CE_TableName is fixed when the form is built and is pasted directly into the text of every SQL
''' statement, so it must name a real table. It also chooses the revision setting in LoadRevision
''' and the document-code suffix in the key and mouse handlers.
''' </summary>
Public Class ProjectRevision
    ''' <summary>
    ''' Name of the table this form edits. It is also used as the DataTable name inside the DataSet
    ''' and as the grid's data member.
    ''' </summary>
    Dim CE_TableName As String = Nothing
    ''' <summary>
    ''' True from OnAddNew until BeforeUpdate inserts the row. While it is set, BeforeRowColChange
    ''' skips its per-cell UPDATE and Aggiorna_Dati_Griglia skips its reload. The new row exists
    ''' only in memory until it is inserted.
    ''' </summary>
    Dim CE_VerifyNewRow As Boolean = False
    ''' <summary>
    ''' Text of the last query passed to Load_DataBASE, whether it succeeded or not. AfterUpdate and
    ''' Aggiorna_Dati_Griglia replay it to refresh the grid without losing the current search or
    ''' filter.
    ''' </summary>
    Dim CE_LastQuery As String = Nothing
    ''' <summary>
    ''' Index of the top visible grid row, captured before a write or reload. It is restored after
    ''' Load_DataBASE so the view does not jump back to the first row.
    ''' </summary>
    Dim CE_CheckFirstRow As Integer = 0
    Dim CE_ReloadData As Boolean = False
    ''' <summary>
    ''' Receives the UTC time whenever a cell edit starts, the status bar refreshes or a search
    ''' begins.
    ''' </summary>
    Dim CE_CheckTimestamp As Date = #12:00:00 AM#
    ''' <summary>
    ''' Form width and height taken from the form's size in the Load handler.
    ''' </summary>
    Dim CE_DimW As Integer = 0
    Dim CE_DimH As Integer = 0

    'ADO Sqlite       Inizio
    Dim CESqlite_Connection As SQLiteConnection
    ''' <summary>
    ''' The DataSet, adapter and command builder are replaced on every Load_DataBASE call. The grid
    ''' shows the DataSet's rows, but changes reach the database through the explicit commands in
    ''' the grid event handlers.
    ''' </summary>
    Dim CESqlite_Dataset As System.Data.DataSet
    Dim CESqlite_DataAdapter As SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As SQLiteCommandBuilder
    Dim CESqlite_BindigSource As New BindingSource
    'ADO Sqlite       FINE

    Public Sub New(ByVal TabellaCartiglio As String)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Aggiungere le istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        CE_TableName = TabellaCartiglio

    End Sub

    ''' <summary>
    ''' The order of steps matters. The grid is bound and its saved layout is restored, then the
    ''' data is loaded. Only after that are the record boxes bound and the user rights applied,
    ''' because both need the table's columns, which exist only once Load_DataBASE has set
    ''' DataSource and DataMember.
    ''' </summary>
    Private Sub ProjectRevision_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim CE_W As Integer
            Dim CE_H As Integer

            ' Initial size, kept in CE_DimW and CE_DimH.
            CE_W = Me.Size.Width
            CE_H = Me.Size.Height

            'Salvo larghezza e altezza iniziali della maschera
            CE_DimW = CE_W
            CE_DimH = CE_H

            'Definizione Binding che collega la finestra (BindingSource) al tracciato dati (DataSet)
            C1TrueDBGrid1.DataSource = BindingSource1

            'Carico layout della GRIGLIA
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\CEnterprise_Grid_ProjectRevision.xml")

            'Carico dati inizio
            Dim CE_QRYString As String
            ' Quotes in the framework value are doubled by SqlTextLiteral, so a framework of it's
            ' becomes LIKE 'it''s'. The value has no wildcards added, but any % or _ it already
            ' contains still acts as a LIKE wildcard.
            CE_QRYString = "SELECT * FROM " & CE_TableName & " WHERE PROJECT_FRAMEWORK LIKE '" & SqlTextLiteral(My.Settings.CavplusE_PrjDB_Framework) & "'; "

            ' Also sets CE_LastQuery, so the refresh paths start from this default,
            ' framework-filtered query.
            Load_DataBASE(CE_QRYString, CE_TableName)


            'Carico dati fine
            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            ' These two boxes follow the current row. The concurrency check compares against
            ' Rec_Timestamp, and the updates and deletes take the row key from Rec_ID.
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")

            'Aggiorna Status Bar
            Aggiorna_Dati_Griglia()

            ' Runs after loading because it locks the PROJECT_FRAMEWORK display column, which
            ' exists only once the grid is bound.
            Settings_USER()

        Catch ex As Exception
            ' Every handler in this form reacts to errors the same way: a message box, then the
            ' message plus the stack trace placed on the clipboard, replacing whatever the user
            ' had copied.
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' The Finally block restores the normal cursor even when a wait cursor was set before
            ' the failure.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Before the layout is saved, pending editing is stopped and the current revisions are read
    ''' back. Column filters are cleared first so the saved layout file starts unfiltered next time.
    ''' The form is hidden rather than disposed here.
    ''' </summary>
    Private Sub ProjectRevision_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' Drops any cell edit still in progress before the grid changes rows.
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            ' Moving to the first row triggers the grid's row-change handling on the current
            ' record before the revision is read.
            C1TrueDBGrid1.MoveFirst()

            'Aggiorna Rev
            LoadRevision(CE_TableName)
            ' Builds a label such as Rev: 3 - ** - 1 - ** - **. The cast requires the MDI parent
            ' to be a CavplusE form; otherwise it throws, and the handler skips the remaining
            ' steps, including the layout save.
            CType(Me.MdiParent, CavplusE).RevisionLabel.Text = "Rev: " & My.Settings.REV_Cable & " - " & My.Settings.REV_Connection & " - " & My.Settings.REV_Route & " - " & My.Settings.REV_Installation & " - " & My.Settings.REV_Reel

            'Chiude l'editing
            If C1TrueDBGrid1.EditActive Then C1TrueDBGrid1.EditActive = False

            Dim LL As Integer
            For LL = 0 To Application.OpenForms.Count - 1
                Select Case Application.OpenForms.Item(LL).Name.ToString
                    Case "CavplusE"
                    Case Else
                End Select
            Next

            Dim CE_GC As Integer
            ' Empties every column's filter text so the filter state is not written into the saved
            ' layout.
            For CE_GC = 0 To C1TrueDBGrid1.Columns.Count - 1
                C1TrueDBGrid1.Columns.Item(CE_GC).FilterText = ""
            Next

            'Salva layout della Griglia
            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\CEnterprise_Grid_ProjectRevision.xml")

            'Nasconde la maschera
            Me.Visible = False

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Try
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If

            C1TrueDBGrid1.MoveFirst()

            'Refresh della MDI
            Application.DoEvents()

            'Esce   
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Applies user rights from the settings. Non-admins lose the split container, and viewers get
    ''' a read-only grid with the add and delete commands disabled. PROJECT_FRAMEWORK is always
    ''' locked because BeforeUpdate fills it from the settings rather than from user input.
    ''' </summary>
    Private Sub Settings_USER()
        Try
            ' Only hides the container. Nothing here makes it visible again for admins.
            If Not My.Settings.User_ADMIN Then C1SplitContainer1.Visible = False

            ' The Else branch re-enables the grid permissions but not the buttons, which keep
            ' their designer state.
            If My.Settings.User_VIEWER Then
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

            'Per versione dedicata (No Master)
            If My.Settings.CavplusE_Solvanex_Version Then
                ' When the dedicated-version setting is on, both export commands are disabled.
                ExportDataToolStripMenuItem.Enabled = False
                ExportPDFToolStripMenuItem.Enabled = False
            End If

            'Blocca campo PROJECT_FRAMEWORK
            C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_FRAMEWORK").Locked = True

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reads the newest revision of the given heading table into the matching REV_ setting. Rows
    ''' are sorted by descending ID, so row 0 is the one with the highest ID. With rows of ID 1 to
    ''' 4, the REVISION_NUMBER of ID 4 is used. It opens its own connection and does not touch the
    ''' form's DataSet.
    ''' </summary>
    Private Sub LoadRevision(ByVal HeadingTable As String)
        Try
            'Ricavo revisione attuale
            Dim CE_ConnToDb_ADOsqlite1 As SQLiteConnection = New SQLiteConnection

            'Legge la connectionString salvata nel My.Settings o nell'inizializzazione del programma
            CE_ConnToDb_ADOsqlite1.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            'Apre Db
            CE_ConnToDb_ADOsqlite1.Open()

            'Connessione ad ADO.NET   Inizio
            Dim CE_QRYTemp As String
            ' The query uses the same framework filter as the grid, so revisions of other
            ' frameworks are ignored.
            CE_QRYTemp = "SELECT * FROM " & HeadingTable & " WHERE PROJECT_FRAMEWORK LIKE '" & SqlTextLiteral(My.Settings.CavplusE_PrjDB_Framework) & "' ORDER BY ID DESC; "

            Dim CE_DS1 As New DataSet
            Dim CE_DA1 As SQLiteDataAdapter = New SQLiteDataAdapter(CE_QRYTemp, CE_ConnToDb_ADOsqlite1)
            Dim CE_CB1 As SQLiteCommandBuilder = New SQLiteCommandBuilder(CE_DA1)
            ' Fills a local DataSet used only for this read.
            CE_DA1.Fill(CE_DS1, HeadingTable)

            ' The test is true when at least one row exists. An empty table leaves the stored
            ' setting unchanged.
            If CE_DS1.Tables(HeadingTable).Rows.Count - 1 <> -1 Then
                ' Only these five table names update a setting. Any other name leaves all five
                ' settings unchanged.
                If HeadingTable = "HEADING_TABLE_CABLE" Then
                    ' Assigns the cell to a string setting. A NULL REVISION_NUMBER cannot convert
                    ' and ends in the error handler.
                    My.Settings.REV_Cable = CE_DS1.Tables(HeadingTable).Rows(0)("REVISION_NUMBER")
                ElseIf HeadingTable = "HEADING_TABLE_INTERCONNECTION" Then
                    My.Settings.REV_Connection = CE_DS1.Tables(HeadingTable).Rows(0)("REVISION_NUMBER")
                ElseIf HeadingTable = "HEADING_TABLE_ROUTE" Then
                    My.Settings.REV_Route = CE_DS1.Tables(HeadingTable).Rows(0)("REVISION_NUMBER")
                ElseIf HeadingTable = "HEADING_TABLE_CABLE_INSTALLATION" Then
                    My.Settings.REV_Installation = CE_DS1.Tables(HeadingTable).Rows(0)("REVISION_NUMBER")
                ElseIf HeadingTable = "HEADING_TABLE_REEL" Then
                    My.Settings.REV_Reel = CE_DS1.Tables(HeadingTable).Rows(0)("REVISION_NUMBER")
                End If
            End If

            ' Each setting that is still blank becomes ** so the revision label always shows five
            ' parts.
            If String.IsNullOrEmpty(My.Settings.REV_Cable) Then My.Settings.REV_Cable = "**"
            If String.IsNullOrEmpty(My.Settings.REV_Connection) Then My.Settings.REV_Connection = "**"
            If String.IsNullOrEmpty(My.Settings.REV_Route) Then My.Settings.REV_Route = "**"
            If String.IsNullOrEmpty(My.Settings.REV_Installation) Then My.Settings.REV_Installation = "**"
            If String.IsNullOrEmpty(My.Settings.REV_Reel) Then My.Settings.REV_Reel = "**"

            'Connessione ad ADO.NET   Fine
            CE_ConnToDb_ADOsqlite1.Close()
            CE_ConnToDb_ADOsqlite1.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the default framework-filtered query, discarding any search or custom query. It then
    ''' refreshes the status bar for the new current cell.
    ''' </summary>
    Private Sub ViewAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllToolStripMenuItem.Click
        Try
            Cursor = Cursors.WaitCursor


            'Carica dati inizio
            Dim CE_QRYString As String
            CE_QRYString = "SELECT * FROM " & CE_TableName & " WHERE PROJECT_FRAMEWORK LIKE '" & SqlTextLiteral(My.Settings.CavplusE_PrjDB_Framework) & "'; "

            Load_DataBASE(CE_QRYString, CE_TableName)
            Aggiorna_Dati_Griglia()

            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Toggles the grid's column filter bar. The menu's checked state records whether the filter
    ''' dropdowns are currently on, and it is flipped at the end of each branch.
    ''' </summary>
    Private Sub ColumnFilterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColumnFilterToolStripMenuItem.Click
        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Dim CE_C As Integer
            Dim CE_N As Integer

            ' When the menu is checked, the filters are on, so this branch turns dropdowns and
            ' multi-select off for every column.
            If ColumnFilterToolStripMenuItem.Checked Then
                'Toglie filtro
                For CE_C = 0 To C1TrueDBGrid1.Columns.Count - 1
                    C1TrueDBGrid1.Columns(CE_C).FilterDropdown = False
                    C1TrueDBGrid1.Columns(CE_C).FilterMultiSelect = False
                    C1TrueDBGrid1.Columns(CE_C).FilterEscape = "|%"
                Next
                'Setta MenuItem FILTRO
                ColumnFilterToolStripMenuItem.Checked = False
            Else
                'Mette filtro
                For CE_N = 0 To C1TrueDBGrid1.Columns.Count - 1
                    C1TrueDBGrid1.Columns(CE_N).FilterDropdown = True
                    C1TrueDBGrid1.Columns(CE_N).FilterMultiSelect = True
                    C1TrueDBGrid1.Columns(CE_N).FilterEscape = "*%"
                Next
                ColumnFilterToolStripMenuItem.Checked = True
            End If

            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Toggles whether the user may split the grid horizontally, keeping the menu check mark in
    ''' step with the grid setting.
    ''' </summary>
    Private Sub SplitGridToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SplitGridToolStripMenuItem.Click
        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            If SplitGridToolStripMenuItem.Checked Then
                SplitGridToolStripMenuItem.Checked = False
                C1TrueDBGrid1.AllowHorizontalSplit = False
            Else
                SplitGridToolStripMenuItem.Checked = True
                C1TrueDBGrid1.AllowHorizontalSplit = True
            End If

            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Hands the export to the grid's own export feature, which offers its own format and file
    ''' choice.
    ''' </summary>
    Private Sub ExportDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripMenuItem.Click
        Try
            C1TrueDBGrid1.ExportTo()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the text shown on RibbonButton1 to the clipboard. Aggiorna_Dati_Griglia keeps that
    ''' text equal to the current cell value.
    ''' </summary>
    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click
        Try
            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Writes every row of BindingSource1 to an A4 landscape PDF in the project database folder.
    ''' Each column's caption and values are drawn at fixed x steps, 10 points apart vertically.
    ''' Each page repeats the footer, watermark, header, page number and caption row. The file is
    ''' then opened with its default application.
    ''' </summary>
    Private Sub ExportPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportPDFToolStripMenuItem.Click
        Try
            '*** CREATE AN EMPTY DOCUMENT ***
            Cursor = Cursors.WaitCursor
            Dim CE_PathFileSalvataggio As String
            ' The file is named after the project database with a .pdf extension, so a database
            ' file named plant.db3 gives plant.pdf in the same folder. An existing file of that
            ' name is overwritten.
            CE_PathFileSalvataggio = My.Settings.CavplusE_PrjDB_Path & "\" & System.IO.Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & ".pdf"

            ' Page counter printed in each header. It is incremented on every page break.
            Dim CE_CountPage As Integer = 1

            Dim CE_Doc As New PdfSharp.Pdf.PdfDocument
            CE_Doc.Info.Title = "Cavplus Enterprise - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & " - www.northwind-engineering.example"
            ' These permission flags are stored on the document's security settings before any
            ' content is drawn.
            CE_Doc.SecuritySettings.PermitAnnotations = False
            CE_Doc.SecuritySettings.PermitAssembleDocument = False
            CE_Doc.SecuritySettings.PermitExtractContent = False       '.... Provides only the option to copy the content out of the document.
            CE_Doc.SecuritySettings.PermitFormsFill = True
            CE_Doc.SecuritySettings.PermitFullQualityPrint = True
            CE_Doc.SecuritySettings.PermitModifyDocument = False
            CE_Doc.SecuritySettings.PermitPrint = True

            '*** ADD A PAGE ***
            Dim CE_Page As PdfSharp.Pdf.PdfPage = CE_Doc.AddPage
            ' Size is set before orientation; with Landscape, PdfSharp reports the page as the
            ' wider side across.
            CE_Page.Size = PdfSharp.PageSize.A4
            CE_Page.Orientation = PdfSharp.PageOrientation.Landscape

            '*** GET AN XGRAPHICS OBJECT FOR DRAWING ***
            Dim CE_Gfx As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(CE_Page)

            '*** DEFINE SOME COLORS USED FOR DRAWING ***
            Dim CE_PennaGialla As New Pen(Color.Yellow, 1)
            Dim CE_BluPesante As New Pen(Color.Blue, 2)
            Dim CE_BluSottile As New Pen(Color.Blue, 1)
            Dim CE_PennaRossa As New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(255, 0, 0), 1)
            Dim CE_PennaVerde As New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(Color.Green.ToArgb()), 1)
            Dim CE_PennaNera As New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(0, 0, 0), 1)

            '*** DEFINE SOME FONTS USED FOR DRAWING  ***
            Dim CE_Font_7_normal As New PdfSharp.Drawing.XFont("Arial Narrow", 7, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim CE_Font_7_bold As New PdfSharp.Drawing.XFont("Arial Narrow", 7, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim CE_Font_8_normal_Narrow As New PdfSharp.Drawing.XFont("Arial Narrow", 8, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim CE_Font_8_normal_Arial As New PdfSharp.Drawing.XFont("Arial", 8, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim CE_Font_8_bold_Arial As New PdfSharp.Drawing.XFont("Arial", 8, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim CE_Font_9_normal As New PdfSharp.Drawing.XFont("Arial", 9, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim CE_Font_9_bold As New PdfSharp.Drawing.XFont("Arial", 9, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim CE_Font_10_normal As New PdfSharp.Drawing.XFont("Arial", 10, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim CE_Font_10_bold As New PdfSharp.Drawing.XFont("Arial", 10, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim CE_Font_12_normal As New PdfSharp.Drawing.XFont("Arial", 12, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim CE_Font_14_bold As New PdfSharp.Drawing.XFont("Arial", 14, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim CE_Font_20_bold As New PdfSharp.Drawing.XFont("Arial", 20, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim CE_Font_20_italic As New PdfSharp.Drawing.XFont("Arial", 20, PdfSharp.Drawing.XFontStyleEx.BoldItalic)
            Dim CE_Font_30_bold As New PdfSharp.Drawing.XFont("Arial", 30, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim CE_Font_40_bold As New PdfSharp.Drawing.XFont("Arial", 40, PdfSharp.Drawing.XFontStyleEx.Bold)

            '******************************
            '*** INSERIRE IL TESTO INIZIO
            Dim CE_DataOdierna As Date = Date.Now

            '*** FOOTER ***
            CE_Gfx.DrawString("© " & CE_DataOdierna.Year.ToString & " - Northwind Heavy Engineering Ltd.", CE_Font_8_bold_Arial, XBrushes.Black, 30, CE_Page.Height.Point - 25, PdfSharp.Drawing.XStringFormats.Default)

            '*** WATERMARK ***
            CE_Gfx.DrawString("NORTHWIND ENGINEERING", CE_Font_40_bold, PdfSharp.Drawing.XBrushes.LightGray, 220, 300, PdfSharp.Drawing.XStringFormats.Default)

            '*** HEADER ***

            CE_Gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", CE_Font_10_bold, XBrushes.Black, 30, 50, PdfSharp.Drawing.XStringFormats.Default)

            ' The page number is placed at x 750 on the same baseline as the header title, which
            ' starts at x 30.
            CE_Gfx.DrawString("Page: " & CE_CountPage.ToString, CE_Font_8_normal_Arial, XBrushes.Black, 750, 50, PdfSharp.Drawing.XStringFormats.Default)

            ' Rule under the header, 30 points in from both page edges.
            CE_Gfx.DrawLine(CE_PennaNera, 30, 60, CE_Page.Width.Point - 30, 60)
            '*** SVILUPPO DOCUMENTO ***


            '.... Testatina Griglia
            Dim PunX As Integer = 30
            Dim PunY As Integer = 80
            Dim CE_c1 As Integer

            For CE_c1 = 0 To C1TrueDBGrid1.Columns.Count - 1
                CE_Gfx.DrawString(C1TrueDBGrid1.Columns(CE_c1).Caption.ToString, CE_Font_7_bold, XBrushes.Black, PunX, PunY, PdfSharp.Drawing.XStringFormats.Default)
                ' Columns share 700 points. With 8 columns the step is 700/7 = 100, giving x = 30,
                ' 130 and so on up to 730. The Double result is rounded back into the Integer PunX
                ' at each step, so 4 columns give 30, 263, 496, 729. Math.Max keeps a
                ' single-column grid from dividing by zero.
                PunX += 700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1)
            Next

            '.... Contenuto Griglia
            PunY += 10
            ' Text brush for the data rows. It alternates after each row.
            Dim CE_PennaNerantra As PdfSharp.Drawing.XBrush = XBrushes.Black
            Dim CE_c2 As Integer
            Dim CE_c3 As Integer

            ' The test is true when there is at least one row. With none, the PDF holds only the
            ' header page.
            If BindingSource1.Count - 1 <> -1 Then
                ' Walks the rows by moving BindingSource1. The grid columns' Value reports the
                ' value of that current row, and the position is left on the last row afterwards.
                BindingSource1.MoveFirst()
                For CE_c1 = 0 To BindingSource1.Count - 1
                    PunX = 30
                    For CE_c2 = 0 To C1TrueDBGrid1.Columns.Count - 1
                        ' A NULL cell is a DBNull, whose ToString gives an empty string, so it
                        ' prints as nothing.
                        CE_Gfx.DrawString(C1TrueDBGrid1.Columns(CE_c2).Value.ToString, CE_Font_7_normal, CE_PennaNerantra, PunX, PunY, PdfSharp.Drawing.XStringFormats.Default)
                        PunX += 700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1)
                    Next

                    ' The brush is changed after drawing, so rows 0, 2, 4 print black and rows 1,
                    ' 3, 5 print magenta.
                    If CE_c1 Mod 2 = 0 Then
                        CE_PennaNerantra = XBrushes.Magenta
                    Else
                        CE_PennaNerantra = XBrushes.Black
                    End If

                    PunY += 10
                    ' A new page starts once the next line would fall below 40 points above the
                    ' bottom. On a landscape A4 page about 595 points high, the rows at y 90 to
                    ' 550 fit, which is 47 rows per page.
                    If PunY > CE_Page.Height.Point - 40 Then
                        CE_CountPage += 1

                        CE_Page = CE_Doc.AddPage
                        CE_Page.Size = PdfSharp.PageSize.A4
                        CE_Page.Orientation = PdfSharp.PageOrientation.Landscape

                        ' Later drawing calls use the new page's graphics. The earlier XGraphics
                        ' is not used again.
                        CE_Gfx = PdfSharp.Drawing.XGraphics.FromPdfPage(CE_Page)

                        '*** FOOTER ***
                        CE_Gfx.DrawString("© " & CE_DataOdierna.Year.ToString & " - Northwind Heavy Engineering Ltd.", CE_Font_8_bold_Arial, XBrushes.Black, 30, CE_Page.Height.Point - 25, PdfSharp.Drawing.XStringFormats.Default)

                        '*** WATERMARK ***
                        CE_Gfx.DrawString("NORTHWIND ENGINEERING", CE_Font_40_bold, XBrushes.LightGray, 220, 300, PdfSharp.Drawing.XStringFormats.Default)

                        '*** HEADER ***
                        CE_Gfx.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", CE_Font_10_bold, XBrushes.Black, 30, 50, PdfSharp.Drawing.XStringFormats.Default)

                        CE_Gfx.DrawString("Page: " & CE_CountPage.ToString, CE_Font_8_normal_Arial, XBrushes.Black, 750, 50, PdfSharp.Drawing.XStringFormats.Default)

                        CE_Gfx.DrawLine(CE_PennaNera, 30, 60, CE_Page.Width.Point - 30, 60)

                        '*** SVILUPPO DOCUMENTO ***

                        '.... Testatina Griglia
                        PunX = 30
                        PunY = 80

                        For CE_c3 = 0 To C1TrueDBGrid1.Columns.Count - 1
                            CE_Gfx.DrawString(C1TrueDBGrid1.Columns(CE_c3).Caption.ToString, CE_Font_7_bold, XBrushes.Black, PunX, PunY, PdfSharp.Drawing.XStringFormats.Default)
                            PunX += 700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1)
                        Next

                        ' Data on a continuation page starts at y 90, just like on the first page.
                        PunY += 10
                        'Fine salto pagina

                    End If
                    BindingSource1.MoveNext()
                Next

            End If

            'SALVA DOCUMENTO
            CE_Doc.Save(CE_PathFileSalvataggio)

            ' Opens the saved file with the application the system associates with .pdf.
            Process.Start(CE_PathFileSalvataggio)
            Cursor = Cursors.Default

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Puts the current query text on the clipboard. An empty query leaves the clipboard cleared.
    ''' </summary>
    Private Sub QueryComboBox_Click(sender As Object, e As EventArgs) Handles QueryComboBox.Click
        Try
            Clipboard.Clear()
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Adds the clipboard text as a new query entry and selects it. The query runs only when
    ''' QueryButton is clicked. An empty clipboard adds an empty entry.
    ''' </summary>
    Private Sub NewQueryButton_Click(sender As Object, e As EventArgs) Handles NewQueryButton.Click
        Try
            QueryComboBox.Items.Add(Clipboard.GetText())
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs the combo box text exactly as typed. Load_DataBASE stores it as CE_LastQuery, so later
    ''' refreshes replay this custom query. The result always loads into the DataTable named after
    ''' CE_TableName, whatever table the query reads.
    ''' </summary>
    Private Sub QueryButton_Click(sender As Object, e As EventArgs) Handles QueryButton.Click
        Try
            Cursor = Cursors.WaitCursor

            'Carica dati inizio
            Dim CE_QRYString As String
            CE_QRYString = QueryComboBox.Text

            Load_DataBASE(CE_QRYString, CE_TableName)
            Aggiorna_Dati_Griglia()

            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Central loader. It records the query, opens a new connection, fills a brand-new DataSet into
    ''' a table called CE_Sub_TableName, and rebinds BindingSource1 and the grid to it. Earlier
    ''' rows, unsaved in-memory changes and the grid position are all discarded, which is why
    ''' callers save and restore FirstRow around it.
    ''' </summary>
    Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)
        Dim CE_ConnToDb_ADOsqlite1 As SQLiteConnection = New SQLiteConnection
        Try
            ' The query is recorded before it runs, so a query that fails still becomes the one
            ' that refresh paths replay.
            CE_LastQuery = CE_Sub_QRYString
            QueryComboBox.Text = CE_LastQuery.ToString
            'Legge la connectionString salvata nel My.Settings o nell'inizializzazione del programma
            CE_ConnToDb_ADOsqlite1.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            'Apre Db
            CE_ConnToDb_ADOsqlite1.Open()

            'Connessione ad ADO.NET   Inizio
            Dim CE_QRYTemp As String

            CE_QRYTemp = CE_Sub_QRYString
            ' A fresh DataSet each time, so the previous one is released only when nothing else
            ' references it.
            CESqlite_Dataset = New System.Data.DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(CE_QRYTemp, CE_ConnToDb_ADOsqlite1)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)

            ' Fill creates the DataTable under the given name. DataMember and SetDataBinding below
            ' must use that same name.
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)

            'Definizione Binding che collega la finestra (BindingSource) al tracciato dati (DataSet)
            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName
            C1TrueDBGrid1.DataSource = BindingSource1
            ' Binding through the DataSet with the table as data member also rebuilds the grid
            ' columns from the result's fields.
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)

            'Connessione ad ADO.NET   Fine
            CE_ConnToDb_ADOsqlite1.Close()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
            ' Disposal sits in Finally so the connection is released even when Open or Fill
            ' throws.
            CE_ConnToDb_ADOsqlite1.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Marks the start of a new row so the cell-level UPDATE and the status-bar reload stay away
    ''' from it until BeforeUpdate inserts it.
    ''' </summary>
    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        CE_VerifyNewRow = True
    End Sub

    ''' <summary>
    ''' Runs when the user leaves an edited cell of an existing row and writes just that cell to the
    ''' database. The ID_TIMESTAMP held in Rec_Timestamp must equal the stored one. Otherwise
    ''' someone else has changed the row, and the move is cancelled with a reload prompt.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        Dim CE_AdoSQLite_sql_connection As SQLiteConnection = Nothing
        Try
            ' Nothing is written when no cell edit is active or when the row is new. New rows are
            ' inserted in one step by BeforeUpdate.
            If Not C1TrueDBGrid1.EditActive Then Exit Sub
            If CE_VerifyNewRow Then Exit Sub

            ' The comparison is between strings. If the row no longer exists, CheckTimeStamp
            ' returns Nothing, calling ToString on it throws, and the Catch block also cancels the
            ' move. A NULL stored timestamp compares as an empty string.
            If Rec_Timestamp.Text.ToString <> CheckTimeStamp("SELECT * FROM " & CE_TableName & " WHERE ID = '" & SqlTextLiteral(Rec_ID.Text) & "'").ToString Then
                MsgBox("Concurrency Management error ..." & vbNewLine & "Reload data !", vbCritical, "Cavplus Enterprise error ...")
                ' Cancelling keeps the user in the edited cell; the edit is not discarded.
                e.Cancel = True
                Exit Sub
            End If
            ' Saved so AfterUpdate can scroll back to the same place after it reloads.
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow

            CE_AdoSQLite_sql_connection = New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CE_AdoSQLite_sql_connection.Open()

            Dim CE_AdoSQLite_sql_cmd As SQLiteCommand
            CE_AdoSQLite_sql_cmd = CE_AdoSQLite_sql_connection.CreateCommand

            Dim CE_Now As Date = Date.UtcNow
            ' The stored stamp uses the fixed year-month-day 24-hour pattern with milliseconds,
            ' taken from UTC time.
            Dim CE_Timestamp_orig As String = CE_Now.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim CE_Timestamp_orig2 As String = CE_Now.ToString

            'SQL Lite
            Dim SqlRegOrig As String = Nothing
            ' The column name comes from the current column's DataField and is pasted into the
            ' text. The value, stamp and ID are passed as parameters, so quotes in them need no
            ' escaping.
            SqlRegOrig = "UPDATE " & CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @Value, ID_TIMESTAMP = @Stamp WHERE ID = @ID;"

            CE_AdoSQLite_sql_cmd.CommandText = SqlRegOrig
            ' The value is written as the cell's display text, so every column is sent as a
            ' string.
            CE_AdoSQLite_sql_cmd.Parameters.AddWithValue("@Value", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            CE_AdoSQLite_sql_cmd.Parameters.AddWithValue("@Stamp", CE_Timestamp_orig)
            CE_AdoSQLite_sql_cmd.Parameters.AddWithValue("@ID", Rec_ID.Text)
            CE_AdoSQLite_sql_cmd.ExecuteNonQuery()

            Rec_Timestamp.Text = CE_Timestamp_orig2

            If Not IsNothing(CE_AdoSQLite_sql_connection) Then CE_AdoSQLite_sql_connection.Close()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            ' On any failure the move is cancelled, so the user stays on the cell that was not
            ' saved.
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
            If Not IsNothing(CE_AdoSQLite_sql_connection) Then CE_AdoSQLite_sql_connection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the grid commits a row. Existing rows were already written cell by cell, so for
    ''' them the in-memory change is dropped, except on the add-new row. Flagged new rows get one
    ''' INSERT built from their non-empty cells plus PROJECT_FRAMEWORK from the settings.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        Dim CE_AdoSQLite_sql_connection As SQLiteConnection = Nothing
        Try
            'Inserisce nuovo record
            If CE_VerifyNewRow = False Then
                ' When adds are allowed and the current row is the grid's last row, the method
                ' returns without clearing DataChanged. Any other existing row has its change
                ' cleared instead.
                If C1TrueDBGrid1.AllowAddNew Then
                    If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                        'Annulla inserimento nuovo record a CASA
                        Exit Sub
                    Else
                        ' Clearing DataChanged stops the grid from also pushing this row into the
                        ' DataSet.
                        C1TrueDBGrid1.DataChanged = False
                        Exit Sub
                    End If

                Else
                    'Annulla inserimento nuovo record
                    C1TrueDBGrid1.DataChanged = False
                    Exit Sub
                End If
            End If

            CE_AdoSQLite_sql_connection = New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CE_AdoSQLite_sql_connection.Open()

            Dim CE_AdoSQLite_sql_cmd As SQLiteCommand
            CE_AdoSQLite_sql_cmd = CE_AdoSQLite_sql_connection.CreateCommand

            Dim SqlRegCol As String = Nothing
            Dim SqlRegVal As String = Nothing
            ' Only non-empty cells become columns of the INSERT. A row with only REVISION_NUMBER 2
            ' filled gives REVISION_NUMBER, PROJECT_FRAMEWORK and @P1, @PF when that column has
            ' index 1. Empty cells are left to the table's defaults.
            For CE_n As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns(CE_n).Text.ToString) Then
                    SqlRegCol = SqlRegCol & C1TrueDBGrid1.Columns(CE_n).DataField.ToString & ", "
                    SqlRegVal = SqlRegVal & "@P" & CE_n & ", "
                    ' Parameter names use the column index, so names stay unique even when cells
                    ' are skipped.
                    CE_AdoSQLite_sql_cmd.Parameters.AddWithValue("@P" & CE_n, C1TrueDBGrid1.Columns(CE_n).Text.ToString)
                End If
            Next

            'Aggiunge PROJECT_FRAMEWORK
            SqlRegCol = SqlRegCol & "PROJECT_FRAMEWORK, "
            SqlRegVal = SqlRegVal & "@PF, "
            CE_AdoSQLite_sql_cmd.Parameters.AddWithValue("@PF", My.Settings.CavplusE_PrjDB_Framework)

            'Togli la virgola finale
            SqlRegCol = SqlRegCol.Remove(SqlRegCol.Count - 2, 2)
            SqlRegVal = SqlRegVal.Remove(SqlRegVal.Count - 2, 2)

            Dim SqlRegOrig As String = Nothing
            SqlRegOrig = "INSERT INTO " & CE_TableName & " (" & SqlRegCol & ") VALUES (" & SqlRegVal & ");"

            CE_AdoSQLite_sql_cmd.CommandText = SqlRegOrig
            CE_AdoSQLite_sql_cmd.ExecuteNonQuery()

            If Not IsNothing(CE_AdoSQLite_sql_connection) Then CE_AdoSQLite_sql_connection.Close()

            ' The in-memory row gets the same framework value that the database row received.
            C1TrueDBGrid1.Columns("PROJECT_FRAMEWORK").Value = My.Settings.CavplusE_PrjDB_Framework

            ' Cleared only after a successful insert. On failure the flag stays set and e.Cancel
            ' keeps the row open for another try.
            CE_VerifyNewRow = False

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            ' Cancelling leaves the user on the unsaved row.
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
            If Not IsNothing(CE_AdoSQLite_sql_connection) Then CE_AdoSQLite_sql_connection.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' After a committed row, reloads the last query so the grid shows what the database holds,
    ''' including IDs and timestamps it assigned. It then scrolls back to the row saved in
    ''' CE_CheckFirstRow. Nothing is reloaded while the current row is the grid's last row.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Try
            'Verifica Record Aggiunto
            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then Exit Sub

            Dim CE_CommandQuery As String = Nothing

            CE_CommandQuery = CE_LastQuery
            Load_DataBASE(CE_CommandQuery, CE_TableName)

            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Records when a cell edit starts.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        Try
            CE_CheckTimestamp = Date.UtcNow
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' A checkbox toggle is forced into edit mode so that BeforeRowColChange, which ignores cells
    ''' that are not being edited, writes the change when the user leaves the cell.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        Try
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox Then
                C1TrueDBGrid1.EditActive = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Returns ID_TIMESTAMP of the first row the query returns. It returns Nothing when no row
    ''' matches or when the read fails, in which case the error has already been shown. It uses its
    ''' own connection and a temporary DataSet, so the grid's data is untouched.
    ''' </summary>
    Function CheckTimeStamp(ByVal CE_Sub_QRYString As String) As Object
        Dim CE_ConnToDb_ADOsqlite1 As SQLiteConnection = New SQLiteConnection
        Try
            'Legge la connectionString salvata nel My.Settings o nell'inizializzazione del programma
            CE_ConnToDb_ADOsqlite1.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            'Apre Db
            CE_ConnToDb_ADOsqlite1.Open()

            'Connessione ad ADO.NET   Inizio
            Dim CE_QRYTemp As String
            CE_QRYTemp = CE_Sub_QRYString

            Dim CE_DS1 As New DataSet
            Dim CE_DA1 As SQLiteDataAdapter = New SQLiteDataAdapter(CE_QRYTemp, CE_ConnToDb_ADOsqlite1)
            Dim CE_CB1 As SQLiteCommandBuilder = New SQLiteCommandBuilder(CE_DA1)
            ' The Tmp_ prefix only names the table inside this local DataSet.
            CE_DA1.Fill(CE_DS1, "Tmp_" & CE_TableName)

            If CE_DS1.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1 Then
                ' The return value is set by assigning to the function name, and the value is
                ' returned as the raw cell object.
                CheckTimeStamp = CE_DS1.Tables("Tmp_" & CE_TableName).Rows(0)("ID_TIMESTAMP")
            Else
                CheckTimeStamp = Nothing
            End If

            'Connessione ad ADO.NET   Fine
            CE_ConnToDb_ADOsqlite1.Close()
            CE_ConnToDb_ADOsqlite1.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            CheckTimeStamp = Nothing
        Finally
            Me.Cursor = Cursors.Default
            CE_ConnToDb_ADOsqlite1.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Makes a value usable inside single quotes in SQL by doubling each quote, so it's becomes
    ''' it''s. Nothing becomes an empty string. LIKE wildcards % and _ pass through unchanged.
    ''' </summary>
    Private Function SqlTextLiteral(ByVal CE_Value As String) As String
        If CE_Value Is Nothing Then Return ""
        Return CE_Value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Refreshes the status bar with the current cell value and its 1-based position; row index 4
    ''' shows as Row 5. For an existing row whose timestamp box is empty, it also reloads the last
    ''' query and restores the scroll position, so the row gets its values from the database.
    ''' </summary>
    Sub Aggiorna_Dati_Griglia()
        Try
            ' The grid's indexer returns the cell value at the given row and column, and its text
            ' is also what RibbonButton1 copies.
            RibbonButton1.Text = C1TrueDBGrid1(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString
            RibbonLabel1.Text = "Row " & C1TrueDBGrid1.Row + 1
            RibbonLabel2.Text = "Col " & C1TrueDBGrid1.Col + 1
            CE_CheckTimestamp = Date.UtcNow
            'Refresh Stato - Optimistic Concurrency
            If C1TrueDBGrid1.Row <> C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                If Not CE_VerifyNewRow Then
                    ' An empty Rec_Timestamp on an existing row means that row has no stamp loaded
                    ' yet, so the data is read again.
                    If String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) Then
                        'Nuovo record - Catturo la prima riga visualizzata utile per il riposizionamento sul record eventualmente modificato
                        CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
                        Dim CE_CommandQuery As String = Nothing
                        CE_CommandQuery = CE_LastQuery
                        Load_DataBASE(CE_CommandQuery, CE_TableName)
                        C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Jumps past the last record onto the grid's add-new row and gives the grid focus so typing
    ''' starts a new record.
    ''' </summary>
    Private Sub AddNewButton_Click(sender As Object, e As EventArgs) Handles AddNewButton.Click
        Try
            C1TrueDBGrid1.MoveLast()
            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
            C1TrueDBGrid1.Select()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the record in Rec_ID from the database after a confirmation that defaults to No. It
    ''' then removes the row from the grid. If the database delete throws, the grid row stays.
    ''' </summary>
    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try
            If MessageBox.Show("Do you want to delete the current record ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                'Eliminazione record in SQLite
                Dim CE_AdoSQLite_sql_connection As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                CE_AdoSQLite_sql_connection.Open()
                Dim CE_AdoSQLite_sql_cmd As SQLiteCommand
                CE_AdoSQLite_sql_cmd = CE_AdoSQLite_sql_connection.CreateCommand

                ' The key is passed as a parameter and only the table name is pasted into the
                ' text.
                Dim SQlregOrig As String = "DELETE FROM " & CE_TableName & " WHERE ID = @ID;"
                CE_AdoSQLite_sql_cmd.CommandText = SQlregOrig
                CE_AdoSQLite_sql_cmd.Parameters.AddWithValue("@ID", Rec_ID.Text)
                CE_AdoSQLite_sql_cmd.ExecuteNonQuery()

                If Not IsNothing(CE_AdoSQLite_sql_connection) Then CE_AdoSQLite_sql_connection.Close()

                'Eliminazione record del DataSet in memoria
                C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Permanently deletes every row currently shown in the grid, normally the result of a filter
    ''' or search. Each time round, the top row is made current and its ID, read through Rec_ID, is
    ''' deleted in the database and then from the grid.
    ''' </summary>
    Private Sub DeleteFilterdDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Try
            Application.DoEvents()
            Dim CE_Result As DialogResult

            CE_Result = MessageBox.Show("Do you want delete filterd data permanently ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Dim Dim_t As Integer

            If CE_Result = DialogResult.Yes Then

                ' The loop runs once per data row. With 5 records plus the add-new row, Rows.Count
                ' is 6 and the loop deletes 5 times. Because the top row is always removed, the
                ' index itself is not used.
                For Dim_t = 1 To C1TrueDBGrid1.Splits(0).Rows.Count - 1
                    ' Making row 0 current moves the bound position, so Rec_ID shows that row's
                    ' ID.
                    C1TrueDBGrid1.Row = 0
                    'Eliminazione record in SQLite
                    Dim CE_AdoSQLite_sql_connection As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                    CE_AdoSQLite_sql_connection.Open()
                    Dim CE_AdoSQLite_sql_cmd As SQLiteCommand
                    CE_AdoSQLite_sql_cmd = CE_AdoSQLite_sql_connection.CreateCommand

                    Dim SQlregOrig As String = "DELETE FROM " & CE_TableName & " WHERE ID = @ID;"
                    CE_AdoSQLite_sql_cmd.CommandText = SQlregOrig
                    CE_AdoSQLite_sql_cmd.Parameters.AddWithValue("@ID", Rec_ID.Text)
                    CE_AdoSQLite_sql_cmd.ExecuteNonQuery()

                    If Not IsNothing(CE_AdoSQLite_sql_connection) Then CE_AdoSQLite_sql_connection.Close()

                    'Eliminazione record del DataSet in memoria
                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

                Next

                ' Refreshes the status bar once after all deletions.
                Aggiorna_Dati_Griglia()
                Cursor = Cursors.Default
                Application.DoEvents()
                MsgBox("Data deleted permanently ... ", vbInformation, "Cavplus Enterprise info ...")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' After a navigation key, when no edit is active, empty Contract, Drawn or document-code cells
    ''' are filled from the settings. Setting EditActive makes BeforeRowColChange save them on
    ''' leaving the cell. The document code is contract-area-plant type- plus a suffix chosen by
    ''' CE_TableName.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyUp(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try
            ' Ignores keys released during editing so typing is never overwritten.
            If C1TrueDBGrid1.EditActive Then
                Exit Sub
            End If

            'Se si è spostato sulla riga da editare
            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                'Cambia la linea
                'Cambia la colonna
                If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Caption.ToString = "Contract" Then
                    If String.IsNullOrEmpty(C1TrueDBGrid1.Columns("Contract").Text.ToString) Then
                        C1TrueDBGrid1.EditActive = True
                        C1TrueDBGrid1.Columns("Contract").Text = My.Settings.PRJ_CurrentFrameworkContract
                    End If
                End If

                If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Caption.ToString = "Drawn" Then
                    If String.IsNullOrEmpty(C1TrueDBGrid1.Columns("Drawn").Text.ToString) Then
                        C1TrueDBGrid1.EditActive = True
                        ' The text comes from Crypto_Management.Decrypt applied to the User_NAME
                        ' and CavplusE_CryptoKEY settings.
                        C1TrueDBGrid1.Columns("Drawn").Text = Crypto_Management.Decrypt(My.Settings.User_NAME, My.Settings.CavplusE_CryptoKEY)
                    End If
                End If

                If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Caption.ToString = "Solvanex Code Doc." Then
                    If String.IsNullOrEmpty(C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text.ToString) Then
                        ' The prefix is written first. EditActive is set only in the branches
                        ' below, so for any other table name the prefix is shown without edit
                        ' mode.
                        C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text = My.Settings.PRJ_CurrentFrameworkContract & "-" & My.Settings.PRJ_CurrentFrameworkArea & "-" & My.Settings.PRJ_CurrentFrameworkPlantType & "-"

                        If CE_TableName = "HEADING_TABLE_CABLE" Then
                            C1TrueDBGrid1.EditActive = True
                            ' Replace changes every uppercase X of the document type to 0,
                            ' starting at the first character and with no limit. The binary
                            ' comparison leaves lowercase x unchanged. A document type of ABXX
                            ' gives ABX00... no, gives AB00, so the cell ends as
                            ' contract-area-plant type-AB00.
                            C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text = C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text & Replace(My.Settings.PRJ_CurrentFrameworkDocumentType, "X", "0", 1, -1, CompareMethod.Binary)
                        ElseIf CE_TableName = "HEADING_TABLE_INTERCONNECTION" Then
                            C1TrueDBGrid1.EditActive = True
                            ' Same rule as above, but each X becomes 1 for the interconnection
                            ' table.
                            C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text = C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text & Replace(My.Settings.PRJ_CurrentFrameworkDocumentType, "X", "1", 1, -1, CompareMethod.Binary)
                        ElseIf CE_TableName = "HEADING_TABLE_ROUTE" Then
                            C1TrueDBGrid1.EditActive = True
                            C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text = C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text & "EL..."
                        ElseIf CE_TableName = "HEADING_TABLE_CABLE_INSTALLATION" Then
                            C1TrueDBGrid1.EditActive = True
                            ' Same rule as above, but each X becomes 5 for the installation table.
                            C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text = C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text & Replace(My.Settings.PRJ_CurrentFrameworkDocumentType, "X", "5", 1, -1, CompareMethod.Binary)
                        ElseIf CE_TableName = "HEADING_TABLE_REEL" Then
                            C1TrueDBGrid1.EditActive = True
                            C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text = C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text & "EL..."
                        End If
                    End If
                End If

                'Aggiorna Status Bar
                Aggiorna_Dati_Griglia()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same automatic fill as KeyUp, but on every mouse click and without first checking whether an
    ''' edit is active. The status bar is refreshed each time.
    ''' </summary>
    Private Sub C1TrueDBGrid1_MouseClick(sender As Object, e As MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        Try

            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Caption.ToString = "Contract" Then
                If String.IsNullOrEmpty(C1TrueDBGrid1.Columns("Contract").Text.ToString) Then
                    C1TrueDBGrid1.EditActive = True
                    C1TrueDBGrid1.Columns("Contract").Text = My.Settings.PRJ_CurrentFrameworkContract
                End If
            End If

            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Caption.ToString = "Drawn" Then
                If String.IsNullOrEmpty(C1TrueDBGrid1.Columns("Drawn").Text.ToString) Then
                    C1TrueDBGrid1.EditActive = True
                    C1TrueDBGrid1.Columns("Drawn").Text = Crypto_Management.Decrypt(My.Settings.User_NAME, My.Settings.CavplusE_CryptoKEY)
                End If
            End If

            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Caption.ToString = "Solvanex Code Doc." Then
                If String.IsNullOrEmpty(C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text.ToString) Then
                    C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text = My.Settings.PRJ_CurrentFrameworkContract & "-" & My.Settings.PRJ_CurrentFrameworkArea & "-" & My.Settings.PRJ_CurrentFrameworkPlantType & "-"
                    If CE_TableName = "HEADING_TABLE_CABLE" Then
                        C1TrueDBGrid1.EditActive = True
                        C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text = C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text & Replace(My.Settings.PRJ_CurrentFrameworkDocumentType, "X", "0", 1, -1, CompareMethod.Binary)
                    ElseIf CE_TableName = "HEADING_TABLE_INTERCONNECTION" Then
                        C1TrueDBGrid1.EditActive = True
                        C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text = C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text & Replace(My.Settings.PRJ_CurrentFrameworkDocumentType, "X", "1", 1, -1, CompareMethod.Binary)
                    ElseIf CE_TableName = "HEADING_TABLE_ROUTE" Then
                        C1TrueDBGrid1.EditActive = True
                        C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text = C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text & "EL..."
                    ElseIf CE_TableName = "HEADING_TABLE_CABLE_INSTALLATION" Then
                        C1TrueDBGrid1.EditActive = True
                        C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text = C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text & Replace(My.Settings.PRJ_CurrentFrameworkDocumentType, "X", "5", 1, -1, CompareMethod.Binary)
                    ElseIf CE_TableName = "HEADING_TABLE_REEL" Then
                        C1TrueDBGrid1.EditActive = True
                        C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text = C1TrueDBGrid1.Columns("Solvanex Code Doc.").Text & "EL..."
                    End If
                End If
            End If

            'Aggiorna Status Bar
            Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Keyboard commands. F3 searches the current column and F4 searches all columns, both
    ''' reloading through Load_DataBASE. Shift+F1 copies the current cell and F1 pastes the
    ''' clipboard into it. Alt is excluded for F3 and F4 so Alt+F4 is left alone.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyDown(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown

        Try
            Dim CE_SearchString As String = Nothing
            Dim CE_QRYString_Search As String = Nothing
            Dim CE_Searching_Col_Value As String = Nothing
            Dim CE_Searching_Col_FD As String = Nothing
            Dim CE_Searching_Col_Index As Integer = Nothing

            ' Read before any key is tested, so a NULL cell contributes an empty default to the
            ' search boxes.
            CE_Searching_Col_Value = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString
            CE_Searching_Col_FD = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString
            CE_Searching_Col_Index = C1TrueDBGrid1.Col

            'F3  Ricerca selettiva
            If Not e.Alt And e.KeyCode = Keys.F3 Then
                CE_CheckTimestamp = Date.UtcNow
                CE_SearchString = InputBox("Enter text to search for in the current field." & vbNewLine & vbNewLine & "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbNewLine & vbNewLine & "Digit a single asterisk to reorder the entire table according to the current field." & vbNewLine & vbNewLine, "Cavplus Enterprise info ...", CE_Searching_Col_Value)
                CE_SearchString = Replace(CE_SearchString, "*", "%", 1, -1, CompareMethod.Binary)
                'assegnare con le LIKE
                CE_SearchString = Replace(CE_SearchString, "'", "''", 1, -1, CompareMethod.Binary)

                ' Cancel or an empty answer returns an empty string, which VB treats as equal to
                ' Nothing, so the search stops without reloading.
                If CE_SearchString = Nothing Then
                    Exit Sub
                Else
                    Cursor = Cursors.WaitCursor
                End If

                ' The search keeps the framework filter and sorts by the searched column. The
                ' column name comes from the grid's DataField.
                CE_QRYString_Search = "SELECT * FROM " & CE_TableName & " WHERE " & CE_Searching_Col_FD & " LIKE '" & CE_SearchString & "' AND PROJECT_FRAMEWORK LIKE '" & SqlTextLiteral(My.Settings.CavplusE_PrjDB_Framework) & "' ORDER BY " & CE_Searching_Col_FD & "; "

                'Carica dati inizio
                Load_DataBASE(CE_QRYString_Search, CE_TableName)
            End If

            'F4     Ricerca ampia
            If Not e.Alt And e.KeyCode = Keys.F4 Then
                CE_CheckTimestamp = Date.UtcNow
                CE_SearchString = InputBox("Enter text to search for all in the fields of table current ." & vbNewLine & vbNewLine & "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbNewLine & vbNewLine & "Digit a single asterisk to reorder the entire table according to the current field." & vbNewLine & vbNewLine, "Cavplus Enterprise info ...", CE_Searching_Col_Value)
                CE_SearchString = Replace(CE_SearchString, "*", "%", 1, -1, CompareMethod.Binary)  'assegnare con le LIKE
                CE_SearchString = Replace(CE_SearchString, "'", "''", 1, -1, CompareMethod.Binary)
                If CE_SearchString = Nothing Then Exit Sub
                CE_QRYString_Search = "SELECT * FROM " & CE_TableName & " WHERE "
                Dim CE_t As Integer

                ' Each column except PROJECT_FRAMEWORK adds one clause that repeats the framework
                ' filter, joined by OR. With columns NAME, PROJECT_FRAMEWORK and REV this gives
                ' (PROJECT_FRAMEWORK LIKE 'f' AND NAME LIKE 's') OR (PROJECT_FRAMEWORK LIKE 'f'
                ' AND REV LIKE 's').
                For CE_t = 0 To C1TrueDBGrid1.Columns.Count - 1
                    If C1TrueDBGrid1.Columns(CE_t).DataField.ToString <> "PROJECT_FRAMEWORK" Then
                        CE_QRYString_Search = CE_QRYString_Search & " (PROJECT_FRAMEWORK LIKE '" & SqlTextLiteral(My.Settings.CavplusE_PrjDB_Framework) & "' AND " & C1TrueDBGrid1.Columns(CE_t).DataField.ToString & " LIKE '" & CE_SearchString & "') "
                        If CE_t <> C1TrueDBGrid1.Columns.Count - 1 Then CE_QRYString_Search = CE_QRYString_Search & " OR"
                    End If
                Next

                ' The result is still sorted by the column that was current when F4 was pressed.
                CE_QRYString_Search = CE_QRYString_Search & "ORDER BY " & CE_Searching_Col_FD & "; "

                'Carica dati inizio
                Load_DataBASE(CE_QRYString_Search, CE_TableName)
            End If

            'SHIFT + F1

            If e.Shift And e.KeyCode = Keys.F1 Then
                Clipboard.Clear()
                ' A NULL cell leaves the clipboard empty; any other value is copied as text.
                If CBool(IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value)) Then
                Else
                    Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If
            End If

            'F1
            If Not e.Shift And e.KeyCode = Keys.F1 Then
                ' The pasted text becomes the cell value, and edit mode is switched on so
                ' BeforeRowColChange writes it when the user leaves the cell.
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText()
                C1TrueDBGrid1.EditActive = True
            End If

            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

End Class
End Namespace
