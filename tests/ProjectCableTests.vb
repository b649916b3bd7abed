Imports CavplusENTERPRISE

' Project cable jobs: the cable list and cable sizing.
Public Class ProjectCableTests

    ' System catalogs (test data): wire W3 with 3 connections, W2 with 2, and a cable code for each (plus a 1-core code).
    Private Shared Sub AddCatalog(db As String)
        Execute(db, "INSERT INTO SYSTEM_WIRE (WIRE_CODE, WIRE_DESCRIPTION) VALUES ('W3', 'Three wires'), ('W2', 'Two wires')")
        Execute(db, "INSERT INTO SYSTEM_WIRE_CONNECTION (WIRE_CODE, CONNECTION_NAME) VALUES ('W3', 'L1'), ('W3', 'L2'), ('W3', 'L3'), ('W2', 'L1'), ('W2', 'N')")
        Execute(db, "INSERT INTO SYSTEM_CABLE (CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, WIRE_CODE) VALUES ('C3G25', '3x2.5', 'FG16', 11.5, 'W3'), ('C2X15', '2x1.5', 'FROR', 8.2, 'W2'), ('C1X10', '1x10', 'FG16R', 7.6, 'W3')")
    End Sub

    ' Signs in, makes a project with framework FW1 (headings give REV_Cable/REV_Connection), fills the catalogs and
    ' the cables given, then opens Project Data > Cable.
    Private Shared Function OpenCables(ByRef db As String, ParamArray cables As String()) As ProjectCable
        ' Mono writes a user setting never read before a Save as empty; the dock side is read as a number on load.
        My.MySettings.Default.UI_ProjectCable_CablePropertyDock = "4"
        Dim main = OpenMainWindow()
        db = OpenProject(main)
        AddCatalog(db)
        For Each c In cables
            Execute(db, "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_REFERENCE_BOARD, CABLE_LENGTH_PRELIMINARY) VALUES ('FW1', 'A', @n, 'C3G25', 'MCC1', 50)", "@n", c)
        Next
        CopyGridLayouts()
        Click(main, "ProjectCableButton_Click")
        Return My.MyProject.Forms.ProjectCable
    End Function

    Private Shared Function Cables(db As String) As String
        Return String.Join(";", Rows(db, "SELECT CABLE_NAME, CABLE_CODE, CABLE_REVISION, CABLE_REFERENCE_BOARD, CABLE_NOISE_LEVEL FROM TABLE_CABLE ORDER BY ID"))
    End Function

    <Fact>
    Public Sub CableList_AddDuplicateRenameDelete()
        OnUi(Sub()
                 Dim db As String = Nothing
                 Dim pc = OpenCables(db)
                 Dim g = pc.C1TrueDBGrid1
                 Click(pc, "AddNewButton_Click")
                 TypeCells(g, "CABLE_NAME", "MCC1-W3001", "CABLE_CODE", "C3G25", "CABLE_TO_BOARD", "M1")
                 Click(pc, "AddNewButton_Click")
                 TypeCells(g, "CABLE_NAME", "JB7-W2010", "CABLE_TO_BOARD", "M2")
                 g.Row = 0
                 Pump()
                 ' Revision, reference board, noise level and the default code come from the name.
                 Assert.Equal("MCC1-W3001|C3G25|A|MCC1|3;JB7-W2010|CE.Sys.Cable|A|JB7|2", Cables(db))

                 For Each t In {"L1", "L2", "L3"}
                     Execute(db, "INSERT INTO TABLE_INTERCONNECTION (CABLE_NAME, CONNECTION_REVISION, CONNECTION_FROM) VALUES ('MCC1-W3001', 'A', @t)", "@t", t)
                 Next
                 Click(pc, "ViewAllRibbonButton_Click")
                 ClickRow(pc, g, 0)
                 Click(pc, "C1TrueDBGrid1_KeyDown", New KeyEventArgs(Keys.F7))
                 g.Row = 0
                 Pump()
                 Assert.Contains("MCC1-W3002|CE.Sys.Cable|A|MCC1|3", Cables(db))

                 Click(pc, "ViewAllRibbonButton_Click")
                 g.Row = 0 : g.Col = 0 : Pump()
                 pc.FRValSearchString.Text = "JB7-W2010"
                 pc.FRValReplaceString.Text = "JB9-W2010"
                 pc.FRCheckCableName.Checked = False
                 Click(pc, "FRBtnFindReplace_Click")
                 Assert.Contains("JB9-W2010|CE.Sys.Cable", Cables(db))

                 Click(pc, "ViewAllRibbonButton_Click")
                 ClickRow(pc, g, 0)
                 Answers.Enqueue(DialogResult.Yes)
                 Click(pc, "C1TrueDBGrid1_KeyDown", New KeyEventArgs(Keys.F8))
                 Assert.Equal("JB9-W2010|CE.Sys.Cable|A|JB7|2;MCC1-W3002|CE.Sys.Cable|A|MCC1|3", Cables(db))
                 Assert.Equal(0L, Query(db, "SELECT COUNT(*) FROM TABLE_INTERCONNECTION").Rows(0)(0))
             End Sub)
    End Sub

    <Fact>
    Public Sub CableCode_WithFewerWiresThanTheConnections_IsRefused()
        OnUi(Sub()
                 Dim db As String = Nothing
                 Dim pc = OpenCables(db, "MCC1-W3001", "MCC1-W3002")
                 Dim g = pc.C1TrueDBGrid1
                 For Each t In {"L1", "L2", "L3"}
                     Execute(db, "INSERT INTO TABLE_INTERCONNECTION (CABLE_NAME, CONNECTION_REVISION, CONNECTION_FROM) VALUES ('MCC1-W3001', 'A', @t)", "@t", t)
                 Next
                 ClickRow(pc, g, 0)
                 TypeCells(g, "CABLE_CODE", "C2X15")
                 g.Col = g.Columns.IndexOf("CABLE_NOTE")
                 Pump()
                 Assert.Contains("New Cable code not correct for current interconnection ... | MiraZo error ...", Messages)
                 Assert.Equal("C3G25", CStr(g.Columns("CABLE_CODE").Value))

                 ' A cable with no connections takes the two-wire code.
                 ClickRow(pc, g, 1)
                 TypeCells(g, "CABLE_CODE", "C2X15")
                 g.Col = g.Columns.IndexOf("CABLE_NOTE")
                 Pump()
                 Assert.Equal("MCC1-W3001|C3G25|A|MCC1|;MCC1-W3002|C2X15|A|MCC1|", Cables(db))
             End Sub)
    End Sub

    ' Closing the Cable window saves the columns it showed; the next opening shows the same captions with no error box.
    <Fact>
    Public Sub CableWindow_ReopenedShowsTheLayoutItSaved()
        OnUi(Sub()
                 Dim db As String = Nothing
                 Dim pc = OpenCables(db, "MCC1-W3001")
                 Dim main = pc.MdiParent
                 pc.Close()
                 Pump()
                 Click(main, "ProjectCableButton_Click")
                 Dim g = My.MyProject.Forms.ProjectCable.C1TrueDBGrid1
                 Assert.Empty(Messages)
                 Assert.Equal({"Initial Len.", "Final Len.", "JET"}, {"CABLE_LENGTH_INITIAL", "CABLE_LENGTH_FINAL", "CABLE_JET"}.Select(Function(f) g.Columns(f).Caption))
             End Sub)
    End Sub

    ' Fills the sizing inputs of a 30 kW, 400 V three-phase load on one-core copper cables in a tray.
    Private Shared Sub SizingInputs(pc As ProjectCable, system As String, powerType As String)
        Click(pc, "SizeBtnNewCalculation_Click")
        pc.SizeChkLinkCableSizing.Checked = True
        pc.SizeValVoltage.Text = "400"
        pc.SizeValSystem.Text = system
        pc.SizeValPowerType.Text = powerType
        pc.SizeValPower.Text = "30"
        pc.SizeValPowerFactor.Text = "0.8"
        pc.SizeValEfficiency.Text = "0.9"
        pc.SizeValConductor.Text = "COPPER"
        pc.SizeValCoresType.Text = "1 CORE"
        pc.SizeValLaying.Text = "Cable tray (FA)"
        pc.SizeValInsulation.Text = "XLPE-HEPR"
        pc.SizeValCircuitNumbers.Text = "2"
        pc.SizeValTemperatureAmbient.Text = "40"
        pc.SizeValDvPercMax.Text = "4"
    End Sub

    <Fact>
    Public Sub Sizing_RunSavedAndProposedCodeWrittenIntoTheCable()
        OnUi(Sub()
                 Dim db As String = Nothing
                 Dim pc = OpenCables(db, "MCC1-W3001")
                 Assert.True(pc.C1DockingTabPage3.Enabled)
                 ClickRow(pc, pc.C1TrueDBGrid1, 0)
                 pc.C1DockingTab1.SelectedIndex = 2
                 SizingInputs(pc, "3P+PE (motor)", "Active Power")
                 For Each b In {"SizeBtnCalculateAmpacity", "SizeBtnCustomDerating", "SizeBtnK2A", "SizeBtnK3A", "SizeBtnCalculateAmpacityDerated",
                                "SizeBtnSelectFormationCable", "SizeBtnDVpercCable", "SizeBtnIIMax", "SizeBtnAmpacityCCMax", "SizeBtnTimeBreaker",
                                "SizeBtnI2TK2S2", "SizeBtnPeSection"}
                     Click(pc, b & "_Click")
                 Next
                 pc.C1TrueDBGrid2.Row = 3 : Pump()
                 Click(pc, "UpdateCableCodeSizingButton_Click")
                 Click(pc, "UpdateCableCodePESizingButton_Click")
                 Click(pc, "SizeBtnSaveSizing_Click")
                 Dim r = Query(db, "SELECT * FROM TABLE_CABLE_SIZING").Rows(0)
                 ' I = 30 kW / (sqrt(3) 400 V 0.8 0.9) = 60 A; K2A(40 C, XLPE) 0.91 x K3A(2 circuits) 0.8 = 0.728; 60 / 0.728 = 82.4 A.
                 Assert.Equal("MCC1-W3001", r("CABLE_NAME"))
                 Assert.Equal(60L, r("SIZE_AMPACITY"))
                 Assert.Equal(0.728, CDbl(r("SIZE_AMPACITY_CORRECTION_FACTORS")), 3)
                 ' The largest 1-core tray ampacity not above 82.4 A: 1x10 (71 A), two cables per phase to carry it.
                 Assert.Equal("1x10", r("SIZE_PROPOSED_FORMATION"))
                 Assert.Equal(71L, r("SIZE_PROPOSED_AMPACITY"))
                 Assert.Equal(2L, r("SIZE_PROPOSED_CABLE_PHASE"))
                 ' 1.73 x (R 2.3334 x 0.8 + X 0.09 x 0.6) x 60 A x 50 m / 1000 = 9.97 V over one cable, 2.49 % of 400 V;
                 ' the two cables in parallel halve it.
                 Assert.Equal(1.25, CDbl(r("SIZE_DV")), 2)
                 Assert.Equal("Verified", r("SIZE_I2T_K2S2"))
                 ' PE: 1 kA x sqrt(0.1 s) / 115 = 2.75 mm2, next section 1x4.
                 Assert.Equal("1x4", r("SIZE_PE_PROPOSED_FORMATION"))
                 Assert.Equal(1.0, CDbl(r("SIZE_PE_PROPOSED_CABLE_PHASE")))
                 Assert.Equal("C1X10", r("SIZE_PROPOSED_SOLVANEX_CODE"))
                 Assert.Equal("C1X10", r("SIZE_PE_PROPOSED_SOLVANEX_CODE"))
                 Assert.Equal("", r("SIZE_PEN_PROPOSED_SOLVANEX_CODE"))
                 ' A 50 kA fault for 0.1 s heats 1x10 XLPE past k2S2 (143 x 143 x 10 x 10).
                 pc.SizeValAmpacityCCMax.Text = "50"
                 Click(pc, "SizeBtnI2TK2S2_Click")
                 Assert.Equal("NOT verified", pc.SizeValI2TK2S2.Text)

                 Click(pc, "InputButton1_Click")
                 pc.C1TrueDBGrid1.Col = pc.C1TrueDBGrid1.Columns.IndexOf("CABLE_NOTE")
                 Pump()
                 Assert.Equal("C1X10", Query(db, "SELECT CABLE_CODE FROM TABLE_CABLE").Rows(0)(0))

                 Answers.Enqueue(DialogResult.Yes)
                 Click(pc, "SizeBtnDeleteSizing_Click")
                 Assert.Equal(0L, Query(db, "SELECT COUNT(*) FROM TABLE_CABLE_SIZING").Rows(0)(0))

                 ' The design current follows the system and the power type: 30 kVA / (sqrt(3) x 400 V x 0.9) = 48 A,
                 ' single phase 30 kW / (400 V x 0.8 x 0.9) = 104 A; an AC system's default power factor is 0.8.
                 SizingInputs(pc, "3P+PE (motor)", "Apparent Power")
                 Click(pc, "SizeBtnCalculateAmpacity_Click")
                 Assert.Equal("48", pc.SizeValAmpacity.Text)
                 SizingInputs(pc, "1P+N+PE", "Active Power")
                 Click(pc, "SizeBtnCalculateAmpacity_Click")
                 Assert.Equal("104", pc.SizeValAmpacity.Text)
                 Answers.Enqueue(DialogResult.Yes)
                 Click(pc, "SizeBtnlPowerFactor_Click")
                 Assert.Equal(0.8D, pc.SizeValPowerFactor.Value)
             End Sub)
    End Sub

    <Fact>
    Public Sub Sizing_RefusesWhatItCannotSize()
        OnUi(Sub()
                 Dim db As String = Nothing
                 Dim pc = OpenCables(db, "MCC1-W3001")
                 ClickRow(pc, pc.C1TrueDBGrid1, 0)
                 pc.C1DockingTab1.SelectedIndex = 2
                 ' A DC line carries no reactive power.
                 SizingInputs(pc, "DC", "Reactive Power")
                 Click(pc, "SizeBtnCalculateAmpacity_Click")
                 Assert.Equal("", pc.SizeValAmpacity.Text)
                 Assert.Contains(Messages, Function(m) m.StartsWith("Calculation Not possible"))

                 ' A derated current below every table ampacity has no formation.
                 SizingInputs(pc, "3P+PE (motor)", "Active Power")
                 pc.SizeValPower.Text = "1"
                 For Each b In {"SizeBtnCalculateAmpacity", "SizeBtnCustomDerating", "SizeBtnK2A", "SizeBtnK3A", "SizeBtnCalculateAmpacityDerated", "SizeBtnSelectFormationCable"}
                     Click(pc, b & "_Click")
                 Next
                 Assert.Equal("", pc.SizeValCableProposedFormation.Text)
                 Assert.Contains("Coefficient not applicable in relation to the reference parameter ... | Cavplus Enterprise info ...", Messages)
             End Sub)
    End Sub

    ' A smaller section proposed in place of 1x10 keeps enough cables per phase: 82.4 A over 1x4 (40 A) takes 3.
    ' The IP4X tray derates by K1, K2B and K3B, and asks for K2B, not for the K3A it does not use.
    <Fact>
    Public Sub Sizing_SmallerSectionAndIP4XTray_CarryTheDeratedCurrent()
        OnUi(Sub()
                 Dim db As String = Nothing
                 Dim pc = OpenCables(db, "MCC1-W3001")
                 ClickRow(pc, pc.C1TrueDBGrid1, 0)
                 pc.C1DockingTab1.SelectedIndex = 2
                 SizingInputs(pc, "3P+PE (motor)", "Active Power")
                 For Each b In {"SizeBtnCalculateAmpacity", "SizeBtnCustomDerating", "SizeBtnK2A", "SizeBtnK3A", "SizeBtnCalculateAmpacityDerated", "SizeBtnSelectFormationCable"}
                     Click(pc, b & "_Click")
                 Next
                 For i = 1 To 2
                     Answers.Enqueue(DialogResult.Yes)
                     Click(pc, "SizeBtnSelectFormationCableLower_Click")
                 Next
                 Assert.Equal("1x4", pc.SizeValCableProposedFormation.Text)
                 Assert.Equal("3", pc.SizeValCableProposedCableForPhase.Text)

                 pc.SizeValLaying.Text = "CableTray IP4X (T)"
                 pc.SizeValK1.Text = "1" : pc.SizeValTemperatureGround.Text = "20" : pc.SizeValK3B.Text = "0.8" : pc.SizeValK2B.Text = ""
                 Answers.Enqueue(DialogResult.Yes)
                 Click(pc, "SizeBtnCalculateAmpacityDerated_Click")
                 Assert.Equal("K2B value not correct ... | Cavplus Enterprise info ...", Messages.Last())
                 pc.SizeValK2B.Text = "0.96" : pc.SizeValK3A.Text = ""
                 Answers.Enqueue(DialogResult.Yes)
                 Click(pc, "SizeBtnCalculateAmpacityDerated_Click")
                 ' 60 A / (1 x 0.96 x 0.8 x 1) = 78 A
                 Assert.Equal(78.0, CDbl(pc.SizeValAmpacityDerated.Value), 0)
             End Sub)
    End Sub

    ' The sizing of a cable whose name has an underscore is saved and deleted as its own; the sizing of the cable
    ' that the name would match as a LIKE pattern stays as it was.
    <Fact>
    Public Sub Sizing_NameWithUnderscore_LeavesTheOtherCablesSizing()
        OnUi(Sub()
                 Dim db As String = Nothing
                 Dim pc = OpenCables(db, "MCC1-W3001", "MCC1_W3001")
                 Execute(db, "INSERT INTO TABLE_CABLE_SIZING (CABLE_NAME, SIZE_PROPOSED_FORMATION) VALUES ('MCC1-W3001', '1x10')")
                 ClickRow(pc, pc.C1TrueDBGrid1, RowOf(pc.C1TrueDBGrid1, "CABLE_NAME", "MCC1_W3001"))
                 pc.C1DockingTab1.SelectedIndex = 2
                 SizingInputs(pc, "3P+PE (motor)", "Active Power")
                 Click(pc, "SizeBtnCalculateAmpacity_Click")
                 Click(pc, "SizeBtnSaveSizing_Click")
                 Assert.Equal({"MCC1-W3001|1x10|", "MCC1_W3001||60"}, Rows(db, "SELECT CABLE_NAME, SIZE_PROPOSED_FORMATION, SIZE_AMPACITY FROM TABLE_CABLE_SIZING ORDER BY ID"))
                 Answers.Enqueue(DialogResult.Yes)
                 Click(pc, "SizeBtnDeleteSizing_Click")
                 Assert.Equal({"MCC1-W3001|1x10"}, Rows(db, "SELECT CABLE_NAME, SIZE_PROPOSED_FORMATION FROM TABLE_CABLE_SIZING"))
             End Sub)
    End Sub

    ' A whole soil thermal resistivity typed into its box, and the focus moved on, finds its K1.
    <Fact>
    Public Sub Sizing_WholeSoilResistivityTyped_FindsK1()
        OnUi(Sub()
                 Dim db As String = Nothing
                 Dim pc = OpenCables(db, "MCC1-W3001")
                 ClickRow(pc, pc.C1TrueDBGrid1, 0)
                 pc.C1DockingTab1.SelectedIndex = 2
                 Click(pc, "SizeBtnNewCalculation_Click")
                 ' This laying opens the group that holds the soil box.
                 pc.SizeValLaying.Text = "CableTray IP4X (T)"
                 pc.SizeValSoilThermalResistivity.Focus()
                 pc.SizeValSoilThermalResistivity.Controls.OfType(Of TextBox).Single().Text = "2"
                 pc.SizeBtnK1.Focus()
                 Pump()
                 Click(pc, "SizeBtnK1_Click")
                 Assert.Equal("1.05", pc.SizeValK1.Text)
                 Assert.Empty(Messages)
             End Sub)
    End Sub

End Class
