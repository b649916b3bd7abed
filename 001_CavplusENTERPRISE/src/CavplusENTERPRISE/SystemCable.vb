' Edits one SQLite table in a bound grid, plus a lookup list for a dropdown, and can search it,
' delete rows, import a CSV file and print it to a PDF. Load_DataBASE fills a fresh DataSet from a
' query and rebinds BindingSource1, which drives the grid and the hidden ID and timestamp text
' boxes. Edits never go through the adapter: BeforeRowColChange writes each changed cell with its
' own UPDATE and BeforeUpdate writes a new row with an INSERT. AfterUpdate and
' Aggiorna_Dati_Griglia then reload with the last query. The fields CE_TableName, CE_LastQuery,
' CE_VerifyNewRow and CE_CheckFirstRow carry state between these handlers, so the table must be
' loaded before any edit event fires.
Imports System.Data.Common
Imports System.Data.SQLite
Imports System.ComponentModel
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf


Namespace CavplusENTERPRISE
Public Class SystemCable
    ''' <summary>
    ''' Table named in every UPDATE, INSERT, DELETE and search built here; it is set before each
    ''' Load_DataBASE call and is also used to name the temporary table in CheckTimeStamp.
    ''' </summary>
    Dim CE_TableName As String = Nothing
    ''' <summary>
    ''' True from OnAddNew until BeforeUpdate has inserted the row. While it is set,
    ''' BeforeRowColChange skips its per-cell UPDATE, BeforeUpdate runs the INSERT branch and
    ''' Aggiorna_Dati_Griglia skips its reload. A failed INSERT leaves it set.
    ''' </summary>
    Dim CE_VerifyNewRow As Boolean = False
    ''' <summary>
    ''' Last SQL handed to Load_DataBASE, so reloads after an edit repeat the current filter or
    ''' search instead of showing the whole table.
    ''' </summary>
    Dim CE_LastQuery As String = Nothing
    ''' <summary>
    ''' Top visible row saved before a write or reload and restored afterwards, so rebinding the
    ''' grid does not scroll the user back to the first record.
    ''' </summary>
    Dim CE_CheckFirstRow As Integer = 0
    Dim CE_ReloadData As Boolean = False
    ''' <summary>
    ''' Form width captured at load; the dropdown list is sized from it.
    ''' </summary>
    Dim CE_DimW As Integer = 0
    Dim CE_DimH As Integer = 0
    Dim CE_CheckTimestamp As Date = Nothing
    ''' <summary>
    ''' Set by Aggiorna_Dati_Griglia when the current row's CABLE_CODE marks a system record;
    ''' BeforeRowColChange then refuses to write edits.
    ''' </summary>
    Dim CE_SystemData As Boolean = False
    Dim CESqlite_Connection As SQLiteConnection
    Dim CESqlite_Dataset As DataSet
    Dim CESqlite_DataAdapter As SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As SQLiteCommandBuilder
    Dim CESqlite_BindigSource As New System.Windows.Forms.BindingSource
    '@@ Caricamento Form
    Private Sub SystemCable_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim CE_Sub_QRYString As String
        Dim Dropdown_QRYString As String

        Try
            ' The designer size is read before Dock is cleared, and then written back, so
            ' undocking keeps the same dimensions. The form is then pinned at the parent's
            ' top-left corner.
            Dim Largh As Integer = Me.Size.Width
            Dim Altez As Integer = Me.Size.Height
            CE_DimW = Largh
            CE_DimH = Altez
            '@@ Form Dims
            Me.Dock = DockStyle.None
            Me.Size = New System.Drawing.Size(Largh, Altez)
            Me.Location = New System.Drawing.Point(0, 0)

            '@@ Esegue il caricamento dei dati
            '@@ Collegato l'Oggetto Binding al valore della propriet DataSource 
            C1TrueDBGrid1.DataSource = BindingSource1

            '@@ Carica le impostazioni del layout di layout
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER + "\CEnterprise_Grid_SystemCable.xml")

            CE_Sub_QRYString = "SELECT * FROM SYSTEM_CABLE; "
            CE_TableName = "SYSTEM_CABLE"
            ' Must run before the DataBindings below, because "ID" and "ID_TIMESTAMP" can only
            ' resolve once BindingSource1 has a DataMember. The text boxes stay bound to the
            ' BindingSource1 object itself, so they keep following the current row after every
            ' later reload.
            Load_DataBASE(CE_Sub_QRYString, CE_TableName)
            '@@ Binding ID e Timestamp
            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")

            Dropdown_QRYString = "SELECT WIRE_CODE, WIRE_DESCRIPTION FROM SYSTEM_WIRE; "
            Dim Dropdown_TableName As String = "SYSTEM_WIRE"
            ' The lookup list comes from a separate table and goes into BindingSource2, so it does
            ' not disturb the main grid's source.
            Load_DataBASE_Dropdown(Dropdown_QRYString, Dropdown_TableName)
            ' Sets the status labels and the system-record flag for the first row, then applies
            ' the role-based restrictions.
            Call Aggiorna_Dati_Griglia()
            Call Settings_USER()
        Catch ex As Exception
            ' Every handler here follows the same error pattern: show the message, then put the
            ' message and stack trace on the clipboard so the user can paste the details.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    '@@ Chiusura Form
    Private Sub SystemCable_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        Try
            ' An open cell edit is dropped before the grid moves. With EditActive false,
            ' BeforeRowColChange exits early, so the MoveFirst below does not write a half-typed
            ' value to the database.
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            Call C1TrueDBGrid1.MoveFirst()

            Dim App_Idx As Integer
            For App_Idx = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms(App_Idx).Name.ToString = "CavplusE" Then

                End If
            Next

            Dim C_idx As Integer
            ' Column filters are cleared before SaveLayout, so the next opening of the form does
            ' not start with an old filter stored in the layout file.
            For C_idx = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                C1TrueDBGrid1.Columns(C_idx).FilterText = ""
            Next
            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER + "\CEnterprise_Grid_SystemCable.xml")
            Me.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    '@@ Uscita dal form
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Try
            ' Same reasoning as on close: drop the pending edit so the navigation below cannot
            ' trigger a database write, then let queued messages run before Close raises
            ' FormClosed.
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()
            Application.DoEvents()
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Applies the user's role from application settings. Non-admins lose the split container.
    ''' Viewers get a read-only grid and disabled add and delete. A separate settings flag turns off
    ''' both export menu items.
    ''' </summary>
    Private Sub Settings_USER()
        Try
            '@@ admin
            If My.Settings.User_ADMIN = False Then
                C1SplitContainer1.Visible = False
            End If
            '@@ viewer
            If My.Settings.User_VIEWER = True Then
                C1TrueDBGrid1.AllowAddNew = False
                C1TrueDBGrid1.AllowDelete = False
                C1TrueDBGrid1.AllowUpdate = False
                '@@ Toolbar
                AddNewButton.Enabled = False
                DeleteButton.Enabled = False
                '@@ performance
                DeleteFilterdDataToolStripMenuItem.Enabled = False
            Else
                C1TrueDBGrid1.AllowAddNew = True
                C1TrueDBGrid1.AllowDelete = True
                C1TrueDBGrid1.AllowUpdate = True
            End If
            '@@ Impostazioni riservate alla versione Solvanex CavplusE
            If My.Settings.CavplusE_Solvanex_Version = True Then
                '@@ Lock File export
                ExportDataToolStripMenuItem.Enabled = False
                ExportPDFToolStripMenuItem.Enabled = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    '@@ Visualizza tutte le righe
    Sub ViewAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ViewAllToolStripMenuItem.Click
        ' Drops any filter or search and reloads the full table. This also replaces CE_LastQuery,
        ' so later reloads after edits show every row again.
        Dim CE_Sub_QRYString As String
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            '@@ Ricarica l'intero dataset della tabella dei CAVI
            CE_Sub_QRYString = "SELECT * FROM SYSTEM_CABLE; "
            CE_TableName = "SYSTEM_CABLE"
            Load_DataBASE(CE_Sub_QRYString, CE_TableName)
            '@@ Aggiorna testo e riga caption di Stato
            Call Aggiorna_Dati_Griglia()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    '@@ Abilita il filtro di colonna
    Private Sub ColumnFilterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ColumnFilterToolStripMenuItem.Click
        Dim App_Idx As Integer
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Application.DoEvents()
            ' Toggles between two filter modes for every column. Checked switches to a plain typed
            ' filter; unchecked switches to a multi-select dropdown filter. Each mode uses its own
            ' FilterEscape string, and the check mark records which mode is active.
            If ColumnFilterToolStripMenuItem.Checked = True Then
                For App_Idx = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                    C1TrueDBGrid1.Columns(App_Idx).FilterDropdown = False
                    C1TrueDBGrid1.Columns(App_Idx).FilterMultiSelect = False
                    C1TrueDBGrid1.Columns(App_Idx).FilterEscape = "|%"
                Next
                ColumnFilterToolStripMenuItem.Checked = False
            Else
                For App_Idx = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                    C1TrueDBGrid1.Columns(App_Idx).FilterDropdown = True
                    C1TrueDBGrid1.Columns(App_Idx).FilterMultiSelect = True
                    C1TrueDBGrid1.Columns(App_Idx).FilterEscape = "*%"
                Next
                ColumnFilterToolStripMenuItem.Checked = True
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    '@@ Abilita lo Split Grid
    Private Sub SplitGridToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SplitGridToolStripMenuItem.Click
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Application.DoEvents()
            ' Toggles whether the user can split the grid horizontally; the menu check mark
            ' mirrors the setting.
            If SplitGridToolStripMenuItem.Checked = True Then
                SplitGridToolStripMenuItem.Checked = False
                '@@ set allo split
                C1TrueDBGrid1.AllowHorizontalSplit = False
            Else
                SplitGridToolStripMenuItem.Checked = True
                '@@ set allo split
                C1TrueDBGrid1.AllowHorizontalSplit = True
            End If
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    '@@ Esportazione dati...
    Private Sub ExportDataToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExportDataToolStripMenuItem.Click
        Try
            ' Export is left entirely to the grid's own ExportTo method; the form adds no
            ' formatting of its own.
            C1TrueDBGrid1.ExportTo()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click
        ' The button caption holds the current cell's text, set by Aggiorna_Dati_Griglia, so
        ' clicking it copies that value.
        Try
            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    '@@ Export PDF
    Private Sub ExportPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportPDFToolStripMenuItem.Click
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' The PDF goes next to the project database, under the database file name with the
            ' extension replaced: a database named "plant.db3" in folder P gives "P\plant.pdf". An
            ' existing file with that name is overwritten by Save.
            Dim PdfFile As String = My.Settings.CavplusE_PrjDB_Path + "\" + System.IO.Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) + ".pdf"
            Dim CurrentPage As Integer = 1
            '@@ Crea il documento
            Dim PdfDocument As PdfDocument = New PdfDocument
            PdfDocument.Info.Title = "Cavplus Enterprise - " + String.Format("Version {0}", My.Application.Info.Version.ToString) + " - www.solvanex.com"
            PdfDocument.SecuritySettings.PermitAnnotations = False
            PdfDocument.SecuritySettings.PermitAssembleDocument = False
            PdfDocument.SecuritySettings.PermitExtractContent = False
            PdfDocument.SecuritySettings.PermitFormsFill = True
            PdfDocument.SecuritySettings.PermitFullQualityPrint = True
            PdfDocument.SecuritySettings.PermitModifyDocument = False
            PdfDocument.SecuritySettings.PermitPrint = True
            '@@ Crea la pagina e recupera le coordinate di disegno 
            Dim PDFPage As PdfPage = PdfDocument.AddPage
            PDFPage.Size = PageSize.A4
            PDFPage.Orientation = PageOrientation.Landscape
            Dim GraphPDF As XGraphics = XGraphics.FromPdfPage(PDFPage)
            '@@ Prepara pen e font
            Dim BlackPen As New Pen(Color.Yellow, 1)
            Dim BluPen2 As New Pen(Color.Blue, 2)
            Dim BluPen1 As New Pen(Color.Blue, 1)
            Dim RedPen1 As XPen = New XPen(XColor.FromArgb(255, 0, 0), 1)
            Dim GreenPen1 As XPen = New XPen(XColor.FromArgb(Color.Green.ToArgb()), 1)
            Dim BlackPen1 As XPen = New XPen(XColor.FromArgb(0, 0, 0), 1)
            Dim FontNorm8 As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
            Dim FontHead8 As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Bold)
            Dim FontHTime8 As XFont = New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
            Dim FontHTime8bold As XFont = New XFont("Arial", 8, XFontStyleEx.Regular)
            Dim FontHTime8bold_bold As XFont = New XFont("Arial", 8, XFontStyleEx.Bold)
            Dim FontNorm9 As XFont = New XFont("Arial", 9, XFontStyleEx.Regular)
            Dim FontHead9 As XFont = New XFont("Arial", 9, XFontStyleEx.Bold)
            Dim FontNorm10 As XFont = New XFont("Arial", 10, XFontStyleEx.Regular)
            Dim FontHead10 As XFont = New XFont("Arial", 10, XFontStyleEx.Bold)
            Dim FontHead12 As XFont = New XFont("Arial", 12, XFontStyleEx.Bold)
            Dim FontHead14 As XFont = New XFont("Arial", 14, XFontStyleEx.Bold)
            Dim FontHead20 As XFont = New XFont("Arial", 20, XFontStyleEx.Bold)
            Dim FontItali20 As XFont = New XFont("Arial", 20, XFontStyleEx.BoldItalic)
            Dim FontHead30 As XFont = New XFont("Arial", 30, XFontStyleEx.Bold)
            Dim FontHead40 As XFont = New XFont("Arial", 40, XFontStyleEx.Bold)
            '@@ Copyright
            Dim oDate As Date = Date.Now()
            ' The footer sits 25 points above the bottom edge and shows the current year; the
            ' large light-gray text at (220, 300) is drawn first so the table prints over it.
            GraphPDF.DrawString("© " + oDate.Year.ToString + " - SOLVANEX & C. Officine Meccaniche S.p.A.", FontHTime8bold_bold, XBrushes.Black, 30, PDFPage.Height.Point - 25, XStringFormats.Default)
            GraphPDF.DrawString("SOLVANEX & C. S.p.A.", FontHead40, XBrushes.LightGray, 220, 300, XStringFormats.Default)
            '@@ Header
            GraphPDF.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) + "  -  Table of cable", FontHead10, XBrushes.Black, 30, 50, XStringFormats.Default)
            GraphPDF.DrawString("Page: " + CurrentPage.ToString, FontHTime8bold, XBrushes.Black, 750, 50, XStringFormats.Default)
            GraphPDF.DrawLine(BlackPen1, 30, 60, PDFPage.Width.Point - 30, 60)
            '@@ Scansione righe e colonne
            Dim YPos As Integer
            Dim XPos As Integer
            '@@ Caption
            XPos = 30
            YPos = 80
            ' Column captions are spread evenly over 700 points starting at x 30, so the last
            ' caption starts at x 730. With 8 columns the step is 700/7 = 100: x = 30, 130, ...,
            ' 730. Math.Max keeps a one-column grid from dividing by zero. XPos is an Integer, so
            ' each step is rounded: with 7 columns the step is 116.67 and the second caption lands
            ' at 147.
            For CIdx = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                GraphPDF.DrawString(C1TrueDBGrid1.Columns(CIdx).Caption.ToString, FontHead8, XBrushes.Black, XPos, YPos, XStringFormats.Default)
                XPos = XPos + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
            Next
            '@@ Valore
            YPos = YPos + 10
            Dim FontBrush As XSolidBrush = XBrushes.Black
            ' Rows are read through the grid, not the DataSet. Because the grid is bound to
            ' BindingSource1, MoveFirst and MoveNext move the grid's current row, and
            ' Columns(CIdx).Value returns that row's cell. The output therefore follows the grid's
            ' current filter and sort. An empty source prints only the captions.
            If (BindingSource1.Count - 1) <> -1 Then
                BindingSource1.MoveFirst()
                For RIdx = 0 To BindingSource1.Count - 1 Step 1
                    XPos = 30
                    For CIdx = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                        GraphPDF.DrawString(C1TrueDBGrid1.Columns(CIdx).Value.ToString(), FontNorm8, FontBrush, XPos, YPos, XStringFormats.Default)
                        XPos = XPos + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                    Next
                    '@@ Color choice row
                    If RIdx Mod 2 = 0 Then
                        FontBrush = XBrushes.Magenta
                    Else
                        FontBrush = XBrushes.Black
                    End If
                    YPos = YPos + 10
                    '@@ Scan Page
                    If YPos > PDFPage.Height.Point - 40 Then
                        '@@ create new page
                        CurrentPage = CurrentPage + 1
                        PDFPage = PdfDocument.AddPage
                        PDFPage.Size = PageSize.A4
                        PDFPage.Orientation = PageOrientation.Landscape
                        GraphPDF = XGraphics.FromPdfPage(PDFPage)
                        GraphPDF.DrawString("© " + oDate.Year.ToString + " - SOLVANEX & C. Officine Meccaniche S.p.A.", FontHTime8bold_bold, XBrushes.Black, 30, PDFPage.Height.Point - 25, XStringFormats.Default)
                        GraphPDF.DrawString("SOLVANEX & C. S.p.A.", FontHead40, XBrushes.LightGray, 220, 300, XStringFormats.Default)
                        '@@ Header
                        GraphPDF.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) + "  -  Table of cable", FontHead10, XBrushes.Black, 30, 50, XStringFormats.Default)
                        GraphPDF.DrawString("Page: " + CurrentPage.ToString, FontHTime8bold, XBrushes.Black, 750, 50, XStringFormats.Default)
                        GraphPDF.DrawLine(BlackPen1, 30, 60, PDFPage.Width.Point - 30, 60)
                        '@@ Scansione righe e colonne
                        XPos = 30
                        YPos = 80
                        '@@ Caption   
                        For CIdx = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                            GraphPDF.DrawString(C1TrueDBGrid1.Columns(CIdx).Caption.ToString, FontHead8, XBrushes.Black, XPos, YPos, XStringFormats.Default)
                            XPos = XPos + (700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                        Next
                        ' Continuation pages start data at y 90, the same as the first page.
                        YPos = YPos + 10
                    End If
                    BindingSource1.MoveNext()
                Next
            End If
            '@@ Salva sul Disco il PDF
            PdfDocument.Save(PdfFile)
            '@@ Apre il PDF
            Process.Start(PdfFile)
            Me.Cursor = System.Windows.Forms.Cursors.Default
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub QueryComboBox_Click(sender As Object, e As EventArgs) Handles QueryComboBox.Click
        Try
            Clipboard.Clear()
            ' An empty text is not copied, so clicking an empty box only clears the clipboard.
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub QueryButton_Click(sender As Object, e As EventArgs) Handles QueryButton.Click
        Dim CE_Sub_QRYString As String
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            ' Whatever SQL is in the box becomes the grid's data source and the new CE_LastQuery.
            ' It must return rows with ID, ID_TIMESTAMP and CABLE_CODE columns, because the edit,
            ' delete and status code read them.
            CE_Sub_QRYString = QueryComboBox.Text
            CE_TableName = "SYSTEM_CABLE"
            Load_DataBASE(CE_Sub_QRYString, CE_TableName)
            Call Aggiorna_Dati_Griglia()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub NewQueryButton_Click(sender As Object, e As EventArgs) Handles NewQueryButton.Click
        Try

            ' Adds the clipboard text as a saved query and selects it, which puts it in the box's
            ' Text so QueryButton can run it.
            QueryComboBox.Items.Add(Clipboard.GetText())
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    '@@ Import SYSTEM_CABLE
    Private Sub ImportButton_Click(sender As Object, e As EventArgs) Handles ImportButton.Click
        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Application.DoEvents()

            Dim openFile As New OpenFileDialog()
            openFile.InitialDirectory = My.Application.Info.DirectoryPath
            ' The filter shows "*.*" as its label but lists only .csv files.
            openFile.Filter = "*.*|*.csv"
            If openFile.ShowDialog() = DialogResult.OK Then
                ' The chosen file is passed to a separate import form, as an MDI child of the main
                ' window, with the target table name, a format label and ";" as the field
                ' separator. This form does not reload when that import ends.
                Dim f As CavplusImport = New CavplusImport("SYSTEM_CABLE", "CSV File Format", openFile.FileName, ";")
                f.MdiParent = My.Forms.CavplusE
                f.Show()
            End If

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    '@@ Caricamento dei dati dal DB
    Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)
        Dim CESqlite_Connection As SQLiteConnection

        Try
            '@@ Last Query
            CE_LastQuery = CE_Sub_QRYString
            QueryComboBox.Text = CE_LastQuery.ToString
            '@@ Connessione al progetto SQLite
            CESqlite_Connection = New SQLiteConnection()
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()
            '@@ Esegue una Query RAW 
            Dim CESqlite_QRY As String = CE_Sub_QRYString
            '@@ Create and fill DataSet
            CESqlite_Dataset = New DataSet()
            CESqlite_DataAdapter = New SQLiteDataAdapter(CESqlite_QRY, CESqlite_Connection)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)
            '@@ Connession DB Grid <--> Binding
            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName
            '@@ Collegamento tra il SOURCE e la TrueDBGrid 
            C1TrueDBGrid1.DataSource = BindingSource1
            ' SetDataBinding is passed True as its third argument, which, like the LoadLayout call
            ' at form load, keeps the columns arranged by the stored layout instead of rebuilding
            ' them from the table schema.
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)
            '@@ Close DB
            CESqlite_Connection.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            If Not IsNothing(CESqlite_Connection) Then CESqlite_Connection.Close()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    '@@ Caricamento dei dati dal DB30
    Sub Load_DataBASE_Dropdown(ByVal Dropdown_CE_Sub_QRYString As String, ByVal Dropdown_CE_Sub_TableName As String)
        Dim CESqlite_BindigSource As New System.Windows.Forms.BindingSource
        Dim Dropdown_CESqlite_Connection As SQLiteConnection
        Dim Dropdown_CESqlite_Dataset As DataSet
        Dim Dropdown_CESqlite_DataAdapter As SQLiteDataAdapter
        Dim Dropdown_CESqlite_CommandBuilder As SQLiteCommandBuilder
        Try
            '@@ Connessione al progetto SQLite
            Dropdown_CESqlite_Connection = New SQLiteConnection()
            Dropdown_CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            Dropdown_CESqlite_Connection.Open()
            '@@ Esegue una Query RAW 
            Dim CESqlite_QRY As String = Dropdown_CE_Sub_QRYString
            '@@ Create and fill DataSet
            Dropdown_CESqlite_Dataset = New DataSet()
            Dropdown_CESqlite_DataAdapter = New SQLiteDataAdapter(CESqlite_QRY, Dropdown_CESqlite_Connection)
            Dropdown_CESqlite_CommandBuilder = New SQLiteCommandBuilder(Dropdown_CESqlite_DataAdapter)
            Dropdown_CESqlite_DataAdapter.Fill(Dropdown_CESqlite_Dataset, Dropdown_CE_Sub_TableName)
            '@@ Connession DB Grid <--> Binding
            BindingSource2.DataSource = Dropdown_CESqlite_Dataset
            BindingSource2.DataMember = Dropdown_CE_Sub_TableName
            '@@ Collegamento tra il SOURCE e la TrueDBGrid (DropDown)
            C1TrueDBDropdown1.DataSource = BindingSource2
            C1TrueDBDropdown1.SetDataBinding(BindingSource2, Dropdown_CE_Sub_TableName, True)
            '@@ Dropdown set
            C1TrueDBDropdown1.BorderStyle = BorderStyle.FixedSingle
            ' The list is a quarter of the form width measured at load, so it does not follow
            ' later resizes. A form 1202 wide gives 300.5, which Integer conversion rounds to 300.
            C1TrueDBDropdown1.Width = CE_DimW / 4
            ' WIRE_CODE is the value the dropdown returns; the other selected column,
            ' WIRE_DESCRIPTION, is available for display.
            C1TrueDBDropdown1.ValueMember = "WIRE_CODE"
            '@@ Close DB
            Dropdown_CESqlite_Connection.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    '@@ Aggiunta nuovi dati 
    Private Sub C1TrueDBGrid1_OnAddNew(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1TrueDBGrid1.OnAddNew
        ' The grid raises this when the user starts typing in the add-new row. From here on, cell
        ' moves are not written one by one; the whole row is inserted in BeforeUpdate.
        CE_VerifyNewRow = True
    End Sub
    '@@ Before Row
    Private Sub C1TrueDBGrid1_BeforeRowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        Dim CESqlite_Connect As SQLiteConnection = Nothing
        Try
            Dim CESqlite_Command As SQLiteCommand

            '@@ EXIT ...
            If C1TrueDBGrid1.EditActive = False Then
                Exit Sub
            End If
            '@@ Inserimento di una nuova riga
            If CE_VerifyNewRow = True Then
                Exit Sub
            End If
            '@@ Disable System update
            If CE_SystemData = True Then
                MsgBox("System data cannot be editable ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                C1TrueDBGrid1.EditActive = False
                Exit Sub
            End If
            '@@ Concurrency Managment Check
            If Rec_Timestamp.Text.ToString <> CheckTimeStamp("SELECT * FROM " + CE_TableName + " WHERE ID = @ID", Rec_ID.Text).ToString Then
                MsgBox("Concurrency Management error ..." + vbCrLf + "Reload data !", MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
                e.Cancel = True
                Exit Sub
            End If
            '@@ Recupera la riga attuale
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
            '@@ Esegue UPDATE
            CESqlite_Connect = New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CESqlite_Connect.Open()
            CESqlite_Command = CESqlite_Connect.CreateCommand()
            Dim UpdateDate As Date = Date.UtcNow
            ' The new stamp is UTC with milliseconds, in sortable text form. It is written into
            ' the SQL text and the next concurrency check compares against it. The column name is
            ' quoted, while the cell value and the ID go in as parameters.
            Dim UpdateTimestamp As String = UpdateDate.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim UpdateDatestamp As String = UpdateDate.ToString
            Dim Query As String = "UPDATE " + CE_TableName + " SET " + QuoteIdentifier(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString) + " = @Value, ID_TIMESTAMP = '" + UpdateTimestamp + "' WHERE ID = @ID;"
            CESqlite_Command.CommandText = Query
            CESqlite_Command.Parameters.AddWithValue("@Value", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            CESqlite_Command.Parameters.AddWithValue("@ID", Rec_ID.Text)
            CESqlite_Command.ExecuteNonQuery()
            '@@ Imposta in locale il TimeStamp
            Rec_Timestamp.Text = UpdateDatestamp
            '@@ CLOSE
            If Not IsNothing(CESqlite_Connect) Then
                CESqlite_Connect.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
            ' Cancelling keeps the user in the cell when the write fails, so the typed value is
            ' not silently lost.
            e.Cancel = True
        Finally
            If Not IsNothing(CESqlite_Connect) Then CESqlite_Connect.Close()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    '@@ Before update
    Private Sub C1TrueDBGrid1_BeforeUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        Dim CESqlite_Connect As SQLiteConnection = Nothing
        Try
            Dim CESqlite_Command As SQLiteCommand
            '@@ Aggiornamento effettuato sulla riga (grattre basse) di INSERIMENTO
            If CE_VerifyNewRow = False Then
                If C1TrueDBGrid1.AllowAddNew = True Then
                    If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                        Exit Sub
                    Else
                        C1TrueDBGrid1.DataChanged = False
                    End If
                Else
                    C1TrueDBGrid1.DataChanged = False
                End If
                Exit Sub
            End If
            '@@ Connessione al DB
            CESqlite_Connect = New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CESqlite_Connect.Open()
            CESqlite_Command = CESqlite_Connect.CreateCommand()
            '@@ Elabora l'array per il salvataggio
            Dim QueryColString As String = Nothing
            Dim QueryColData As String = Nothing
            ' Only non-empty cells go into the INSERT, so the database applies its defaults to the
            ' rest. Each parameter is named after its column index: if only columns 0 and 2 have
            ' text, the lists are ""A", "C", " and "@P0, @P2, ".
            For IDX = 0 To C1TrueDBGrid1.Columns.Count - 1
                If String.IsNullOrEmpty(C1TrueDBGrid1.Columns(IDX).Text.ToString) = False Then
                    QueryColString += QuoteIdentifier(C1TrueDBGrid1.Columns(IDX).DataField.ToString) + ", "
                    QueryColData += "@P" & IDX & ", "
                    CESqlite_Command.Parameters.AddWithValue("@P" & IDX, C1TrueDBGrid1.Columns(IDX).Text.ToString)
                End If
            Next
            '@@ Togliamo l'ultima virgola e lo spazio dalla riga 
            QueryColString = QueryColString.Remove(QueryColString.Count - 2, 2)
            QueryColData = QueryColData.Remove(QueryColData.Count - 2, 2)
            '@@ Inserimento della nuova riga
            Dim Query As String = "INSERT INTO " + CE_TableName + " (" + QueryColString + ") VALUES (" + QueryColData + ");"
            CESqlite_Command.CommandText = Query
            CESqlite_Command.ExecuteNonQuery()
            '@@ CLOSE
            If Not IsNothing(CESqlite_Connect) Then
                CESqlite_Connect.Close()
            End If
            ' Cleared only after the INSERT succeeded. On failure it stays True, so the row is
            ' still treated as new and the commit can be retried.
            CE_VerifyNewRow = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
            e.Cancel = True
        Finally
            If Not IsNothing(CESqlite_Connect) Then CESqlite_Connect.Close()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    '@@ After update
    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Dim CE_Sub_QRYString As String = Nothing
        Try
            ' The add-new row has nothing stored to reload yet.
            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                Exit Sub
            End If
            '@@ Ricarica l'intero dataset della tabella dei CAVI
            CE_Sub_QRYString = CE_LastQuery
            ' Reloading pulls in values the database set itself, such as ID and ID_TIMESTAMP, and
            ' applies the current filter again. FirstRow, saved in BeforeRowColChange, is then
            ' restored so the view does not jump.
            Call Load_DataBASE(CE_Sub_QRYString, CE_TableName)
            '@@ Recupero della riga attuale
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_BeforeColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        Try
            ' Verifica la data / ora attuale
            CE_CheckTimestamp = Date.UtcNow
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        Try
            '@@ Editazione colonna con DROPDOWN
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.DropDown Then
                C1TrueDBGrid1.EditActive = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Function CheckTimeStamp(ByVal CE_Sub_QRYString As String) As Object
        Return CheckTimeStamp(CE_Sub_QRYString, Nothing)
    End Function

    ''' <summary>
    ''' Wraps a column name in double quotes and doubles any quote inside it, so names with spaces
    ''' or quotes are treated as identifiers. For example col"x becomes "col""x".
    ''' </summary>
    Private Function QuoteIdentifier(ByVal Name As String) As String
        Return """" + Name.Replace("""", """""") + """"
    End Function

    ''' <summary>
    ''' Runs the query and returns the ID_TIMESTAMP of its first row as stored. It returns Nothing
    ''' when there are no rows or when any step fails (after showing the error), so callers must
    ''' expect Nothing. Results go into a table named "Tmp_" plus the current table name, for
    ''' example "Tmp_SYSTEM_CABLE".
    ''' </summary>
    Private Function CheckTimeStamp(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_ID As Object) As Object
        Dim CE_SqliteTimestamp_Connection As SQLiteConnection
        Dim CE_SqliteTimestamp_DS As DataSet
        Dim CE_SqliteTimestamp_DA As SQLiteDataAdapter
        Dim CE_SqliteTimestamp_CB As SQLiteCommandBuilder
        Try
            ' Connessione al progetto SQLite
            CE_SqliteTimestamp_Connection = New SQLiteConnection()
            CE_SqliteTimestamp_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CE_SqliteTimestamp_Connection.Open()
            ' Create and fill DataSet
            ' Esegue una Query RAW 
            Dim SqliteTimestamp_QRY As String = CE_Sub_QRYString
            CE_SqliteTimestamp_DS = New DataSet()
            CE_SqliteTimestamp_DA = New SQLiteDataAdapter(SqliteTimestamp_QRY, CE_SqliteTimestamp_Connection)
            If CE_Sub_ID IsNot Nothing Then
                CE_SqliteTimestamp_DA.SelectCommand.Parameters.AddWithValue("@ID", CE_Sub_ID)
            End If
            CE_SqliteTimestamp_CB = New SQLiteCommandBuilder(CE_SqliteTimestamp_DA)
            CE_SqliteTimestamp_DA.Fill(CE_SqliteTimestamp_DS, "Tmp_" + CE_TableName)
            ' Restituisce il valore in un object
            If CE_SqliteTimestamp_DS.Tables("Tmp_" + CE_TableName).Rows.Count - 1 <> -1 Then
                Return CE_SqliteTimestamp_DS.Tables("Tmp_" + CE_TableName).Rows(0)("ID_TIMESTAMP")
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
            Return Nothing
        Finally
            If Not IsNothing(CE_SqliteTimestamp_Connection) Then CE_SqliteTimestamp_Connection.Close()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Refreshes everything that depends on the current cell: the system-record flag, the copy
    ''' button text and the 1-based row and column labels. Row index 0 shows "Row 1". It is called
    ''' after loads, clicks and navigation keys.
    ''' </summary>
    Public Sub Aggiorna_Dati_Griglia()
        Dim CE_Sub_QRYString As String = Nothing
        Try
            '@@ Cerca i cavi di sistema
            If C1TrueDBGrid1.Columns("CABLE_CODE").Value.ToString = "CE.Sys.Cable" Then
                CE_SystemData = True
            Else
                CE_SystemData = False
            End If
            '@@ Nome della colonna attuale
            RibbonButton1.Text = C1TrueDBGrid1.Item(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString
            RibbonLabel1.Text = "Row " & (C1TrueDBGrid1.Row + 1)
            RibbonLabel2.Text = "Col " & (C1TrueDBGrid1.Col + 1)
            '@@ Imposta la ChekTimeStamp per indicare modifiche avvenute su piu di un form ...
            CE_CheckTimestamp = Date.UtcNow
            '@@ Aggiorna griglia ...
            If C1TrueDBGrid1.Row <> C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                If CE_VerifyNewRow = False Then
                    If String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) = True Then
                        '@@ Reload DB
                        CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
                        CE_Sub_QRYString = CE_LastQuery
                        Call Load_DataBASE(CE_Sub_QRYString, CE_TableName)
                        '@@ Recupero della riga attuale
                        C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    '@@ Aggiunta nuova riga dal pulsante sulla barra dei comandi nuovi dati 
    Private Sub AddNewButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddNewButton.Click
        Try
            ' MoveLast goes to the last data row; one step further is the add-new row. With 10
            ' rows that is index 9 and then index 10. Focus then goes to the grid so typing starts
            ' the new record.
            C1TrueDBGrid1.MoveLast()
            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
            C1TrueDBGrid1.Select()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    '@@ Cancellazione della riga corrente
    Private Sub DeleteButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteButton.Click
        Dim CESqlite_Connect As SQLiteConnection = Nothing
        Try
            ' System records are refused before the confirmation dialog is shown.
            If C1TrueDBGrid1.Columns("CABLE_CODE").Value.ToString = "CE.Sys.Cable" Then
                MsgBox("System data cannot be deleted ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            ' Button2 makes No the default, so pressing Enter does not delete.
            If MessageBox.Show("Do you want to delete the current record ?",
                               "Cavplus Enterprise info ...",
                               MessageBoxButtons.YesNo,
                               MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                Dim CESqlite_Command As SQLiteCommand
                CESqlite_Connect = New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                CESqlite_Connect.Open()
                CESqlite_Command = CESqlite_Connect.CreateCommand()
                Dim Query As String = "DELETE FROM " + CE_TableName + " WHERE ID = @ID;"
                CESqlite_Command.CommandText = Query
                CESqlite_Command.Parameters.AddWithValue("@ID", Rec_ID.Text)
                CESqlite_Command.ExecuteNonQuery()
                If Not IsNothing(CESqlite_Connect) Then
                    CESqlite_Connect.Close()
                End If
                '@@ remove rows
                C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            If Not IsNothing(CESqlite_Connect) Then CESqlite_Connect.Close()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    ' B) Cancella dati da filtro 
    Private Sub DeleteFilterdDataToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Dim Msg As New DialogResult
        Try
            Application.DoEvents()
            ' No is the default answer. The wait cursor appears whatever the choice, and Finally
            ' restores it.
            Msg = MessageBox.Show("Do you want delete filterd data permanently ?",
                                    "Cavplus Enterprise info ...",
                                    MessageBoxButtons.YesNo,
                                    MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            Application.DoEvents()
            If Msg = DialogResult.Yes Then
                Dim CeValueString As String
                Dim LastFirstRow As Integer = C1TrueDBGrid1.FirstRow
                '@@ Verifica se e la prima volta che esegui questo loop di cancellazione
                For CIdx = 1 To C1TrueDBGrid1.Splits(0).Rows.Count - 1 Step 1
                    C1TrueDBGrid1.Row = 0
                    Dim CESqlite_Connect As SQLiteConnection
                    Dim CESqlite_Command As SQLiteCommand
                    CESqlite_Connect = New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                    CESqlite_Connect.Open()
                    CESqlite_Command = CESqlite_Connect.CreateCommand()
                    Dim Query As String = "DELETE FROM " + CE_TableName + " WHERE ID = @ID;"
                    If C1TrueDBGrid1.Columns("CABLE_CODE").Value.ToString <> "CE.Sys.Cable" Then
                        CESqlite_Command.CommandText = Query
                        ' Rec_ID follows the grid's current row through BindingSource1, so after
                        ' Row = 0 it holds the ID of the top row being deleted.
                        CESqlite_Command.Parameters.AddWithValue("@ID", Rec_ID.Text)
                        CESqlite_Command.ExecuteNonQuery()
                    End If
                    If Not IsNothing(CESqlite_Connect) Then
                        CESqlite_Connect.Close()
                    End If
                    '@@ remove rows
                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
                Next CIdx
                ' Only one status refresh, after the whole batch, instead of one per deleted row.
                Call Aggiorna_Dati_Griglia()
                Me.Cursor = System.Windows.Forms.Cursors.Default
                Application.DoEvents()
                MsgBox("Data deleted permanently ... ", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_KeyUp(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try
            ' While a cell is being edited, the arrow and Home/End keys move the caret, so the
            ' status is refreshed only when they move between cells.
            If C1TrueDBGrid1.EditActive = True Then
                Exit Sub
            Else
                If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown Or
                    e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                    Call Aggiorna_Dati_Griglia()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_MouseClick(sender As Object, e As MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        Try
            Call Aggiorna_Dati_Griglia()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    '@@ Tastiere
    Private Sub C1TrueDBGrid1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try
            '@@ Ricerca di un valore sulla colonna attuale
            Dim Pattern As String = Nothing
            Dim SqliteCommand As String = Nothing
            Dim CEStringDataType As String = Nothing
            Dim CEStringDataField As String = Nothing

            '@@ Tipo di dato: INTEGER o STRING for SQL
            CEStringDataType = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString
            '@@ Colonna corrente
            CEStringDataField = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString
            '@@ Indice di colonna <> Lk.Col
            Dim CEColIndex As Integer = C1TrueDBGrid1.Col

            ' F3 searches the current column only. Each "*" becomes the SQL wildcard "%", so "AB*"
            ' becomes 'AB%'. A lone "*" matches every non-null value and only sorts the table by
            ' this column. Cancel returns "", which VB treats as equal to Nothing, so nothing
            ' runs. Quotes are doubled so the pattern stays a single SQL string literal.
            If e.Alt = False And e.KeyCode = Keys.F3 Then

                CE_CheckTimestamp = Date.UtcNow
                Pattern = InputBox("Enter text to search for in the current field." + vbCrLf + vbCrLf +
                                   "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." + vbCrLf + vbCrLf +
                                   "Digit a single asterisk to reorder the entire table according to the current field." + vbCrLf + vbCrLf, "Cavplus Enterprise info ...", CEStringDataType)
                Pattern = Replace(Pattern, "*", "%")
                If Pattern = Nothing Then Exit Sub
                Pattern = Replace(Pattern, "'", "''")
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                SqliteCommand = "SELECT * FROM " + CE_TableName + " WHERE " + QuoteIdentifier(CEStringDataField) + " LIKE '" + Pattern + "' ORDER BY " + QuoteIdentifier(CEStringDataField) + "; "
                ' The search becomes CE_LastQuery, so later reloads after edits keep the search
                ' result.
                Load_DataBASE(SqliteCommand, CE_TableName)
            End If
            '@@ Aggiunta della colonna per C-lista
            If e.Alt = False And e.KeyCode = Keys.F4 Then

                CE_CheckTimestamp = Date.UtcNow
                Pattern = InputBox("Enter text to search for all in the fields of table current ." + vbCrLf + vbCrLf +
                                   "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." + vbCrLf + vbCrLf +
                                   "Digit a single asterisk to reorder the entire table according to the current field." + vbCrLf + vbCrLf, "Cavplus Enterprise info ...", CEStringDataType)
                Pattern = Replace(Pattern, "*", "%")
                If Pattern = Nothing Then Exit Sub
                Pattern = Replace(Pattern, "'", "''")
                SqliteCommand = "SELECT * FROM " + CE_TableName + " WHERE "
                For idx = 0 To C1TrueDBGrid1.Columns.Count - 1 Step 1
                    If idx = C1TrueDBGrid1.Columns.Count - 1 Then
                        SqliteCommand = SqliteCommand + " " + QuoteIdentifier(C1TrueDBGrid1.Columns(idx).DataField.ToString) + " LIKE '" + Pattern + "' "
                    Else
                        SqliteCommand = SqliteCommand + " " + QuoteIdentifier(C1TrueDBGrid1.Columns(idx).DataField.ToString) + " LIKE '" + Pattern + "' OR "
                    End If
                Next
                SqliteCommand = SqliteCommand + "ORDER BY " + QuoteIdentifier(CEStringDataField) + "; "
                Load_DataBASE(SqliteCommand, CE_TableName)
            End If
            '@@ Copy Cell Shift+F1
            If e.Shift = True And e.KeyCode = Keys.F1 Then
                Clipboard.Clear()
                If IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value) = False Then
                    Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If
            End If
            '@@ Paste Cell F1
            If e.Shift = False And e.KeyCode = Keys.F1 Then
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText
                C1TrueDBGrid1.EditActive = True
            End If

            Me.Cursor = System.Windows.Forms.Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

End Class

End Namespace
