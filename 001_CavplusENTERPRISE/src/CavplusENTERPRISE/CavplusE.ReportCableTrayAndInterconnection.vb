' Builds two project reports from the SQLite project database whose connection string is held in
' the application settings. The cabletray report sums route lengths per route code and draws them
' as a paginated A4 landscape PDF. It also writes the same rows to a semicolon-separated CSV
' beside that PDF. The interconnection report first turns blank connection ends into NULL. It then
' writes one CSV row per cable code and noise level, joining a wire-connection count with counts
' of filled FROM and TO ends fetched by a second, parameterized query. Both reports show errors in
' a message box and copy the message and stack trace to the clipboard.
Imports System.Data.SQLite
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace CavplusENTERPRISE
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "REPORT CABLETRAY QUANTITY"
    ''' <summary>
    ''' Writes the cabletray quantity report to ReportPATH as a PDF and, row by row, to a CSV whose
    ''' path is ReportPATH with its last three characters replaced by "csv", so "list.pdf" becomes
    ''' "list.csv". When ReportPREVIEW is True the saved PDF is opened afterwards.
    ''' </summary>
    Private Sub ReportPDF_CABLETRAY_Quantity(ByVal ReportPATH As String, ByVal ReportPREVIEW As Boolean)
        ' Declared outside the Try so the Catch can dispose it if the failure happens after it was
        ' created.
        Dim Connessione_SQLITE As SQLiteConnection = Nothing
        Try
            ' The wait cursor is reset in Finally on every exit path. The CSV opened next uses
            ' file number 1, which the FileClose calls below release; a ReportPATH shorter than
            ' three characters makes Substring throw before anything is written.
            Cursor = Cursors.WaitCursor

            'APRO IL FILE CSV ------------------------------------------------------------------------------------------------------------------------------
            FileOpen(1, ReportPATH.Substring(0, Len(ReportPATH) - 3) & "csv",
                         OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            '---------------------------------------------------------------------------------------------------------------------------------------------
            Dim npage As Integer = 1
            '---------------------------------------------------------------------------------------------------------------------------------------------
            Dim CavplusE_Report As PdfSharp.Pdf.PdfDocument = New PdfSharp.Pdf.PdfDocument
            ' The document title combines the product name with the running application version.
            CavplusE_Report.Info.Title = "CavplusENTERPRISE - " + String.Format("Version {0}", My.Application.Info.Version.ToString) + " - www.quavanor.example"
            ' Setting an owner password makes PdfSharp encrypt the file on save. The Permit flags
            ' below then let a reader without that password print at full quality and fill forms,
            ' but not annotate, reassemble, extract content or modify.
            CavplusE_Report.SecuritySettings.OwnerPassword = "OWNER_PASSWORD_PLACEHOLDER"
            CavplusE_Report.SecuritySettings.PermitAnnotations = False
            CavplusE_Report.SecuritySettings.PermitAssembleDocument = False
            CavplusE_Report.SecuritySettings.PermitExtractContent = False
            CavplusE_Report.SecuritySettings.PermitFormsFill = True
            CavplusE_Report.SecuritySettings.PermitFullQualityPrint = True
            CavplusE_Report.SecuritySettings.PermitModifyDocument = False
            CavplusE_Report.SecuritySettings.PermitPrint = True

            ' The first page; later pages are created the same way inside the row loop, so size
            ' and orientation must be changed in both places together.
            Dim ReportPageA As PdfSharp.Pdf.PdfPage = CavplusE_Report.AddPage()
            ReportPageA.Size = PdfSharp.PageSize.A4
            ReportPageA.Orientation = PdfSharp.PageOrientation.Landscape
            ' gfxA always draws on the current page and is replaced whenever a new page is added.
            Dim gfxA As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(ReportPageA)
            '---------------------------------------------------------------------------------------------------------------------------------------------
            Dim Giallo As System.Drawing.Pen = New System.Drawing.Pen(Color.Yellow, 1)
            Dim BluSpesso As System.Drawing.Pen = New System.Drawing.Pen(Color.Blue, 2)
            Dim BluSottile As System.Drawing.Pen = New System.Drawing.Pen(Color.Blue, 1)
            ' NeroSottile underlines each data row and NeroSpesso draws the rule under the page
            ' title.
            Dim NeroSottile As XPen = New XPen(XColors.Black, 1)
            Dim NeroSpesso As XPen = New XPen(XColors.Black, 2)
            '-------------------------------------------------------------------------------------------------------------------------------------------

            Dim RossoXX As PdfSharp.Drawing.XPen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(255, 0, 0), 1)
            Dim VerdeXX As PdfSharp.Drawing.XPen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(Color.Green.ToArgb()), 1)
            Dim NeroXX As PdfSharp.Drawing.XPen = New PdfSharp.Drawing.XPen(PdfSharp.Drawing.XColor.FromArgb(255, 0, 0), 1)
            '------------------------------------------------------------------------------------------------------------------------------------------
            Dim FontRegular7 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial Narrow", 7, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim FontBold7 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial Narrow", 7, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontRegular8 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial Narrow", 8, PdfSharp.Drawing.XFontStyleEx.Regular)
            ' FontRegular8B is used for data rows and the page number, FontBold8B for the footer.
            Dim FontRegular8B As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 8, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim FontBold8B As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 8, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontRegular9 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 9, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim FontBold9 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 9, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontRegular10 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 10, PdfSharp.Drawing.XFontStyleEx.Regular)
            Dim FontBold10 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 10, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontBold12 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 12, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontBold14 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 14, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontBold20 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 20, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontRegular20 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 20, PdfSharp.Drawing.XFontStyleEx.BoldItalic)
            Dim FontBold30 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 30, PdfSharp.Drawing.XFontStyleEx.Bold)
            Dim FontBold40 As PdfSharp.Drawing.XFont = New PdfSharp.Drawing.XFont("Arial", 40, PdfSharp.Drawing.XFontStyleEx.Bold)


            '---------------------------------------------------------------------------------------------------------------------------------------------
            Dim DataX As DateTime = DateTime.Now
            '-------------------------------------------------------------------------------------------------------------------------------------------
            gfxA.DrawString("© " & DataX.Year.ToString & " - SOLVANEX & C. Officine Meccaniche S.p.A.", FontBold8B, PdfSharp.Drawing.XBrushes.Black, 30, ReportPageA.Height.Point - 25, PdfSharp.Drawing.XStringFormats.Default)
            '-------------------------------------------------------------------------------------------------------------------------------------------
            gfxA.DrawString("SOLVANEX & C. Officine Meccaniche S.p.A.", FontBold30, PdfSharp.Drawing.XBrushes.LightGray, 130, 300, PdfSharp.Drawing.XStringFormats.Default)
            ' The large light-gray line drawn just before sits behind the table because it is
            ' painted first. This title block is repeated for each new page in the loop, so both
            ' copies must stay in step.
            gfxA.DrawString("SUMMARY LIST OF CABLETRAY QUANTITY   -   Project: " + UCase(Trim(My.Settings.CavplusE_PrjDB_Name)), FontBold10, PdfSharp.Drawing.XBrushes.Black, 30, 50, PdfSharp.Drawing.XStringFormats.Default)
            gfxA.DrawString("Page: " + npage.ToString, FontRegular8B, PdfSharp.Drawing.XBrushes.Black, 750, 50, PdfSharp.Drawing.XStringFormats.Default)
            ' The thick rule spans the page width, leaving 30 points on each side.
            gfxA.DrawLine(NeroSpesso, 30, 60, ReportPageA.Width.Point - 30, 60)

            '-------------------------------------------------------------------------------------------------------------------------------------------
            Print(1, "© " & DataX.Year.ToString & " - SOLVANEX & C. Officine Meccaniche S.p.A." + vbCrLf)
            Print(1, "SUMMARY LIST OF CABLE QUANTITY   -   Project: " + UCase(Trim(My.Settings.CavplusE_PrjDB_Name)) + vbCrLf)

            ' nriga is the baseline y, in points from the top, of the next line: 80 for the column
            ' header, then 95 for the first data row, growing by 15 per row.
            Dim nriga As Integer = 80
            ' Column x positions 30, 130, 280, 420, 570 and 710 are shared by the header and the
            ' data rows.
            gfxA.DrawString("Cabletray Code", FontBold9, XBrushes.Black, 30, nriga, PdfSharp.Drawing.XStringFormats.Default)
            gfxA.DrawString("Description 1", FontBold9, XBrushes.Black, 130, nriga, PdfSharp.Drawing.XStringFormats.Default)
            gfxA.DrawString("Description 2", FontBold9, XBrushes.Black, 280, nriga, PdfSharp.Drawing.XStringFormats.Default)
            gfxA.DrawString("Description 3", FontBold9, XBrushes.Black, 420, nriga, PdfSharp.Drawing.XStringFormats.Default)
            gfxA.DrawString("Cabletray dimension (mm.)", FontBold9, XBrushes.Black, 570, nriga, PdfSharp.Drawing.XStringFormats.Default)
            gfxA.DrawString("Total length cabletray", FontBold9, XBrushes.Black, 710, nriga, PdfSharp.Drawing.XStringFormats.Default)
            nriga = nriga + 15
            ' The CSV header mirrors the six PDF columns; every field, header included, ends with
            ' a semicolon.
            Print(1, "Cabletray Code;Description 1;Description 2;Description 3;Cabletray dimension (mm.);Total length cabletray;" + vbCrLf)

            '------------------------------------------------------------------------------------------------------------------------------------------
            Dim BrushFORECOLOR As XBrush = XBrushes.Black
            '------------------------------------------------------------------------------------------------------------------------------------------
            Connessione_SQLITE = New SQLiteConnection()
            ' The report reads the project database named in the settings.
            Connessione_SQLITE.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            Connessione_SQLITE.Open()

            ' Sums ROUTE_LENGTH over all TABLE_ROUTE rows per route code, ordered by code. The
            ' inner join drops route rows whose code has no SYSTEM_ROUTE entry. Grouping by the
            ' descriptive columns too means a code with several differing SYSTEM_ROUTE rows yields
            ' one row per combination.
            Dim MySQLCavoStr_A_ As String = "SELECT TABLE_ROUTE.ROUTE_CODE, SYSTEM_ROUTE.ROUTE_DESCRIPTION_1, SYSTEM_ROUTE.ROUTE_DESCRIPTION_2,SYSTEM_ROUTE.ROUTE_DESCRIPTION_3, 
                                                SYSTEM_ROUTE.ROUTE_DIMENSION, Sum(TABLE_ROUTE.ROUTE_LENGTH) AS SommaDiLUNGHEZZA_PERCORSO 
                                                FROM TABLE_ROUTE INNER JOIN SYSTEM_ROUTE ON TABLE_ROUTE.ROUTE_CODE = SYSTEM_ROUTE.ROUTE_CODE GROUP BY TABLE_ROUTE.ROUTE_CODE, 
                                                SYSTEM_ROUTE.ROUTE_DESCRIPTION_1, SYSTEM_ROUTE.ROUTE_DESCRIPTION_2, SYSTEM_ROUTE.ROUTE_DESCRIPTION_3, 
                                                SYSTEM_ROUTE.ROUTE_DIMENSION ORDER BY TABLE_ROUTE.ROUTE_CODE;"


            Dim Dati_SQL_A_ As New DataSet
            Dim DataAdapter_A_ As New SQLiteDataAdapter(MySQLCavoStr_A_, Connessione_SQLITE)
            Dim Command_Builder_A_ As SQLiteCommandBuilder = New SQLiteCommandBuilder(DataAdapter_A_)
            ' Later lookups spell the table "TMP_TABLE"; DataSet table lookup is case-insensitive
            ' when only one table matches, so both spellings reach this table.
            DataAdapter_A_.Fill(Dati_SQL_A_, "Tmp_TABLE")

            '-------------------------------------------------------------------------------------------------------------------------------------------
            Dim BrushLIGHTCORAL As XBrush = XBrushes.Magenta
            Dim nSTAMPABRUSHEFFECTDARKGRAY As Boolean = False

            ' Count - 1 <> -1 is true only when at least one row came back. With none, the PDF
            ' holds only headings and the CSV only its header lines.
            If ((Dati_SQL_A_.Tables("Tmp_TABLE").Rows.Count - 1) <> -1) Then
                For i_A_ As Integer = 0 To Dati_SQL_A_.Tables("TMP_TABLE").Rows.Count - 1
                    ' Each row is drawn with the brush chosen at the end of the previous
                    ' iteration.
                    gfxA.DrawString(Dati_SQL_A_.Tables("TMP_TABLE").Rows(i_A_)("ROUTE_CODE").ToString, FontRegular8B, BrushFORECOLOR, 30, nriga, PdfSharp.Drawing.XStringFormats.Default)
                    gfxA.DrawString(Dati_SQL_A_.Tables("TMP_TABLE").Rows(i_A_)("ROUTE_DESCRIPTION_1").ToString, FontRegular8B, BrushFORECOLOR, 130, nriga, PdfSharp.Drawing.XStringFormats.Default)
                    gfxA.DrawString(Dati_SQL_A_.Tables("TMP_TABLE").Rows(i_A_)("ROUTE_DESCRIPTION_2").ToString, FontRegular8B, BrushFORECOLOR, 280, nriga, PdfSharp.Drawing.XStringFormats.Default)
                    gfxA.DrawString(Dati_SQL_A_.Tables("TMP_TABLE").Rows(i_A_)("ROUTE_DESCRIPTION_3").ToString, FontRegular8B, BrushFORECOLOR, 420, nriga, PdfSharp.Drawing.XStringFormats.Default)
                    gfxA.DrawString(Dati_SQL_A_.Tables("TMP_TABLE").Rows(i_A_)("ROUTE_DIMENSION").ToString, FontRegular8B, BrushFORECOLOR, 570, nriga, PdfSharp.Drawing.XStringFormats.Default)
                    gfxA.DrawString(Dati_SQL_A_.Tables("TMP_TABLE").Rows(i_A_)("SommaDiLUNGHEZZA_PERCORSO").ToString, FontRegular8B, BrushFORECOLOR, 710, nriga, PdfSharp.Drawing.XStringFormats.Default)
                    ' The underline sits 5 points below the row's baseline.
                    gfxA.DrawLine(NeroSottile, 30, nriga + 5, ReportPageA.Width.Point - 30, nriga + 5)
                    ' The CSV row repeats the six drawn values in the same order, each followed by
                    ' a semicolon.
                    Print(1, Dati_SQL_A_.Tables("TMP_TABLE").Rows(i_A_)("ROUTE_CODE").ToString + ";" +
                             Dati_SQL_A_.Tables("TMP_TABLE").Rows(i_A_)("ROUTE_DESCRIPTION_1").ToString + ";" +
                             Dati_SQL_A_.Tables("TMP_TABLE").Rows(i_A_)("ROUTE_DESCRIPTION_2").ToString + ";" +
                             Dati_SQL_A_.Tables("TMP_TABLE").Rows(i_A_)("ROUTE_DESCRIPTION_3").ToString + ";" +
                             Dati_SQL_A_.Tables("TMP_TABLE").Rows(i_A_)("ROUTE_DIMENSION").ToString + ";" +
                             Dati_SQL_A_.Tables("TMP_TABLE").Rows(i_A_)("SommaDiLUNGHEZZA_PERCORSO").ToString + ";" + vbCrLf)

                    ' Worked trace: row 0 is drawn black, then the brush becomes magenta, so row 1
                    ' is magenta and row 2 black again. Even-index rows are black and odd ones
                    ' magenta, and since the brush is not reset on a page break the pattern
                    ' continues across pages.
                    If i_A_ Mod 2 = 0 Then
                        BrushFORECOLOR = XBrushes.Magenta
                    Else
                        BrushFORECOLOR = XBrushes.Black
                    End If

                    nriga = nriga + 15
                    ' An A4 landscape page is about 595 points high, so the limit is about 555.
                    ' Rows drawn at 95, 110, … up to 545 fit, giving 31 rows on a page; when nriga
                    ' reaches 560 a new page starts.
                    If nriga > ReportPageA.Height.Point - 40 Then
                        ' npage feeds the "Page:" label drawn on the new page.
                        npage = npage + 1
                        ReportPageA = CavplusE_Report.AddPage()
                        ReportPageA.Size = PdfSharp.PageSize.A4
                        ReportPageA.Orientation = PdfSharp.PageOrientation.Landscape
                        ' Drawing moves to the new page from here on.
                        gfxA = PdfSharp.Drawing.XGraphics.FromPdfPage(ReportPageA)

                        gfxA.DrawString("© " & DataX.Year.ToString & " - SOLVANEX & C. Officine Meccaniche S.p.A.", FontBold8B, PdfSharp.Drawing.XBrushes.Black, 30, ReportPageA.Height.Point - 25, PdfSharp.Drawing.XStringFormats.Default)
                        gfxA.DrawString("SOLVANEX & C. Officine Meccaniche S.p.A.", FontBold30, PdfSharp.Drawing.XBrushes.LightGray, 130, 300, PdfSharp.Drawing.XStringFormats.Default)
                        gfxA.DrawString("SUMMARY LIST OF CABLETRAY QUANTITY   -   Project: " + UCase(Trim(My.Settings.CavplusE_PrjDB_Name)), FontBold10, PdfSharp.Drawing.XBrushes.Black, 30, 50, PdfSharp.Drawing.XStringFormats.Default)
                        gfxA.DrawString("Page: " + npage.ToString, FontRegular8B, PdfSharp.Drawing.XBrushes.Black, 750, 50, PdfSharp.Drawing.XStringFormats.Default)
                        gfxA.DrawLine(NeroSpesso, 30, 60, ReportPageA.Width.Point - 30, 60)

                        ' The header is redrawn at 80 and the next data row starts at 95, as on
                        ' the first page.
                        nriga = 80
                        gfxA.DrawString("Cabletray Code", FontBold9, XBrushes.Black, 30, nriga, PdfSharp.Drawing.XStringFormats.Default)
                        gfxA.DrawString("Description 1", FontBold9, XBrushes.Black, 130, nriga, PdfSharp.Drawing.XStringFormats.Default)
                        gfxA.DrawString("Description 2", FontBold9, XBrushes.Black, 280, nriga, PdfSharp.Drawing.XStringFormats.Default)
                        gfxA.DrawString("Description 3", FontBold9, XBrushes.Black, 420, nriga, PdfSharp.Drawing.XStringFormats.Default)
                        gfxA.DrawString("Cabletray dimension (mm.)", FontBold9, XBrushes.Black, 570, nriga, PdfSharp.Drawing.XStringFormats.Default)
                        gfxA.DrawString("Total length cabletray", FontBold9, XBrushes.Black, 710, nriga, PdfSharp.Drawing.XStringFormats.Default)
                        nriga = nriga + 15
                    End If

                Next i_A_
            End If
            ' All rows are already in memory and drawn, so the connection is released before
            ' saving.
            Connessione_SQLITE.Close()
            Connessione_SQLITE.Dispose()


            ' The PDF is written only after all rows are drawn, so a failure earlier leaves no new
            ' PDF while the CSV may already hold the rows printed so far.
            CavplusE_Report.Save(ReportPATH)
            ' Process.Start with a file path opens it in whatever program the system associates
            ' with it.
            If ReportPREVIEW Then System.Diagnostics.Process.Start(ReportPATH)

            ' FileClose with no argument closes every file opened with FileOpen, including number
            ' 1.
            FileClose()
            Cursor = Cursors.Default
        Catch ex As Exception
            ' Cleanup mirrors the success path: open files are closed and the connection disposed
            ' if it was created.
            FileClose()
            If Connessione_SQLITE IsNot Nothing Then Connessione_SQLITE.Dispose()
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            ' Replaces the clipboard contents with the message and stack trace.
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            ' Runs after both the success path and the Catch.
            Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "INTERCONNECTION TABLE REPORT"
    ''' <summary>
    ''' Writes the interconnection CSV to ReportPATH itself, with no extension change. The file is
    ''' created, and a confirmation box shown, only when the summary query returns rows; with none,
    ''' nothing is written and no message appears.
    ''' </summary>
    Private Sub Report_QT_INTERCONNECTION(ByVal ReportPATH As String)
        Dim Connessione_SQLITE As SQLiteConnection = Nothing
        Try

            '----------------------------------------------------------------------------------------------------------------------------------
            Dim ConnessioneConn_SQLITE_ As SQLiteConnection
            ' A short-lived connection runs the two normalizing updates and is closed before the
            ' report connection opens.
            ConnessioneConn_SQLITE_ = New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            ConnessioneConn_SQLITE_.Open()

            Dim Command_View_SYSTEM_FORCELINK As SQLiteCommand = ConnessioneConn_SQLITE_.CreateCommand()
            ' LIKE '' has no wildcard, so it matches only empty strings; turning them into NULL
            ' lets COUNT in the per-cable query skip them. These updates change the stored data,
            ' not just the report.
            Dim MySQLCavoStr_A As String = "UPDATE TABLE_INTERCONNECTION SET CONNECTION_FROM = Null WHERE CONNECTION_FROM Like ''; "
            Command_View_SYSTEM_FORCELINK.CommandText = MySQLCavoStr_A
            Command_View_SYSTEM_FORCELINK.ExecuteNonQuery()
            '----------------------------------------------------------------------------------------------------------------------------------
            MySQLCavoStr_A = "UPDATE TABLE_INTERCONNECTION SET CONNECTION_TO = Null WHERE CONNECTION_TO Like ''; "
            ' The same normalization for the TO end, reusing the command object.
            Command_View_SYSTEM_FORCELINK.CommandText = MySQLCavoStr_A
            Command_View_SYSTEM_FORCELINK.ExecuteNonQuery()
            '----------------------------------------------------------------------------------------------------------------------------------
            If Not IsNothing(ConnessioneConn_SQLITE_) Then ConnessioneConn_SQLITE_.Close()
            ' The reference is cleared after closing.
            ConnessioneConn_SQLITE_ = Nothing
            '----------------------------------------------------------------------------------------------------------------------------------

            Connessione_SQLITE = New SQLiteConnection()
            Connessione_SQLITE.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            Connessione_SQLITE.Open()
            ' Gives one row per cable code, noise level and section, counting the wire-connection
            ' names reached through the cable's WIRE_CODE. The CSV header calls this the maximum
            ' number of possible interconnections. Cables lacking a SYSTEM_CABLE or
            ' wire-connection match drop out of the inner joins.
            Dim MySQLCavoStr As String = "SELECT TABLE_CABLE.CABLE_CODE, TABLE_CABLE.CABLE_NOISE_LEVEL, SYSTEM_CABLE.CABLE_SECTION, Count(SYSTEM_WIRE_CONNECTION.CONNECTION_NAME) AS ConteggioDiCONNECTION_NAME
                                              FROM (SYSTEM_CABLE INNER JOIN TABLE_CABLE ON SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) INNER JOIN SYSTEM_WIRE_CONNECTION ON SYSTEM_CABLE.WIRE_CODE = SYSTEM_WIRE_CONNECTION.WIRE_CODE
                                              GROUP BY TABLE_CABLE.CABLE_CODE, TABLE_CABLE.CABLE_NOISE_LEVEL, SYSTEM_CABLE.CABLE_SECTION;"
            ' Replaces the clipboard contents with the query text.
            Clipboard.SetText(MySQLCavoStr)

            Dim AdattatoreSQL As String = MySQLCavoStr
            Dim Dati_SQL_ As New DataSet
            Dim DataAdapter_ As New SQLiteDataAdapter(AdattatoreSQL, Connessione_SQLITE)
            Dim Command_Builder_ As SQLiteCommandBuilder = New SQLiteCommandBuilder(DataAdapter_)
            ' The whole summary result is loaded before any file is opened.
            DataAdapter_.Fill(Dati_SQL_, "REPORT_INTERCONNESSIONI")

            ' True only when at least one summary row exists; the file, the loop and the
            ' confirmation all depend on this.
            If (Dati_SQL_.Tables("REPORT_INTERCONNESSIONI").Rows.Count - 1) <> -1 Then


                ' Output mode creates or overwrites the file at ReportPATH under file number 1.
                FileOpen(1, ReportPATH, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

                ' The same test as the enclosing If, so it always holds here.
                If (Dati_SQL_.Tables("REPORT_INTERCONNESSIONI").Rows.Count - 1) <> -1 Then

                    '------------------------------------------------------------------------------------------------------------------------------------------------------
                    Print(1, "Cable code;Noise Level;Section;Max. number Of possible interconnections;Total interconnection FROM board;Total interconnection To board" + vbCrLf)

                    For i As Integer = 0 To Dati_SQL_.Tables("REPORT_INTERCONNESSIONI").Rows.Count - 1
                        Dim StringaRiga As String
                        ' Worked example: for cable C1 with noise level 2, eight wire connections,
                        ' three filled FROM ends and two filled TO ends, the finished line reads
                        ' C1;2;<section>;8;3;2.
                        StringaRiga = Dati_SQL_.Tables("REPORT_INTERCONNESSIONI").Rows(i)("CABLE_CODE") & ";"
                        StringaRiga = StringaRiga & Dati_SQL_.Tables("REPORT_INTERCONNESSIONI").Rows(i)("CABLE_NOISE_LEVEL") & ";"
                        StringaRiga = StringaRiga & Dati_SQL_.Tables("REPORT_INTERCONNESSIONI").Rows(i)("CABLE_SECTION") & ";"
                        StringaRiga = StringaRiga & Dati_SQL_.Tables("REPORT_INTERCONNESSIONI").Rows(i)("ConteggioDiCONNECTION_NAME") & ";"

                        Dim Connessione_SQLITE_B_ As SQLiteConnection
                        Connessione_SQLITE_B_ = New SQLiteConnection()
                        Connessione_SQLITE_B_.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                        ' A new connection is opened for each summary row and closed once its
                        ' counts are read, while the report connection stays open.
                        Connessione_SQLITE_B_.Open()

                        ' COUNT of CONNECTION_FROM and CONNECTION_TO counts only the non-NULL ends
                        ' left after the blank-to-NULL updates above. HAVING keeps just the
                        ' requested code and noise level, so at most one row comes back. Cables are
                        ' matched to interconnections by CABLE_NAME.
                        Dim MySQLCavoStr_B_ As String = "SELECT DISTINCT TABLE_CABLE.CABLE_CODE, Count(TABLE_INTERCONNECTION.CONNECTION_FROM) AS ConteggioDiCONNECTION_FROM, Count(TABLE_INTERCONNECTION.CONNECTION_TO) AS ConteggioDiCONNECTION_TO
                                                   FROM TABLE_CABLE INNER JOIN TABLE_INTERCONNECTION ON TABLE_CABLE.CABLE_NAME = TABLE_INTERCONNECTION.CABLE_NAME GROUP BY TABLE_CABLE.CABLE_CODE, TABLE_CABLE.CABLE_NOISE_LEVEL 
                                                   HAVING (((TABLE_CABLE.CABLE_CODE)=@CableCode) AND ((TABLE_CABLE.CABLE_NOISE_LEVEL) IS @NoiseLevel));"
                        ' Both counts default to 0, so a cable with no interconnection rows ends
                        ' its line with 0;0.
                        Dim TOTALINTERCONNECTIONfrom As Double = 0
                        Dim TOTALINTERCONNECTIONto As Double = 0

                        Dim Dati_SQL_B_ As New DataSet
                        Dim DataAdapter_B_ As New SQLiteDataAdapter(MySQLCavoStr_B_, Connessione_SQLITE_B_)
                        ' The code and noise level are passed as parameters, so quotes or other
                        ' characters in them cannot change the query.
                        DataAdapter_B_.SelectCommand.Parameters.AddWithValue("@CableCode", Dati_SQL_.Tables("REPORT_INTERCONNESSIONI").Rows(i)("CABLE_CODE").ToString)
                        ' The raw field value is passed, so a NULL noise level reaches the query
                        ' as DBNull. The IS comparison then matches NULL rows, which = would not.
                        DataAdapter_B_.SelectCommand.Parameters.AddWithValue("@NoiseLevel", Dati_SQL_.Tables("REPORT_INTERCONNESSIONI").Rows(i)("CABLE_NOISE_LEVEL"))
                        Dim Command_Builder_B_ As SQLiteCommandBuilder = New SQLiteCommandBuilder(DataAdapter_B_)
                        ' HAVING filters after grouping, so the result has one row or none.
                        DataAdapter_B_.Fill(Dati_SQL_B_, "Tmp_Data")

                        ' With no row, the zero defaults are written.
                        If ((Dati_SQL_B_.Tables("Tmp_Data").Rows.Count - 1) <> -1) Then
                            ' COUNT never yields NULL, but the DBNull checks keep the defaults if
                            ' it did; the integer count is widened to Double.
                            If Not IsDBNull(Dati_SQL_B_.Tables("Tmp_Data").Rows(0)("ConteggioDiCONNECTION_FROM")) Then TOTALINTERCONNECTIONfrom = Dati_SQL_B_.Tables("Tmp_Data").Rows(0)("ConteggioDiCONNECTION_FROM")
                            If Not IsDBNull(Dati_SQL_B_.Tables("Tmp_Data").Rows(0)("ConteggioDiCONNECTION_TO")) Then TOTALINTERCONNECTIONto = Dati_SQL_B_.Tables("Tmp_Data").Rows(0)("ConteggioDiCONNECTION_TO")
                        End If

                        ' A whole-number Double prints without decimals, so a count of 3 becomes
                        ' "3". The last field ends with the line break, with no trailing
                        ' semicolon.
                        StringaRiga = StringaRiga + TOTALINTERCONNECTIONfrom.ToString + ";"
                        StringaRiga = StringaRiga + TOTALINTERCONNECTIONto.ToString + vbCrLf
                        ' The per-row connection is closed before the line is written, so each
                        ' loop pass leaves none open.
                        Connessione_SQLITE_B_.Close()
                        Connessione_SQLITE_B_.Dispose()

                        ' Print writes the text as is; the line break is already part of
                        ' StringaRiga.
                        Print(1, StringaRiga)

                    Next
                End If
                ' Closes file 1 inside the rows branch, the only place it is opened.
                FileClose(1)
            End If
            ' Releases the report connection whether or not any rows were found.
            Connessione_SQLITE.Close()
            Connessione_SQLITE.Dispose()

            ' The confirmation appears only when a file was actually written.
            If (Dati_SQL_.Tables("REPORT_INTERCONNESSIONI").Rows.Count - 1) <> -1 Then MsgBox("Report interconnection successfully saved ...", vbOKOnly + vbInformation, "Cavplus Enterprise info ...")

        Catch ex As Exception
            ' FileClose with no argument closes every open file, covering a failure in the middle
            ' of writing.
            FileClose()
            If Connessione_SQLITE IsNot Nothing Then Connessione_SQLITE.Dispose()
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            ' Resets the cursor on every exit, although this method never sets the wait cursor
            ' itself.
            Cursor = Cursors.Default
        End Try

    End Sub
#End Region

End Class
End Namespace
