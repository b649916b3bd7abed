Imports System.IO
Imports System.Drawing.Printing
Imports System.Data.SQLite
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports C1.Win.C1TrueDBGrid

Namespace CavplusENTERPRISE
Public Class ProjectChapter

    ''' <summary>
    ''' Physical table behind every SELECT, UPDATE, INSERT and DELETE in this form. It is set once
    ''' in the constructor, so the three interconnection variants all share
    ''' CHAPTER_TABLE_INTERCONNECTION.
    ''' </summary>
    Dim CE_TableName As String = Nothing
    ''' <summary>
    ''' True from OnAddNew until BeforeUpdate has inserted the row. While it is set,
    ''' BeforeRowColChange skips its per-cell UPDATE and Aggiorna_Dati_Griglia skips its reload,
    ''' because the new row has no database ID yet.
    ''' </summary>
    Dim CE_VerifyNewRow As Boolean = False
    ''' <summary>
    ''' Query text of the last successful Load_DataBASE. AfterUpdate and Aggiorna_Dati_Griglia rerun
    ''' it, so a reload keeps the user's current search or custom query instead of falling back to
    ''' the whole table.
    ''' </summary>
    Dim CE_LastQuery As String = Nothing
    ''' <summary>
    ''' Grid FirstRow saved before a write or reload and put back afterwards, so the visible scroll
    ''' position survives the rebinding that Load_DataBASE does.
    ''' </summary>
    Dim CE_CheckFirstRow As Integer = 0
    Dim CE_ReloadData As Boolean = False
    Dim CE_CheckTimestamp As DateTime = Nothing
    Dim CE_DimW As Integer = 0
    Dim CE_DimH As Integer = 0

    ''' <summary>
    ''' Holds the table-type string passed to the constructor. The constructor and
    ''' CaricamentoQuadriPerCapitoli branch on it to pick labels, default chapter numbers and which
    ''' TABLE_CABLE board column to read.
    ''' </summary>
    Dim TipologiaTabellaCapitoli As String = CBool(False)
    Private CESqlite_Connection As SQLiteConnection
    Private CESqlite_Dataset As DataSet
    Private CESqlite_DataAdapter As SQLiteDataAdapter
    Private CESqlite_CommandBuilder As SQLiteCommandBuilder
    Private CESqlite_BindigSource As BindingSource = New BindingSource

    ''' <summary>
    ''' Expects one of four type strings. The cable type edits CHAPTER_TABLE_CABLE. The three
    ''' interconnection types edit the same CHAPTER_TABLE_INTERCONNECTION and differ only in panel
    ''' caption and default start chapter: 100, 1000, 2000 or 3000, each stepping by 10. Any other
    ''' string leaves CE_TableName as Nothing.
    ''' </summary>
    Public Sub New(ByVal TabellaCapitoli As String)
        ' This call is required by the designer.
        InitializeComponent()

        TipologiaTabellaCapitoli = TabellaCapitoli
        If TipologiaTabellaCapitoli = "CHAPTER_TABLE_CABLE" Then
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            CE_TableName = "CHAPTER_TABLE_CABLE"
            C1SplitterPanel2.Text = "Reference BOARD"
            StartChapterNumberTextBox.Text = "100"
            MultipleChapterNumberTextBox.Text = "10"
            ' The import menu copies CHAPTER_TABLE_CABLE rows into the current table, so it is
            ' hidden when the form already shows that table.
            ImportCableChapterToolStripMenuItem.Visible = False
            ToolStripSeparator14.Visible = False
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ElseIf TipologiaTabellaCapitoli = "CHAPTER_TABLE_INTERCONNECTION_REF_BOARD" Then
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            CE_TableName = "CHAPTER_TABLE_INTERCONNECTION"
            C1SplitterPanel2.Text = "Reference BOARD"
            StartChapterNumberTextBox.Text = "1000"
            MultipleChapterNumberTextBox.Text = "10"
            ImportCableChapterToolStripMenuItem.Visible = True
            ToolStripSeparator14.Visible = True
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ElseIf TipologiaTabellaCapitoli = "CHAPTER_TABLE_INTERCONNECTION_FROM_BOARD" Then
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            CE_TableName = "CHAPTER_TABLE_INTERCONNECTION"
            C1SplitterPanel2.Text = "From BOARD"
            StartChapterNumberTextBox.Text = "2000"
            MultipleChapterNumberTextBox.Text = "10"
            ImportCableChapterToolStripMenuItem.Visible = True
            ToolStripSeparator14.Visible = True
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ElseIf TipologiaTabellaCapitoli = "CHAPTER_TABLE_INTERCONNECTION_FROM_TO_BOARD" Then
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            CE_TableName = "CHAPTER_TABLE_INTERCONNECTION"
            C1SplitterPanel2.Text = "From & To BOARD"
            StartChapterNumberTextBox.Text = "3000"
            MultipleChapterNumberTextBox.Text = "10"
            ImportCableChapterToolStripMenuItem.Visible = True
            ToolStripSeparator14.Visible = True
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        End If

    End Sub

    ''' <summary>
    ''' Order matters here. The saved grid layout is restored, the data is loaded, and only then are
    ''' the ID and timestamp boxes bound, so BindingSource1 already exposes those columns when the
    ''' bindings are created.
    ''' </summary>
    Private Sub ProjectChapter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim DimW As Integer = Size.Width
            Dim DimH As Integer = Size.Height

            CE_DimW = DimW
            CE_DimH = DimH

            C1TrueDBGrid1.DataSource = BindingSource1
            ' Reads the layout XML that FormClosed writes, so column captions, widths and order
            ' carry over between sessions.
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_ProjectChapter.xml")

            ' Only rows of the current project framework are shown. SQLite LIKE without % or _ in
            ' the value acts as an ASCII case-insensitive equality match.
            Dim CE_Query As String = "SELECT * FROM " & CE_TableName & " WHERE PROJECT_FRAMEWORK LIKE '" & My.Settings.CavplusE_PrjDB_Framework & "'; "
            Dim CE_Table As String = CE_TableName
            Load_DataBASE(CE_Query, CE_Table)

            ' Rec_ID and Rec_Timestamp follow the current row of BindingSource1. The per-cell
            ' UPDATE, both delete handlers and the concurrency check read the row key and the last
            ' known ID_TIMESTAMP from these boxes, not from the grid. Later reloads replace
            ' BindingSource1's data source, and the bindings stay attached to BindingSource1.
            Rec_ID.DataBindings.Add("Text", Me.BindingSource1, "ID")
            Rec_Timestamp.DataBindings.Add("Text", Me.BindingSource1, "ID_TIMESTAMP")

            ' Fills ListBox1 with the board names used for chapter generation.
            Call CaricamentoQuadriPerCapitoli()

            Call Aggiorna_Dati_Griglia()
            ' Runs after the data is bound, because it locks the PROJECT_FRAMEWORK display column,
            ' which must already exist in the grid.
            Call Settings_USER()

        Catch ex As Exception
            ' Every handler in this form handles errors the same way: a message box, then the
            ' message plus stack trace placed on the clipboard so it can be pasted into a report.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ProjectChapter_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try

            ' The pending cell edit is dropped before moving to the first row, so closing the form
            ' does not push a half-typed value through BeforeRowColChange.
            If C1TrueDBGrid1.EditActive = True Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()

            If C1TrueDBGrid1.EditActive = True Then
                C1TrueDBGrid1.EditActive = False
            End If

            For i As Integer = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
                If System.Windows.Forms.Application.OpenForms.Item(i).Name.ToString() = "CavplusE" Then
                End If
            Next
            ' Column filters are cleared before SaveLayout, so filter text is not stored in the
            ' layout XML and the next session opens unfiltered.
            For i As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                C1TrueDBGrid1.Columns(i).FilterText = ""
            Next

            ' Same path that ProjectChapter_Load reads, so the layout saved here is the one
            ' restored next time.
            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_ProjectChapter.xml")

            Me.Visible = False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Ends any active edit and goes to row 0 before closing. DoEvents lets the grid finish that
    ''' row move before Close raises FormClosed, which saves the layout.
    ''' </summary>
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Try

            If C1TrueDBGrid1.EditActive = True Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()

            Application.DoEvents()
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Two independent flags are applied. Non-admins lose C1SplitContainer1. Viewers get a grid
    ''' without add, delete or update, plus disabled add and delete commands. PROJECT_FRAMEWORK is
    ''' locked for every user, because BeforeUpdate fills it from settings on insert.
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
            C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_FRAMEWORK").Locked = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reads the distinct board names of the current framework from TABLE_CABLE, sorted ascending,
    ''' and appends them to ListBox1. The cable and REF_BOARD types read CABLE_REFERENCE_BOARD; the
    ''' FROM and FROM_TO types read CABLE_FROM_BOARD. FROM_TO then runs a second query for
    ''' CABLE_TO_BOARD. Items are appended, not replaced, so the reload menu clears both lists
    ''' before calling this.
    ''' </summary>
    Private Sub CaricamentoQuadriPerCapitoli()
        Try

            Dim sqlCmd As String = Nothing

            If TipologiaTabellaCapitoli = "CHAPTER_TABLE_CABLE" Then
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                sqlCmd = "SELECT DISTINCT CABLE_REFERENCE_BOARD FROM TABLE_CABLE WHERE PROJECT_FRAMEWORK LIKE '" & My.Settings.CavplusE_PrjDB_Framework & "' ORDER BY CABLE_REFERENCE_BOARD ASC"
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ElseIf TipologiaTabellaCapitoli = "CHAPTER_TABLE_INTERCONNECTION_REF_BOARD" Then
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                sqlCmd = "SELECT DISTINCT CABLE_REFERENCE_BOARD FROM TABLE_CABLE WHERE PROJECT_FRAMEWORK LIKE '" & My.Settings.CavplusE_PrjDB_Framework & "' ORDER BY CABLE_REFERENCE_BOARD ASC"
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ElseIf TipologiaTabellaCapitoli = "CHAPTER_TABLE_INTERCONNECTION_FROM_BOARD" Then
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                sqlCmd = "SELECT DISTINCT CABLE_FROM_BOARD FROM TABLE_CABLE WHERE PROJECT_FRAMEWORK LIKE '" & My.Settings.CavplusE_PrjDB_Framework & "' ORDER BY CABLE_FROM_BOARD ASC"
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ElseIf TipologiaTabellaCapitoli = "CHAPTER_TABLE_INTERCONNECTION_FROM_TO_BOARD" Then
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                sqlCmd = "SELECT DISTINCT CABLE_FROM_BOARD FROM TABLE_CABLE WHERE PROJECT_FRAMEWORK LIKE '" & My.Settings.CavplusE_PrjDB_Framework & "' ORDER BY CABLE_FROM_BOARD ASC"
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            End If

            Dim cnTmp As New SQLiteConnection
            cnTmp.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            cnTmp.Open()

            Dim sqlstring As String = sqlCmd
            Dim dsTmpDataSet As New DataSet
            Dim daTmpAdapter As New SQLiteDataAdapter(sqlstring, cnTmp)
            Dim DisciplineComBoCommandBuilder As New SQLiteCommandBuilder(daTmpAdapter)

            ' Filled into a throwaway DataSet. The table name only has to match the lookups below.
            daTmpAdapter.Fill(dsTmpDataSet, "Tmp_" & CE_TableName)
            ' Count - 1 <> -1 is simply Count > 0. With no rows the list stays as it was.
            If dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1 Then
                If TipologiaTabellaCapitoli = "CHAPTER_TABLE_CABLE" Then
                    For i As Integer = 0 To dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows.Count - 1
                        ListBox1.Items.Add(dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows(i).Item("CABLE_REFERENCE_BOARD"))
                    Next
                ElseIf TipologiaTabellaCapitoli = "CHAPTER_TABLE_INTERCONNECTION_REF_BOARD" Then
                    For i As Integer = 0 To dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows.Count - 1
                        ListBox1.Items.Add(dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows(i).Item("CABLE_REFERENCE_BOARD"))
                    Next
                ElseIf TipologiaTabellaCapitoli = "CHAPTER_TABLE_INTERCONNECTION_FROM_BOARD" Then
                    For i As Integer = 0 To dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows.Count - 1
                        ListBox1.Items.Add(dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows(i).Item("CABLE_FROM_BOARD"))
                    Next
                ElseIf TipologiaTabellaCapitoli = "CHAPTER_TABLE_INTERCONNECTION_FROM_TO_BOARD" Then
                    For i As Integer = 0 To dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows.Count - 1
                        ListBox1.Items.Add(dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows(i).Item("CABLE_FROM_BOARD"))
                    Next
                End If
            End If
            cnTmp.Close()
            cnTmp.Dispose()

            ' The second pass appends the To boards after the From boards. DISTINCT applies to
            ' each query separately, so a board used both as From and To is listed twice. Example:
            ' From {A, B} and To {B, C} give A, B, B, C.
            If TipologiaTabellaCapitoli = "CHAPTER_TABLE_INTERCONNECTION_FROM_TO_BOARD" Then
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                sqlCmd = "SELECT DISTINCT CABLE_TO_BOARD FROM TABLE_CABLE WHERE PROJECT_FRAMEWORK LIKE '" & My.Settings.CavplusE_PrjDB_Framework & "' ORDER BY CABLE_TO_BOARD ASC"

                cnTmp = New SQLiteConnection
                cnTmp.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                cnTmp.Open()

                sqlstring = sqlCmd
                dsTmpDataSet = New DataSet
                daTmpAdapter = New SQLiteDataAdapter(sqlstring, cnTmp)
                DisciplineComBoCommandBuilder = New SQLiteCommandBuilder(daTmpAdapter)

                daTmpAdapter.Fill(dsTmpDataSet, "Tmp_" & CE_TableName)
                If dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1 Then
                    For i As Integer = 0 To dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows.Count - 1
                        ListBox1.Items.Add(dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows(i).Item("CABLE_TO_BOARD"))
                    Next
                End If
                cnTmp.Close()
                cnTmp.Dispose()
                '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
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
    ''' Drops any search or custom query and reloads every row of the framework. This query also
    ''' becomes CE_LastQuery, the target of later reloads.
    ''' </summary>
    Private Sub ViewAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim CE_Query As String = "SELECT * FROM " & CE_TableName & " WHERE PROJECT_FRAMEWORK LIKE '" & My.Settings.CavplusE_PrjDB_Framework & "'; "
            Dim CE_Table As String = CE_TableName
            Load_DataBASE(CE_Query, CE_Table)
            Call Aggiorna_Dati_Griglia()

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Hands the export to the grid component, which handles format and file choice itself.
    ''' </summary>
    Private Sub ExportDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripMenuItem.Click
        Try

            C1TrueDBGrid1.ExportTo()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' RibbonButton1 holds the current cell value, which Aggiorna_Dati_Griglia sets; clicking the
    ''' button copies that value to the clipboard.
    ''' </summary>
    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click
        Try

            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds one A4 landscape document that lists every row of BindingSource1 under the grid
    ''' captions. It saves the document in the project database folder as the database name with a
    ''' .pdf extension, then opens it with the shell's default viewer.
    ''' </summary>
    Private Sub ExportPDFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportPDFToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim CE_FileName As String = My.Settings.CavplusE_PrjDB_Path & "\" & System.IO.Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & ".pdf"
            Dim PDF_PageNumber As Integer = 1

            Dim PrintingPDFDoc As New PdfSharp.Pdf.PdfDocument

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            PrintingPDFDoc.Info.Title = "Cavplus Enterprise - " & String.Format("Version {0}", My.Application.Info.Version.ToString()) & " - www.solvanex.example"
            '''''''''''''''''''''''''''''''''''''''''''''
            PrintingPDFDoc.SecuritySettings.PermitAnnotations = False
            ' Printing and form filling are permitted; content extraction, document assembly,
            ' modification and annotations are not.
            PrintingPDFDoc.SecuritySettings.PermitAssembleDocument = False
            PrintingPDFDoc.SecuritySettings.PermitExtractContent = False
            PrintingPDFDoc.SecuritySettings.PermitFormsFill = True
            PrintingPDFDoc.SecuritySettings.PermitFullQualityPrint = True
            PrintingPDFDoc.SecuritySettings.PermitModifyDocument = False
            PrintingPDFDoc.SecuritySettings.PermitPrint = True
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            Dim CE_Page As PdfSharp.Pdf.PdfPage = PrintingPDFDoc.AddPage
            CE_Page.Size = PdfSharp.PageSize.A4
            CE_Page.Orientation = PdfSharp.PageOrientation.Landscape

            Dim CE_PdfGrafic As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(CE_Page)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim egdiYellow05 As New Pen(Color.Yellow, 1)
            Dim egdiBlue2 As New Pen(Color.Blue, 2)
            Dim egdiBlue05 As New Pen(Color.Blue, 1)
            Dim PdfXpRed = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(255, 0, 0), 1.0)
            Dim PdfXpGreen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(Color.Green.ToArgb()), 1.0)
            Dim PdfXpBlack05 = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(0, 0, 0), 1.0)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim PdfText07 As New PdfSharp.Drawing.XFont("Arial Narrow", 7, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim PdfText07B As New PdfSharp.Drawing.XFont("Arial Narrow", 7, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim PdfText08 As New PdfSharp.Drawing.XFont("Arial Narrow", 8, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim PdfText08Nar As New PdfSharp.Drawing.XFont("Arial", 8, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim PdfText08BNar As New PdfSharp.Drawing.XFont("Arial", 8, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim PdfText09 As New PdfSharp.Drawing.XFont("Arial", 9, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim PdfText09B As New PdfSharp.Drawing.XFont("Arial", 9, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim PdfText10 As New PdfSharp.Drawing.XFont("Arial", 10, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim PdfText10B As New PdfSharp.Drawing.XFont("Arial", 10, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim PdfText12B As New PdfSharp.Drawing.XFont("Arial", 12, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim PdfText14B As New PdfSharp.Drawing.XFont("Arial", 14, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim PdfText20B As New PdfSharp.Drawing.XFont("Arial", 20, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim PdfText20BI As New PdfSharp.Drawing.XFont("Arial", 20, PdfSharp.Drawing.XFontStyleEx.BoldItalic)
            Dim PdfText30B As New PdfSharp.Drawing.XFont("Arial", 30, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim PdfText40B As New PdfSharp.Drawing.XFont("Arial", 40, PdfSharp.Drawing.XFontStyleEx.Bold)
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim CopyrightDate As DateTime = DateTime.Now

            CE_PdfGrafic.DrawString("© " & CopyrightDate.Year.ToString & " - SOLVANEX & C. Officine Meccaniche S.p.A.", PdfText08BNar, PdfSharp.Drawing.XBrushes.Black, 30, CE_Page.Height.Point - 25, PdfSharp.Drawing.XStringFormats.Default)
            CE_PdfGrafic.DrawString("SOLVANEX & C. S.p.A.", PdfText40B, PdfSharp.Drawing.XBrushes.LightGray, 220, 300, PdfSharp.Drawing.XStringFormats.Default)
            CE_PdfGrafic.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", PdfText10B, PdfSharp.Drawing.XBrushes.Black, 30, 50, PdfSharp.Drawing.XStringFormats.Default)
            CE_PdfGrafic.DrawString("Page: " & PDF_PageNumber.ToString, PdfText08Nar, PdfSharp.Drawing.XBrushes.Black, 750, 50, PdfSharp.Drawing.XStringFormats.Default)

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            CE_PdfGrafic.DrawLine(PdfXpBlack05, 30, 60, CE_Page.Width.Point - 30, 60)

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim Xint1 As Integer = 30
            ' Columns are spread over 700 points starting at x 30, with a step of 700 / (columns -
            ' 1). Math.Max stops a single column from dividing by zero. With 8 columns the step is
            ' 100, so captions sit at 30, 130, ..., 730. CInt rounds each new position.
            Dim Yint As Integer = 80
            For i As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                CE_PdfGrafic.DrawString(C1TrueDBGrid1.Columns(i).Caption.ToString, PdfText07B, PdfSharp.Drawing.XBrushes.Black, Xint1, Yint, PdfSharp.Drawing.XStringFormats.Default)
                Xint1 = CInt(Xint1 + 700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
            Next
            Yint += 10
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            Dim PdfXBrush As XBrush = PdfSharp.Drawing.XBrushes.Black

            ' An empty source skips the loop and yields a single page with the header and captions
            ' only.
            If BindingSource1.Count - 1 <> -1 Then

                ' Cell text comes from each grid column's Value, which tracks BindingSource1's
                ' current row. MoveFirst followed by MoveNext on each pass walks the rows in
                ' binding order. The binding source is left on its last row afterwards.
                BindingSource1.MoveFirst()
                For i As Integer = 0 To BindingSource1.Count - 1
                    Xint1 = 30
                    For K As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                        CE_PdfGrafic.DrawString(C1TrueDBGrid1.Columns(K).Value.ToString, PdfText07, PdfXBrush, Xint1, Yint, PdfSharp.Drawing.XStringFormats.Default)
                        Xint1 = CInt(Xint1 + 700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                    Next

                    ' The brush is chosen after the row is drawn, so it colors the next row. Row 0
                    ' is black, row 1 magenta, row 2 black, so odd-indexed rows are magenta.
                    If i Mod 2 = 0 Then
                        PdfXBrush = PdfSharp.Drawing.XBrushes.Magenta
                    Else
                        PdfXBrush = PdfSharp.Drawing.XBrushes.Black
                    End If

                    Yint += 10

                    ' Rows advance by 10 points. Once the next baseline would pass 40 points above
                    ' the bottom edge, a new page gets the same furniture, captions are redrawn at
                    ' y 80, and data resumes at y 90.
                    If Yint > CE_Page.Height.Point - 40 Then
                        PDF_PageNumber += 1

                        CE_Page = PrintingPDFDoc.AddPage
                        CE_Page.Size = PdfSharp.PageSize.A4
                        CE_Page.Orientation = PdfSharp.PageOrientation.Landscape

                        CE_PdfGrafic = PdfSharp.Drawing.XGraphics.FromPdfPage(CE_Page)

                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        CE_PdfGrafic.DrawString("© " & CopyrightDate.Year.ToString & " - SOLVANEX & C. Officine Meccaniche S.p.A.", PdfText08BNar, PdfSharp.Drawing.XBrushes.Black, 30, CE_Page.Height.Point - 25, PdfSharp.Drawing.XStringFormats.Default)
                        CE_PdfGrafic.DrawString("SOLVANEX & C. S.p.A.", PdfText40B, PdfSharp.Drawing.XBrushes.LightGray, 220, 300, PdfSharp.Drawing.XStringFormats.Default)
                        CE_PdfGrafic.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", PdfText10B, PdfSharp.Drawing.XBrushes.Black, 30, 50, PdfSharp.Drawing.XStringFormats.Default)
                        CE_PdfGrafic.DrawString("Page: " & PDF_PageNumber.ToString, PdfText08Nar, PdfSharp.Drawing.XBrushes.Black, 750, 50, PdfSharp.Drawing.XStringFormats.Default)

                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        CE_PdfGrafic.DrawLine(PdfXpBlack05, 30, 60, CE_Page.Width.Point - 30, 60)

                        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                        Xint1 = 30
                        Yint = 80

                        For C As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                            CE_PdfGrafic.DrawString(C1TrueDBGrid1.Columns(C).Caption.ToString, PdfText07B, PdfSharp.Drawing.XBrushes.Black, Xint1, Yint, PdfSharp.Drawing.XStringFormats.Default)
                            Xint1 = CInt(Xint1 + 700 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                        Next

                        Yint += 10
                    End If
                    BindingSource1.MoveNext()
                Next

            End If

            ' Saves the file, then opens it with the application associated with .pdf files.
            PrintingPDFDoc.Save(CE_FileName)
            System.Diagnostics.Process.Start(CE_FileName)
            Me.Cursor = Cursors.Default
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current query text so it can be edited elsewhere and brought back through
    ''' NewQueryButton.
    ''' </summary>
    Private Sub QueryComboBox_Click(sender As Object, e As EventArgs) Handles QueryComboBox.Click
        Try

            Clipboard.Clear()
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Adds the clipboard text as a new query item and selects it, which puts it into the combo
    ''' text that QueryButton runs. Duplicate items are not checked.
    ''' </summary>
    Private Sub NewQueryButton_Click(sender As Object, e As EventArgs) Handles NewQueryButton.Click
        Try

            QueryComboBox.Items.Add(Clipboard.GetText)
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs the combo text exactly as written, without adding the framework filter. The result must
    ''' have the current table's shape, including ID and ID_TIMESTAMP, because the bound boxes,
    ''' updates and deletes rely on them. If the query fails, CE_LastQuery keeps the previous query.
    ''' </summary>
    Private Sub QueryButton_Click(sender As Object, e As EventArgs) Handles QueryButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim CE_Query As String = QueryComboBox.Text
            Dim CE_Table As String = CE_TableName
            Load_DataBASE(CE_Query, CE_Table)
            Call Aggiorna_Dati_Griglia()

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' A drag starts only when the press lands on an item; clicking blank space gives NoMatches.
    ''' The dragged data is the SelectedItems collection itself, the one type ListBox2 accepts.
    ''' </summary>
    Private Sub ListBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles ListBox1.MouseDown
        Try
            If ListBox1.Items.Count = 0 Then Return
            If ListBox1.IndexFromPoint(e.X, e.Y) = ListBox.NoMatches Then Return

            ListBox1.DoDragDrop(ListBox1.SelectedItems, DragDropEffects.Move)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies every dragged item into ListBox2, then removes the selected items from ListBox1. The
    ''' removal runs from the end backwards, because each Remove shrinks SelectedItems and a forward
    ''' index would skip or overrun. The net effect is that boards move from the available list to
    ''' the chosen list.
    ''' </summary>
    Private Sub ListBox2_DragDrop(sender As Object, e As DragEventArgs) Handles ListBox2.DragDrop
        Try
            For Each item In e.Data.GetData(GetType(ListBox.SelectedObjectCollection))
                Dim NewItem = item
                ListBox2.Items.Add(NewItem)
            Next
            For i As Integer = ListBox1.SelectedItems.Count - 1 To 0 Step -1
                ListBox1.Items.Remove(ListBox1.SelectedItems.Item(i))
            Next
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Only a ListBox SelectedObjectCollection is accepted; any other dragged data shows the
    ''' no-drop cursor.
    ''' </summary>
    Private Sub ListBox2_DragOver(sender As Object, e As DragEventArgs) Handles ListBox2.DragOver
        Try
            If e.Data.GetDataPresent(GetType(ListBox.SelectedObjectCollection)) = True Then
                e.Effect = DragDropEffects.Move
            Else
                e.Effect = DragDropEffects.None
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
    ''' Appends every CHAPTER_TABLE_CABLE row of the framework, in chapter-number order, as new rows
    ''' of the current table, copying only CABLE_REFERENCE_BOARD and CHAPTER_NUMBER. Rows enter
    ''' through the grid's add-new row as in chapter generation, so BeforeUpdate performs each
    ''' INSERT.
    ''' </summary>
    Private Sub ImportCableChapterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportCableChapterToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim sqlCmd As String = "SELECT * FROM CHAPTER_TABLE_CABLE WHERE PROJECT_FRAMEWORK LIKE '" & My.Settings.CavplusE_PrjDB_Framework & "' ORDER BY CHAPTER_NUMBER ASC;"

            Dim cnTmp As New SQLiteConnection
            cnTmp.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            cnTmp.Open()
            Dim sqlstring As String = sqlCmd
            Dim dsTmpDataSet As New DataSet
            Dim daTmpAdapter As New SQLiteDataAdapter(sqlstring, cnTmp)
            Dim DisciplineComBoCommandBuilder As New SQLiteCommandBuilder(daTmpAdapter)

            daTmpAdapter.Fill(dsTmpDataSet, "Tmp_CHAPTER_TABLE_CABLE")

            If dsTmpDataSet.Tables("Tmp_CHAPTER_TABLE_CABLE").Rows.Count - 1 <> -1 Then

                For i As Integer = 0 To dsTmpDataSet.Tables("Tmp_CHAPTER_TABLE_CABLE").Rows.Count - 1
                    ' MoveLast and then Row + 1 lands on the add-new row past the last record.
                    ' Filling its columns starts a new row, which sets CE_VerifyNewRow through
                    ' OnAddNew. The second move off the row commits it through BeforeUpdate.
                    C1TrueDBGrid1.MoveLast()
                    C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
                    C1TrueDBGrid1.Select()

                    C1TrueDBGrid1.Columns("CABLE_REFERENCE_BOARD").Value = dsTmpDataSet.Tables("Tmp_CHAPTER_TABLE_CABLE").Rows(i).Item("CABLE_REFERENCE_BOARD")
                    C1TrueDBGrid1.Columns("CHAPTER_NUMBER").Value = dsTmpDataSet.Tables("Tmp_CHAPTER_TABLE_CABLE").Rows(i).Item("CHAPTER_NUMBER")

                    C1TrueDBGrid1.MoveLast()
                    C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
                    C1TrueDBGrid1.Select()

                Next

            End If

            cnTmp.Close()
            cnTmp.Dispose()

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise Error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Clears both lists, discarding the chosen boards too, and rereads the available boards from
    ''' the database.
    ''' </summary>
    Private Sub ReloadListCableBoardMenuItem_Click(sender As Object, e As EventArgs) Handles ReloadListCableBoardMenuItem.Click
        Try

            ListBox1.Items.Clear()
            ListBox2.Items.Clear()
            Call CaricamentoQuadriPerCapitoli()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected boards from ListBox1 only; the database is unchanged. The loop runs
    ''' backwards for the same reason as in the drop handler.
    ''' </summary>
    Private Sub RemoveListCableBoardMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveListCableBoardMenuItem.Click
        Try

            If ListBox1.SelectedItems.Count > 0 Then
                For i As Integer = ListBox1.SelectedItems.Count - 1 To 0 Step -1
                    ListBox1.Items.Remove(ListBox1.SelectedItems.Item(i))
                Next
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
    ''' Writes ListBox1 one item per line to a fixed file name in the user's documents folder,
    ''' replacing any earlier file, then opens it with the default text application. AppendAllLines
    ''' reopens the file for each item. With an empty list no file is written and nothing opens.
    ''' </summary>
    Private Sub ExportListCableBoardMenuItem_Click(sender As Object, e As EventArgs) Handles ExportListCableBoardMenuItem.Click
        Try
            Dim CE_NomeFileText As String = "CHAPTER List - Cable Reference Board.txt"
            Dim GE_TemporaryFilePathText As String = Path.Combine(My.Settings.User_MYDOCUMENT_FOLDER, CE_NomeFileText)
            If File.Exists(GE_TemporaryFilePathText) Then
                File.Delete(GE_TemporaryFilePathText)
            End If

            For Each objListaAree As Object In ListBox1.Items
                Dim stringToSave As String = Convert.ToString(objListaAree)
                File.AppendAllLines(GE_TemporaryFilePathText, New String() {stringToSave})
            Next

            If File.Exists(GE_TemporaryFilePathText) Then
                Process.Start(GE_TemporaryFilePathText)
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
    ''' Removes the selected boards from ListBox2 without returning them to ListBox1; the reload
    ''' menu brings them back.
    ''' </summary>
    Private Sub RemoveSelectedCableBoardMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveSelectedCableBoardMenuItem.Click
        Try

            If ListBox2.SelectedItems.Count > 0 Then
                For i As Integer = ListBox2.SelectedItems.Count - 1 To 0 Step -1
                    ListBox2.Items.Remove(ListBox2.SelectedItems.Item(i))
                Next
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
    ''' Inserts one chapter row per board in ListBox2, in list order. Chapter numbers start at
    ''' StartChapterNumberTextBox and grow by MultipleChapterNumberTextBox per row. Example: start
    ''' 1000 and step 10 with boards A, B, C give A 1000, B 1010, C 1020. The board always goes into
    ''' CABLE_REFERENCE_BOARD, and ListBox2 is not cleared afterwards.
    ''' </summary>
    Private Sub GenerationofChaptersListMenuItem_Click(sender As Object, e As EventArgs) Handles GenerationofChaptersListMenuItem.Click
        Try
            ' Integer.Parse throws on blank or non-numeric text, so nothing is inserted. The step
            ' is parsed inside the loop, after the first row has been committed, so a bad step
            ' stops after one inserted row.
            Dim ChapterNumber As Integer = Integer.Parse(Me.StartChapterNumberTextBox.Text)

            For Each stringToSave As String In ListBox2.Items
                C1TrueDBGrid1.MoveLast()
                C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
                C1TrueDBGrid1.Select()

                C1TrueDBGrid1.Columns("CABLE_REFERENCE_BOARD").Value = stringToSave
                C1TrueDBGrid1.Columns("CHAPTER_NUMBER").Value = ChapterNumber

                C1TrueDBGrid1.MoveLast()
                C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
                C1TrueDBGrid1.Select()

                ChapterNumber += Integer.Parse(Me.MultipleChapterNumberTextBox.Text)
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Same as the ListBox1 export, but writes the chosen boards in ListBox2 to their own file
    ''' name.
    ''' </summary>
    Private Sub ExportSelectedListCableBoardMenuItem_Click(sender As Object, e As EventArgs) Handles ExportSelectedListCableBoardMenuItem.Click
        Try
            Dim CE_NomeFileText As String = "CHAPTER List - SELECTED Cable Reference Board.txt"
            Dim GE_TemporaryFilePathText As String = Path.Combine(My.Settings.User_MYDOCUMENT_FOLDER, CE_NomeFileText)
            If File.Exists(GE_TemporaryFilePathText) Then
                File.Delete(GE_TemporaryFilePathText)
            End If

            For Each objListaAree As Object In ListBox2.Items
                Dim stringToSave As String = Convert.ToString(objListaAree)
                File.AppendAllLines(GE_TemporaryFilePathText, New String() {stringToSave})
            Next

            If File.Exists(GE_TemporaryFilePathText) Then
                Process.Start(GE_TemporaryFilePathText)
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
    ''' Every view change passes through this central loader. It opens a connection for the Fill
    ''' only, replaces the form's DataSet and adapter, and rebinds BindingSource1 and the grid to
    ''' the named table. The query text is copied into QueryComboBox, so the combo always shows what
    ''' produced the grid.
    ''' </summary>
    Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)
        Try

            QueryComboBox.Text = CE_Sub_QRYString.ToString

            Using Connection_strg As New SQLiteConnection
            Connection_strg.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            Connection_strg.Open()

            Dim sqlstring As String = CE_Sub_QRYString
            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(sqlstring, Connection_strg)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)

            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)
            ' CE_LastQuery is updated only after a successful Fill, so a failing query leaves the
            ' previous one as the reload target.
            CE_LastQuery = CE_Sub_QRYString
            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName
            C1TrueDBGrid1.DataSource = BindingSource1
            ' The third argument, True, keeps the grid's existing column layout instead of
            ' regenerating columns from the table, so the layout loaded from XML survives each
            ' reload.
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)

            Connection_strg.Close()
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Marks the current row as new. Only BeforeUpdate clears the flag, and only after its INSERT
    ''' succeeds.
    ''' </summary>
    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew

        CE_VerifyNewRow = True

    End Sub

    ''' <summary>
    ''' Writes one cell back when the user leaves an edited cell. Outside edit mode, or on an
    ''' uninserted row, nothing happens. Otherwise the row's stored ID_TIMESTAMP is re-read and
    ''' compared with the bound Rec_Timestamp. A difference means the row changed in the database
    ''' since it was loaded, so the move is canceled and the user is told to reload.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        Try
            If C1TrueDBGrid1.EditActive = False Then Exit Sub

            If CE_VerifyNewRow = True Then Exit Sub

            ' If no row matches, CheckTimeStamp returns Nothing. Calling ToString on it throws,
            ' and the Catch below turns that into a canceled move.
            If Rec_Timestamp.Text.ToString <> CheckTimeStamp("SELECT * FROM " & CE_TableName & " WHERE ID = '" & Rec_ID.Text & "'").ToString Then
                MsgBox("Concurrency Management error ..." & vbCrLf & "Reload data !", MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
                e.Cancel = True
                Exit Sub
            End If

            ' The scroll position is stored for AfterUpdate, which reloads and restores it.
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow

            Using con As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            con.Open()

            Dim cmd As SQLiteCommand = con.CreateCommand()

            ' The new stamp is UTC time written as text to millisecond precision in a fixed
            ' yyyy-MM-dd order.
            Dim Dataora_TimeStamp As DateTime = DateTime.UtcNow()
            Dim Data_TimeStamp As String = Dataora_TimeStamp.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim Data_Visual_TimeStamp As String = Dataora_TimeStamp.ToString()

            ' Only the column under the cursor is written. Its name comes from the grid DataField,
            ' its value goes through the @FieldValue parameter, and the row stamp is renewed in
            ' the same statement, so other sessions fail their timestamp check on this row.
            Dim CE_SqlString As String = "UPDATE " & CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @FieldValue, ID_TIMESTAMP = '" & Data_TimeStamp & "' WHERE ID = " & Rec_ID.Text & ";"

            cmd.CommandText = CE_SqlString
            cmd.Parameters.AddWithValue("@FieldValue", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            cmd.ExecuteNonQuery()

            Rec_Timestamp.Text = Data_Visual_TimeStamp

            If Not IsNothing(con) Then con.Close()
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

            ' Any failure also cancels the move, keeping the user on the cell.
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The grid calls this before committing a row. Existing rows were already written cell by
    ''' cell, so DataChanged = False stops the grid from committing them again through the binding.
    ''' The add-new row is left alone when AllowAddNew is on. For a new row, an INSERT is built from
    ''' every non-empty column, plus PROJECT_FRAMEWORK from settings.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate

        Try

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

            Using con As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            con.Open()

            Dim cmd As SQLiteCommand = con.CreateCommand()

            Dim FieldList As String = Nothing
            Dim ValueList As String = Nothing

            ' Empty columns are left out of the statement. Example: with only columns 1 and 3
            ' filled, the lists become "COL1, COL3, PROJECT_FRAMEWORK, " and "@Value1, @Value3,
            ' '<framework>', " before the trailing separators are cut.
            For i As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                If String.IsNullOrEmpty(C1TrueDBGrid1.Columns(i).Text.ToString) = False Then

                    FieldList += C1TrueDBGrid1.Columns(i).DataField.ToString & ", "
                    ValueList += "@Value" & i.ToString & ", "
                    cmd.Parameters.AddWithValue("@Value" & i.ToString, C1TrueDBGrid1.Columns(i).Text.ToString)

                End If
            Next

            FieldList += "PROJECT_FRAMEWORK, "
            ValueList += "'" & My.Settings.CavplusE_PrjDB_Framework & "', "

            ' Cuts the final ", " from each list. PROJECT_FRAMEWORK is always appended, so both
            ' lists hold at least one item at this point.
            FieldList = FieldList.Remove(FieldList.Count - 2, 2)
            ValueList = ValueList.Remove(ValueList.Count - 2, 2)

            Dim CE_SqlString As String = "INSERT INTO " & CE_TableName & " (" & FieldList & ") VALUES (" & ValueList & ");"

            cmd.CommandText = CE_SqlString
            cmd.ExecuteNonQuery()

            If Not IsNothing(con) Then con.Close()
            End Using

            ' Puts the framework into the grid row to match what was stored. Clearing the flag
            ' makes later cell changes on this row ordinary UPDATEs, although the row only gets
            ' its ID after a reload.
            C1TrueDBGrid1.Columns("PROJECT_FRAMEWORK").Value = My.Settings.CavplusE_PrjDB_Framework
            CE_VerifyNewRow = False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

            ' A failed INSERT cancels the row commit and leaves CE_VerifyNewRow set, so the row
            ' stays new.
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' After a committed row that is not the add-new row, reruns the last query so the grid shows
    ''' database values such as a new ID and timestamp, then restores the scroll position saved by
    ''' BeforeRowColChange.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate

        Try

            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                Exit Sub
            End If

            Dim CE_Query As String = Nothing
            CE_Query = CE_LastQuery
            Load_DataBASE(CE_Query, CE_TableName)
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_BeforeColEdit(sender As Object, e As BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        Try

            CE_CheckTimestamp = DateTime.UtcNow()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        Try

            ' A checkbox toggle ends editing at once. Setting EditActive back to True lets
            ' BeforeRowColChange, which ignores moves made outside edit mode, still write the
            ' toggled value.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = PresentationEnum.CheckBox Then
                C1TrueDBGrid1.EditActive = True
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
    ''' Runs the given query and returns ID_TIMESTAMP from its first row. It returns Nothing when no
    ''' row matches or when the query fails, so the query must return an ID_TIMESTAMP column.
    ''' </summary>
    Function CheckTimeStamp(ByVal CE_Sub_QRYString As String) As Object
        Try
            Using cnTmp As New SQLiteConnection
            cnTmp.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            cnTmp.Open()

            Dim sqlstring As String = CE_Sub_QRYString
            Dim dsTmpDataSet As New DataSet
            Dim daTmpAdapter As New SQLiteDataAdapter(sqlstring, cnTmp)
            Dim DisciplineComBoCommandBuilder As New SQLiteCommandBuilder(daTmpAdapter)

            daTmpAdapter.Fill(dsTmpDataSet, "Tmp_" & CE_TableName)

            ' This local variable is separate from the form field of the same name.
            Dim CE_CheckTimestamp As Object = Nothing
            If dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1 Then
                CE_CheckTimestamp = dsTmpDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("ID_TIMESTAMP")
            Else
                CE_CheckTimestamp = Nothing
            End If
            Return CE_CheckTimestamp
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the ribbon with the current cell value and the 1-based row and column; grid Row 0,
    ''' Col 2 shows "Row 1" and "Col 3". When the cursor sits on a stored row with an empty
    ''' timestamp box, outside the add-new row and any pending insert, it reruns the last query.
    ''' That way a row inserted by BeforeUpdate picks up the ID and ID_TIMESTAMP that updates and
    ''' deletes need.
    ''' </summary>
    Sub Aggiorna_Dati_Griglia()
        Try
            RibbonButton1.Text = C1TrueDBGrid1.Item(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString
            RibbonLabel1.Text = "Row " & C1TrueDBGrid1.Row + 1
            RibbonLabel2.Text = "Col " & C1TrueDBGrid1.Col + 1

            CE_CheckTimestamp = DateTime.UtcNow()

            If C1TrueDBGrid1.Row <> C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                If CE_VerifyNewRow = False Then
                    If String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) = True Then
                        CE_CheckFirstRow = C1TrueDBGrid1.FirstRow

                        Dim CE_Query As String = CE_LastQuery
                        Load_DataBASE(CE_Query, CE_TableName)
                        C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
                    End If
                End If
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
    ''' Moves to the add-new row past the last record and focuses the grid. The row is stored only
    ''' when the user leaves it, through BeforeUpdate.
    ''' </summary>
    Private Sub AddNewButton_Click(sender As Object, e As EventArgs) Handles AddNewButton.Click
        Try
            C1TrueDBGrid1.MoveLast()
            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
            C1TrueDBGrid1.Select()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' The confirmation defaults to No. The record is deleted by the bound Rec_ID of the current
    ''' row, then the row is removed from the grid.
    ''' </summary>
    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try
            Dim ResultLostData As DialogResult = MessageBox.Show("Do you want to delete the current record ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If ResultLostData = Windows.Forms.DialogResult.Yes Then

                Using con As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                con.Open()

                Dim cmd As SQLiteCommand = con.CreateCommand()
                Dim CE_SqlString As String = "DELETE FROM " & CE_TableName & " WHERE ID = " & Rec_ID.Text & ";"
                cmd.CommandText = CE_SqlString
                cmd.ExecuteNonQuery()

                If Not IsNothing(con) Then con.Close()
                End Using

                C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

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
    ''' Deletes every row the grid currently shows, from both the database and the grid, always
    ''' taking the top row. Aggiorna_Dati_Griglia runs before the answer is checked, so it runs even
    ''' on No.
    ''' </summary>
    Private Sub DeleteFilterdDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Try
            Application.DoEvents()

            Dim CE_Result As DialogResult = MessageBox.Show("Do you want delete filterd data permanently ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Call Aggiorna_Dati_Griglia()

            If CE_Result = Windows.Forms.DialogResult.Yes Then

                ' The last split row is treated as the add-new row, as elsewhere in this form. So
                ' 3 shown records give Rows.Count 4 and three passes.
                For i As Integer = 1 To C1TrueDBGrid1.Splits(0).Rows.Count - 1

                    ' Going back to row 0 on each pass makes Rec_ID follow the first remaining
                    ' record after the previous deletion.
                    C1TrueDBGrid1.Row = 0

                    Dim con As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                    con.Open()

                    Dim cmd As SQLiteCommand = con.CreateCommand()
                    Dim CE_SqlString As String = "DELETE FROM " & CE_TableName & " WHERE ID = " & Rec_ID.Text & ";"
                    cmd.CommandText = CE_SqlString
                    cmd.ExecuteNonQuery()

                    If Not IsNothing(con) Then con.Close()

                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

                Next
                Call Aggiorna_Dati_Griglia()

                Me.Cursor = Cursors.Default
                Application.DoEvents()
                MsgBox("Data deleted permanently ... ", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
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
    ''' While editing, these keys move the caret inside the cell, so only navigation keys pressed
    ''' outside edit mode refresh the ribbon and the reload check.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyUp(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try
            If C1TrueDBGrid1.EditActive = True Then
                Exit Sub
            End If
            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                Call Aggiorna_Dati_Griglia()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_MouseClick(sender As Object, e As MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        Try
            ' Every click can change the current cell, so the ribbon and the reload check are
            ' refreshed.
            Call Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Provides grid shortcuts: F3 searches the current column, F4 searches all columns, Shift+F1
    ''' copies the current cell, and F1 pastes the clipboard into it. The current cell value
    ''' pre-fills the search prompt.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyDown(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try

            Dim CE_SqlCmd As String = Nothing
            Dim CE_Query As String = Nothing
            Dim CE_FieldValue As String = Nothing
            Dim CE_FieldDataField As String = Nothing

            CE_FieldValue = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString
            CE_FieldDataField = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString
            Dim iCol As Integer = C1TrueDBGrid1.Col

            '''''''''''''''''''''''''
            ' SEARCH In COLUMN
            '''''''''''''''''''''''''
            If e.Alt = False And e.KeyCode = Keys.F3 Then
                CE_CheckTimestamp = DateTime.UtcNow()

                Dim s As String

                s = InputBox("Enter text to search for in the current field." & vbCrLf & vbCrLf & _
                    "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbCrLf & vbCrLf & _
                    "Digit a single asterisk to reorder the entire table according to the current field." & vbCrLf & vbCrLf, "Cavplus Enterprise info ...", CE_FieldValue)
                ' Each * becomes the SQL wildcard %, so "AB*C" becomes "AB%C" and a single *
                ' matches every row, giving the whole framework sorted by this column. Single
                ' quotes are doubled so the text stays inside the string literal.
                s = Replace(s, "*", "%")
                s = Replace(s, "'", "''")

                ' A canceled or empty InputBox returns an empty string, which equals Nothing in a
                ' VB string comparison, so the search is dropped.
                If s = Nothing Then Exit Sub

                Me.Cursor = Cursors.WaitCursor

                ' Keeps the framework filter and sorts by the searched column. Loading through
                ' Load_DataBASE makes this search CE_LastQuery, so later reloads repeat it.
                CE_Query = "SELECT * FROM " & CE_TableName & " WHERE " & CE_FieldDataField & " LIKE '" & s & "' AND PROJECT_FRAMEWORK LIKE '" & My.Settings.CavplusE_PrjDB_Framework & "' ORDER BY " & CE_FieldDataField & "; "

                Load_DataBASE(CE_Query, CE_TableName)
            End If

            If e.Alt = False And e.KeyCode = Keys.F4 Then

                CE_CheckTimestamp = DateTime.UtcNow()

                Dim s As String

                s = InputBox("Enter text to search for all in the fields of table current ." & vbCrLf & vbCrLf & _
                           "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbCrLf & vbCrLf & _
                           "Digit a single asterisk to reorder the entire table according to the current field." & vbCrLf & vbCrLf, "Cavplus Enterprise info ...", CE_FieldValue)
                s = Replace(s, "*", "%")
                s = Replace(s, "'", "''")

                If s = Nothing Then Exit Sub

                ' Builds one OR-joined clause per column except PROJECT_FRAMEWORK, each repeating
                ' the framework filter. Columns A and B give (PROJECT_FRAMEWORK LIKE ... AND A
                ' LIKE 's') OR (... AND B LIKE 's'). " OR" follows every clause except the one at
                ' the last column index.
                CE_Query = "SELECT * FROM " & CE_TableName & " WHERE "
                For i As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                    If C1TrueDBGrid1.Columns(i).DataField.ToString <> "PROJECT_FRAMEWORK" Then
                        CE_Query += " (PROJECT_FRAMEWORK LIKE '" & My.Settings.CavplusE_PrjDB_Framework & "' AND " & C1TrueDBGrid1.Columns(i).DataField.ToString & " LIKE '" & s & "') "
                        If i <> C1TrueDBGrid1.Columns.Count - 1 Then CE_Query += " OR"
                    End If
                Next
                CE_Query += "ORDER BY " & CE_FieldDataField & "; "
                Load_DataBASE(CE_Query, CE_TableName)
            End If
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' COPY PASTE DATA In COLUMN
            If e.Shift = True And e.KeyCode = Keys.F1 Then

                Clipboard.Clear()

                ' A DBNull cell leaves the clipboard empty.
                If IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value) = False Then
                    Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If
            End If

            If e.Shift = False And e.KeyCode = Keys.F1 Then
                ' Pastes into the current cell and sets EditActive, so the next row or column
                ' change writes the value through BeforeRowColChange.
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText
                C1TrueDBGrid1.EditActive = True
            End If
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
