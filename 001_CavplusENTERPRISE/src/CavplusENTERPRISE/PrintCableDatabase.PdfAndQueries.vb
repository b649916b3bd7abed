' Exports the rows behind the cable grid to a multi-page A1 landscape PDF, and keeps a list of SQL
' query strings that are moved in and out through the clipboard. The export starts at the first
' row of BindingSource1 and steps through it one row at a time, printing each grid column's Value
' at the current position. It starts a new page with the same header block whenever the next line
' would run into the footer. Clicking the query combo copies its text to the clipboard, New Query
' adds the clipboard text as a new selected item, and Query runs the combo text through
' Load_DataBASE and then refreshes the grid. Every handler reports an exception in a message box
' and replaces the clipboard with the message and stack trace.
Imports C1.C1Excel
Imports C1.Win.C1TrueDBGrid
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports C1.Win.Ribbon

Namespace CavplusENTERPRISE
Partial Public Class PrintCableDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

    Private Sub ExportPDFToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportPDFToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            ' The PDF goes in the project database folder, named after the database file with its
            ' extension replaced, so a project named Plant.mdb produces Plant.pdf next to it.
            Dim MyPDFfileName As String = My.Settings.CavplusE_PrjDB_Path & "\" & System.IO.Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & ".pdf"
            Dim NumPage As Integer = 1

            'Create new PDF document
            Dim document As PdfDocument = New PdfDocument
            document.Info.Title = "Cavplus Enterprise - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & " - www.maker.example"

            ' Annotations, assembly, content extraction and modification are turned off, while
            ' printing and form filling stay allowed.
            document.SecuritySettings.PermitAnnotations = False
            document.SecuritySettings.PermitAssembleDocument = False
            document.SecuritySettings.PermitExtractContent = False
            document.SecuritySettings.PermitFormsFill = True
            document.SecuritySettings.PermitFullQualityPrint = True
            document.SecuritySettings.PermitModifyDocument = False
            document.SecuritySettings.PermitPrint = True

            ' The header drawn on this first page is drawn again, step for step, for each page
            ' added inside the row loop, so a change to one block must be copied to the other.
            Dim page As PdfPage = document.AddPage
            page.Size = PdfSharp.PageSize.A1
            page.Orientation = PdfSharp.PageOrientation.Landscape
            Dim Graphics As XGraphics = XGraphics.FromPdfPage(page)

            'definisce alcuni colori di disegno
            Dim CustomPen1 As New Pen(Color.Yellow, 1)
            Dim CustomPen2 As New Pen(Color.Blue, 2)
            Dim CustomPen3 As New Pen(Color.Blue, 1)

            Dim Red As New XPen(XColor.FromArgb(255, 0, 0), 1)          'rosso
            Dim Green As New XPen(XColor.FromArgb(Color.Green.ToArgb()), 1)      'green
            Dim Black As New XPen(XColor.FromArgb(0, 0, 0), 1)          'nero

            'definisce alcuni formati carattere nestandard
            Dim FontDescriptionDS_6 As New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
            Dim FontDescriptionDS_6b As New XFont("Arial Narrow", 7, XFontStyleEx.Bold)
            Dim FontDescriptionDS_7 As New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
            Dim FontDescriptionDS_1 As New XFont("Arial", 8, XFontStyleEx.Regular)
            Dim FontDescriptionDS_2b As New XFont("Arial", 8, XFontStyleEx.Bold)
            Dim FontDescriptionDS_2 As New XFont("Arial", 9, XFontStyleEx.Regular)
            Dim FontDescriptionDS_3 As New XFont("Arial", 9, XFontStyleEx.Bold)
            Dim FontDescriptionDS_4 As New XFont("Arial", 10, XFontStyleEx.Regular)
            Dim FontDescriptionDS_5 As New XFont("Arial", 10, XFontStyleEx.Bold)
            Dim FontDescriptionDS_5b As New XFont("Arial", 12, XFontStyleEx.Bold)
            Dim FontDescriptionDS_5c As New XFont("Arial", 14, XFontStyleEx.Bold)
            Dim FontDescriptionDS_5e As New XFont("Arial", 20, XFontStyleEx.Bold)
            Dim FontDescriptionDS_5f As New XFont("Arial", 20, XFontStyleEx.BoldItalic)
            Dim FontDescriptionDS_1b As New XFont("Arial", 30, XFontStyleEx.Bold)
            Dim FontDescriptionDS_1d As New XFont("Arial", 40, XFontStyleEx.Bold)


            'copyright
            Dim TodayDataTime As DateTime = Date.Now
            ' The year is read once before the loop, so every page carries the same year; the
            ' footer sits 25 points above the bottom edge.
            Graphics.DrawString("© " & TodayDataTime.Year.ToString & " - Example Engineering Works Ltd.", FontDescriptionDS_2b, XBrushes.Black, 30, page.Height.Point - 25, XStringFormats.Default)

            'logo
            Graphics.DrawString("EXAMPLE ENGINEERING", FontDescriptionDS_1d, XBrushes.LightGray, 220, 300, XStringFormats.Default)

            'nome del progetto
            Graphics.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", FontDescriptionDS_5, XBrushes.Black, 30, 50, XStringFormats.Default)

            'numero di pagina
            Graphics.DrawString("Page: " & NumPage.ToString, FontDescriptionDS_1, XBrushes.Black, 750, 50, XStringFormats.Default)

            'linea
            Graphics.DrawLine(Black, 30, 60, page.Width.Point - 30, 60)

            'stampa i nomi delle colonne
            Dim PosX As Integer = 30
            ' PosY is the running baseline: 80 for the captions, then one 10-point step per data
            ' row.
            Dim PosY As Integer = 80

            For i As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                Graphics.DrawString(C1TrueDBGrid1.Columns.Item(i).Caption.ToString, FontDescriptionDS_6b, XBrushes.Black, PosX, PosY, XStringFormats.Default)
                ' A fixed 2200-point span is shared out over the gaps between columns. Math.Max
                ' stops a division by zero when there is one column. With 12 columns each step is
                ' 2200 / 11 = 200, so the last column starts at 30 + 11 * 200 = 2230.
                PosX = PosX + (2200 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
            Next

            'inizializza i parametri di stampa
            PosY = PosY + 10

            'esegue la stampa di tutti i parametri delle colonne
            'traverso il dataset
            Dim MyColor As XSolidBrush = XBrushes.Black

            'stampa i dati contenuti in tutte le colonne
            If BindingSource1.Count - 1 <> -1 Then
                ' The row loop relies on the grid reporting the current BindingSource1 row, so it
                ' must start at the first record and call MoveNext once per row.
                BindingSource1.MoveFirst()

                For RowCont As Integer = 0 To BindingSource1.Count - 1

                    'stampa i dati contenuti nelle varie colonne
                    PosX = 30
                    For i As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                        ' Cells are printed as plain text with no clipping, so long values can run
                        ' into the next column.
                        Graphics.DrawString(C1TrueDBGrid1.Columns.Item(i).Value.ToString, FontDescriptionDS_6, MyColor, PosX, PosY, XStringFormats.Default)
                        PosX = PosX + (2200 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                    Next

                    ' The colour is chosen after the row has been printed. Row 0 prints in black
                    ' and sets magenta for row 1, row 1 sets black for row 2, so even rows are
                    ' black and odd rows magenta.
                    If RowCont Mod 2 = 0 Then MyColor = XBrushes.Magenta Else MyColor = XBrushes.Black

                    'incrementa posizione sul foglio di stampa
                    PosY = PosY + 10

                    ' The break test comes after the 10-point step, so the last row on a page
                    ' stays at least 40 points above the bottom edge, clear of the footer at 25.
                    If PosY > page.Height.Point - 40 Then
                        ' The page number is increased before the new header is drawn, so the
                        ' second page shows "Page: 2".
                        NumPage = NumPage + 1
                        'aggiunge una pagina
                        page = document.AddPage
                        page.Size = PdfSharp.PageSize.A1
                        page.Orientation = PdfSharp.PageOrientation.Landscape
                        ' Graphics is pointed at the new page, and every later DrawString in the
                        ' loop goes there.
                        Graphics = XGraphics.FromPdfPage(page)

                        'copyright
                        Graphics.DrawString("© " & TodayDataTime.Year.ToString & " - Example Engineering Works Ltd.", FontDescriptionDS_2b, XBrushes.Black, 30, page.Height.Point - 25, XStringFormats.Default)

                        'logo
                        Graphics.DrawString("EXAMPLE ENGINEERING", FontDescriptionDS_1d, XBrushes.LightGray, 220, 300, XStringFormats.Default)

                        'nome del progetto
                        Graphics.DrawString(UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & "  -  Table of cable", FontDescriptionDS_5, XBrushes.Black, 30, 50, XStringFormats.Default)

                        'numero di pagina
                        Graphics.DrawString("Page: " & NumPage.ToString, FontDescriptionDS_1, XBrushes.Black, 750, 50, XStringFormats.Default)

                        'linea
                        Graphics.DrawLine(Black, 30, 60, page.Width.Point - 30, 60)

                        'stampa i nomi delle colonne
                        PosX = 30
                        ' Positions are reset so the new page begins with captions at 80 and data
                        ' at 90, as on the first page.
                        PosY = 80

                        For i As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                            Graphics.DrawString(C1TrueDBGrid1.Columns.Item(i).Caption.ToString, FontDescriptionDS_6b, XBrushes.Black, PosX, PosY, XStringFormats.Default)
                            PosX = PosX + (2200 / Math.Max(C1TrueDBGrid1.Columns.Count - 1, 1))
                        Next
                        'inizializza i parametri di stampa
                        PosY = PosY + 10
                    End If

                    'passa ad Cable
                    BindingSource1.MoveNext()
                Next
            End If

            'Save and start Pdf viewer
            document.Save(MyPDFfileName)
            ' Opens the saved file with whatever application the system associates with .pdf.
            System.Diagnostics.Process.Start(MyPDFfileName)

            ' The Finally block resets the cursor as well, so the cursor is also restored when an
            ' exception ends the export.
            Me.Cursor = Cursors.Default

        Catch myerror As Exception
            ' The clipboard is overwritten with the error details, so any query text copied there
            ' earlier is lost.
            MsgBox(myerror.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(myerror.Message & vbCrLf & "Stack Trace: " & vbCrLf & myerror.StackTrace)
            ' Exit Sub still runs the Finally block before the handler returns.
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub QueryComboBox_Click(sender As System.Object, e As System.EventArgs) Handles QueryComboBox.Click
        Try

            ' The clipboard is cleared first, so an empty combo leaves the clipboard empty rather
            ' than holding older text.
            Clipboard.Clear()
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)

        Catch myerror As Exception
            MsgBox(myerror.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(myerror.Message & vbCrLf & "Stack Trace: " & vbCrLf & myerror.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub NewQueryButton_Click(sender As System.Object, e As System.EventArgs) Handles NewQueryButton.Click
        Try

            ' Whatever text is on the clipboard is added with no check, so empty or repeated
            ' entries can appear in the list.
            QueryComboBox.Items.Add(Clipboard.GetText())
            ' Selecting the new item puts its text in the combo, so the next Query click runs it.
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1

        Catch myerror As Exception
            MsgBox(myerror.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(myerror.Message & vbCrLf & "Stack Trace: " & vbCrLf & myerror.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub QueryButton_Click(sender As System.Object, e As System.EventArgs) Handles QueryButton.Click

        Try
            Me.Cursor = Cursors.WaitCursor

            Dim SQLString As String
            Dim tablename As String

            ' The query text is taken from the combo exactly as shown, whether it was typed or
            ' selected.
            SQLString = QueryComboBox.Text
            tablename = CE_TableName

            ' Data is loaded first and the grid refreshed second; the refresh shows whatever the
            ' load produced.
            Call Load_DataBASE(SQLString, tablename)
            Call Aggiorna_Dati_Griglia()

            Me.Cursor = Cursors.Default

            ' Processes pending window messages so the form can repaint after the load, before the
            ' handler returns.
            Application.DoEvents()

        Catch myerror As Exception
            MsgBox(myerror.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(myerror.Message & vbCrLf & "Stack Trace: " & vbCrLf & myerror.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class

End Namespace
