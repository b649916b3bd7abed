Imports System.IO
Imports C1.Win.C1TrueDBGrid
Imports CavplusENTERPRISE

' System catalog jobs: wire codes and their connections, cable codes, route codes, and
' the CSV import (CavplusImport) their Import buttons open.
Public Class SystemCatalogTests

    ' Adds a row with the fields typed (the first names it) and leaves it, clicks it again, types the changes and
    ' leaves it again: each leaving saves the row.
    Private Shared Sub AddThenEdit(form As Form, grid As C1TrueDBGrid, added As String(), ParamArray changes As String())
        Click(form, "AddNewButton_Click")
        TypeCells(grid, added)
        ' Moving to row 0 leaves the typed row, and Pump lets the grid's events run so the row is
        ' saved before the next step.
        grid.Row = 0
        Pump()
        ' The row is found again by its first field and value, then clicked so the form's
        ' MouseClick handler runs as it does for a user.
        ClickRow(form, grid, RowOf(grid, added(0), added(1)))
        TypeCells(grid, changes)
        grid.Row = 0
        Pump()
    End Sub

    ' Writes a CSV file in the user folder and runs it through a form's Import button and the
    ' import window's Import button. Returns the import window.
    Private Shared Function Import(form As Form, handler As String, name As String, ParamArray lines As String()) As CavplusImport
        Dim file As String = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/" & name
        ' The file is written before any button is clicked, because the import window reads it
        ' when its own Import button runs.
        IO.File.WriteAllLines(file, lines)
        Files.Enqueue(file)
        Click(form, handler)
        ' Earlier import windows stay open until OnUi disposes every form at the end, so Last()
        ' picks the one just opened.
        Dim window = Application.OpenForms.OfType(Of CavplusImport)().Last()
        Click(window, "ImportButton_Click")
        Return window
    End Function

    <Fact>
    Public Sub Wire_GridEdits_WriteCodesAndTheirConnections()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 Click(main, "SystemWireButton_Click")
                 Dim sw As SystemWire = My.MyProject.Forms.SystemWire
                 ' The first grid holds wire codes; the second holds the connections of the wire
                 ' chosen in the first.
                 Dim grid = sw.C1TrueDBGrid1, linked = sw.C1TrueDBGrid2
                 AddThenEdit(sw, grid, {"WIRE_CODE", "W2X", "WIRE_DESCRIPTION", "two wires"}, "WIRE_DESCRIPTION", "two wires, shielded")
                 ' Choosing W2X makes the linked rows added next belong to it.
                 ClickRow(sw, grid, RowOf(grid, "WIRE_CODE", "W2X"))
                 Click(sw, "AddNewLinkedButton_Click")
                 TypeCells(linked, "CONNECTION_NAME", "1")
                 ' Nothing is typed into the second linked row. The asserts expect only two
                 ' connections, so that blank row is not kept.
                 Click(sw, "AddNewLinkedButton_Click")
                 Click(sw, "AddNewLinkedButton_Click")
                 TypeCells(linked, "CONNECTION_NAME", "2")
                 linked.Row = 0
                 Pump()
                 ' Row 0 is set again after Pump so the rename goes into the first connection.
                 ' Moving to row 1 then saves it as a change to that row, not as a new one.
                 linked.Row = 0
                 TypeCells(linked, "CONNECTION_NAME", "1A")
                 linked.Row = 1
                 Pump()
                 ' Only messages containing lowercase "error" are counted, since String.Contains
                 ' is case-sensitive.
                 Assert.Empty(Messages.Where(Function(m) m.Contains("error")))
                 ' The default wire has a NULL description, which the join renders as an empty
                 ' field.
                 Assert.Equal({"CE.Sys.Wire|", "W2X|two wires, shielded"}, Rows(db, "SELECT WIRE_CODE, WIRE_DESCRIPTION FROM SYSTEM_WIRE ORDER BY ID"))
                 Assert.Equal({"W2X|1A", "W2X|2"}, Rows(db, "SELECT WIRE_CODE, CONNECTION_NAME FROM SYSTEM_WIRE_CONNECTION ORDER BY ID"))
                 ' The linked grid shows the same two rows as the table.
                 Assert.Equal(2, linked.Rows.Count)
             End Sub)
    End Sub

    ' Foreign keys are on: a wire code renamed in the grid takes its connections along (ON UPDATE CASCADE).
    <Fact>
    Public Sub Wire_RenamedCode_TakesItsConnectionsAlong()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 Execute(db, "INSERT INTO SYSTEM_WIRE (WIRE_CODE, WIRE_DESCRIPTION) VALUES ('W3G2.5', 'three wires')")
                 Execute(db, "INSERT INTO SYSTEM_WIRE_CONNECTION (WIRE_CODE, CONNECTION_NAME) VALUES ('W3G2.5', 'L1'), ('W3G2.5', 'L2'), ('W3G2.5', 'PE')")
                 Click(main, "SystemWireButton_Click")
                 Dim sw As SystemWire = My.MyProject.Forms.SystemWire
                 Dim grid = sw.C1TrueDBGrid1
                 ClickRow(sw, grid, RowOf(grid, "WIRE_CODE", "W3G2.5"))
                 ' Only the code is changed; the connections are never touched from the grid.
                 TypeCells(grid, "WIRE_CODE", "W3G2.5S")
                 grid.Row = 0
                 Pump()
                 ' No box may appear at all, not even a confirmation.
                 Assert.Empty(Messages)
                 Assert.Equal({"W3G2.5S|L1", "W3G2.5S|L2", "W3G2.5S|PE"}, Rows(db, "SELECT WIRE_CODE, CONNECTION_NAME FROM SYSTEM_WIRE_CONNECTION ORDER BY ID"))
             End Sub)
    End Sub

    <Fact>
    Public Sub Wire_ImportsCodesFromCsv_AndCopiesConnectionsFromAnotherWireDb()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 Click(main, "SystemWireButton_Click")
                 Dim sw As SystemWire = My.MyProject.Forms.SystemWire
                 ' Three new codes are added after the default wire row.
                 Import(sw, "ImportWireCodeButton_Click", "wires.csv", "WIRE_CODE;WIRE_DESCRIPTION", "W3;three wires", "W4;four wires", "W5;five wires")
                 ' A code already present is updated in place: W3 gets the new description and no
                 ' extra row appears.
                 Import(sw, "ImportWireCodeButton_Click", "wires2.csv", "WIRE_CODE;WIRE_DESCRIPTION", "W3;three wires, shielded")
                 Assert.Equal({"CE.Sys.Wire|", "W3|three wires, shielded", "W4|four wires", "W5|five wires"}, Rows(db, "SELECT WIRE_CODE, WIRE_DESCRIPTION FROM SYSTEM_WIRE ORDER BY ID"))
                 ' The grid shows four rows: the default wire plus W3, W4 and W5.
                 Assert.Equal(4, sw.C1TrueDBGrid1.Rows.Count)
                 ' Wire Conn.: SYSTEM_WIRE_CONNECTION of another SYSTEM_WIRE.db
                 Dim folder As String = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/Library"
                 Directory.CreateDirectory(folder)
                 ' CreateDB builds the library file with the same SYSTEM_WIRE tables. Its
                 ' connections are what the connection import copies.
                 CavplusE_db.Db_Management.CreateDB(folder, "SYSTEM_WIRE.db")
                 Execute(folder & "/SYSTEM_WIRE.db", "INSERT INTO SYSTEM_WIRE (WIRE_CODE) VALUES ('W3'), ('W4')")
                 Execute(folder & "/SYSTEM_WIRE.db", "INSERT INTO SYSTEM_WIRE_CONNECTION (WIRE_CODE, CONNECTION_NAME) VALUES ('W3', '1'), ('W3', '2'), ('W3', 'PE'), ('W4', '1')")
                 Files.Enqueue(folder & "/SYSTEM_WIRE.db")
                 Click(sw, "ImportWireConnectionButton_Click")
                 ' Connections are copied for W3 and W4, the codes this project got from the CSV.
                 ' The project had no connection rows before.
                 Assert.Equal({"W3|1", "W3|2", "W3|PE", "W4|1"}, Rows(db, "SELECT WIRE_CODE, CONNECTION_NAME FROM SYSTEM_WIRE_CONNECTION ORDER BY ID"))
                 ' The success text is followed by a line break and a request to reload.
                 Assert.Contains(Messages, Function(m) m.StartsWith("Import procedure completed successfully." & vbNewLine & "Please reload"))
             End Sub)
    End Sub

    <Fact>
    Public Sub Cable_GridEdits_AndCsvImportOnceWireConnectionsExist()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 Click(main, "SystemCableButton_Click")
                 Dim sc As SystemCable = My.MyProject.Forms.SystemCable
                 Dim grid = sc.C1TrueDBGrid1
                 ' WIRE_CODE names the default CE.Sys.Wire, a wire that already exists. The second
                 ' pass changes the diameter from 12.5 to 13.
                 AddThenEdit(sc, grid, {"CABLE_CODE", "C1", "CABLE_SECTION", "3G2.5", "CABLE_TYPE", "FG7OR", "CABLE_DIAMETER", "12.5", "WIRE_CODE", "CE.Sys.Wire"}, "CABLE_DIAMETER", "13")
                 Assert.Equal({"C1|3G2.5|FG7OR|13|CE.Sys.Wire"}, Rows(db, "SELECT CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, WIRE_CODE FROM SYSTEM_CABLE WHERE CABLE_CODE = 'C1'"))
                 Dim header = "CABLE_CODE;CABLE_SECTION;CABLE_TYPE;CABLE_DIAMETER;WIRE_CODE;CABLE_DESCRIPTION_1"
                 ' refused while no wire connections are there
                 Import(sc, "ImportButton_Click", "cables.csv", header, "C2;3G1.5;FG7OR;10.2;W3;Power", "C3;7G1.5;FG7OR;14;W3;Control")
                 ' The refusal appears as a message box whose text starts this way.
                 Assert.Contains(Messages, Function(m) m.StartsWith("Imports Wire System database before importing System Cables"))
                 ' W3 is added first, so the connection and the imported cables have a wire to
                 ' name.
                 Execute(db, "INSERT INTO SYSTEM_WIRE (WIRE_CODE) VALUES ('W3')")
                 ' one wire connection is enough
                 Execute(db, "INSERT INTO SYSTEM_WIRE_CONNECTION (WIRE_CODE, CONNECTION_NAME) VALUES ('W3', '1')")
                 ' The same file as the refused attempt, now accepted with a single connection on
                 ' W3.
                 Import(sc, "ImportButton_Click", "cables.csv", header, "C2;3G1.5;FG7OR;10.2;W3;Power", "C3;7G1.5;FG7OR;14;W3;Control")
                 Execute(db, "INSERT INTO SYSTEM_WIRE_CONNECTION (WIRE_CODE, CONNECTION_NAME) VALUES ('W3', '2'), ('W3', 'PE')")
                 ' C2 already exists, so this file updates its diameter and description instead of
                 ' adding a row.
                 Import(sc, "ImportButton_Click", "cables2.csv", header, "C2;3G1.5;FG7OR;10.4;W3;Power, armoured")
                 ' ID > 1 leaves out the first, default row. C1 was added in the grid without a
                 ' description, which joins as an empty field.
                 Assert.Equal({"C1|13|", "C2|10.4|Power, armoured", "C3|14|Control"}, Rows(db, "SELECT CABLE_CODE, CABLE_DIAMETER, CABLE_DESCRIPTION_1 FROM SYSTEM_CABLE WHERE ID > 1 ORDER BY ID"))
                 ' The grid rows are the default cable, C1, C2 and C3.
                 Assert.Equal(4, grid.Rows.Count)
             End Sub)
    End Sub

    <Fact>
    Public Sub Route_GridEdits_AndCsvImport()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 Click(main, "SystemRouteButton_Click")
                 Dim sr As SystemRoute = My.MyProject.Forms.SystemRoute
                 Dim grid = sr.C1TrueDBGrid1
                 ' The description is typed only in the second pass, so editing an existing row is
                 ' what writes it.
                 AddThenEdit(sr, grid, {"ROUTE_CODE", "T300", "ROUTE_DIMENSION", "300", "ROUTE_TYPE", "T"}, "ROUTE_DESCRIPTION_1", "Tray 300")
                 Dim header = "ROUTE_CODE;ROUTE_DIMENSION;ROUTE_TYPE;ROUTE_DESCRIPTION_1"
                 Import(sr, "ImportButton_Click", "routes.csv", header, "T500;500;T;Tray 500", "C50;50;C;Conduit 50")
                 ' C50 already exists: its dimension becomes 63 and its description Conduit 63.
                 Import(sr, "ImportButton_Click", "routes2.csv", header, "C50;63;C;Conduit 63")
                 Assert.Empty(Messages.Where(Function(m) m.Contains("error")))
                 ' T500 stays as the first file left it; ID > 1 skips the default route row.
                 Assert.Equal({"T300|300|T|Tray 300", "T500|500|T|Tray 500", "C50|63|C|Conduit 63"}, Rows(db, "SELECT ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE, ROUTE_DESCRIPTION_1 FROM SYSTEM_ROUTE WHERE ID > 1 ORDER BY ID"))
                 Assert.Equal(4, grid.Rows.Count)
             End Sub)
    End Sub

    <Fact>
    Public Sub Import_BadRow_ShowsTheErrorAndStopsUnlessAskedToGoOn()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 Click(main, "SystemRouteButton_Click")
                 Dim sr As SystemRoute = My.MyProject.Forms.SystemRoute
                 Dim header = "ROUTE_CODE;ROUTE_DIMENSION;ROUTE_TYPE"
                 ' ROUTE_TYPE TRAY breaks a CHECK constraint on SYSTEM_ROUTE. With the window's
                 ' default settings the import stops there, so T500 is kept and C50 is never
                 ' reached.
                 Dim window = Import(sr, "ImportButton_Click", "routes.csv", header, "T500;500;T", "T600;600;TRAY", "C50;50;C")
                 Assert.Contains(Messages, Function(m) m.Contains("CHECK constraint failed"))
                 ' No completion message is shown after a stopped import.
                 Assert.DoesNotContain(Messages, Function(m) m.StartsWith("Import procedure completed"))
                 Assert.Equal({"T500"}, Rows(db, "SELECT ROUTE_CODE FROM SYSTEM_ROUTE WHERE ID > 1 ORDER BY ID"))
                 ' the corrected file, chosen with New in the same window
                 Dim fixedFile As String = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/routes fixed.csv"
                 File.WriteAllLines(fixedFile, {header, "T600;600;T", "C50;50;C"})
                 Files.Enqueue(fixedFile)
                 ' The window's file button takes the next queued path, so the same window imports
                 ' the corrected file.
                 Click(window, "FileButton_Click")
                 Click(window, "ImportButton_Click")
                 Assert.Contains(Messages, Function(m) m.StartsWith("Import procedure completed"))
                 ' T600 and C50 are added after the T500 kept from the stopped run.
                 Assert.Equal({"T500", "T600", "C50"}, Rows(db, "SELECT ROUTE_CODE FROM SYSTEM_ROUTE WHERE ID > 1 ORDER BY ID"))
                 ' "Exit with import Error" unticked: the bad row is reported and the rows after it imported
                 Files.Enqueue(My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/routes.csv")
                 Click(sr, "ImportButton_Click")
                 ' A new import window opens with routes.csv chosen.
                 window = Application.OpenForms.OfType(Of CavplusImport)().Last()
                 window.CheckBox1.Checked = False
                 ' The file is rewritten after it was chosen and before the import runs. C63 in
                 ' the result shows the window reads the file at import time.
                 File.WriteAllLines(My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/routes.csv", {header, "T700;700;TRAY", "C63;63;C"})
                 ' Messages is cleared so the asserts below see only this run's messages.
                 Messages.Clear()
                 Click(window, "ImportButton_Click")
                 Assert.Contains(Messages, Function(m) m.Contains("CHECK constraint failed"))
                 Assert.Contains(Messages, Function(m) m.StartsWith("Import procedure completed"))
                 ' T700 is rejected, C63 after it is imported, and the earlier rows are left
                 ' unchanged.
                 Assert.Equal({"T500", "T600", "C50", "C63"}, Rows(db, "SELECT ROUTE_CODE FROM SYSTEM_ROUTE WHERE ID > 1 ORDER BY ID"))
             End Sub)
    End Sub

End Class
