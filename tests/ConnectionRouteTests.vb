Imports CavplusENTERPRISE

' Cable interconnections (J18), project routes (J19) and cable installation (J20).
Public Class ConnectionRouteTests

    ' Test data: a 3-wire catalog cable of 10 mm, a 50 mm cable tray and two project cables (CAB1 QE1-M1, CAB2 QE2-M2).
    Private Shared Sub AddCables(db As String, framework As String)
        Execute(db, "INSERT INTO SYSTEM_WIRE (WIRE_CODE, WIRE_DESCRIPTION) VALUES ('W3', '3 wires')")
        For Each w In {"1", "2", "3"}
            Execute(db, "INSERT INTO SYSTEM_WIRE_CONNECTION (WIRE_CODE, CONNECTION_NAME) VALUES ('W3', @n)", "@n", w)
        Next
        Execute(db, "INSERT INTO SYSTEM_CABLE (CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, WIRE_CODE) VALUES ('C3', '3x1.5', 'FG7', 10, 'W3')")
        Execute(db, "INSERT INTO SYSTEM_ROUTE (ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE) VALUES ('TRAY50', 50, 'P')")
        For Each c In {"1", "2"}
            Execute(db, "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_TO_BOARD) VALUES (@f, 'A', 'CAB' || @c, 'C3', 'QE' || @c, 'QE' || @c, 'M' || @c)", "@f", framework, "@c", c)
        Next
    End Sub

    ' The grid layouts the login copies from the program's folder into Config_Grid (OpenMainWindow signs in after it).
    Private Shared Sub CopyGridLayouts()
        For Each f In IO.Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "CEnterprise_Grid_*.*")
            IO.File.Copy(f, IO.Path.Combine(My.MySettings.Default.User_MYDOCUMENT_XMLGRID_FOLDER, IO.Path.GetFileName(f)), True)
        Next
    End Sub

    ' Runs a form's handler with the event data its control gives.
    Private Shared Sub Handle(target As Object, handler As String, e As EventArgs)
        Dim m = target.GetType().GetMethod(handler, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
        m.Invoke(target, New Object() {target, e})
        Pump()
    End Sub

    ' Runs a C1Command handler.
    Private Shared Sub Command(target As Object, handler As String)
        Handle(target, handler, New C1.Win.C1Command.ClickEventArgs())
    End Sub

    ' Opens a new project with the test data and its framework selected.
    Private Shared Function OpenProject(main As CavplusE) As String
        CopyGridLayouts()
        Dim db = NewProject(main)
        AddFramework("FW1")
        AddCables(db, "FW1")
        SelectFramework(main, "FW1")
        Return db
    End Function

    Private Shared Function Rows(db As String, sql As String) As String()
        Return Query(db, sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ' Clicks a grid as the user does to move on a row (the forms refresh their status bar on it).
    Private Shared Sub ClickGrid(form As Object, grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid, row As Integer)
        grid.Row = row
        Handle(form, "C1TrueDBGrid1_MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
    End Sub

    ' Types a value into a cell of the current row as a user does.
    Private Shared Sub Type(grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid, column As String, text As String)
        grid.Col = grid.Columns.IndexOf(column)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.NotifyCurrentCellDirty(True)
    End Sub

    ' J18: terminals typed on one cable, exported and imported into the next, a bridge added and removed, a double
    ' terminal reported and mended by importing the other cable's terminals over it, then the other cable's rows deleted.
    <Fact>
    Public Sub Connections_TypedCopiedBetweenCablesBridgedAndChecked()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 Click(main, "ProjectCableButton_Click")
                 Click(main, "ConnectionSlimViewButton_Click")
                 Dim pc = My.MyProject.Forms.ProjectConnection
                 Dim g = pc.C1TrueDBGrid1
                 Assert.True(pc.Visible)
                 Assert.Equal(3, pc.C1TrueDBGrid2.Splits(0).Rows.Count)
                 For Each t In {({"X1:1", "M1:1"}), ({"X1:2", "M1:2"})}
                     Click(pc, "AddNewButton_Click")
                     Type(g, "CONNECTION_FROM", t(0))
                     Type(g, "CONNECTION_TO", t(1))
                     g.Row = g.Row + 1
                     Pump()
                 Next
                 Const Sql = "SELECT CABLE_NAME, CONNECTION_REVISION, CONNECTION_FROM, CONNECTION_TO FROM TABLE_INTERCONNECTION ORDER BY ID"
                 Assert.Equal({"CAB1|A|X1:1|M1:1", "CAB1|A|X1:2|M1:2"}, Rows(db, Sql))

                 g.Row = 0
                 Command(pc, "CmdExportAll_Click")
                 Command(pc, "CmdCableNext_Click")
                 Assert.Equal("CAB2", My.MySettings.Default.PRJ_CurrentCable)
                 Click(pc, "AddNewButton_Click")
                 Command(pc, "CmdImportAll_Click")
                 Assert.Equal({"CAB1|A|X1:1|M1:1", "CAB1|A|X1:2|M1:2", "CAB2|A|X1:1|M1:1", "CAB2|A|X1:2|M1:2"}, Rows(db, Sql))

                 Command(pc, "CmdCablePrevious_Click")
                 g.Row = 0 : g.Col = g.Columns.IndexOf("CONNECTION_FROM")
                 Command(pc, "CmdBridgeInsert_Click")
                 g.Row = 1
                 Pump()
                 Assert.Equal("X1:1#", Rows(db, "SELECT CONNECTION_FROM FROM TABLE_INTERCONNECTION WHERE ID = 1")(0))
                 g.Row = 0
                 Command(pc, "CmdBridgeDelete_Click")
                 g.Row = 1
                 Pump()
                 Assert.Equal("X1:1", Rows(db, "SELECT CONNECTION_FROM FROM TABLE_INTERCONNECTION WHERE ID = 1")(0))

                 Type(g, "CONNECTION_FROM", "X1:1")
                 g.Row = 0
                 Pump()
                 Assert.Contains(Messages, Function(m) m.StartsWith("Double terminal on 'FROM BOARD' ... " & ControlChars.NewLine & "Cable: CAB1"))
                 Command(pc, "CmdCableNext_Click")
                 g.Row = 0
                 Command(pc, "CmdExportAll_Click")
                 Command(pc, "CmdCablePrevious_Click")
                 g.Row = 0
                 Command(pc, "CmdImportAll_Click")
                 Assert.Equal({"CAB1|A|X1:1|M1:1", "CAB1|A|X1:2|M1:2"}, Rows(db, Sql & " LIMIT 2"))

                 Command(pc, "CmdCableNext_Click")
                 Answers.Enqueue(DialogResult.Yes)
                 Click(pc, "DeleteButton_Click")
                 Assert.Equal({"CAB2|A|X1:2|M1:2"}, Rows(db, Sql & " LIMIT -1 OFFSET 2"))
                 Answers.Enqueue(DialogResult.Yes)
                 Click(pc, "DeleteFilterdDataToolStripMenuItem_Click")
                 Assert.Equal({"CAB1|A|X1:1|M1:1", "CAB1|A|X1:2|M1:2"}, Rows(db, Sql))
             End Sub)
    End Sub

    ' J19: a route typed in, duplicated (F7) under the next free name, its code and filling shown in the status bar;
    ' a noise level that refuses a cable laid on the route is put back.
    <Fact>
    Public Sub Routes_AddedAndDuplicated_ShowCodeAndFilling()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 Click(main, "RibbonButton2_Click")
                 Dim pr = My.MyProject.Forms.ProjectRoute
                 Dim g = pr.C1TrueDBGrid1
                 Click(pr, "AddNewButton_Click")
                 Type(g, "ROUTE_NAME", "R009")
                 Type(g, "ROUTE_CODE", "TRAY50")
                 Type(g, "ROUTE_LENGTH", "12.5")
                 Type(g, "ROUTE_NOISE_LEVEL", "AB")
                 g.Row = g.Row + 1
                 Pump()
                 g.Row = 0
                 Handle(pr, "C1TrueDBGrid1_KeyDown", New KeyEventArgs(Keys.F7))
                 g.Row = 0
                 Pump()
                 Const Sql = "SELECT PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_LENGTH, ROUTE_NOISE_LEVEL FROM TABLE_ROUTE ORDER BY ID"
                 Assert.Equal({"FW1|A|R009|TRAY50|12.5|AB", "FW1|A|R010|TRAY50|12.5|AB"}, Rows(db, Sql))
                 ClickGrid(pr, pr.C1TrueDBGrid1, 1)
                 Assert.Equal("[Route Code: TRAY50] - [Dimension: 50] - [Type: P] - [Description:  -  - ]", pr.RouteCodeInfo.Text)
                 Assert.Equal("[Filling:0%]", pr.RouteFillingInfo.Text)

                 Execute(db, "UPDATE TABLE_CABLE SET CABLE_NOISE_LEVEL = 'C' WHERE CABLE_NAME = 'CAB1'")
                 Execute(db, "INSERT INTO TABLE_CABLE_INSTALLATION (CABLE_NAME, INSTALLATION_REVISION, ROUTE_NAME, ROUTE_SEQUENCE, PROJECT_FRAMEWORK) VALUES ('CAB1', 'A', 'R010', 1, 'FW1')")
                 ClickGrid(pr, pr.C1TrueDBGrid1, 1)
                 Assert.Equal("[Filling:20%]", pr.RouteFillingInfo.Text)
                 Type(g, "ROUTE_NOISE_LEVEL", "A")
                 g.Row = 0
                 Pump()
                 Assert.Contains("Noise Level not correct ... | Cavplus Enterprise info ...", Messages)
                 Assert.Equal("AB", Rows(db, "SELECT ROUTE_NOISE_LEVEL FROM TABLE_ROUTE WHERE ROUTE_NAME = 'R010'")(0))
             End Sub)
    End Sub

    ' J20: cables assigned to a route in Cable Installation (each one's first route), and the route's filling follows.
    <Fact>
    Public Sub Installation_AssignsCablesToRoutes_AndTheRouteFillingFollows()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 Execute(db, "INSERT INTO TABLE_ROUTE (PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_NOISE_LEVEL) VALUES ('FW1', 'A', 'R1', 'TRAY50', 'X')")
                 Click(main, "RibbonButton2_Click")
                 Dim pr = My.MyProject.Forms.ProjectRoute
                 ClickGrid(pr, pr.C1TrueDBGrid1, 0)
                 Assert.Equal("[Filling:0%]", pr.RouteFillingInfo.Text)

                 Click(main, "RibbonButton3_Click")
                 Dim pi = My.MyProject.Forms.ProjectInstallation
                 Dim g = pi.C1TrueDBGrid1
                 For Each c In {"CAB1", "CAB2"}
                     Click(pi, "AddNewButton_Click")
                     Type(g, "CABLE_NAME", c)
                     Type(g, "ROUTE_NAME", "R1")
                     g.Row = g.Row + 1
                     Pump()
                 Next
                 Assert.Equal({"CAB1|A|R1|1|FW1", "CAB2|A|R1|1|FW1"}, Rows(db, "SELECT CABLE_NAME, INSTALLATION_REVISION, ROUTE_NAME, ROUTE_SEQUENCE, PROJECT_FRAMEWORK FROM TABLE_CABLE_INSTALLATION ORDER BY ID"))

                 Click(main, "RibbonButton2_Click")
                 ClickGrid(pr, pr.C1TrueDBGrid1, 0)
                 Assert.Equal("[Filling:40%]", pr.RouteFillingInfo.Text)
             End Sub)
    End Sub

End Class
