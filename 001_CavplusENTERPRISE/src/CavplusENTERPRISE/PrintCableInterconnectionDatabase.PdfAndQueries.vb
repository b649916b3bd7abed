' Builds an A1 landscape PDF listing every row of the grid's binding source, and lets the user run
' SQL typed in or pasted into a query combo box. The export writes one header block per page,
' steps through BindingSource1 row by row and reads the current values from C1TrueDBGrid1's
' columns, starting a new page when the text nears the bottom margin. The three query handlers
' share QueryComboBox: one copies its text to the clipboard, one adds the clipboard text back as a
' new selected item, and one runs the current text. Every handler reports errors in a message box
' and copies the message and stack trace to the clipboard.
Imports C1.Win.C1TrueDBGrid
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.IO
Namespace CavplusENTERPRISE
Partial Public Class PrintCableInterconnectionDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "MENU"

    ''' <summary>
    ''' Writes the PDF next to the project database, using the database's file name with a .pdf
    ''' extension, then opens it. It overwrites any existing file of that name.
    ''' </summary>
    Private Sub ExportPDFToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportPDFToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim CE_PDF_FILENAME As String = My.Settings.CavplusE_PrjDB_Path & "\" & System.IO.Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & ".pdf"

            Dim count_page As Integer = 1
            Dim oPDF As New PdfDocument
            oPDF.Info.Title = "Cavplus Enterprise - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & " - www.solvanex.com"
            ' Permission flags: printing and form filling are allowed, while annotations, page
            ' assembly, content extraction and modification are not.
            oPDF.SecuritySettings.PermitAnnotations = False
            oPDF.SecuritySettings.PermitAssembleDocument = False
            oPDF.SecuritySettings.PermitExtractContent = False
            oPDF.SecuritySettings.PermitFormsFill = True
            oPDF.SecuritySettings.PermitFullQualityPrint = True
            oPDF.SecuritySettings.PermitModifyDocument = False
            oPDF.SecuritySettings.PermitPrint = True

            Dim oPage As PdfPage = oPDF.AddPage
            ' The same size and orientation are reapplied on every page added later, so all pages
            ' share one layout.
            oPage.Size = PageSize.A1
            oPage.Orientation = PageOrientation.Landscape

            Dim oGraph As XGraphics = XGraphics.FromPdfPage(oPage)

            'Colors
            Dim Color_YELLOW = New System.Drawing.Pen(Color.Yellow, 1)
            Dim Color_BLUE = New System.Drawing.Pen(Color.Blue, 2)
            Dim Color_BLUE_small = New System.Drawing.Pen(Color.Blue, 1)
            Dim Color_red = New PdfSharp.Drawing.XPen(XColor.FromArgb(255, 0, 0), 1)
            Dim color_green = New PdfSharp.Drawing.XPen(XColor.FromArgb(Color.Green.ToArgb()), 1)
            Dim Black_small = New PdfSharp.Drawing.XPen(XColor.FromArgb(0, 0, 0), 1)

            'Font
            Dim Font10 As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
            Dim Font10bold As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Bold)
            Dim Font11 As XFont = New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
            Dim Font12 As XFont = New XFont("Arial", 8, XFontStyleEx.Regular)
            Dim Font12bold As XFont = New XFont("Arial", 8, XFontStyleEx.Bold)
            Dim Font13 As XFont = New XFont("Arial", 9, XFontStyleEx.Regular)
            Dim Font13bold As XFont = New XFont("Arial", 9, XFontStyleEx.Bold)
            Dim Font14 As XFont = New XFont("Arial", 10, XFontStyleEx.Regular)
            Dim Font14bold As XFont = New XFont("Arial", 10, XFontStyleEx.Bold)
            Dim Font16bold As XFont = New XFont("Arial", 12, XFontStyleEx.Bold)
            Dim Font18bold As XFont = New XFont("Arial", 14, XFontStyleEx.Bold)
            Dim Font20bold As XFont = New XFont("Arial", 20, XFontStyleEx.Bold)
            Dim Font20boldItalic As XFont = New XFont("Arial", 20, XFontStyleEx.BoldItalic)
            Dim Font30 As XFont = New XFont("Arial", 30, XFontStyleEx.Bold)
            Dim Font40 As XFont = New XFont("Arial", 40, XFontStyleEx.Bold)

            ' Captured once, so every page's footer shows the same year even if the export runs
            ' past midnight.
            Dim Data_Corrente As DateTime = DateTime.Now()

            'Footer
            oGraph.DrawString("© " & Data_Corrente.Year.ToString & " - SOLVANEX & C. Officine Meccaniche S.p.A.", Font12bold, XBrushes.Black, 30, oPage.Height.Point - 25, XStringFormats.Default)

            'filigrana
            oGraph.DrawString("SOLVANEX & C. S.p.A.", Font40, XBrushes.LightGray, 220, 300, XStringFormats.Default)

            'Intestazione
            oGraph.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", Font14bold, XBrushes.Black, 30, 50, XStringFormats.Default)
            ' The page counter starts at 1 here and rises by one at each page break below.
            oGraph.DrawString("Page: " & count_page.ToString, Font12, XBrushes.Black, 750, 50, XStringFormats.Default)

            'intestazione griglia dati
            oGraph.DrawLine(Black_small, 30, 60, oPage.Width.Point - 30, 60)

            Dim str_j As Integer = 30
            Dim str_k As Integer = 80

            ' Column captions start 80 points from the top, under the rule drawn at 60.
            For j As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1

                oGraph.DrawString(C1TrueDBGrid1.Columns(j).Caption.ToString, Font10bold, XBrushes.Black, str_j, str_k, XStringFormats.Default)

                ' Each column gets an equal share of 2200 points. With 12 columns this is 2200 /
                ' 11 = 200, so the last caption starts at 30 + 11 × 200 = 2230. Math.Max keeps a
                ' single-column grid from dividing by zero.
                str_j = str_j + 2200 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1)

            Next

            ' Data rows start one 10-point line below the captions.
            str_k = str_k + 10

            Dim CE_Color As XSolidBrush = XBrushes.Black

            ' With no rows, only the header page is saved.
            If BindingSource1.Count - 1 = -1 Then

            Else

                ' The column Value properties read below follow the binding source's current row,
                ' so the cursor must start at the first row and advance once per loop pass.
                Me.BindingSource1.MoveFirst()

                'carico i dati
                For i As Integer = 0 To BindingSource1.Count - 1

                    str_j = 30

                    For t As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1

                        ' Each cell is drawn as plain text at the column's fixed x position. A
                        ' long value is not clipped and can run into the next column.
                        oGraph.DrawString(C1TrueDBGrid1.Columns.Item(t).Value.ToString, Font10, CE_Color, str_j, str_k, XStringFormats.Default)

                        str_j = str_j + 2200 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1)

                    Next

                    ' The brush chosen here applies to the next row. Row 0 is drawn in black,
                    ' which sets magenta for row 1; row 1 then sets black for row 2, so the rows
                    ' alternate black and magenta.
                    If i Mod 2 = 0 Then
                        CE_Color = XBrushes.Magenta
                    Else
                        CE_Color = XBrushes.Black
                    End If

                    str_k = str_k + 10

                    ' Starts a new page once the next row would fall within 40 points of the
                    ' bottom edge, leaving room for the footer drawn at height − 25.
                    If str_k > (oPage.Height.Point - 40) Then

                        count_page += 1

                        oPage = oPDF.AddPage
                        oPage.Size = PageSize.A1
                        oPage.Orientation = PageOrientation.Landscape

                        oGraph = XGraphics.FromPdfPage(oPage)

                        'Footer
                        oGraph.DrawString("© " & Data_Corrente.Year.ToString & " - SOLVANEX & C. Officine Meccaniche S.p.A.", Font12bold, XBrushes.Black, 30, oPage.Height.Point - 25, XStringFormats.Default)

                        'filigrana
                        oGraph.DrawString("SOLVANEX & C. S.p.A.", Font40, XBrushes.LightGray, 220, 300, XStringFormats.Default)

                        'Intestazione
                        oGraph.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", Font14bold, XBrushes.Black, 30, 50, XStringFormats.Default)
                        oGraph.DrawString("Page: " & count_page.ToString, Font12, XBrushes.Black, 750, 50, XStringFormats.Default)

                        'intestazione griglia dati
                        oGraph.DrawLine(Black_small, 30, 60, oPage.Width.Point - 30, 60)

                        ' The new page repeats the footer, watermark, title, page number, rule and
                        ' captions, then resets x and y so the rows continue below the captions.
                        str_j = 30
                        str_k = 80

                        For j As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1

                            oGraph.DrawString(C1TrueDBGrid1.Columns(j).Caption.ToString, Font10bold, XBrushes.Black, str_j, str_k, XStringFormats.Default)

                            str_j = str_j + 2200 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1)

                        Next

                        str_k = str_k + 10

                    End If

                    ' This advances the current row that the next pass reads from the grid
                    ' columns.
                    BindingSource1.MoveNext()

                Next

            End If

            ' Nothing reaches disk until every page has been drawn. The saved path is then passed
            ' to Process.Start to open the file.
            oPDF.Save(CE_PDF_FILENAME)
            Process.Start(CE_PDF_FILENAME)


            Me.Cursor = Cursors.Default

        Catch ex As Exception

            ' Any failure while drawing, saving or opening ends the export without saving. The
            ' user sees the message, and the full text with the stack trace is left on the
            ' clipboard.
            MsgBox(ex.Message(), MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            'aggiungo gli appunti...
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default

        End Try

    End Sub

#End Region

    Private Sub QueryComboBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueryComboBox.Click
        Try

            'aggiungo gli appunti...
            If Not String.IsNullOrEmpty(QueryComboBox.Text) Then
            ' An empty combo box leaves the clipboard untouched, so earlier clipboard content is
            ' kept.
            Clipboard.Clear()
            Clipboard.SetText(QueryComboBox.Text)
            End If

        Catch ex As Exception

            MsgBox(ex.Message(), MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            'aggiungo gli appunti...
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    Private Sub NewQueryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewQueryButton.Click
        Try

            ' Pairs with the click handler above: a query copied out, edited elsewhere and copied
            ' again is appended as a new item. Selecting the item makes it the combo box's text,
            ' which the query button then runs.
            QueryComboBox.Items.Add(Clipboard.GetText)
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1

        Catch ex As Exception

            MsgBox(ex.Message(), MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            'aggiungo gli appunti...
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    Private Sub QueryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QueryButton.Click
        Try
            Cursor = Cursors.WaitCursor

            Dim str_SQL As String

            ' The combo box text is used as the SQL statement exactly as typed, with no check
            ' before it is passed on.
            str_SQL = QueryComboBox.Text

            CE_TableName = Me.CE_TableName

            ' Load_DataBASE receives the SQL and the form's table name and runs before
            ' Aggiorna_Dati_Griglia. If it throws, the grid refresh is skipped and the catch block
            ' reports the error.
            Load_DataBASE(str_SQL, Me.CE_TableName)

            Aggiorna_Dati_Griglia()

            Me.Cursor = Cursors.Default

            ' Lets pending window messages run after the load, so the form repaints with the new
            ' data before the handler returns.
            Application.DoEvents()

        Catch ex As Exception

            MsgBox(ex.Message(), MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

            'aggiungo gli appunti...
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default

        End Try
    End Sub

End Class
End Namespace
