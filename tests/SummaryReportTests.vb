Imports System.IO
Imports NPOI.HSSF.UserModel
Imports CavplusENTERPRISE

' Summary Document reports: cable and cabletray quantities (PDF + CSV), cable-length MTO and
' routes filling (.xls), interconnection quantities and planning (CSV).
Public Class SummaryReportTests

    ' A project with two frameworks, cables of two codes (C1 10 mm, C2 20 mm, wire W3 of three connections)
    ' and routes of two types (R-P a 100 mm pipe, R-T a 200 mm tray); FW1 is selected unless told.
    '   FW1: K1 C1 100 m prel. (+2 +3, on RT1 and RT2, noise 3), K2 C1 50 m (RT1, noise 1), K3 C2 40 m (RT2, noise 6)
    '   FW2: K4 C2 70 m (noise 0)
    '   routes FW1: RT1 R-P 12.5 m, RT2 R-T 30 m, RT3 R-P 7.5 m; FW2: RT4 R-T 20 m
    Private Shared Function OpenPlant(main As CavplusE, Optional [select] As Boolean = True) As String
        ' AddFramework writes to the project named in the settings, so FW2 can only be added once
        ' OpenProject has loaded the file. FW2 is added but never selected.
        Dim db = OpenProject(main, [select])
        AddFramework("FW2")
        Execute(db, "INSERT INTO SYSTEM_WIRE (WIRE_CODE) VALUES ('W3')")
        ' Three connections on W3, the only wire used, give every cable code a maximum of 3
        ' possible interconnections in the interconnection report.
        Execute(db, "INSERT INTO SYSTEM_WIRE_CONNECTION (WIRE_CODE, CONNECTION_NAME) VALUES ('W3', '1'), ('W3', '2'), ('W3', 'PE')")
        Execute(db, "INSERT INTO SYSTEM_CABLE (CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, WIRE_CODE, WP_CABLE_TYPE) VALUES ('C1', '3G2.5', 'FG7OR', 10, 'W3', 'POWER'), ('C2', '7G1.5', 'FG7OR', 20, 'W3', 'CONTROL')")
        ' Only K1 has initial and final lengths (2 and 3); the MTO adds them to its route lengths,
        ' while the other cables have NULL there.
        Execute(db, "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_TO_BOARD, CABLE_NOISE_LEVEL, CABLE_LENGTH_INITIAL, CABLE_LENGTH_FINAL, CABLE_LENGTH_PRELIMINARY, WP_CABLE_AREA) VALUES " &
                "('FW1', 'A', 'K1', 'C1', 'B1', 'B1', 'B2', '3', 2, 3, 100, 'AREA1'), ('FW1', 'A', 'K2', 'C1', 'B1', 'B1', 'B3', '1', NULL, NULL, 50, 'AREA1'), " &
                "('FW1', 'A', 'K3', 'C2', 'B2', 'B2', 'B3', '6', NULL, NULL, 40, 'AREA2'), ('FW2', 'A', 'K4', 'C2', 'B4', 'B4', 'B5', '0', NULL, NULL, 70, 'AREA3')")
        Execute(db, "INSERT INTO SYSTEM_ROUTE (ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE, ROUTE_DESCRIPTION_1) VALUES ('R-P', 100, 'P', 'Pipe 100'), ('R-T', 200, 'T', 'Tray 200')")
        ' RT3 carries no cable, which makes it the zero row of the filling report. RT4 belongs to
        ' FW2.
        Execute(db, "INSERT INTO TABLE_ROUTE (PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_LENGTH, ROUTE_NOISE_LEVEL) VALUES " &
                "('FW1', 'A', 'RT1', 'R-P', 12.5, '13'), ('FW1', 'A', 'RT2', 'R-T', 30, '36'), ('FW1', 'A', 'RT3', 'R-P', 7.5, '1'), ('FW2', 'A', 'RT4', 'R-T', 20, '0')")
        Execute(db, "INSERT INTO TABLE_CABLE_INSTALLATION (CABLE_NAME, INSTALLATION_REVISION, ROUTE_NAME, ROUTE_SEQUENCE, PROJECT_FRAMEWORK) VALUES " &
                "('K1', 'A', 'RT1', 1, 'FW1'), ('K1', 'A', 'RT2', 2, 'FW1'), ('K2', 'A', 'RT1', 1, 'FW1'), ('K3', 'A', 'RT2', 1, 'FW1')")
        Return db
    End Function

    ' The first sheet of an .xls read back through NPOI, one "a|b|c" string a row.
    Private Shared Function XlsRows(file As String) As List(Of String)
        Using s As New FileStream(file, FileMode.Open, FileAccess.Read)
            ' HSSFWorkbook reads the binary .xls format these reports are saved in.
            Dim sheet = New HSSFWorkbook(s).GetSheetAt(0)
            Dim rows As New List(Of String)
            For r As Integer = 0 To sheet.LastRowNum
                rows.Add(String.Join("|", sheet.GetRow(r).Cells.Select(Function(c) c.ToString())))
            Next
            Return rows
        End Using
    End Function

    <Fact>
    Public Sub CableQuantity_GlobalAndFramework_PdfAndCsvByCode()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 ' No framework is selected yet, so the first click below only shows a message and
                 ' saves nothing.
                 OpenPlant(main, select:=False)
                 Click(main, "SumCableCodeProject_Click")
                 Assert.Equal({"Select Project Framework for continue ... | Cavplus Enterprise info ..."}, Messages)
                 SelectFramework(main, "FW1")
                 Dim folder = My.MySettings.Default.User_MYDOCUMENT_FOLDER
                 ' Each save dialog takes the next queued path, so the queue order must follow the
                 ' click order.
                 Files.Enqueue(folder & "/global.pdf")
                 Click(main, "SumCableCodeProject_Click")
                 Files.Enqueue(folder & "/fw.pdf")
                 Click(main, "SumCableCodeFramework_Click")
                 Dim pdf = PdfText(folder & "/global.pdf")
                 Assert.Contains("SUMMARY LIST OF CABLE QUANTITY PRELIMINARY - Project: PLANT.CAVDB", pdf)
                 ' Global counts take every framework. C1 is K1 + K2, 100 + 50 = 150 m
                 ' preliminary; C2 is K3 + K4 of FW2, 40 + 70 = 110 m.
                 Assert.Matches("C1 +FG7OR +3G2\.5 +10 +2 +150\s", pdf)
                 Assert.Matches("C2 +FG7OR +7G1\.5 +20 +2 +110\s", pdf)
                 ' The CSV is written next to the PDF under the same name. Skip(3) passes over its
                 ' header lines, and each data line ends with a separator.
                 Assert.Equal({"C1;FG7OR;3G2.5;10;2;150;", "C2;FG7OR;7G1.5;20;2;110;"}, File.ReadAllLines(folder & "/global.csv").Skip(3))
                 pdf = PdfText(folder & "/fw.pdf")
                 Assert.Contains("Project: PLANT.CAVDB - Framework: FW1", pdf)
                 Assert.Matches("C1 +FG7OR +3G2\.5 +10 +2 +150\s", pdf)
                 ' Limited to FW1, C2 keeps only K3: one cable, 40 m.
                 Assert.Matches("C2 +FG7OR +7G1\.5 +20 +1 +40\s", pdf)
                 Assert.Equal({"C1;FG7OR;3G2.5;10;2;150;", "C2;FG7OR;7G1.5;20;1;40;"}, File.ReadAllLines(folder & "/fw.csv").Skip(3))
             End Sub)
    End Sub

    <Fact>
    Public Sub CabletrayQuantity_PdfAndCsvByTrayCode()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 OpenPlant(main)
                 Dim folder = My.MySettings.Default.User_MYDOCUMENT_FOLDER
                 Files.Enqueue(folder & "/tray.pdf")
                 Click(main, "SumCableTrayRibbonButton_Click")
                 Dim pdf = PdfText(folder & "/tray.pdf")
                 Assert.Contains("SUMMARY LIST OF CABLETRAY QUANTITY", pdf)
                 ' Route lengths are summed by code over all frameworks even though FW1 is
                 ' selected. R-P is RT1 + RT3 = 12.5 + 7.5 = 20; R-T is RT2 + RT4 = 30 + 20 = 50.
                 Assert.Matches("R-P +Pipe 100 +100 +20\s", pdf)
                 Assert.Matches("R-T +Tray 200 +200 +50\s", pdf)
                 Assert.Equal({"R-P;Pipe 100;;;100;20;", "R-T;Tray 200;;;200;50;"}, File.ReadAllLines(folder & "/tray.csv").Skip(3))
             End Sub)
    End Sub

    <Fact>
    Public Sub CablesLengthMto_WritesJobMacroAndOfferXls()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 OpenPlant(main)
                 ' No file is queued. The three workbooks asserted below are read from fixed names
                 ' in the user folder, built from the project and the framework.
                 Click(main, "XLSReportMTOButton_Click")
                 Dim name = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/Plant - Framework [FW1] ("
                 ' K1: routes 12.5 + 30, +2 +3 = 47.5 -> 48; K2: 12.5 -> 12 (CInt rounds half to even); K3: 30
                 Assert.Equal({"Cable|Revision|Cable Code|Section|Noise Level|Preliminary Length (m)|Length (m)|MTO (m)",
                               "K2|A|C1|3G2.5|1|50|12|12", "K1|A|C1|3G2.5|3|100|48|48", "K3|A|C2|7G1.5|6|40|30|30"}, XlsRows(name & "JOB Report).xls"))
                 ' K1 and K2 share code, type and section yet fall in different rows, so the
                 ' grouping does not follow the cable code; the three cables differ in noise level
                 ' (3, 1, 6). The total is 48 + 12 + 30 = 90.
                 Assert.Equal({"From Table of Cables|MTO (m)", "MV Power Cables|30", "LV Power Cables|48", "Control Cables|12", "Network Cables|0", "Total|90"}, XlsRows(name & "MACRO Report).xls"))
                 Dim offer = XlsRows(name & "OFFER Report).xls")
                 ' offer(1) and offer(2) are the second and third sheet rows: MTO metres and cable
                 ' counts over the same columns, with one cable in each non-zero column.
                 Assert.Equal("MTO (m)|0|12|0|48|0|0|30|0|0", offer(1))
                 Assert.Equal("Nr. of cables|0|1|0|1|0|0|1|0|0", offer(2))
             End Sub)
    End Sub

    <Fact>
    Public Sub RoutesFilling_WritesOneRowPerRouteOfTheFramework()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 OpenPlant(main)
                 ' Only FW1 routes are written. RT4 of FW2 is absent, and RT3, with no cables,
                 ' gets 0.
                 Click(main, "XLSReportROUTEFillingButton_Click")
                 ' RT1 pipe: (10 + 10) / 100 = 20 %; RT2 tray: (78.5 + 314) * 1.2739 / ((200 * 0.75)^2 * 3.14 / 4) = 2.83 %
                 Assert.Equal({"Framework|Revision|Route Name|Route Code|Route Total Length|Route Noise Level|Route Dimension|Route Type|Route Filling %",
                               "FW1|A|RT1|R-P|12.5|13|100|P|20", "FW1|A|RT2|R-T|30|36|200|T|2.83", "FW1|A|RT3|R-P|7.5|1|100|P|0"},
                              XlsRows(My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/Plant - Framework [FW1] (Routes Filling).xls"))
             End Sub)
    End Sub

    <Fact>
    Public Sub QuantityInterconnection_CountsUsedEnds_AndNullsEmptyOnes()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenPlant(main)
                 ' Empty strings stand for unused ends. K1 uses two FROM ends and one TO end, K2
                 ' only a TO end, and K3 one of each.
                 Execute(db, "INSERT INTO TABLE_INTERCONNECTION (CABLE_NAME, CONNECTION_REVISION, CONNECTION_FROM, CONNECTION_TO) VALUES ('K1', 'A', '1', '1'), ('K1', 'A', '2', ''), ('K2', 'A', '', 'PE'), ('K3', 'A', 'X1', 'Y1')")
                 Dim file As String = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/ic.csv"
                 Files.Enqueue(file)
                 Click(main, "CSVReportQTInterconnectionButton_Click")
                 ' Messages.Single fails unless exactly one box was shown.
                 Assert.Equal("Report interconnection successfully saved ... | Cavplus Enterprise info ...", Messages.Single())
                 ' Rows are grouped by code and noise level over all frameworks. C1 noise 1 is K2
                 ' (0 from, 1 to); C1 noise 3 is K1 (2, 1); C2 noise 0 is K4 of FW2, with no
                 ' interconnections (0, 0); C2 noise 6 is K3 (1, 1).
                 Assert.Equal({"Cable code;Noise Level;Section;Max. number Of possible interconnections;Total interconnection FROM board;Total interconnection To board",
                               "C1;1;3G2.5;3;0;1", "C1;3;3G2.5;3;2;1", "C2;0;7G1.5;3;0;0", "C2;6;7G1.5;3;1;1"}, IO.File.ReadAllLines(file))
                 ' The report also rewrites empty ends as NULL in the project, so the two rows
                 ' that held '' count here. COUNT(*) comes back as a 64-bit integer, hence 2L.
                 Assert.Equal(2L, Query(db, "SELECT COUNT(*) FROM TABLE_INTERCONNECTION WHERE CONNECTION_FROM IS NULL OR CONNECTION_TO IS NULL").Rows(0)(0))
             End Sub)
    End Sub

    <Fact>
    Public Sub Planning_ListsTheCablesOfEveryFramework()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 OpenPlant(main)
                 Dim file As String = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/plan.csv"
                 Files.Enqueue(file)
                 ' The queued file answers the save dialog this handler opens.
                 Click(main, "CSVReportPLANNINGButton_Click")
                 Assert.Equal("Report planning successfully saved ... | Cavplus Enterprise info ...", Messages.Single())
                 Dim lines = IO.File.ReadAllLines(file)
                 Assert.StartsWith("WP Macro Area;WP Cable Area;Cable Rev.;Cable Name;Cable Code;", lines(0))
                 ' Cables of both frameworks are listed even though FW1 is selected. PRODUCTION is
                 ' the macro area that AddFramework writes.
                 Assert.Equal({"PRODUCTION;AREA1;A;K1;C1;3G2.5;FG7OR;POWER;;;;B1;B2;3;;", "PRODUCTION;AREA1;A;K2;C1;3G2.5;FG7OR;POWER;;;;B1;B3;1;;",
                               "PRODUCTION;AREA2;A;K3;C2;7G1.5;FG7OR;CONTROL;;;;B2;B3;6;;", "PRODUCTION;AREA3;A;K4;C2;7G1.5;FG7OR;CONTROL;;;;B4;B5;0;;"}, lines.Skip(1))
             End Sub)
    End Sub

End Class
