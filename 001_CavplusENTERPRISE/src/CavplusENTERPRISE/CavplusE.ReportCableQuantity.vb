' Builds a preliminary cable-quantity summary as a landscape A3 PDF and writes the same rows to a
' semicolon-separated CSV beside it. The single routine draws the page furniture, queries SQLite
' for cable counts and summed preliminary lengths grouped by cable code and catalogue attributes,
' then lays out one row per group. It starts a new page with repeated headers whenever the
' vertical cursor nears the bottom margin. The report type string picks both the title and the
' query, and the framework variant filters by the framework held in application settings. The PDF
' is saved and optionally opened, and errors are shown to the user and copied to the clipboard.
Imports System
Imports C1.Win.Ribbon
Imports C1.C1Excel
Imports C1.Win.C1TrueDBGrid
Imports System.IO
Imports System.Data.SQLite
Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports System.Diagnostics
Imports C1.Win.FlexReport
Imports C1.Win.FlexViewer

Namespace CavplusENTERPRISE
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "Calculus Setup Report"


    ''' <summary>
    ''' Writes the PDF to ReportPATH and the CSV to the same path with its last three characters
    ''' replaced, so "C:\out\qty.pdf" gives "C:\out\qty.csv". ReportTYPE must be "Project" or
    ''' "Framework"; any other value leaves the query text Nothing and draws no title on the first
    ''' page. The CSV is opened as file number 1, which must be free when this runs.
    ''' </summary>
    Private Sub ReportPDF_CABLE_Quantity(ReportPATH As String, ReportPREVIEW As Boolean, ReportTYPE As String)
        ' Declared outside the Try so the Catch block can dispose it whichever step fails.
        Dim CN As New SQLiteConnection
        Try
            ' The default cursor is put back at the end of the Try and again in Finally, so the
            ' wait cursor does not stay on after an error.
            Cursor = Cursors.WaitCursor

            'Dichiarazioni per il file di log
            FileOpen(1, ReportPATH.Substring(0, Len(ReportPATH) - 3) & "csv", OpenMode.Output)
            'Creo il file di REPORT
            'Dichiarazione del numero di pagine
            Dim I As Integer = 1
            'Creo Il file PDF
            'Creazione del Documento PDF
            Dim document As New PdfSharp.Pdf.PdfDocument()

            document.Info.Title = "CavplusENTERPRISE - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & " - www.quavanor.it"

            'Permessi di solo lettura.
            document.SecuritySettings.OwnerPassword = "OWNER_PASSWORD"
            ' Don't let people change the document
            document.SecuritySettings.PermitAnnotations = False
            ' Setting an owner password makes PdfSharp encrypt the file so that viewers apply
            ' these permission flags; no user password is set, so the report opens without a
            ' prompt.
            document.SecuritySettings.PermitAssembleDocument = False
            document.SecuritySettings.PermitExtractContent = False
            ' Fill in forms is OK
            document.SecuritySettings.PermitFormsFill = True
            document.SecuritySettings.PermitFullQualityPrint = True
            document.SecuritySettings.PermitModifyDocument = False
            document.SecuritySettings.PermitPrint = True

            'Aggiungo una pagina al documento
            Dim page As PdfPage = document.AddPage
            'Dimensione dell'area di lavoro.
            page.Size = PageSize.A3

            ' Imposto il LandScape
            page.Orientation = PageOrientation.Landscape


            'Creo il material per scrivere sulla pagina
            Dim gfxl As XGraphics = XGraphics.FromPdfPage(page)

            'Creazione delle Penne 
            Dim blackPen As New System.Drawing.Pen(Color.Yellow, 1)
            Dim bluePen As New System.Drawing.Pen(Color.Blue, 2)
            Dim bluePen1 As New System.Drawing.Pen(Color.Blue, 1)
            Dim redPen As New XPen(XColors.Black, 1)
            Dim boldBlackPen As New XPen(XColors.Black, 2)
            'Fine creazione penne

            Dim pdfredPen As New XPen(XColor.FromArgb(255, 0, 0), 1)
            Dim pdfredPennaV As New XPen(XColor.FromArgb(System.Drawing.Color.Green.ToArgb()), 1)
            Dim pdfgreyPen As New XPen(XColor.FromArgb(255, 0, 0), 1)
            'Fine creazione penne per disegno PDF

            'Creazione Fonts
            Dim font As New XFont("Arial Narrow", 7, XFontStyleEx.Regular)
            Dim fontsmallbold As New XFont("Arial Narrow", 7, XFontStyleEx.Bold)
            Dim fontsmallbold8 As New XFont("Arial Narrow", 8, XFontStyleEx.Regular)
            Dim smallFont As New XFont("Arial", 8, XFontStyleEx.Regular)
            Dim smallFontBold As New XFont("Arial", 8, XFontStyleEx.Bold)
            Dim normalbaseFont As New XFont("Arial", 9, XFontStyleEx.Regular)
            Dim normalbaseBoldFont As New XFont("Arial", 9, XFontStyleEx.Bold)
            Dim normalFont As New XFont("Arial", 10, XFontStyleEx.Regular)
            Dim normalBoldFont As New XFont("Arial", 10, XFontStyleEx.Bold)
            Dim headerFont As New XFont("Arial", 12, XFontStyleEx.Bold)
            Dim bigFont As New XFont("Arial", 14, XFontStyleEx.Bold)
            Dim biggerFont As New XFont("Arial", 20, XFontStyleEx.Bold)
            Dim biggerFontItalico As New XFont("Arial", 20, XFontStyleEx.BoldItalic)
            Dim ginormousFont As New XFont("Arial", 30, XFontStyleEx.Bold)
            Dim superHUGEfont As New XFont("Arial", 40, XFontStyleEx.Bold)


            ' Captured once so every page footer shows the same year for the whole run.
            Dim Oggi As DateTime = DateTime.Now

            ' The footer sits 25 points above the bottom edge, inside the 40-point margin that row
            ' placement keeps clear.
            gfxl.DrawString("© " & Oggi.Year.ToString & " - " & "SOLVANEX & C. Officine Meccaniche S.p.A.", smallFontBold, XBrushes.Black, 30, page.Height.Point - 25)

            ' The large grey watermark is drawn before any table text, so rows paint over it
            ' rather than under it.
            gfxl.DrawString("SOLVANEX & C. Officine Meccaniche S.p.A.", ginormousFont, XBrushes.LightGray, 130, 300)
            If ReportTYPE = "Project" Then
                gfxl.DrawString("SUMMARY LIST OF CABLE QUANTITY PRELIMINARY - Project: " & UCase(Trim(My.Settings.CavplusE_PrjDB_Name)), normalBoldFont, XBrushes.Black, 30, 50)
            ElseIf ReportTYPE = "Framework" Then
                gfxl.DrawString("SUMMARY LIST OF CABLE QUANTITY PRELIMINARY - Project: " & UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & " - Framework: " & My.Settings.CavplusE_PrjDB_Framework, normalBoldFont, XBrushes.Black, 30, 50)
            End If

            gfxl.DrawString("Page: " & I.ToString, smallFont, XBrushes.Black, 750, 50)
            gfxl.DrawLine(boldBlackPen, 30, 60, page.Width.Point - 30, 60)

            'Dichiarazione di accapo 
            Dim ACCAPO As Integer = 80
            'TESTATA 
            Print(1, "© " & Oggi.Year.ToString & " - " & "SOLVANEX & C. Officine Meccaniche S.p.A." + vbCrLf)
            If ReportTYPE = "Project" Then
                Print(1, "SUMMARY LIST OF CABLE QUANTITY PRELIMINARY - Project: " & UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & vbCrLf)
            ElseIf ReportTYPE = "Framework" Then
                Print(1, "SUMMARY LIST OF CABLE QUANTITY PRELIMINARY - Project: " & UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & " - Framework: " & My.Settings.CavplusE_PrjDB_Framework & vbCrLf)
            End If

            ' The column x positions 30, 150, 275, 400, 550 and 700 are repeated for data rows and
            ' for the headers on each new page, so a layout change must be made in all three
            ' places.
            gfxl.DrawString("Cable Code", normalbaseBoldFont, XBrushes.Black, 30, ACCAPO)
            gfxl.DrawString("Type", normalbaseBoldFont, XBrushes.Black, 150, ACCAPO)
            gfxl.DrawString("Structure", normalbaseBoldFont, XBrushes.Black, 275, ACCAPO)
            gfxl.DrawString("External diameter(mm.)", normalbaseBoldFont, XBrushes.Black, 400, ACCAPO)
            gfxl.DrawString("Total number of cables", normalbaseBoldFont, XBrushes.Black, 550, ACCAPO)
            gfxl.DrawString("Cable total length", normalbaseBoldFont, XBrushes.Black, 700, ACCAPO)

            ' The header row sits at 80, so the first data row is drawn at 95.
            ACCAPO += 15
            ' The CSV header mirrors the PDF columns; Print writes no line break of its own, so
            ' vbCrLf is appended, and each line keeps a trailing semicolon.
            Print(1, "Cable Code;Type;Structure;External diameter(mm.);Total number of cables;" & "Cable total length;" + vbCrLf)

            Dim brush As XSolidBrush = XBrushes.Black

            'Apro la connessione al Database SQLite.
            CN.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CN.Open()

            'PROJECTS START
            Dim SQLSTRING As String = Nothing

            ' Both queries join each cable to its catalogue entry by code, so cables whose code
            ' has no catalogue row are left out of counts and sums; grouping gives one row per
            ' distinct code, type, section and diameter, ordered by code.
            If ReportTYPE = "Project" Then
                SQLSTRING = "SELECT TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_DIAMETER, 
                                    Count(TABLE_CABLE.CABLE_NAME) AS ConteggioDiCAVO, Sum(TABLE_CABLE.CABLE_LENGTH_PRELIMINARY) AS SommaDiLUNGHEZZA_TOTALE 
                                    From TABLE_CABLE INNER JOIN SYSTEM_CABLE ON TABLE_CABLE.CABLE_CODE = SYSTEM_CABLE.CABLE_CODE GROUP BY TABLE_CABLE.CABLE_CODE , 
                                    SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_DIAMETER ORDER BY TABLE_CABLE.CABLE_CODE;"
            ElseIf ReportTYPE = "Framework" Then
                ' The framework filter uses LIKE, so % or _ in the framework setting act as
                ' wildcards rather than literal characters.
                SQLSTRING = "SELECT TABLE_CABLE.PROJECT_FRAMEWORK , TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_DIAMETER, 
                                    Count(TABLE_CABLE.CABLE_NAME) AS ConteggioDiCAVO, Sum(TABLE_CABLE.CABLE_LENGTH_PRELIMINARY) AS SommaDiLUNGHEZZA_TOTALE
                                    FROM TABLE_CABLE INNER JOIN SYSTEM_CABLE ON TABLE_CABLE.CABLE_CODE = SYSTEM_CABLE.CABLE_CODE 
                                    WHERE (((TABLE_CABLE.PROJECT_FRAMEWORK) LIKE @Framework))
                                    GROUP BY TABLE_CABLE.CABLE_CODE , SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_DIAMETER 
                                    ORDER BY TABLE_CABLE.CABLE_CODE;"

            End If

            Dim STR_STR As String = SQLSTRING

            Dim FLUSSOCAVO As New DataSet
            Dim tmSTR As String = STR_STR
            Dim TELECABLE As SQLiteDataAdapter

            TELECABLE = New SQLiteDataAdapter(tmSTR, CN)
            If ReportTYPE = "Framework" Then
                ' The parameter is bound only for the framework query, the only one with a
                ' placeholder.
                TELECABLE.SelectCommand.Parameters.AddWithValue("@Framework", My.Settings.CavplusE_PrjDB_Framework)
            End If
            Dim CABLEBuilder As SQLiteCommandBuilder = New SQLiteCommandBuilder(TELECABLE)
            ' The whole result is loaded into memory under the name "Tmp_TABLE" before any row is
            ' drawn.
            TELECABLE.Fill(FLUSSOCAVO, "Tmp_TABLE")

            ' True when there is at least one row; an empty result still yields a page with
            ' headers only and a CSV holding just its two header lines.
            If FLUSSOCAVO.Tables("Tmp_TABLE").Rows.Count - 1 <> -1 Then
                ' The table is looked up as "TMP_TABLE"; the DataSet table lookup falls back to a
                ' case-insensitive match, so it finds the "Tmp_TABLE" filled above.
                For n As Integer = 0 To FLUSSOCAVO.Tables("TMP_TABLE").Rows.Count - 1

                    gfxl.DrawString(FLUSSOCAVO.Tables("TMP_TABLE").Rows(n).Item("CABLE_CODE").ToString, smallFont, brush, 30, ACCAPO)
                    gfxl.DrawString(FLUSSOCAVO.Tables("TMP_TABLE").Rows(n).Item("CABLE_TYPE").ToString, smallFont, brush, 150, ACCAPO)
                    gfxl.DrawString(FLUSSOCAVO.Tables("TMP_TABLE").Rows(n).Item("CABLE_SECTION").ToString, smallFont, brush, 275, ACCAPO)
                    gfxl.DrawString(FLUSSOCAVO.Tables("TMP_TABLE").Rows(n).Item("CABLE_DIAMETER").ToString, smallFont, brush, 400, ACCAPO)
                    gfxl.DrawString(FLUSSOCAVO.Tables("TMP_TABLE").Rows(n).Item("ConteggioDiCAVO").ToString, smallFont, brush, 550, ACCAPO)
                    ' Values are written with plain ToString, so numbers appear as the database
                    ' returned them and a NULL sum prints as an empty cell.
                    gfxl.DrawString(FLUSSOCAVO.Tables("TMP_TABLE").Rows(n).Item("SommaDiLUNGHEZZA_TOTALE").ToString, smallFont, brush, 700, ACCAPO)

                    ' The separator line is drawn 5 points below the text baseline of the row just
                    ' written.
                    gfxl.DrawLine(redPen, 30, ACCAPO + 5, page.Width.Point - 30, ACCAPO + 5)
                    Print(1, FLUSSOCAVO.Tables("TMP_TABLE").Rows(n).Item("CABLE_CODE").ToString & ";" &
                            FLUSSOCAVO.Tables("TMP_TABLE").Rows(n).Item("CABLE_TYPE").ToString & ";" &
                            FLUSSOCAVO.Tables("TMP_TABLE").Rows(n).Item("CABLE_SECTION").ToString & ";" &
                            FLUSSOCAVO.Tables("TMP_TABLE").Rows(n).Item("CABLE_DIAMETER").ToString & ";" &
                            FLUSSOCAVO.Tables("TMP_TABLE").Rows(n).Item("ConteggioDiCAVO").ToString & ";" &
                            FLUSSOCAVO.Tables("TMP_TABLE").Rows(n).Item("SommaDiLUNGHEZZA_TOTALE").ToString & ";" & vbCrLf)

                    ' The brush chosen here applies to the next row: row 0 is drawn black and sets
                    ' magenta, so row 1 is magenta, which sets black for row 2; thus odd rows are
                    ' magenta. The CSV is not affected.
                    If n Mod 2 = 0 Then
                        brush = XBrushes.Magenta
                    Else
                        brush = XBrushes.Black
                    End If
                    ' Rows are 15 points apart. For a page that reports a height of 842 points,
                    ' rows are drawn at 95, 110, … up to 800 (48 rows), then ACCAPO becomes 815,
                    ' passes 802 and a new page is started.
                    ACCAPO += 15
                    'verifico se siamo al bordo della pagina.
                    If ACCAPO > page.Height.Point - 40 Then
                        'Aggiorno il contatore delle pagine
                        I += 1

                        ' Each continuation page repeats the size, orientation, footer, watermark,
                        ' title, page number, rule and column headers; gfxl is replaced so later
                        ' drawing goes to the new page.
                        page = document.AddPage
                        'Dimensione dell'area di lavoro.
                        page.Size = PageSize.A3

                        ' Imposto il LandScape
                        page.Orientation = PageOrientation.Landscape


                        'Creo il material per scrivere sulla pagina
                        gfxl = XGraphics.FromPdfPage(page)

                        gfxl.DrawString("© " & Oggi.Year.ToString & " - " & "SOLVANEX & C. Officine Meccaniche S.p.A.", smallFontBold, XBrushes.Black, 30, page.Height.Point - 25)
                        gfxl.DrawString("SOLVANEX & C. Officine Meccaniche S.p.A.", ginormousFont, XBrushes.LightGray, 130, 300)
                        ' On continuation pages any type other than "Framework" gets the
                        ' project-only title.
                        If ReportTYPE = "Framework" Then
                            gfxl.DrawString("SUMMARY LIST OF CABLE QUANTITY PRELIMINARY - Project: " & UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) & " - Framework: " & My.Settings.CavplusE_PrjDB_Framework, normalBoldFont, XBrushes.Black, 30, 50)
                        Else
                            gfxl.DrawString("SUMMARY LIST OF CABLE QUANTITY PRELIMINARY - Project: " & UCase(Trim(My.Settings.CavplusE_PrjDB_Name)), normalBoldFont, XBrushes.Black, 30, 50)
                        End If
                        gfxl.DrawString("Page: " & I.ToString, smallFont, XBrushes.Black, 750, 50)
                        gfxl.DrawLine(boldBlackPen, 30, 60, page.Width.Point - 30, 60)
                        ' Reset to the header position; after the headers the first row of the new
                        ' page is again at 95.
                        ACCAPO = 80

                        gfxl.DrawString("Cable Code", normalbaseBoldFont, XBrushes.Black, 30, ACCAPO)
                        gfxl.DrawString("Type", normalbaseBoldFont, XBrushes.Black, 150, ACCAPO)
                        gfxl.DrawString("Structure", normalbaseBoldFont, XBrushes.Black, 275, ACCAPO)
                        gfxl.DrawString("External diameter(mm.)", normalbaseBoldFont, XBrushes.Black, 400, ACCAPO)
                        gfxl.DrawString("Total number of cables", normalbaseBoldFont, XBrushes.Black, 550, ACCAPO)
                        gfxl.DrawString("Cable total length", normalbaseBoldFont, XBrushes.Black, 700, ACCAPO)
                        ACCAPO += 15
                    End If

                Next
            End If

            ' The connection can be closed here because all rows are already held in the DataSet.
            CN.Close()
            CN.Dispose()
            'END PROJECTS

            document.Save(ReportPATH)

            ' Se vediamo il Report in Preview....
            If ReportPREVIEW Then Process.Start(ReportPATH)

            'Chiudo l'eventuale file di log
            FileClose()

            Cursor = Cursors.Default

        Catch ex As Exception
            ' FileClose with no arguments closes every file opened with FileOpen, including the
            ' CSV; the PDF is not saved on this path because Save comes later in the Try.
            FileClose()
            CN.Dispose()
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            ' The clipboard is replaced with the message and stack trace so the user can paste the
            ' error details elsewhere.
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Runs on success and failure alike, so the wait cursor set at the start is always
            ' cleared.
            Cursor = Cursors.Default
        End Try
    End Sub


#End Region

End Class
End Namespace
