' Exports a per-cable-code quantity summary of the project database as a landscape A4 PDF with an
' owner password and restricted permissions, plus a semicolon-separated CSV holding the same rows.
' The click handler asks for a PDF path and derives the CSV path from it. It then runs one grouped
' SQLite query that joins the cable catalogue with the document's cable list, and writes each
' result row both as drawn PDF text and as a CSV record. A running vertical position drives
' pagination: when it passes the bottom margin, a new page is added and the header block is
' redrawn. The PDF is saved and opened before the CSV is closed, and any exception closes the CSV
' and reports the error.
Imports System.Data.SQLite
Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports System.Drawing


Namespace CavplusENTERPRISE
Partial Public Class PrintCableDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm
    '****************************************** Direct Print ******************************************************


#Region "***** Stampa in file PDF: Activities PDF Qt Code codifiche *****"
    ''' <summary>
    ''' Handles the export button and does the whole job in one pass. The dialog result gates
    ''' everything, so cancelling writes no file at all.
    ''' </summary>
    Private Sub ExportQtCode_Click(sender As Object, e As EventArgs) Handles ExportQtCode.Click

        Try
            Dim saveFileDlg As New SaveFileDialog()
            saveFileDlg.RestoreDirectory = True
            saveFileDlg.AddExtension = True
            saveFileDlg.CreatePrompt = False
            saveFileDlg.OverwritePrompt = True
            saveFileDlg.ValidateNames = True
            saveFileDlg.ShowHelp = True

            saveFileDlg.DefaultExt = "pdf"
            ' The suggested name combines the project name and framework from settings.
            ' AddExtension with DefaultExt "pdf" makes the chosen path normally end in ".pdf",
            ' which the CSV path derivation below relies on.
            saveFileDlg.FileName = My.Settings.CavplusE_PrjDB_Name & "_CableCodeQt" & "_Framework(" & My.Settings.CavplusE_PrjDB_Framework & ")"
            saveFileDlg.Title = "Cavplus project"
            saveFileDlg.Filter = My.Settings.CavplusE_PrjDB_Name & "_CableCodeQt (*.pdf)|*.pdf"
            saveFileDlg.FilterIndex = 1

            saveFileDlg.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
            Dim CE_prjdir As String

            ' Passing Me makes the dialog modal to this form.
            Dim dlgResult As DialogResult = saveFileDlg.ShowDialog(Me)
            If dlgResult = DialogResult.OK Then
                CE_prjdir = saveFileDlg.FileName

                ' The CSV file, opened as file number 1, takes the PDF path with its last three
                ' characters replaced by "csv". For example, "Desktop\Prj_CableCodeQt.pdf" becomes
                ' "Desktop\Prj_CableCodeQt.csv". Every later Print(1, ...) writes to it.
                Me.Cursor = Cursors.WaitCursor

                '**** Csv File ****
                FileOpen(1, CE_prjdir.Substring(0, Len(CE_prjdir) - 3) & "csv", OpenMode.Output)

                Dim page As Integer = 1
                Dim Pdfdocument As PdfDocument = New PdfDocument()
                ' The title records the running application's version in the PDF metadata.
                Pdfdocument.Info.Title = "CavplusENTERPRISE - " &
                    String.Format("Version {0}", My.Application.Info.Version.ToString) & " - www.cablesoft.example"

                '*** Password protected document protection ***
                Pdfdocument.SecuritySettings.OwnerPassword = "<PDF_OWNER_PASSWORD>"
                ' Because an owner password is set, PdfSharp encrypts the file on save and applies
                ' these permissions. Printing and form filling stay allowed, while editing,
                ' content extraction, annotation and page assembly are denied.
                Pdfdocument.SecuritySettings.PermitAnnotations = False
                Pdfdocument.SecuritySettings.PermitAssembleDocument = False
                Pdfdocument.SecuritySettings.PermitExtractContent = False
                Pdfdocument.SecuritySettings.PermitFormsFill = True
                Pdfdocument.SecuritySettings.PermitFullQualityPrint = True
                Pdfdocument.SecuritySettings.PermitModifyDocument = False
                Pdfdocument.SecuritySettings.PermitPrint = True
                '*******************************************

                Dim pdfpage As PdfPage = Pdfdocument.AddPage()

                ' Size and orientation must be set before XGraphics is created for the page, since
                ' the graphics object takes the page dimensions at that moment.
                pdfpage.Size = PageSize.A4
                pdfpage.Orientation = PageOrientation.Landscape
                Dim graph As XGraphics = XGraphics.FromPdfPage(pdfpage)

                Dim penYellowGuide As Pen = New Pen(Color.Yellow, 1)
                Dim penBlueGuide As Pen = New Pen(Color.Blue, 2)
                Dim penBlue As Pen = New Pen(Color.Blue, 1)
                Dim penBlack1 As XPen = New XPen(XColors.Black, 1)
                Dim penBlack2 As XPen = New XPen(XColors.Black, 2)
                Dim xpenRed As XPen = New XPen(XColor.FromArgb(255, 0, 0), 1)
                Dim xpenGreed As XPen = New XPen(XColor.FromArgb(Color.Green.ToArgb()), 1)
                Dim penredth As XPen = New XPen(XColor.FromArgb(255, 0, 0), 1)

                Dim xfontArial7 As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
                Dim xfontArial7Bold As XFont = New XFont("Arial Narrow", 7, XFontStyleEx.Bold)
                Dim xfontArial8 As XFont = New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
                Dim xfontArial8R As XFont = New XFont("Arial", 8, XFontStyleEx.Regular)
                Dim xfontArial8B As XFont = New XFont("Arial", 8, XFontStyleEx.Bold)
                Dim xfontArial9R As XFont = New XFont("Arial", 9, XFontStyleEx.Regular)
                Dim xfontArial9B As XFont = New XFont("Arial", 9, XFontStyleEx.Bold)
                Dim xfontArial10R As XFont = New XFont("Arial", 10, XFontStyleEx.Regular)
                Dim xfontArial10B As XFont = New XFont("Arial", 10, XFontStyleEx.Bold)
                Dim xfontArial12B As XFont = New XFont("Arial", 12, XFontStyleEx.Bold)
                Dim xfontArial14B As XFont = New XFont("Arial", 14, XFontStyleEx.Bold)
                Dim xfontArial20B As XFont = New XFont("Arial", 20, XFontStyleEx.Bold)
                Dim xfontArial20BU As XFont = New XFont("Arial", 20, XFontStyleEx.Bold Or XFontStyleEx.Italic)
                Dim xfontArial30B As XFont = New XFont("Arial", 30, XFontStyleEx.Bold)
                Dim xfontArial40B As XFont = New XFont("Arial", 40, XFontStyleEx.Bold)

                ' The current year is captured once, so every page footer and the CSV header show
                ' the same year.
                Dim oggidata As Date = Date.Now


                ' The footer sits 25 points above the page bottom, below the 40-point margin that
                ' triggers a page break.
                graph.DrawString("© " & oggidata.Year.ToString & " - FABRIKAM Industrial Works Ltd.", xfontArial8B, XBrushes.Black, 30, pdfpage.Height.Point - 25, XStringFormats.Default)
                '*** background disegni sotto la griglia
                graph.DrawString("FABRIKAM Industrial Works Ltd.", xfontArial30B, XBrushes.LightGray, 130, 300, XStringFormats.Default)

                ' The title and the "Page:" label sit at y=50, above the rule drawn at y=60.
                graph.DrawString("SUMMARY LIST OF CABLE QUANTITY - Project: " & UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & " - Framework: " & My.Settings.CavplusE_PrjDB_Framework, xfontArial10B, XBrushes.Black, 30, 50, XStringFormats.Default)
                graph.DrawString("Page: " & page.ToString, xfontArial8R, XBrushes.Black, 750, 50, XStringFormats.Default)

                '***** trattino
                graph.DrawLine(penBlack2, 30, 60, pdfpage.Width.Point - 30, 60)

                ' yposA is the baseline of the next row. It starts at 80 for the column headings,
                ' and each row then advances it by 15 points.
                Dim yposA As Integer = 80


                '**** Intestazioni
                Print(1, "© " & oggidata.Year.ToString & " - FABRIKAM Industrial Works Ltd." & vbNewLine)
                Print(1, "SUMMARY LIST OF CABLE QUANTITY - Project: " & UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & " - Framework: " & My.Settings.CavplusE_PrjDB_Framework & vbNewLine)

                '1)
                graph.DrawString("Cable Code", xfontArial9B, XBrushes.Black, 30, yposA, XStringFormats.Default)
                ' The column x positions (30, 150, 275, 400, 550, 700) are repeated for the data
                ' rows and for the headings on later pages, so all three must change together.
                graph.DrawString("Type", xfontArial9B, XBrushes.Black, 150, yposA, XStringFormats.Default)
                graph.DrawString("Structure", xfontArial9B, XBrushes.Black, 275, yposA, XStringFormats.Default)
                graph.DrawString("External diameter(mm.)", xfontArial9B, XBrushes.Black, 400, yposA, XStringFormats.Default)
                graph.DrawString("Total number of cables", xfontArial9B, XBrushes.Black, 550, yposA, XStringFormats.Default)
                graph.DrawString("Cable total length", xfontArial9B, XBrushes.Black, 700, yposA, XStringFormats.Default)

                ' The first data row is drawn at y=95.
                yposA = yposA + 15
                '******************************************************** Scrittura file .CSV *********************************************************
                Print(1, "Cable Code" & ";" & "Type" & ";" & "Structure" & ";" & "External diameter(mm.)" & ";" & "Total number of cables" & ";" & "Cable total length" & ";" & vbNewLine)
                '******************************************************** Scrittura file .CSV *********************************************************


                Dim CodeCableBrush As XSolidBrush = XBrushes.Black


                ' CE_FilePrinting supplies the SQLite database path. "New=False" opens an existing
                ' file, and foreign keys are enforced for this connection.
                Dim myConnection As New SQLiteConnection
                myConnection.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
                myConnection.Open()
                ' The inner Try ensures the connection is closed even when the query or the
                ' drawing fails. The outer Catch still handles the error afterwards.
                Try
                ' Gives one row per distinct code/type/section/diameter combination. The inner
                ' join drops document cables whose code has no catalogue entry. COUNT skips NULL
                ' cable names, and SUM yields NULL when every length is NULL, which prints as an
                ' empty cell.
                Dim strSQLStringCMD As String =
                      "SELECT TABLE_CABLE_DOCUMENT.CABLE_CODE, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_DIAMETER, 
                                    Count(TABLE_CABLE_DOCUMENT.CABLE_NAME) As ConteggioDiCAVO, Sum(TABLE_CABLE_DOCUMENT.CABLE_LENGTH_TOTAL) As SommaDiLUNGHEZZA_TOTALE 
                                    From SYSTEM_CABLE INNER Join TABLE_CABLE_DOCUMENT On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE_DOCUMENT.CABLE_CODE 
                                    Group By TABLE_CABLE_DOCUMENT.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_DIAMETER;"

                ' The results are loaded into memory as "Tmp_TABLE". The later lookups by
                ' "TMP_TABLE" still find it, because DataSet table names are matched
                ' case-insensitively when no exact-case match exists.
                Dim dsA As New DataSet
                Dim da As New SQLiteDataAdapter(strSQLStringCMD, myConnection)
                Dim cbCode As New SQLiteCommandBuilder(da)
                da.Fill(dsA, "Tmp_TABLE")
                '*** dati estratti dalla tabella
                If dsA.Tables("Tmp_TABLE").Rows.Count - 1 = -1 Then
                Else
                    ' An empty result skips this loop, so the output holds only the headings.
                    For t As Integer = 0 To (dsA.Tables("TMP_TABLE").Rows.Count - 1)
                        ' The brush is read before it is toggled below, so row 0 is black, row 1
                        ' magenta, row 2 black, and so on, alternating only the Cable Code column.
                        graph.DrawString(dsA.Tables("TMP_TABLE").Rows(t).Item("CABLE_CODE").ToString, xfontArial8R, CodeCableBrush, 30, yposA, XStringFormats.Default)
                        graph.DrawString(dsA.Tables("TMP_TABLE").Rows(t).Item("CABLE_TYPE").ToString, xfontArial8R, CodeCableBrush, 150, yposA, XStringFormats.Default)
                        graph.DrawString(dsA.Tables("TMP_TABLE").Rows(t).Item("CABLE_SECTION").ToString, xfontArial8R, CodeCableBrush, 275, yposA, XStringFormats.Default)
                        graph.DrawString(dsA.Tables("TMP_TABLE").Rows(t).Item("CABLE_DIAMETER").ToString, xfontArial8R, CodeCableBrush, 400, yposA, XStringFormats.Default)
                        graph.DrawString(dsA.Tables("TMP_TABLE").Rows(t).Item("ConteggioDiCAVO").ToString, xfontArial8R, CodeCableBrush, 550, yposA, XStringFormats.Default)
                        graph.DrawString(dsA.Tables("TMP_TABLE").Rows(t).Item("SommaDiLUNGHEZZA_TOTALE").ToString, xfontArial8R, CodeCableBrush, 700, yposA, XStringFormats.Default)

                        ' The separator line sits 5 points below the row's baseline and runs
                        ' between the 30-point side margins.
                        graph.DrawLine(penBlack1, 30, yposA + 5, pdfpage.Width.Point - 30, yposA + 5)
                        '******************************************************** Scrittura file .CSV *********************************************************
                        '**** file Csv ****
                        Print(1, dsA.Tables("TMP_TABLE").Rows(t).Item("CABLE_CODE").ToString & ";" & dsA.Tables("TMP_TABLE").Rows(t).Item("CABLE_TYPE").ToString & ";" & dsA.Tables("TMP_TABLE").Rows(t).Item("CABLE_SECTION").ToString & ";" & dsA.Tables("TMP_TABLE").Rows(t).Item("CABLE_DIAMETER").ToString & ";" & dsA.Tables("TMP_TABLE").Rows(t).Item("ConteggioDiCAVO").ToString & ";" & dsA.Tables("TMP_TABLE").Rows(t).Item("SommaDiLUNGHEZZA_TOTALE").ToString & ";" & vbNewLine)
                        '******************************************************** Scrittura file .CSV *********************************************************

                        If t Mod 2 = 0 Then
                            ' The toggle sets the colour for the next row, not the current one.
                            CodeCableBrush = XBrushes.Magenta
                        Else
                            CodeCableBrush = XBrushes.Black
                        End If

                        '**************************************************************************
                        yposA = yposA + 15
                        ' With a landscape A4 height of about 595 points, the limit is about 555.
                        ' Rows are drawn at 95, 110, …, 545, which fits 31 rows on the first page.
                        ' After the 31st row, yposA reaches 560, and the next row starts a new
                        ' page.
                        If yposA > (pdfpage.Height.Point - 40) Then
                            page = page + 1
                            pdfpage = Pdfdocument.AddPage()
                            pdfpage.Size = PageSize.A4
                            pdfpage.Orientation = PageOrientation.Landscape
                            ' Drawing from here on goes to the new page, because graph is
                            ' replaced.
                            graph = XGraphics.FromPdfPage(pdfpage)
                            graph.DrawString("© " & oggidata.Year.ToString & " - FABRIKAM Industrial Works Ltd.", xfontArial8B, XBrushes.Black, 30, pdfpage.Height.Point - 25, XStringFormats.Default)
                            '*** background disegni sotto la griglia
                            graph.DrawString("FABRIKAM Industrial Works Ltd.", xfontArial30B, XBrushes.LightGray, 130, 300, XStringFormats.Default)

                            ' Later pages repeat the footer, background text, title, page number,
                            ' rule and column headings. The title here omits the framework shown
                            ' on page 1.
                            graph.DrawString("SUMMARY LIST OF CABLE QUANTITY - Project: " & UCase(Trim(My.Settings.CavplusE_PrjDB_Name)), xfontArial10B, XBrushes.Black, 30, 50, XStringFormats.Default)
                            graph.DrawString("Page: " & page.ToString, xfontArial8R, XBrushes.Black, 750, 50, XStringFormats.Default)

                            '***** trattino
                            graph.DrawLine(penBlack2, 30, 60, pdfpage.Width.Point - 30, 60)

                            ' The position resets to the heading baseline, and data resumes at 95
                            ' as on page 1.
                            yposA = 80

                            '**** Intestazioni
                            '1)
                            graph.DrawString("Cable Code", xfontArial9B, XBrushes.Black, 30, yposA, XStringFormats.Default)
                            graph.DrawString("Type", xfontArial9B, XBrushes.Black, 150, yposA, XStringFormats.Default)
                            graph.DrawString("Structure", xfontArial9B, XBrushes.Black, 275, yposA, XStringFormats.Default)
                            graph.DrawString("External diameter(mm.)", xfontArial9B, XBrushes.Black, 400, yposA, XStringFormats.Default)
                            graph.DrawString("Total number of cables", xfontArial9B, XBrushes.Black, 550, yposA, XStringFormats.Default)
                            graph.DrawString("Cable total length", xfontArial9B, XBrushes.Black, 700, yposA, XStringFormats.Default)

                            yposA = yposA + 15
                        End If

                    Next
                End If

                Finally
                    ' Closing here releases the database file before the PDF is written.
                    myConnection.Close()
                    myConnection.Dispose()
                End Try

                ' Encryption and the permission settings are applied at this point.
                Pdfdocument.Save(CE_prjdir)

                ' Opens the saved PDF with the system's default handler for its extension.
                Dim p As Process = Process.Start(CE_prjdir)
                ' Closes the CSV only after the PDF has been saved and launched.
                FileClose()

                Me.Cursor = Cursors.Default

            End If
        Catch ex As Exception

            ' Closes the CSV if it was opened, so a failed export does not keep the file locked.
            FileClose()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            ' The message and stack trace are placed on the clipboard, replacing its previous
            ' contents, so the user can paste the full error.
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' Restores the cursor on every path, including a cancelled dialog and errors.
            Me.Cursor = Cursors.Default

        End Try
    End Sub


#End Region


End Class


End Namespace
