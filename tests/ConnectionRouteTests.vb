Imports CavplusENTERPRISE

' Cable interconnections, project routes and cable installation.
Public Class ConnectionRouteTests

    ' A new project with FW1 selected and the grid layouts in place; test data: a 3-wire catalog cable of 10 mm, a 50 mm
    ' cable tray and two project cables (CAB1 QE1-M1, CAB2 QE2-M2).
    Private Shared Function OpenCables(main As CavplusE) As String
        CopyGridLayouts()
        Dim db = OpenProject(main)
        ' Wire code W3 has three connections named 1 to 3, and cable C3 uses it, which is why the
        ' connection window's wire list shows three rows.
        Execute(db, "INSERT INTO SYSTEM_WIRE (WIRE_CODE, WIRE_DESCRIPTION) VALUES ('W3', '3 wires')")
        For Each w In {"1", "2", "3"}
            Execute(db, "INSERT INTO SYSTEM_WIRE_CONNECTION (WIRE_CODE, CONNECTION_NAME) VALUES ('W3', @n)", "@n", w)
        Next
        Execute(db, "INSERT INTO SYSTEM_CABLE (CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, WIRE_CODE) VALUES ('C3', '3x1.5', 'FG7', 10, 'W3')")
        ' TRAY50 has dimension 50 and the cable has diameter 10: in the route tests one installed
        ' cable reads 20% filling and two read 40%.
        Execute(db, "INSERT INTO SYSTEM_ROUTE (ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE) VALUES ('TRAY50', 50, 'P')")
        For Each c In {"1", "2"}
            ' SQLite || builds the names from @c: c = 1 gives CAB1 running from QE1 to M1, and c =
            ' 2 gives CAB2 from QE2 to M2; parameters are passed as name/value pairs.
            Execute(db, "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_TO_BOARD) VALUES (@f, 'A', 'CAB' || @c, 'C3', 'QE' || @c, 'QE' || @c, 'M' || @c)", "@f", "FW1", "@c", c)
        Next
        ' Callers need the returned db path to query the rows the windows write.
        Return db
    End Function

    ' Terminals typed on one cable, exported and imported into the next, a bridge added and removed, a double
    ' terminal reported and mended by importing the other cable's terminals over it, then the other cable's rows deleted.
    <Fact>
    Public Sub Connections_TypedCopiedBetweenCablesBridgedAndChecked()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenCables(main)
                 ' The slim connection view is opened from the cable window and starts on CAB1.
                 Click(main, "ProjectCableButton_Click")
                 Click(main, "ConnectionSlimViewButton_Click")
                 Dim pc = My.MyProject.Forms.ProjectConnection
                 Dim g = pc.C1TrueDBGrid1
                 Assert.True(pc.Visible)
                 Assert.Equal(3, pc.C1TrueDBGrid2.Splits(0).Rows.Count)
                 ' Each pass adds a row, types both terminals and moves one row down, which
                 ' commits the row; the revision A matches CAB1's revision.
                 For Each t In {({"X1:1", "M1:1"}), ({"X1:2", "M1:2"})}
                     Click(pc, "AddNewButton_Click")
                     TypeCells(g, "CONNECTION_FROM", t(0))
                     TypeCells(g, "CONNECTION_TO", t(1))
                     g.Row = g.Row + 1
                     Pump()
                 Next
                 Const Sql = "SELECT CABLE_NAME, CONNECTION_REVISION, CONNECTION_FROM, CONNECTION_TO FROM TABLE_INTERCONNECTION ORDER BY ID"
                 Assert.Equal({"CAB1|A|X1:1|M1:1", "CAB1|A|X1:2|M1:2"}, Rows(db, Sql))

                 g.Row = 0
                 ' Export All takes CAB1's rows; after moving to CAB2, a new row is opened and
                 ' Import All writes copies of both rows under CAB2.
                 Click(pc, "CmdExportAll_Click")
                 Click(pc, "CmdCableNext_Click")
                 Assert.Equal("CAB2", My.MySettings.Default.PRJ_CurrentCable)
                 Click(pc, "AddNewButton_Click")
                 Click(pc, "CmdImportAll_Click")
                 Assert.Equal({"CAB1|A|X1:1|M1:1", "CAB1|A|X1:2|M1:2", "CAB2|A|X1:1|M1:1", "CAB2|A|X1:2|M1:2"}, Rows(db, Sql))

                 Click(pc, "CmdCablePrevious_Click")
                 ' The bridge tools act on the current cell, so the column is set to
                 ' CONNECTION_FROM; insert appends # to X1:1, delete strips it, and each change is
                 ' saved by leaving the row.
                 g.Row = 0 : g.Col = g.Columns.IndexOf("CONNECTION_FROM")
                 Click(pc, "CmdBridgeInsert_Click")
                 g.Row = 1
                 Pump()
                 Assert.Equal("X1:1#", Rows(db, "SELECT CONNECTION_FROM FROM TABLE_INTERCONNECTION WHERE ID = 1")(0))
                 g.Row = 0
                 Click(pc, "CmdBridgeDelete_Click")
                 g.Row = 1
                 Pump()
                 Assert.Equal("X1:1", Rows(db, "SELECT CONNECTION_FROM FROM TABLE_INTERCONNECTION WHERE ID = 1")(0))

                 ' The current row is 1 here, so typing X1:1 repeats row 0's FROM terminal, and
                 ' leaving the row raises the double-terminal message.
                 TypeCells(g, "CONNECTION_FROM", "X1:1")
                 g.Row = 0
                 Pump()
                 Assert.Contains(Messages, Function(m) m.StartsWith("Double terminal on 'FROM BOARD' ... " & ControlChars.NewLine & "Cable: CAB1"))
                 ' CAB2's rows, still X1:1 and X1:2, are exported and imported over CAB1, so
                 ' CAB1's first two rows read the same as before.
                 Click(pc, "CmdCableNext_Click")
                 g.Row = 0
                 Click(pc, "CmdExportAll_Click")
                 Click(pc, "CmdCablePrevious_Click")
                 g.Row = 0
                 Click(pc, "CmdImportAll_Click")
                 Assert.Equal({"CAB1|A|X1:1|M1:1", "CAB1|A|X1:2|M1:2"}, Rows(db, Sql & " LIMIT 2"))

                 ' On CAB2, Delete removes the current row, leaving only X1:2 past the first two
                 ' IDs (LIMIT -1 OFFSET 2 means every row after the second); Delete Filtered then
                 ' clears CAB2 entirely.
                 Click(pc, "CmdCableNext_Click")
                 Answers.Enqueue(DialogResult.Yes)
                 Click(pc, "DeleteButton_Click")
                 Assert.Equal({"CAB2|A|X1:2|M1:2"}, Rows(db, Sql & " LIMIT -1 OFFSET 2"))
                 Answers.Enqueue(DialogResult.Yes)
                 Click(pc, "DeleteFilterdDataToolStripMenuItem_Click")
                 Assert.Equal({"CAB1|A|X1:1|M1:1", "CAB1|A|X1:2|M1:2"}, Rows(db, Sql))
             End Sub)
    End Sub

    ' A route typed in, duplicated (F7) under the next free name, its code and filling shown in the status bar;
    ' a noise level that refuses a cable laid on the route is put back.
    <Fact>
    Public Sub Routes_AddedAndDuplicated_ShowCodeAndFilling()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenCables(main)
                 Click(main, "RibbonButton2_Click")
                 Dim pr = My.MyProject.Forms.ProjectRoute
                 Dim g = pr.C1TrueDBGrid1
                 ' R009 is typed with noise level AB and saved by moving down; F7 on row 0
                 ' duplicates it as R010, the next name after R009.
                 Click(pr, "AddNewButton_Click")
                 TypeCells(g, "ROUTE_NAME", "R009")
                 TypeCells(g, "ROUTE_CODE", "TRAY50")
                 TypeCells(g, "ROUTE_LENGTH", "12.5")
                 TypeCells(g, "ROUTE_NOISE_LEVEL", "AB")
                 g.Row = g.Row + 1
                 Pump()
                 g.Row = 0
                 Click(pr, "C1TrueDBGrid1_KeyDown", New KeyEventArgs(Keys.F7))
                 g.Row = 0
                 Pump()
                 Const Sql = "SELECT PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_LENGTH, ROUTE_NOISE_LEVEL FROM TABLE_ROUTE ORDER BY ID"
                 Assert.Equal({"FW1|A|R009|TRAY50|12.5|AB", "FW1|A|R010|TRAY50|12.5|AB"}, Rows(db, Sql))
                 ' Clicking row 1 (R010) fills the status bar; the description parts are empty
                 ' because TRAY50 was inserted without descriptions.
                 ClickRow(pr, pr.C1TrueDBGrid1, 1)
                 Assert.Equal("[Route Code: TRAY50] - [Dimension: 50] - [Type: P] - [Description:  -  - ]", pr.RouteCodeInfo.Text)
                 Assert.Equal("[Filling:0%]", pr.RouteFillingInfo.Text)

                 ' CAB1 is given noise level C and laid on R010, so the filling rises to 20% with
                 ' its 10 mm on the 50 mm tray.
                 Execute(db, "UPDATE TABLE_CABLE SET CABLE_NOISE_LEVEL = 'C' WHERE CABLE_NAME = 'CAB1'")
                 Execute(db, "INSERT INTO TABLE_CABLE_INSTALLATION (CABLE_NAME, INSTALLATION_REVISION, ROUTE_NAME, ROUTE_SEQUENCE, PROJECT_FRAMEWORK) VALUES ('CAB1', 'A', 'R010', 1, 'FW1')")
                 ClickRow(pr, pr.C1TrueDBGrid1, 1)
                 Assert.Equal("[Filling:20%]", pr.RouteFillingInfo.Text)
                 ' Changing R010's noise level to A no longer admits CAB1's C: leaving the row
                 ' shows the message, and the stored value stays AB.
                 TypeCells(g, "ROUTE_NOISE_LEVEL", "A")
                 g.Row = 0
                 Pump()
                 Assert.Contains("Noise Level not correct ... | Cavplus Enterprise info ...", Messages)
                 Assert.Equal("AB", Rows(db, "SELECT ROUTE_NOISE_LEVEL FROM TABLE_ROUTE WHERE ROUTE_NAME = 'R010'")(0))
             End Sub)
    End Sub

    ' Cables assigned to a route in Cable Installation (each one's first route), and the route's filling follows.
    <Fact>
    Public Sub Installation_AssignsCablesToRoutes_AndTheRouteFillingFollows()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenCables(main)
                 ' Route R1 on TRAY50 is seeded with noise level X; the cables have no noise level
                 ' set.
                 Execute(db, "INSERT INTO TABLE_ROUTE (PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_NOISE_LEVEL) VALUES ('FW1', 'A', 'R1', 'TRAY50', 'X')")
                 Click(main, "RibbonButton2_Click")
                 Dim pr = My.MyProject.Forms.ProjectRoute
                 ClickRow(pr, pr.C1TrueDBGrid1, 0)
                 Assert.Equal("[Filling:0%]", pr.RouteFillingInfo.Text)

                 Click(main, "RibbonButton3_Click")
                 Dim pi = My.MyProject.Forms.ProjectInstallation
                 Dim g = pi.C1TrueDBGrid1
                 ' Only CABLE_NAME and ROUTE_NAME are typed; the window fills in the revision,
                 ' sequence 1 and framework, and the sequence is 1 because R1 is each cable's
                 ' first route.
                 For Each c In {"CAB1", "CAB2"}
                     Click(pi, "AddNewButton_Click")
                     TypeCells(g, "CABLE_NAME", c)
                     TypeCells(g, "ROUTE_NAME", "R1")
                     g.Row = g.Row + 1
                     Pump()
                 Next
                 Assert.Equal({"CAB1|A|R1|1|FW1", "CAB2|A|R1|1|FW1"}, Rows(db, "SELECT CABLE_NAME, INSTALLATION_REVISION, ROUTE_NAME, ROUTE_SEQUENCE, PROJECT_FRAMEWORK FROM TABLE_CABLE_INSTALLATION ORDER BY ID"))

                 ' The route window is opened again and the row clicked so the filling is read
                 ' afresh: two 10 mm cables on the 50 mm tray give 40%.
                 Click(main, "RibbonButton2_Click")
                 ClickRow(pr, pr.C1TrueDBGrid1, 0)
                 Assert.Equal("[Filling:40%]", pr.RouteFillingInfo.Text)
             End Sub)
    End Sub

End Class
