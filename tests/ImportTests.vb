Imports System.IO
Imports CavplusENTERPRISE
Imports NPOI.XSSF.UserModel

' Import jobs: Eplan cable list, Cavplus EVO XML.
Public Class ImportTests

    ' An Eplan cable list: three header lines, then one row per cable in the 19 columns the form reads
    ' (0 name, 1 code, 5-8 from/to, 9-11 lengths, 14 sheet, 15 ref board, 16 revision, 18 framework).
    Private Shared Sub WriteEplanBook(file As String, sheets As Dictionary(Of String, String()()))
        ' Each dictionary entry becomes one sheet named by its key; row 0 holds a title, row 1 the
        ' column captions, row 2 is left blank, and cable rows start at row 3.
        Dim wb As New XSSFWorkbook()
        For Each s In sheets
            Dim sh = wb.CreateSheet(s.Key)
            sh.CreateRow(0).CreateCell(0).SetCellValue("Eplan cable list")
            Dim titles = sh.CreateRow(1)
            For c As Integer = 0 To 18
                titles.CreateCell(c).SetCellValue("Col " & c)
            Next
            For r As Integer = 0 To s.Value.Length - 1
                Dim row = sh.CreateRow(r + 3)
                For c As Integer = 0 To 18
                    ' Short rows are padded with empty cells up to column 18, so every data row
                    ' has all 19 cells.
                    Dim v As String = If(c < s.Value(r).Length, s.Value(r)(c), "")
                    ' Numeric text is written as a number cell, so 10, 12.5, 11 and 7 in the
                    ' template row become numbers; IsNumeric is False for an empty string, so
                    ' blanks stay text.
                    If IsNumeric(v) Then row.CreateCell(c).SetCellValue(CDbl(v)) Else row.CreateCell(c).SetCellValue(v)
                Next
            Next
        Next
        ' FileMode.Create replaces a workbook left over from an earlier run.
        Using fs As New FileStream(file, FileMode.Create)
            wb.Write(fs)
        End Using
    End Sub

    ' Picks a sheet's tab and clicks a cell of its grid, as the user does before Analyze/Import.
    Private Shared Function PickSheet(eplan As EplanCable, index As Integer) As C1.Win.C1FlexGrid.C1FlexGrid
        ' The tab is switched first so the grid taken is the one on that page, read as the page's
        ' first control.
        eplan._tab.SelectedIndex = index
        Dim flex = DirectCast(eplan._tab.TabPages(index).Controls(0), C1.Win.C1FlexGrid.C1FlexGrid)
        eplan.ActiveControl = flex
        ' The cast only succeeds if this grid type derives from DataGridView, and otherwise throws
        ' InvalidCastException; row 3, column 0 is made current.
        flex.CurrentCell = DirectCast(flex, DataGridView).Rows(3).Cells(0)
        ' OnMouseClick is protected, so reflection is used to raise the left-button click at point
        ' 5,5 that the form reacts to.
        GetType(Control).GetMethod("OnMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(flex, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
        Return flex
    End Function

    <Fact>
    Public Sub EplanCable_LoadAnalyzeImport_MarksFaultsAndAddsTheGoodCables()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 ' W1 is put in the project first so that the sheet's W1 is a duplicate.
                 Execute(db, "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_REFERENCE_BOARD) VALUES ('FW1', 'A', 'W1', 'CE.Sys.Cable', 'Q1')")
                 Dim book As String = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/Eplan.xlsx"
                 ' The template row is valid: code, from/to boards and terminals, lengths 10, 12.5
                 ' and 11, sheet 7, reference board Q5, revision B and framework FW1, at the
                 ' columns listed above WriteEplanBook.
                 Dim ok As String() = {"", "CE.Sys.Cable", "", "", "P", "Q5", "X1", "M1", "U1", "10", "12.5", "11", "", "", "7", "Q5", "B", "", "FW1"}
                 ' row copies the template and swaps in only the name (column 0), the code (column
                 ' 1) and the framework (column 18).
                 Dim row = Function(name As String, code As String, fw As String) ok.Select(Function(v, i) If(i = 0, name, If(i = 1, code, If(i = 18, fw, v)))).ToArray()
                 ' Cables holds the faulty rows W1 to W3 plus W4 and W5, with W5 having no
                 ' framework; Spares holds one good row, W6.
                 WriteEplanBook(book, New Dictionary(Of String, String()()) From {
                     {"Cables", {row("W1", "CE.Sys.Cable", "FW1"), row("W2", "NO-SUCH-CODE", "FW1"), row("W3", "CE.Sys.Cable", "FW9"),
                                 row("W4", "CE.Sys.Cable", "FW1"), row("W5", "CE.Sys.Cable", "")}},
                     {"Spares", {row("W6", "CE.Sys.Cable", "FW1")}}})

                 Click(main, "EplanCablesButton_Click")
                 Dim eplan As EplanCable = My.MyProject.Forms.EplanCable
                 Files.Enqueue(book)
                 eplan.LoadExcelButton.PerformClick()
                 Pump(1000)
                 ' One tab is built per worksheet, in workbook order.
                 Assert.Equal({"Cables", "Spares"}, eplan._tab.TabPages.Cast(Of TabPage).Select(Function(p) p.Text))

                 ' Cables: W1 is already in the project, W2 has an unknown code, W3 an unknown framework.
                 Dim cables = PickSheet(eplan, 0)
                 eplan.AnalyzeDataButton.PerformClick()
                 ' These are the style names of the cells the analysis marked; a null name means
                 ' the cell was left unmarked.
                 Dim colour = Function(r As Integer, c As Integer) cables.GetCellRange(r, c).Style?.Name
                 ' In these asserts grid rows and columns sit one past the sheet's: W1 at sheet
                 ' row 3 is grid row 4, and columns 1, 2 and 19 hold the name, code and framework,
                 ' so W1's name is red, W2's code blue and W3's framework green.
                 Assert.Equal("Red", colour(4, 1))
                 Assert.Equal("Blue", colour(5, 2))
                 Assert.Equal("Green", colour(6, 19))
                 ' W4 and W5 are unmarked, so an empty framework is not a fault; W5 later imports
                 ' under FW1.
                 Assert.Null(colour(7, 1)) : Assert.Null(colour(7, 2)) : Assert.Null(colour(8, 19))
                 ' A sheet with faults keeps Import disabled.
                 Assert.False(eplan.ImportDataButton.Enabled)

                 ' Spares passes the analysis, which lets Import run; each sheet imports only its good rows.
                 PickSheet(eplan, 1)
                 eplan.AnalyzeDataButton.PerformClick()
                 Assert.True(eplan.ImportDataButton.Enabled)
                 eplan.ImportDataButton.PerformClick()
                 ' Once the Spares analysis has enabled Import, Import on Cables adds only W4 and
                 ' W5 and leaves out the marked rows.
                 PickSheet(eplan, 0)
                 eplan.ImportDataButton.PerformClick()

                 Dim t = Query(db, "SELECT CABLE_NAME, PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_FROM_BOARD, CABLE_LENGTH_FINAL, CABLE_ELET_DIAG_PAGE FROM TABLE_CABLE ORDER BY CABLE_NAME")
                 ' Ordered by name, the table holds W1 (the seeded row), W4, W5 and W6, so Rows(1)
                 ' is W4 and Rows(2) is W5.
                 Assert.Equal({"W1", "W4", "W5", "W6"}, t.Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
                 Assert.Equal("FW1", t.Rows(2)("PROJECT_FRAMEWORK"))
                 ' W4's fields trace back to the template: revision B from column 16, from board
                 ' Q5 from column 5, final length 12.5 from column 10, and the page text built
                 ' from sheet 7 in column 14 and reference board Q5 in column 15.
                 Assert.Equal("B", t.Rows(1)("CABLE_REVISION"))
                 Assert.Equal("Q5", t.Rows(1)("CABLE_FROM_BOARD"))
                 Assert.Equal(12.5, CDbl(t.Rows(1)("CABLE_LENGTH_FINAL")))
                 Assert.Equal("Sh.n.7 - Ref.Board.: Q5", t.Rows(1)("CABLE_ELET_DIAG_PAGE"))
             End Sub)
    End Sub

    ' A Cavplus EVO XML as the converter writes it: root CavplusEVO, one element per table, one RECORD per row.
    Private Shared Sub WriteCevoXml(file As String)
        ' h holds one heading record's attributes, reused for the cable, interconnection and route
        ' heading tables.
        Dim h As String = "REVISIONE='0' DESCRIZIONE='First issue' DATA='2024-03-01' TECNICO='MR' RIFERIMENTO_DATA='' RIFERIMENTO_DISEGNO='LB' RIFERIMENTO_CHECK='GP' " &
                          "CLIENTE_1='Steel Works' CLIENTE_2='' CODICE_CLIENTE='C-1' CODICE_DISEGNO='D-1' CODICE_EQUAL='' OBTEINED_FROM='' SUBSTITUITE_FOR='' " &
                          "REPLACED_BY='' REVISIONE_CORRENTE='0' NUMERO_PAGINA1='3' TITOLO_1='Mill' TITOLO_2='' TITOLO_3='' REPLACES='' SCALE_DOC='' FORMAT='A4' SHEETS='2'"
        ' cavo builds one cable record, in which only the name, cable code and wire code vary.
        Dim cavo = Function(name As String, code As String, wire As String) "<RECORD REVISIONE_CAVO='0' CAVO='" & name & "' CODICE_CAVO='" & code & "' QUADRO_RIFERIMENTO='Q1' DA_QUADRO='Q1' DA_MORSETTIERA='X1' A_QUADRO='M1' A_MORSETTIERA='U' LIVELLO_CAVO='P' LUNGHEZZA_INIZIALE='10' LUNGHEZZA_FINALE='12.5' LUNGHEZZA_TOTALE='14' REVISIONE_BOBINA='' BOBINA='' CHECK_CAVO='' NOTE_CAVO='' WP_AREA_IMPIANTO='A1' CODICE_FILO='" & wire & "'/>"
        ' The XML is written with single quotes that become double quotes at the end, so no value
        ' may contain an apostrophe; the wire list repeats F3G1.5, and RIEMPIMENTI lays K1 on R1
        ' then R2 and K2 on R2.
        IO.File.WriteAllText(file, ("<?xml version='1.0' encoding='utf-8'?><CavplusEVO Application='CevoXML' Project='PLANT'>" &
            "<ANAGRAFICA_FILI_1><RECORD CODICE_FILO='F3G1.5' DESCRIZIONE='3 x 1.5'/><RECORD CODICE_FILO='F5G2.5' DESCRIZIONE='5 x 2.5'/><RECORD CODICE_FILO='F3G1.5' DESCRIZIONE='3 x 1.5'/></ANAGRAFICA_FILI_1>" &
            "<ANAGRAFICA_FILI_2><RECORD CODICE_FILO='F3G1.5' DESCRIZIONE='3 x 1.5' FILO='1'/><RECORD CODICE_FILO='F3G1.5' DESCRIZIONE='3 x 1.5' FILO='2'/><RECORD CODICE_FILO='F5G2.5' DESCRIZIONE='5 x 2.5' FILO='1'/></ANAGRAFICA_FILI_2>" &
            "<ANAGRAFICA_CAVI><RECORD CODICE_CAVO='C3G1.5' SEZIONE_CAVO='1.5' TIPO_CAVO='FG7' DIAMETRO_CAVO='9.5' DESCRIZIONE_CAVO1='Power' DESCRIZIONE_CAVO2='' DESCRIZIONE_CAVO3='' CODICE_FILO='F3G1.5' GRUPPO_CAVO='P' GRUPPO_PREFERITO=''/>" &
            "<RECORD CODICE_CAVO='C5G2.5' SEZIONE_CAVO='2.5' TIPO_CAVO='FG7' DIAMETRO_CAVO='12' DESCRIZIONE_CAVO1='Power' DESCRIZIONE_CAVO2='' DESCRIZIONE_CAVO3='' CODICE_FILO='F5G2.5' GRUPPO_CAVO='P' GRUPPO_PREFERITO=''/></ANAGRAFICA_CAVI>" &
            "<ANAGRAFICA_PERCORSI><RECORD CODICE_PERCORSO='T100' DIMENSIONE_PERCORSO='100' TIPO_PERCORSO='T' DESCRIZIONE_PERCORSO1='Tray' DESCRIZIONE_PERCORSO2='' DESCRIZIONE_PERCORSO3='' GRUPPO_PERCORSO='' GRUPPO_PREFERITO=''/>" &
            "<RECORD CODICE_PERCORSO='T200' DIMENSIONE_PERCORSO='200' TIPO_PERCORSO='T' DESCRIZIONE_PERCORSO1='Tray' DESCRIZIONE_PERCORSO2='' DESCRIZIONE_PERCORSO3='' GRUPPO_PERCORSO='' GRUPPO_PREFERITO=''/></ANAGRAFICA_PERCORSI>" &
            "<CARTIGLIO_TABELLA_CAVI><RECORD " & h & "/></CARTIGLIO_TABELLA_CAVI><CARTIGLIO_TABELLA_INTERCONNESSIONI><RECORD " & h & "/></CARTIGLIO_TABELLA_INTERCONNESSIONI>" &
            "<CARTIGLIO_TABELLA_PASSERELLE><RECORD " & h & "/></CARTIGLIO_TABELLA_PASSERELLE>" &
            "<REFERENCE_DRAWINGS><RECORD DRAWING_NUMBER='E-01' DRAWING_TITLE='Single line' DRAWING_NOTE='' DRAWING_REV='0'/><RECORD DRAWING_NUMBER='E-02' DRAWING_TITLE='Layout' DRAWING_NOTE='' DRAWING_REV='1'/></REFERENCE_DRAWINGS>" &
            "<CAPITOLI_TABELLA_CAVI><RECORD QUADRO='Q1' CAPITOLO='1'/><RECORD QUADRO='Q2' CAPITOLO='2'/></CAPITOLI_TABELLA_CAVI>" &
            "<CAPITOLI_TABELLA_INTERCONNESSIONI><RECORD QUADRO='Q1' CAPITOLO='1'/></CAPITOLI_TABELLA_INTERCONNESSIONI>" &
            "<TABELLA_CAVI>" & cavo("K1", "C3G1.5", "F3G1.5") & cavo("K2", "C5G2.5", "F5G2.5") & "</TABELLA_CAVI>" &
            "<TABELLA_INTERCONNESSIONI><RECORD CAVO='K1' REVISIONE_CONNESSIONE='0' PARTENZA_CONNESSIONE='X1:1' ARRIVO_CONNESSIONE='U1' NOTE_CONNESSIONE='' MEMO_CONNESSIONE=''/>" &
            "<RECORD CAVO='K1' REVISIONE_CONNESSIONE='0' PARTENZA_CONNESSIONE='X1:2' ARRIVO_CONNESSIONE='V1' NOTE_CONNESSIONE='' MEMO_CONNESSIONE=''/>" &
            "<RECORD CAVO='K2' REVISIONE_CONNESSIONE='0' PARTENZA_CONNESSIONE='X2:1' ARRIVO_CONNESSIONE='W1' NOTE_CONNESSIONE='' MEMO_CONNESSIONE=''/></TABELLA_INTERCONNESSIONI>" &
            "<TABELLA_PERCORSI><RECORD REVISIONE_PERCORSO='0' PERCORSO='R1' CODICE_PERCORSO='T100' LUNGHEZZA_PERCORSO='20' LIVELLO_PERCORSO='P'/>" &
            "<RECORD REVISIONE_PERCORSO='0' PERCORSO='R2' CODICE_PERCORSO='T200' LUNGHEZZA_PERCORSO='30' LIVELLO_PERCORSO='P'/></TABELLA_PERCORSI>" &
            "<TABELLA_RIEMPIMENTI><RECORD CAVO='K1' REVISIONE_RIEMPIMENTO='0' PERCORSO='R1'/><RECORD CAVO='K1' REVISIONE_RIEMPIMENTO='0' PERCORSO='R2'/><RECORD CAVO='K2' REVISIONE_RIEMPIMENTO='0' PERCORSO='R2'/></TABELLA_RIEMPIMENTI>" &
            "</CavplusEVO>").Replace("'", """"))
    End Sub

    <Fact>
    Public Sub CevoXml_EveryImportFillsItsTable_DeletesEmptyThem_LogsAreWritten()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 ' A new project is made, and FW1 is added without headings and selected before
                 ' anything is imported.
                 Dim db = NewProject(main)
                 AddFramework("FW1", withHeadings:=False)
                 SelectFramework(main, "FW1")
                 Dim xml As String = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/Plant.xml"
                 WriteCevoXml(xml)
                 Click(main, "ImportCevoXMLButton_Click")
                 Dim form As CavplusImportCEVOXML = My.MyProject.Forms.CavplusImportCEVOXML
                 ' The queued path is given to the file button; after the load the check list
                 ' holds 14 entries, as many as the import buttons clicked below.
                 Files.Enqueue(xml)
                 form.FileButton.PerformClick()
                 Pump(1000)
                 Assert.Equal(14, form.C1CheckList1.Items.Count)
                 For Each b In {form.ImportSYSTEMWIRECodeButton, form.ImportSYSTEMWIRECodeConnectionButton, form.ImportSYSTEMCABLECodeButton, form.ImportSYSTEMROUTECodeButton,
                                form.ImportHEADINGTableofCableButton, form.ImportHEADINGTableofInterconnectionButton, form.ImportHEADINGTableofRouteButton, form.ImportREFERENCEDRAWINGSButton,
                                form.ImportCHAPTERTableofCableButton, form.ImportCHAPTERTableofInterconnectionButton, form.ImportTABLEOFCABLEButton, form.ImportCONNECTIONButton,
                                form.ImportROUTEButton, form.ImportCABLEINSTALLATIONButton}
                     ' The buttons run in list order, the catalogs and headings before the project
                     ' cables, connections, routes and installations, each followed by a pump.
                     b.PerformClick()
                     Pump(200)
                 Next
                 Dim count = Function(table As String) CInt(Query(db, "SELECT COUNT(*) FROM " & table).Rows(0)(0))
                 Dim expected As New Dictionary(Of String, Integer) From {
                     {"SYSTEM_WIRE", 3}, {"SYSTEM_CABLE", 3}, {"SYSTEM_ROUTE", 3}, {"HEADING_TABLE_CABLE", 1}, {"HEADING_TABLE_INTERCONNECTION", 1}, {"HEADING_TABLE_ROUTE", 1},
                     {"HEADING_TABLE_CABLE_INSTALLATION", 1}, {"HEADING_REFERENCE_DRAWINGS", 2}, {"CHAPTER_TABLE_CABLE", 2}, {"CHAPTER_TABLE_INTERCONNECTION", 1},
                     {"SYSTEM_WIRE_CONNECTION", 3}, {"TABLE_CABLE", 2}, {"TABLE_INTERCONNECTION", 3}, {"TABLE_ROUTE", 2}}
                 ' When a count differs, the message argument names the table and its actual
                 ' count.
                 For Each e In expected
                     Assert.True(e.Value = count(e.Key), e.Key & ": " & count(e.Key))
                 Next
                 ' ROUTE_SEQUENCE numbers each cable's routes in XML order: K1 gets R1 as 1 and R2
                 ' as 2, and K2 has only R2 as 1.
                 Assert.Equal({"K1|R1|1", "K1|R2|2", "K2|R2|1"}, Rows(db, "SELECT CABLE_NAME, ROUTE_NAME, ROUTE_SEQUENCE FROM TABLE_CABLE_INSTALLATION ORDER BY ID"))
                 Dim folder As String = Path.GetDirectoryName(xml)
                 ' Each import writes its own log beside the XML, named after the XML file with
                 ' the table in brackets, so 14 imports give 14 logs.
                 Assert.Equal(14, Directory.GetFiles(folder, "Plant - XML LogFILE import [*].txt").Length)
                 ' The repeated F3G1.5 record in the wire list is logged as a data error.
                 Assert.Contains(">>>>> DATA ERROR <<<<<" & Environment.NewLine & "Wire Code: F3G1.5", File.ReadAllText(folder & "/Plant - XML LogFILE import [SYSTEM_WIRE].txt"))
                 Assert.Contains("Route Name: R2", File.ReadAllText(folder & "/Plant - XML LogFILE import [TABLE_ROUTE].txt"))

                 ' Mono 6.8 opens no document through the shell (Process.Start: "Access denied"), and this
                 ' handler has no Try; the report is written before that last step.
                 Assert.Throws(Of ComponentModel.Win32Exception)(Sub() form.ReportClipboardButton.PerformClick())
                 ' The report names ANAGRAFICA_FILI_1, the element whose duplicate was logged.
                 Assert.Contains("DATA ERROR ANAGRAFICA_FILI_1", File.ReadAllText(folder & "/Plant - XML LogFILE ERROR.txt"))

                 ' The delete buttons empty the installation, route and interconnection tables in
                 ' that order, and each count then drops to 0.
                 form.DeleteTABLECABLEINSTALLATIONButton.PerformClick()
                 form.DelteTABLEROUTEButton.PerformClick()
                 form.DeleteTABLEINTERCONNECTIONButton.PerformClick()
                 For Each table In {"TABLE_CABLE_INSTALLATION", "TABLE_ROUTE", "TABLE_INTERCONNECTION"}
                     Assert.Equal(0, count(table))
                 Next
             End Sub)
    End Sub

End Class
