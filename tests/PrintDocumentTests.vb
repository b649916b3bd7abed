Imports System.IO
Imports CavplusENTERPRISE

' Solvanex documents: the print database, its preview, and its PDF and XLS exports.
Public Class PrintDocumentTests

    ' A project with framework FW1 holding headings, a reference drawing, chapters for boards QE1 and QE2,
    ' three cables of two codes (reel revisions B1, B, none), their connections and routes; FW1 selected, the report templates in place.
    Private Shared Function PrintProject() As CavplusE
        Dim main = OpenMainWindow()
        Dim db = OpenProject(main)
        ' W3 carries wires L1, L2 and L3, and W2 carries L1 and N; each cable code points at one
        ' of them, so the documents list these wire names for each cable.
        Execute(db, "INSERT INTO SYSTEM_WIRE (WIRE_CODE, WIRE_DESCRIPTION) VALUES ('W3', 'Three wires'), ('W2', 'Two wires')")
        Execute(db, "INSERT INTO SYSTEM_WIRE_CONNECTION (WIRE_CODE, CONNECTION_NAME) VALUES ('W3', 'L1'), ('W3', 'L2'), ('W3', 'L3'), ('W2', 'L1'), ('W2', 'N')")
        ' The diameters 11.5 and 8.2 feed the route filling and the quantity rows checked later.
        Execute(db, "INSERT INTO SYSTEM_CABLE (CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, WIRE_CODE) VALUES ('C3G25', '3x2.5', 'FG16', 11.5, 'W3'), ('C2X15', '2x1.5', 'FROR', 8.2, 'W2')")
        Execute(db, "INSERT INTO SYSTEM_ROUTE (ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE) VALUES ('TRAY50', 50, 'P')")
        Execute(db, "INSERT INTO HEADING_REFERENCE_DRAWINGS (PROJECT_FRAMEWORK, DRAWING_NUMBER, DRAWING_TITLE, DRAWING_REV) VALUES ('FW1', 'D-001', 'Single line diagram', 'B')")
        For Each t In {"CHAPTER_TABLE_CABLE", "CHAPTER_TABLE_INTERCONNECTION"}
            ' Both chapter tables map board QE1 to chapter 1 and QE2 to chapter 2 for FW1.
            Execute(db, "INSERT INTO " & t & " (PROJECT_FRAMEWORK, CABLE_REFERENCE_BOARD, CHAPTER_NUMBER) VALUES ('FW1', 'QE1', 1), ('FW1', 'QE2', 2)")
        Next
        ' Lengths per cable, in column order initial, final, preliminary, 3D: QE1-W001 2, 1.5, 30,
        ' 21.2; QE1-W002 0, 0, 40, 33.6; QE2-W001 1, 1, 25, 18.
        Execute(db, "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CABLE_NOISE_LEVEL, CABLE_LENGTH_INITIAL, CABLE_LENGTH_FINAL, CABLE_LENGTH_PRELIMINARY, CABLE_LENGTH_3D, REEL_REVISION) VALUES " &
                "('FW1', 'A', 'QE1-W001', 'C3G25', 'QE1', 'QE1', 'X1', 'M101', 'U', 'P', 2, 1.5, 30, 21.2, 'B1'), " &
                "('FW1', 'A', 'QE1-W002', 'C3G25', 'QE1', 'QE1', 'X2', 'M102', 'U', 'P', 0, 0, 40, 33.6, 'B'), " &
                "('FW1', 'A', 'QE2-W001', 'C2X15', 'QE2', 'QE2', 'X9', 'LS201', 'A', 'C', 1, 1, 25, 18, NULL)")
        ' Each entry reads cable|wire|from|to; only QE1-W001 (L1, L2) and QE2-W001 (L1) get
        ' connections, and QE1-W002 gets none.
        For Each c In {"QE1-W001|L1|X1:1|M101:U", "QE1-W001|L2|X1:2|M101:V", "QE2-W001|L1|X9:1|LS201:1"}
            Dim p = c.Split("|"c)
            ' The parameters follow the SQL as name/value pairs.
            Execute(db, "INSERT INTO TABLE_INTERCONNECTION (CABLE_NAME, CONNECTION_REVISION, CONNECTION_FROM, CONNECTION_TO, WIRE_NUMBER) VALUES (@c, 'A', @f, @t, @w)", "@c", p(0), "@w", p(1), "@f", p(2), "@t", p(3))
        Next
        Execute(db, "INSERT INTO TABLE_ROUTE (PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_LENGTH, ROUTE_NOISE_LEVEL) VALUES ('FW1', 'A', 'R010', 'TRAY50', 12.3, 'P'), ('FW1', 'A', 'R020', 'TRAY50', 4.5, 'P')")
        ' QE1-W001 runs through R010 then R020, QE2-W001 through R010 only, and QE1-W002 has no
        ' route.
        Execute(db, "INSERT INTO TABLE_CABLE_INSTALLATION (CABLE_NAME, INSTALLATION_REVISION, ROUTE_NAME, ROUTE_SEQUENCE, PROJECT_FRAMEWORK) VALUES ('QE1-W001', 'A', 'R010', 1, 'FW1'), ('QE1-W001', 'A', 'R020', 2, 'FW1'), ('QE2-W001', 'A', 'R010', 1, 'FW1')")
        ' The templates and notes, copied from the program's folder to Config_Report as CavplusLogin.VerifyCeConfigFolder does
        Dim reports As String = My.MySettings.Default.User_MYDOCUMENT_XMLREPORT_FOLDER
        ' The search is recursive and Copy overwrites, so templates in subfolders land flat in the
        ' report folder and a rerun replaces earlier copies.
        For Each f In Directory.GetFiles(Path.GetDirectoryName(GetType(CavplusE).Assembly.Location), "CEnterprise_Report*.*", SearchOption.AllDirectories)
            File.Copy(f, Path.Combine(reports, Path.GetFileName(f)), True)
        Next
        Return main
    End Function

    ' The form a ribbon button of the main window opened.
    Private Shared Function Opened(Of T As Form)(main As CavplusE, handler As String) As T
        Click(main, handler)
        ' Last picks the newest open form of type T while earlier ones are still open.
        Return Application.OpenForms.OfType(Of T).Last()
    End Function

    Private Shared Function Document(name As String, ext As String) As String
        ' Exports and print databases are named DOC-FW1- plus the document name and extension, FW1
        ' being the framework PrintProject selects.
        Return My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/DOC-FW1-" & name & ext
    End Function

    ' No error box but the one Mono gives when Process.Start opens a written document ("Access denied").
    Private Shared Sub NoErrors()
        ' The check ignores case, so a message containing Error or ERROR counts too.
        Assert.Empty(Messages.Where(Function(m) m.ToLower().Contains("error") AndAlso Not m.StartsWith("Access denied")))
    End Sub

    ' The text of what a preview window's viewer shows, written out as a PDF.
    Private Shared Function PreviewText(preview As Form) As String
        Dim file = Path.GetTempFileName()
        ' The preview must hold exactly one viewer; its source report is rendered to a temporary
        ' PDF whose text is then read back.
        DirectCast(preview.Controls.OfType(Of C1.Win.FlexViewer.C1FlexViewer).Single().DocumentSource, C1.Win.FlexReport.C1FlexReport).RenderToFilter(New C1.Win.C1Document.Export.PdfFilter With {.FileName = file})
        Return PdfText(file)
    End Function

    ' Every cell of the first sheet, read back through the C1XLBook stand-in, one line a row.
    Private Shared Function XlsText(file As String) As String
        Dim book As New C1.C1Excel.C1XLBook()
        book.Load(file)
        Dim sheet = book.Sheets(0)
        Dim lines As New List(Of String)
        For r As Integer = 0 To sheet.Rows.Count - 1
            Dim cells As New List(Of String)
            For c As Integer = 0 To sheet.Columns.Count - 1
                ' Empty cells become empty strings, so every row has the same number of fields
                ' joined by |.
                cells.Add(CStr(If(sheet(r, c).Value, "")))
            Next
            lines.Add(String.Join("|", cells))
        Next
        Return String.Join(vbLf, lines)
    End Function

    ' Previews the document in its window (T) and exports it as PDF and XLS: each shows the text given; no error box came.
    Private Shared Sub PreviewAndExport(Of T As Form)(form As Form, name As String, preview As String, pdf As String, xls As String)
        ' The preview window is checked first, then each export is read back from the file
        ' Document names.
        Click(form, "PrintDocument_Click")
        Assert.Contains(preview, PreviewText(Application.OpenForms.OfType(Of T).Single()))
        Click(form, "ExportDocumentPDF_Click")
        Assert.Contains(pdf, PdfText(Document(name, ".pdf")))
        Click(form, "ExportDocumentXLS_Click")
        Assert.Contains(xls, XlsText(Document(name, ".xls")))
        NoErrors()
    End Sub

    <Fact>
    Public Sub TableOfCable_IsCreatedPreviewedAndExported()
        OnUi(Sub()
                 Dim main = PrintProject()
                 ' Exporting before the print database is filled shows the empty-database message
                 ' and writes no PDF.
                 Dim form = Opened(Of PrintCableDatabase)(main, "PrintTCRibbonButton_Click")
                 Dim printDb = Document("CABLE (Table of Cable)", ".cavdb")
                 Click(form, "ExportDocumentPDF_Click")
                 Assert.StartsWith("Printing Database is Empty", Messages.Last())
                 Assert.False(File.Exists(Document("CABLE (Table of Cable)", ".pdf")))
                 Click(form, "CreateDatabase_Click")
                 ' The totals match the data: QE1-W001 routes 12.3 + 4.5 plus initial 2 and final
                 ' 1.5 give 20.3, shown as 21; QE2-W001 gives 12.3 + 1 + 1 = 14.3, shown as 15;
                 ' the unrouted QE1-W002 takes its preliminary 40 and the Preliminary Length note.
                 Assert.Equal({"1|QE1-W001|C3G25|21|Routing Length|R010|R020", "1|QE1-W002|C3G25|40|Preliminary Length||", "2|QE2-W001|C2X15|15|Routing Length|R010|"}, Rows(printDb, "SELECT CHAPTER_NUMBER, CABLE_NAME, CABLE_CODE, CABLE_LENGTH_TOTAL, CABLE_NOTE, ROUTE_NAME_1, ROUTE_NAME_2 FROM TABLE_CABLE_DOCUMENT ORDER BY ID"))
                 Click(form, "PrintDocument_Click")
                 ' The QR-code print opens a second PrintCable preview beside the first, so two
                 ' are open.
                 Click(form, "PrintQRCode1_Click")
                 Dim previews = Application.OpenForms.OfType(Of PrintCable).ToList()
                 Assert.Equal(2, previews.Count)
                 Assert.Contains("QE1-W001", PreviewText(previews(0)))
                 Click(form, "ExportDocumentPDF_Click")
                 Dim pdf = PdfText(Document("CABLE (Table of Cable)", ".pdf"))
                 Assert.Contains("QE1-W002", pdf)
                 ' The drawing title comes from FW1's heading reference drawings.
                 Assert.Contains("Single line diagram", pdf)
                 Click(form, "ExportDocumentXLS_Click")
                 Dim xls = XlsText(Document("CABLE (Table of Cable)", ".xls"))
                 Assert.Contains("QE2-W001", xls)
                 NoErrors()
             End Sub)
    End Sub

    <Fact>
    Public Sub InterconnectionTable_IsCreatedPreviewedAndExported()
        OnUi(Sub()
                 Dim main = PrintProject()
                 Dim form = Opened(Of PrintInterconnectionDatabase)(main, "PrintTIRibbonButton_Click")
                 Click(form, "CreateDatabase_Click")
                 ' Each cable gets one row for each wire of its wire code, with the cable name
                 ' only on its first row; wires without a connection, such as L3 of QE1-W001 and
                 ' all of QE1-W002, keep blank ends.
                 Assert.Equal({"1|QE1-W001|L1|X1:1|M101:U", "1||L2|X1:2|M101:V", "1||L3||", "1|QE1-W002|L1||", "1||L2||", "1||L3||", "2|QE2-W001|L1|X9:1|LS201:1", "2||N||"}, Rows(Document("INTERCONNECTION (Interconnection Table)", ".cavdb"), "SELECT CHAPTER_NUMBER, CABLE_NAME, CONNECTION_NAME, CONNECTION_FROM, CONNECTION_TO FROM TABLE_INTERCONNECTION_DOCUMENT ORDER BY ID"))
                 PreviewAndExport(Of PrintInterconnection)(form, "INTERCONNECTION (Interconnection Table)", "X9:1", "M101:V", "LS201:1")
             End Sub)
    End Sub

    ' Recreating the filled print database (Yes) refills it from the project, with no box but the question.
    <Fact>
    Public Sub InterconnectionTable_RecreatedTakesTheProjectsRows()
        OnUi(Sub()
                 Dim main = PrintProject()
                 Dim form = Opened(Of PrintInterconnectionDatabase)(main, "PrintTIRibbonButton_Click")
                 Click(form, "CreateDatabase_Click")
                 form.Close()
                 ' The project file path is built from the path and name settings; the connection
                 ' changed here must show up in the rebuilt document.
                 Execute(My.MySettings.Default.CavplusE_PrjDB_Path & "/" & My.MySettings.Default.CavplusE_PrjDB_Name, "UPDATE TABLE_INTERCONNECTION SET CONNECTION_TO = 'M101:W' WHERE CONNECTION_TO = 'M101:V'")
                 Messages.Clear()
                 Answers.Enqueue(DialogResult.Yes)
                 form = Opened(Of PrintInterconnectionDatabase)(main, "PrintTIRibbonButton_Click")
                 ' Reopening the form while the print database exists asks one question, and the
                 ' queued Yes answers it.
                 Assert.StartsWith("The print database exists already.", Messages.Single())
                 Click(form, "CreateDatabase_Click")
                 Assert.Equal({"1|QE1-W001|L1|X1:1|M101:U", "1||L2|X1:2|M101:W", "1||L3||", "1|QE1-W002|L1||", "1||L2||", "1||L3||", "2|QE2-W001|L1|X9:1|LS201:1", "2||N||"}, Rows(Document("INTERCONNECTION (Interconnection Table)", ".cavdb"), "SELECT CHAPTER_NUMBER, CABLE_NAME, CONNECTION_NAME, CONNECTION_FROM, CONNECTION_TO FROM TABLE_INTERCONNECTION_DOCUMENT ORDER BY ID"))
                 ' Creating again adds no message, so the question stays the only box.
                 Assert.Single(Messages)
             End Sub)
    End Sub

    <Fact>
    Public Sub TableOfRoute_IsCreatedPreviewedAndExported()
        OnUi(Sub()
                 Dim main = PrintProject()
                 Dim form = Opened(Of PrintRouteDatabase)(main, "PrintTRORibbonButton_Click")
                 Click(form, "CreateDatabase_Click")
                 ' Filling matches the summed diameters over the route dimension 50: R010 carries
                 ' 11.5 + 8.2 = 19.7, which is 39.4 percent; R020 carries only 11.5, which is 23
                 ' percent. Route name and filling appear on a route's first row only.
                 Assert.Equal({"R010|39.4|QE1-W001", "||QE2-W001", "R020|23|QE1-W001"}, Rows(Document("ROUTE (Table of Route)", ".cavdb"), "SELECT ROUTE_NAME, ROUTE_FILLING, CABLE_NAME FROM TABLE_ROUTE_DOCUMENT ORDER BY ID"))
                 PreviewAndExport(Of PrintRoute)(form, "ROUTE (Table of Route)", "R020", "QE2-W001", "R010")
             End Sub)
    End Sub

    <Fact>
    Public Sub TableOfCableAndInterconnection_IsCreatedPreviewedAndExported()
        OnUi(Sub()
                 Dim main = PrintProject()
                 Dim form = Opened(Of PrintCableInterconnectionDatabase)(main, "PrintTCIRibbonButton_Click")
                 Click(form, "CreateDatabase_Click")
                 ' The wire layout is the same as in the interconnection table, with the cable
                 ' total on each cable's first row: 21 and 15 as in the cable table, but 0 for the
                 ' unrouted QE1-W002.
                 Assert.Equal({"1|QE1-W001|L1|X1:1|M101:U|21", "1||L2|X1:2|M101:V|", "1||L3|||", "1|QE1-W002|L1|||0", "1||L2|||", "1||L3|||", "2|QE2-W001|L1|X9:1|LS201:1|15", "2||N|||"}, Rows(Document("CABLE_INSTALLATION (Table of Cable & Interconnection)", ".cavdb"), "SELECT CHAPTER_NUMBER, CABLE_NAME, CONNECTION_NAME, CONNECTION_FROM, CONNECTION_TO, CABLE_LENGTH_TOTAL FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT ORDER BY ID"))
                 PreviewAndExport(Of PrintCableInterconnection)(form, "CABLE_INSTALLATION (Table of Cable & Interconnection)", "X9:1", "M101:V", "LS201:1")
                 ' Made again with the E3D lengths (21.2, 33.6, 18), which a cable without routes has too.
                 form.Close()
                 Answers.Enqueue(DialogResult.Yes)
                 form = Opened(Of PrintCableInterconnectionDatabase)(main, "PrintTCIRibbonButton_Click")
                 ' The E3D lengths 21.2, 33.6 and 18 come out as 22, 34 and 18, each rounded up.
                 form.CableLengthfromE3D.Checked = True
                 Click(form, "CreateDatabase_Click")
                 ' Rows with an empty cable name are further wires of the cable above and are left
                 ' out.
                 Assert.Equal({"QE1-W001|22", "QE1-W002|34", "QE2-W001|18"}, Rows(Document("CABLE_INSTALLATION (Table of Cable & Interconnection)", ".cavdb"), "SELECT CABLE_NAME, CABLE_LENGTH_TOTAL FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT WHERE CABLE_NAME <> '' ORDER BY ID"))
             End Sub)
    End Sub

    ' Reference Board mode matches the chapters on each cable's reference board.
    <Fact>
    Public Sub TableOfCableAndInterconnection_ReferenceBoardMode_FillsTheDocument()
        OnUi(Sub()
                 Dim main = PrintProject()
                 Dim form = Opened(Of PrintCableInterconnectionDatabase)(main, "PrintTCIRibbonButton_Click")
                 form.IntTYPERadioButton0.Checked = True
                 Click(form, "CreateDatabase_Click")
                 NoErrors()
                 ' Reference board mode gives the same chapter, cable and wire rows as the default
                 ' mode, with no error box.
                 Assert.Equal({"1|QE1-W001|L1", "1||L2", "1||L3", "1|QE1-W002|L1", "1||L2", "1||L3", "2|QE2-W001|L1", "2||N"}, Rows(Document("CABLE_INSTALLATION (Table of Cable & Interconnection)", ".cavdb"), "SELECT CHAPTER_NUMBER, CABLE_NAME, CONNECTION_NAME FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT ORDER BY ID"))
             End Sub)
    End Sub

    <Fact>
    Public Sub CableQuantity_IsTotalledByCode()
        OnUi(Sub()
                 Dim main = PrintProject()
                 Dim form = Opened(Of PrintCableDatabase)(main, "PrintTCRibbonButton_Click")
                 Click(form, "CreateDatabase_Click")
                 Dim folder = My.MySettings.Default.User_MYDOCUMENT_FOLDER
                 ' The queued PDF path also fixes where the CSV goes: it is written beside the PDF
                 ' with the same base name.
                 Files.Enqueue(folder & "/Qt.pdf")
                 Click(form, "ExportQtCode_Click")
                 Pump(1000)
                 Dim csv = File.ReadAllLines(folder & "/Qt.csv")
                 ' The fields read code; type; section; diameter; count; total: C3G25 counts 2
                 ' cables, 21 + 40 = 61 from the document lengths, and C2X15 one cable of 15.
                 Assert.Contains("C3G25;FG16;3x2.5;11.5;2;61;", csv)
                 Assert.Contains("C2X15;FROR;2x1.5;8.2;1;15;", csv)
                 Assert.Contains("C3G25", PdfText(folder & "/Qt.pdf"))
                 ' The document made again with the cables' E3D lengths (21.2 + 33.6 and 18)
                 form.Close()
                 Answers.Enqueue(DialogResult.Yes)
                 form = Opened(Of PrintCableDatabase)(main, "PrintTCRibbonButton_Click")
                 form.CableLengthfromE3D.Checked = True
                 Click(form, "CreateDatabase_Click")
                 Files.Enqueue(folder & "/Qt3D.pdf")
                 Click(form, "ExportQtCodeE3D_Click")
                 Pump(1000)
                 Dim csv3D = File.ReadAllLines(folder & "/Qt3D.csv")
                 ' With E3D lengths the C3G25 total is 21.2 + 33.6 = 54.8, summed without
                 ' rounding, and C2X15 gives 18.
                 Assert.Contains("C3G25;FG16;3x2.5;11.5;2;54.8;", csv3D)
                 Assert.Contains("C2X15;FROR;2x1.5;8.2;1;18;", csv3D)
                 Assert.Contains("C2X15", PdfText(folder & "/Qt3D.pdf"))
                 NoErrors()
             End Sub)
    End Sub

End Class
