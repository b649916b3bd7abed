' Event handlers for the cable sizing panel of the ProjectCable ribbon form. They reset the panel
' for a new calculation, link it to the cable currently selected in My.Settings.PRJ_CurrentCable,
' and save every sizing input and result into the TABLE_CABLE_SIZING table of the project SQLite
' database, keyed by cable name. Validated handlers clear results that depend on an edited input,
' so values computed from old inputs are not saved. The handlers share the SizeVal controls,
' BindingSource1 and My.Settings. Each one catches its own exceptions, shows the message, copies
' message and stack trace to the clipboard, and resets the cursor in Finally.
Imports CavplusENTERPRISE_Cry
Imports C1.Win.C1FlexGrid

Imports System.Data.SQLite
Imports System.Security.Cryptography
Imports System.Windows.Forms.Design
Imports System.Runtime.CompilerServices
Imports System.Drawing
Imports C1.Win.Ribbon
Imports C1.Win
Imports C1.Win.C1InputPanel
Imports C1.Win.C1InputPanel.PanelElements
Imports C1.Win.C1Input
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1Command
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid.Util
Imports C1.Win.C1FlexGrid.Print
Imports C1.Win.C1FlexGrid.Extended
Imports VB = Microsoft.VisualBasic
Imports CRC = CavplusENTERPRISE.ClsUserRemoteCF
Imports C1.Win.C1Document
Imports C1.C1Preview
Imports C1.C1Pdf
Imports System.Runtime.InteropServices




Namespace CavplusENTERPRISE


Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "Form overloads"

    ''' <summary>
    ''' Starts a new sizing calculation by returning the input panel to its opening layout and
    ''' blanking every input and result control, so nothing from the previous cable stays on screen
    ''' or gets saved by mistake.
    ''' </summary>
    Private Sub SizeBtnNewCalculation_Click(sender As Object, e As EventArgs) Handles SizeBtnNewCalculation.Click
        Try
            ' Only the first group header is expanded. Headers 4 and 5 are the only ones set
            ' collapsed with Collapsible False; all the others stay collapsible.
            InputGroupHeader1.Collapsed = False
            InputGroupHeader1.Collapsible = True
            InputGroupHeader2.Collapsed = True
            InputGroupHeader2.Collapsible = True
            InputGroupHeader3.Collapsed = True
            InputGroupHeader3.Collapsible = True
            InputGroupHeader4.Collapsed = True
            InputGroupHeader4.Collapsible = False
            InputGroupHeader5.Collapsed = True
            InputGroupHeader5.Collapsible = False
            InputGroupHeader6.Collapsed = True
            InputGroupHeader6.Collapsible = True
            InputGroupHeader7.Collapsed = True
            InputGroupHeader7.Collapsible = True
            InputGroupHeader8.Collapsed = True
            InputGroupHeader8.Collapsible = True
            InputGroupHeader9.Collapsed = True
            InputGroupHeader9.Collapsible = True
            InputGroupHeader10.Collapsed = True
            InputGroupHeader10.Collapsible = True
            InputGroupHeader11.Collapsed = True
            InputGroupHeader11.Collapsible = True


            ' Blanking the linked cable name also blocks SizeBtnSaveSizing_Click, which refuses to
            ' save while this text is empty, until the user links a cable again.
            SizeValLinkedCable.Text = Nothing
            ' Assigning Date.UtcNow to Text relies on Visual Basic's implicit Date-to-String
            ' conversion. On an UPDATE the save handler writes this control's Value, while an
            ' INSERT ignores it and writes its own fresh timestamp.
            SizeValSizingRevisionDate.Text = Date.UtcNow
            SizeValVoltage.Text = Nothing
            SizeValSystem.Text = Nothing
            SizeValAmpacity.Text = Nothing
            SizeValDvPercMax.Text = Nothing
            SizeValPowerType.Text = Nothing
            SizeValPower.Text = Nothing
            SizeValPowerFactor.Text = Nothing
            SizeValEfficiency.Text = Nothing
            SizeValConductor.Text = Nothing
            SizeValCoresType.Text = Nothing
            SizeValLaying.Text = Nothing
            SizeValInsulation.Text = Nothing
            SizeValCustomDerating.Text = Nothing
            SizeValTemperatureAmbient.Text = Nothing
            SizeValTemperatureGround.Text = Nothing
            SizeValCircuitNumbers.Text = Nothing
            SizeValSoilThermalResistivity.Text = Nothing
            SizeValK1.Text = Nothing
            SizeValK2A.Text = Nothing
            SizeValK2B.Text = Nothing
            SizeValK3A.Text = Nothing
            SizeValK3B.Text = Nothing
            SizeValAmpacityCorrectionFactors.Text = Nothing
            SizeValAmpacityDerated.Text = Nothing
            SizeValCableProposedFormation.Text = Nothing
            SizeValCableProposedSection.Text = Nothing
            SizeValCableProposedAmpacity.Text = Nothing
            SizeValCableProposedTable.Text = Nothing
            SizeValCableProposedCableForPhase.Text = Nothing
            SizeValCableProposedSolvanexCode.Text = Nothing
            SizeValCableProposedSolvanexCodeInfo.Text = Nothing
            SizeValDVpercCable.Text = Nothing
            SizeValDVpercLine.Text = Nothing
            SizeValIIMax.Text = Nothing
            SizeValAmpacityCCMax.Text = Nothing
            SizeValTimeBreaker.Text = Nothing
            SizeValI2TK2S2.Text = Nothing
            SizeValPESection.Text = Nothing
            SizeValPEProposedFormation.Text = Nothing
            SizeValPEProposedSection.Text = Nothing
            SizeValPEProposedAmpacity.Text = Nothing
            SizeValPEProposedTable.Text = Nothing
            SizeValPEProposedCablePhase.Text = Nothing
            SizeValPENProposedSolvanexCode.Text = Nothing
            SizeValNAmpacity.Text = Nothing
            SizeValNSection.Text = Nothing
            SizeValNProposedFormation.Text = Nothing
            SizeValNProposedSection.Text = Nothing
            SizeValNProposedAmpacity.Text = Nothing
            SizeValNProposedTable.Text = Nothing
            SizeValNProposedCablePhase.Text = Nothing
            SizeValNProposedSolvanexCode.Text = Nothing
            SizeValPENAmpacity.Text = Nothing
            SizeValPENSection.Text = Nothing
            SizeValPENProposedFormation.Text = Nothing
            SizeValPENProposedSection.Text = Nothing
            SizeValPENProposedAmpacity.Text = Nothing
            SizeValPENProposedTable.Text = Nothing
            SizeValPENProposedCablePhase.Text = Nothing
            SizeValPENProposedSolvanexCode.Text = Nothing

            ' CheckedChanged is raised only if the box was checked before; its unchecked branch
            ' then clears SizeValLinkedCable, which is already empty here.
            SizeChkLinkCableSizing.Checked = False
        Catch ex As Exception
            ' The clipboard text always contains the literal "Stack Trace: ", so it is never
            ' empty, which Clipboard.SetText requires.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            ' Restored in Finally so the cursor returns to default on both the normal path and the
            ' error path.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current sizing panel to TABLE_CABLE_SIZING under the linked cable name. It
    ''' updates the existing row when SizingCableExist finds one and inserts a new row otherwise.
    ''' Both statements draw on the same set of named parameters.
    ''' </summary>
    Private Sub SizeBtnSaveSizing_Click(sender As Object, e As EventArgs) Handles SizeBtnSaveSizing.Click
        Try
            ' Count - 1 = -1 holds only when Count is 0, for example 0 - 1 = -1, so with no bound
            ' records the handler returns silently without opening the database.
            If BindingSource1.Count - 1 = -1 Then Exit Sub
            ' The linked cable name is the CABLE_NAME key for both the UPDATE's WHERE clause and
            ' the INSERT, so an empty name is rejected before any SQL runs.
            If String.IsNullOrEmpty(SizeValLinkedCable.Text) Then
                MsgBox("You cannot save if 'Linked Cable' is null ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' The connection string comes from user settings. The connection is opened here and
            ' closed after the statement runs.
            Dim PrjDatabase As SQLiteConnection = New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            PrjDatabase.Open()
            Dim CMDPRJ = PrjDatabase.CreateCommand
            Dim Ora As DateTime = Date.UtcNow
            ' The 24-hour format with zero-padded fields and milliseconds makes stored timestamps
            ' sort correctly as text. Only the INSERT branch uses it.
            Dim TimeStamp = Ora.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim SQLCmd As String = Nothing


            ' SizingCableExist chooses the statement: any result that differs from Nothing takes
            ' the UPDATE path, and otherwise a new row is inserted for the cable.
            If Not SizingCableExist(SizeValLinkedCable.Text) = Nothing Then
                ' CABLE_NAME is both set and matched through the same @CABLE_NAME parameter, so
                ' the row keeps its name.
                SQLCmd = "UPDATE TABLE_CABLE_SIZING 
                                        SET
                                        CABLE_NAME = @CABLE_NAME , 
                                        SIZE_REVISION_DATE = @SIZE_REVISION_DATE,  
                                        SIZE_VOLTAGE = @SIZE_VOLTAGE, 
                                        SIZE_SYSTEM = @SIZE_SYSTEM, 
                                        SIZE_AMPACITY = @SIZE_AMPACITY, 
                                        SIZE_DV_MAX = @SIZE_DV_MAX, 
                                        SIZE_POWER_TYPE = @SIZE_POWER_TYPE, 
                                        SIZE_POWER = @SIZE_POWER, 
                                        SIZE_POWER_FACTOR = @SIZE_POWER_FACTOR, 
                                        SIZE_POWER_EFFICIENCY = @SIZE_POWER_EFFICIENCY, 
                                        SIZE_CONDUCTOR = @SIZE_CONDUCTOR, 
                                        SIZE_CORES_TYPE = @SIZE_CORES_TYPE, 
                                        SIZE_LAYING = @SIZE_LAYING, 
                                        SIZE_INSULATION = @SIZE_INSULATION, 
                                        SIZE_CUSTOM_DERATING = @SIZE_CUSTOM_DERATING, 
                                        SIZE_TEMPERATURE_AMBIENT = @SIZE_TEMPERATURE_AMBIENT, 
                                        SIZE_TEMPERATURE_GROUND = @SIZE_TEMPERATURE_GROUND,
                                        SIZE_CIRCUITS_NUMBER = @SIZE_CIRCUITS_NUMBER, 
                                        SIZE_SOIL_THERMAL_RESISTIVITY = @SIZE_SOIL_THERMAL_RESISTIVITY, 
                                        SIZE_K1 = @SIZE_K1, 
                                        SIZE_K2A = @SIZE_K2A, 
                                        SIZE_K2B = @SIZE_K2B, 
                                        SIZE_K3A = @SIZE_K3A, 
                                        SIZE_K3B = @SIZE_K3B, 
                                        SIZE_AMPACITY_CORRECTION_FACTORS = @SIZE_AMPACITY_CORRECTION_FACTORS,
                                        SIZE_AMPACITY_DERATED = @SIZE_AMPACITY_DERATED,
                                        SIZE_PROPOSED_FORMATION = @SIZE_PROPOSED_FORMATION, 
                                        SIZE_PROPOSED_SECTION = @SIZE_PROPOSED_SECTION, 
                                        SIZE_PROPOSED_AMPACITY = @SIZE_PROPOSED_AMPACITY, 
                                        SIZE_PROPOSED_TABLE = @SIZE_PROPOSED_TABLE, 
                                        SIZE_PROPOSED_CABLE_PHASE = @SIZE_PROPOSED_CABLE_PHASE, 
                                        SIZE_PROPOSED_SOLVANEX_CODE = @SIZE_PROPOSED_SOLVANEX_CODE, 
                                        SIZE_PROPOSED_SOLVANEX_CODE_INFO = @SIZE_PROPOSED_SOLVANEX_CODE_INFO, 
                                        SIZE_DV = @SIZE_DV, 
                                        SIZE_DV_LINE_CABLE_LIST = @SIZE_DV_LINE_CABLE_LIST, 
                                        SIZE_DV_LINE = @SIZE_DV_LINE, 
                                        SIZE_I_IMAX = @SIZE_I_IMAX, 
                                        SIZE_AMPACITY_CC_MAX = @SIZE_AMPACITY_CC_MAX, 
                                        SIZE_TIME_BREAKER = @SIZE_TIME_BREAKER, 
                                        SIZE_I2T_K2S2 = @SIZE_I2T_K2S2, 
                                        SIZE_PE_SECTION = @SIZE_PE_SECTION, 
                                        SIZE_PE_PROPOSED_FORMATION = @SIZE_PE_PROPOSED_FORMATION, 
                                        SIZE_PE_PROPOSED_SECTION = @SIZE_PE_PROPOSED_SECTION, 
                                        SIZE_PE_PROPOSED_AMPACITY = @SIZE_PE_PROPOSED_AMPACITY, 
                                        SIZE_PE_PROPOSED_TABLE = @SIZE_PE_PROPOSED_TABLE, 
                                        SIZE_PE_PROPOSED_CABLE_PHASE = @SIZE_PE_PROPOSED_CABLE_PHASE, 
                                        SIZE_PE_PROPOSED_SOLVANEX_CODE = @SIZE_PE_PROPOSED_SOLVANEX_CODE, 
                                        SIZE_N_AMPACITY = @SIZE_N_AMPACITY, 
                                        SIZE_N_SECTION = @SIZE_N_SECTION, 
                                        SIZE_N_PROPOSED_FORMATION = @SIZE_N_PROPOSED_FORMATION, 
                                        SIZE_N_PROPOSED_SECTION = @SIZE_N_PROPOSED_SECTION, 
                                        SIZE_N_PROPOSED_AMPACITY = @SIZE_N_PROPOSED_AMPACITY, 
                                        SIZE_N_PROPOSED_TABLE = @SIZE_N_PROPOSED_TABLE, 
                                        SIZE_N_PROPOSED_CABLE_PHASE = @SIZE_N_PROPOSED_CABLE_PHASE, 
                                        SIZE_N_PROPOSED_SOLVANEX_CODE = @SIZE_N_PROPOSED_SOLVANEX_CODE, 
                                        SIZE_PEN_AMPACITY = @SIZE_PEN_AMPACITY, 
                                        SIZE_PEN_SECTION = @SIZE_PEN_SECTION,
                                        SIZE_PEN_PROPOSED_FORMATION = @SIZE_PEN_PROPOSED_FORMATION, 
                                        SIZE_PEN_PROPOSED_SECTION = @SIZE_PEN_PROPOSED_SECTION, 
                                        SIZE_PEN_PROPOSED_AMPACITY = @SIZE_PEN_PROPOSED_AMPACITY, 
                                        SIZE_PEN_PROPOSED_TABLE = @SIZE_PEN_PROPOSED_TABLE, 
                                        SIZE_PEN_PROPOSED_CABLE_PHASE = @SIZE_PEN_PROPOSED_CABLE_PHASE, 
                                        SIZE_PEN_PROPOSED_SOLVANEX_CODE = @SIZE_PEN_PROPOSED_SOLVANEX_CODE
                                        WHERE CABLE_NAME = @CABLE_NAME;"
                ' On update the revision date comes from the date control's Value, formatted like
                ' TimeStamp. A reloaded sizing therefore keeps the date shown on screen unless the
                ' user changed it or started a new calculation.
                CMDPRJ.Parameters.AddWithValue("@SIZE_REVISION_DATE", SizeValSizingRevisionDate.Value.ToString("yyyy-MM-dd HH:mm:ss.fff"))
                ' The PEN code parameter is added inside each branch rather than with the shared
                ' parameters below. Each path adds it exactly once, so it must not also be added
                ' to the common list.
                CMDPRJ.Parameters.AddWithValue("@SIZE_PEN_PROPOSED_SOLVANEX_CODE", SizeValPENProposedSolvanexCode.Text.ToString)
            Else
                ' Every column named here needs a matching parameter from the shared list below or
                ' from this branch. A column added to the table must be added to the column list,
                ' the VALUES list, the UPDATE SET list and the parameters together.
                SQLCmd = "INSERT INTO TABLE_CABLE_SIZING 
                                        (CABLE_NAME, SIZE_REVISION_DATE, SIZE_VOLTAGE, SIZE_SYSTEM, SIZE_AMPACITY, SIZE_DV_MAX,
                                        SIZE_POWER_TYPE, SIZE_POWER, SIZE_POWER_FACTOR, SIZE_POWER_EFFICIENCY, 
                                        SIZE_CONDUCTOR, SIZE_CORES_TYPE, SIZE_LAYING, SIZE_INSULATION, SIZE_CUSTOM_DERATING, 
                                        SIZE_TEMPERATURE_AMBIENT, SIZE_TEMPERATURE_GROUND, SIZE_CIRCUITS_NUMBER, SIZE_SOIL_THERMAL_RESISTIVITY, 
                                        SIZE_K1, SIZE_K2A, SIZE_K2B,  SIZE_K3A, SIZE_K3B, SIZE_AMPACITY_CORRECTION_FACTORS, SIZE_AMPACITY_DERATED, 
                                        SIZE_PROPOSED_FORMATION, SIZE_PROPOSED_SECTION, SIZE_PROPOSED_AMPACITY, SIZE_PROPOSED_TABLE, SIZE_PROPOSED_CABLE_PHASE, SIZE_PROPOSED_SOLVANEX_CODE, SIZE_PROPOSED_SOLVANEX_CODE_INFO,  
                                        SIZE_DV, SIZE_DV_LINE_CABLE_LIST, SIZE_DV_LINE, SIZE_I_IMAX, 
                                        SIZE_AMPACITY_CC_MAX, SIZE_TIME_BREAKER, SIZE_I2T_K2S2, 
                                        SIZE_PE_SECTION, SIZE_PE_PROPOSED_FORMATION, SIZE_PE_PROPOSED_SECTION, SIZE_PE_PROPOSED_AMPACITY, SIZE_PE_PROPOSED_TABLE, SIZE_PE_PROPOSED_CABLE_PHASE, SIZE_PE_PROPOSED_SOLVANEX_CODE, 
                                        SIZE_N_AMPACITY, SIZE_N_SECTION, SIZE_N_PROPOSED_FORMATION, SIZE_N_PROPOSED_SECTION, SIZE_N_PROPOSED_AMPACITY, SIZE_N_PROPOSED_TABLE, SIZE_N_PROPOSED_CABLE_PHASE, SIZE_N_PROPOSED_SOLVANEX_CODE, 
                                        SIZE_PEN_AMPACITY, SIZE_PEN_SECTION, SIZE_PEN_PROPOSED_FORMATION, SIZE_PEN_PROPOSED_SECTION, SIZE_PEN_PROPOSED_AMPACITY, SIZE_PEN_PROPOSED_TABLE, SIZE_PEN_PROPOSED_CABLE_PHASE, SIZE_PEN_PROPOSED_SOLVANEX_CODE)
                                        VALUES
                                        (@CABLE_NAME,
                                        @SIZE_REVISION_DATE, 
                                        @SIZE_VOLTAGE, 
                                        @SIZE_SYSTEM, 
                                        @SIZE_AMPACITY, 
                                        @SIZE_DV_MAX, 
                                        @SIZE_POWER_TYPE, 
                                        @SIZE_POWER, 
                                        @SIZE_POWER_FACTOR, 
                                        @SIZE_POWER_EFFICIENCY, 
                                        @SIZE_CONDUCTOR, 
                                        @SIZE_CORES_TYPE, 
                                        @SIZE_LAYING, 
                                        @SIZE_INSULATION, 
                                        @SIZE_CUSTOM_DERATING, 
                                        @SIZE_TEMPERATURE_AMBIENT, 
                                        @SIZE_TEMPERATURE_GROUND, 
                                        @SIZE_CIRCUITS_NUMBER, 
                                        @SIZE_SOIL_THERMAL_RESISTIVITY, 
                                        @SIZE_K1, 
                                        @SIZE_K2A, 
                                        @SIZE_K2B, 
                                        @SIZE_K3A, 
                                        @SIZE_K3B, 
                                        @SIZE_AMPACITY_CORRECTION_FACTORS, 
                                        @SIZE_AMPACITY_DERATED, 
                                        @SIZE_PROPOSED_FORMATION, 
                                        @SIZE_PROPOSED_SECTION, 
                                        @SIZE_PROPOSED_AMPACITY, 
                                        @SIZE_PROPOSED_TABLE, 
                                        @SIZE_PROPOSED_CABLE_PHASE, 
                                        @SIZE_PROPOSED_SOLVANEX_CODE, 
                                        @SIZE_PROPOSED_SOLVANEX_CODE_INFO, 
                                        @SIZE_DV,
                                        @SIZE_DV_LINE_CABLE_LIST, 
                                        @SIZE_DV_LINE, 
                                        @SIZE_I_IMAX, 
                                        @SIZE_AMPACITY_CC_MAX, 
                                        @SIZE_TIME_BREAKER, 
                                        @SIZE_I2T_K2S2, 
                                        @SIZE_PE_SECTION, 
                                        @SIZE_PE_PROPOSED_FORMATION, 
                                        @SIZE_PE_PROPOSED_SECTION, 
                                        @SIZE_PE_PROPOSED_AMPACITY, 
                                        @SIZE_PE_PROPOSED_TABLE, 
                                        @SIZE_PE_PROPOSED_CABLE_PHASE, 
                                        @SIZE_PE_PROPOSED_SOLVANEX_CODE, 
                                        @SIZE_N_AMPACITY, 
                                        @SIZE_N_SECTION, 
                                        @SIZE_N_PROPOSED_FORMATION, 
                                        @SIZE_N_PROPOSED_SECTION, 
                                        @SIZE_N_PROPOSED_AMPACITY, 
                                        @SIZE_N_PROPOSED_TABLE, 
                                        @SIZE_N_PROPOSED_CABLE_PHASE, 
                                        @SIZE_N_PROPOSED_SOLVANEX_CODE, 
                                        @SIZE_PEN_AMPACITY, 
                                        @SIZE_PEN_SECTION, 
                                        @SIZE_PEN_PROPOSED_FORMATION, 
                                        @SIZE_PEN_PROPOSED_SECTION, 
                                        @SIZE_PEN_PROPOSED_AMPACITY, 
                                        @SIZE_PEN_PROPOSED_TABLE, 
                                        @SIZE_PEN_PROPOSED_CABLE_PHASE, 
                                        @SIZE_PEN_PROPOSED_SOLVANEX_CODE)
                                     "
                ' A new row gets the moment of saving as its revision date, whatever the date
                ' control currently shows.
                CMDPRJ.Parameters.AddWithValue("@SIZE_REVISION_DATE", TimeStamp)
                CMDPRJ.Parameters.AddWithValue("@SIZE_PEN_PROPOSED_SOLVANEX_CODE", SizeValPENProposedSolvanexCode.Text.ToString)
            End If

            ' Parameters shared by both statements. Binding is by name, not by position, so the
            ' order of these calls does not need to match the column order in either SQL text.
            CMDPRJ.Parameters.AddWithValue("@CABLE_NAME", SizeValLinkedCable.Text.ToString)
            ' Numeric controls are read through Value and converted with ToString, so the database
            ' receives their text form rather than a typed number. Text-based controls pass their
            ' Text instead.
            CMDPRJ.Parameters.AddWithValue("@SIZE_VOLTAGE", SizeValVoltage.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_SYSTEM", SizeValSystem.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_AMPACITY", SizeValAmpacity.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_DV_MAX", SizeValDvPercMax.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_POWER_TYPE", SizeValPowerType.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_POWER", SizeValPower.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_POWER_FACTOR", SizeValPowerFactor.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_POWER_EFFICIENCY", SizeValEfficiency.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_CONDUCTOR", SizeValConductor.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_CORES_TYPE", SizeValCoresType.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_LAYING", SizeValLaying.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_INSULATION", SizeValInsulation.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_CUSTOM_DERATING", SizeValCustomDerating.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_TEMPERATURE_AMBIENT", SizeValTemperatureAmbient.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_TEMPERATURE_GROUND", SizeValTemperatureGround.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_CIRCUITS_NUMBER", SizeValCircuitNumbers.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_SOIL_THERMAL_RESISTIVITY", SizeValSoilThermalResistivity.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_K1", SizeValK1.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_K2A", SizeValK2A.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_K2B", SizeValK2B.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_K3A", SizeValK3A.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_K3B", SizeValK3B.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_AMPACITY_CORRECTION_FACTORS", SizeValAmpacityCorrectionFactors.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_AMPACITY_DERATED", SizeValAmpacityDerated.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PROPOSED_FORMATION", SizeValCableProposedFormation.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PROPOSED_SECTION", SizeValCableProposedSection.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PROPOSED_AMPACITY", SizeValCableProposedAmpacity.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PROPOSED_TABLE", SizeValCableProposedTable.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PROPOSED_CABLE_PHASE", SizeValCableProposedCableForPhase.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PROPOSED_SOLVANEX_CODE", SizeValCableProposedSolvanexCode.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PROPOSED_SOLVANEX_CODE_INFO", SizeValCableProposedSolvanexCodeInfo.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_DV", SizeValDVpercCable.Value.ToString)
            ' SizeValCableListDVpercLine is not among the controls blanked by a new calculation or
            ' by ampacity validation, so its text carries over into whatever is saved next.
            CMDPRJ.Parameters.AddWithValue("@SIZE_DV_LINE_CABLE_LIST", SizeValCableListDVpercLine.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_DV_LINE", SizeValDVpercLine.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_I_IMAX", SizeValIIMax.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_AMPACITY_CC_MAX", SizeValAmpacityCCMax.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_TIME_BREAKER", SizeValTimeBreaker.Value.ToString)
            ' I2T is read from Text, unlike the other numeric results, so the stored value is
            ' exactly what the control displays.
            CMDPRJ.Parameters.AddWithValue("@SIZE_I2T_K2S2", SizeValI2TK2S2.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PE_SECTION", SizeValPESection.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PE_PROPOSED_FORMATION", SizeValPEProposedFormation.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PE_PROPOSED_SECTION", SizeValPEProposedSection.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PE_PROPOSED_AMPACITY", SizeValPEProposedAmpacity.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PE_PROPOSED_TABLE", SizeValPEProposedTable.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PE_PROPOSED_CABLE_PHASE", SizeValPEProposedCablePhase.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PE_PROPOSED_SOLVANEX_CODE", SizeValPEProposedSolvanexCode.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_N_AMPACITY", SizeValNAmpacity.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_N_SECTION", SizeValNSection.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_N_PROPOSED_FORMATION", SizeValNProposedFormation.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_N_PROPOSED_SECTION", SizeValNProposedSection.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_N_PROPOSED_AMPACITY", SizeValNProposedAmpacity.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_N_PROPOSED_TABLE", SizeValNProposedTable.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_N_PROPOSED_CABLE_PHASE", SizeValNProposedCablePhase.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_N_PROPOSED_SOLVANEX_CODE", SizeValNProposedSolvanexCode.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PEN_AMPACITY", SizeValPENAmpacity.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PEN_SECTION", SizeValPENSection.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PEN_PROPOSED_FORMATION", SizeValPENProposedFormation.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PEN_PROPOSED_SECTION", SizeValPENProposedSection.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PEN_PROPOSED_AMPACITY", SizeValPENProposedAmpacity.Value.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PEN_PROPOSED_TABLE", SizeValPENProposedTable.Text.ToString)
            CMDPRJ.Parameters.AddWithValue("@SIZE_PEN_PROPOSED_CABLE_PHASE", SizeValPENProposedCablePhase.Value.ToString)

            ' The command text is set after the parameters are added. Named parameters are matched
            ' to the SQL only when the command runs, so this order works.
            CMDPRJ.CommandText = SQLCmd

            ' One statement per save. The UPDATE changes every row whose CABLE_NAME equals the
            ' linked name, and the INSERT adds one row.
            CMDPRJ.ExecuteNonQuery()
            If Not IsNothing(PrjDatabase) Then
                ' Closing and disposing releases the database file. This point is reached only
                ' when ExecuteNonQuery did not throw.
                PrjDatabase.Close()
                PrjDatabase.Dispose()
            End If


            ' The confirmation appears only after the statement completed without an exception,
            ' for inserts as well as updates.
            MsgBox("Sizing data for cable '" & SizeValLinkedCable.Text & "' successfully update ...",
                MsgBoxStyle.Information, "Cavplus Enterprise info ...")

        Catch ex As Exception
            ' Database and conversion errors from the save land here. The user sees the message,
            ' and the clipboard keeps the full stack trace for reporting.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Links the panel to the cable selected elsewhere in the project
    ''' (My.Settings.PRJ_CurrentCable). A cable that already has saved sizing is loaded into the
    ''' controls through SizingLoadData. Otherwise only the link name is filled, so a later save
    ''' inserts a new row.
    ''' </summary>
    Private Sub SizeChkLinkCableSizing_CheckedChanged(sender As Object, e As EventArgs) Handles SizeChkLinkCableSizing.CheckedChanged
        Try
            If SizeChkLinkCableSizing.Checked Then
                ' The existence check is the same one the save handler uses to choose between
                ' UPDATE and INSERT, so the two handlers agree on whether a row exists.
                If SizingCableExist(My.Settings.PRJ_CurrentCable.ToString) = Nothing Then
                    ' Only the no-saved-sizing branch checks BindingSource1. With no bound records
                    ' the box stays checked but the name stays empty, so saving remains blocked.
                    If BindingSource1.Count - 1 = -1 Then Exit Sub 'trap catch error in check linkcable
                    SizeValLinkedCable.Text = My.Settings.PRJ_CurrentCable
                Else
                    ' Existing data is loaded for the current cable without the BindingSource1
                    ' check that the other branch applies.
                    SizingLoadData(My.Settings.PRJ_CurrentCable.ToString)
                End If

            Else
                ' Unchecking unlinks the panel. The empty name makes the save handler refuse until
                ' a cable is linked again.
                SizeValLinkedCable.Text = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Ampacity and cable voltage drop depend on the voltage, so they are cleared whenever the
    ''' voltage control validates. This keeps results from an old voltage from being saved with a
    ''' new one.
    ''' </summary>
    Private Sub SizeValVoltage_Validated(sender As Object, e As EventArgs) Handles SizeValVoltage.Validated
        Try
            SizeValAmpacity.Text = Nothing
            SizeValDVpercCable.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the project's framework voltage from settings into the voltage field. Setting Text
    ''' here does not raise Validated, so the dependent results are cleared only when the voltage
    ''' control itself later validates.
    ''' </summary>
    Private Sub SizeBtnVoltage_Click(sender As Object, e As EventArgs) Handles SizeBtnVoltage.Click
        Try
            SizeValVoltage.Text = My.Settings.PRJ_CurrentFrameworkVoltage
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Allows only list values for the system field. An empty field is accepted, but typed text
    ''' that matches no item is reported and blanked. The dependent results are cleared in every
    ''' case.
    ''' </summary>
    Private Sub SizeValSystem_Validated(sender As Object, e As EventArgs) Handles SizeValSystem.Validated
        Try

            If Not String.IsNullOrEmpty(SizeValSystem.Text) Then

                ' ContainsText compares the typed text with the item texts. For example, text that
                ' differs from every item shows the message and empties the field before the
                ' clears below run.
                If Not SizeValSystem.Items.ContainsText(SizeValSystem.Text) Then
                    MsgBox("Currente value Not correct ! " + vbNewLine +
                           "Select data from list", MsgBoxStyle.Critical, "Cavplus Enterprise info ...")
                    SizeValSystem.Text = Nothing
                End If
            End If
            ' Ampacity, power factor and cable voltage drop depend on the system type. They are
            ' cleared even when the system value was valid or unchanged.
            SizeValAmpacity.Text = Nothing
            SizeValPowerFactor.Text = Nothing
            SizeValDVpercCable.Text = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Everything proposed from the ampacity is cleared once it changes: the selected phase cable,
    ''' voltage drops, short-circuit checks, and the PE, neutral and PEN conductor proposals. The
    ''' user must recalculate before these results can be saved again.
    ''' </summary>
    Private Sub SizeValAmpacity_Validated(sender As Object, e As EventArgs) Handles SizeValAmpacity.Validated
        Try
            ' First block: results that derive directly from the ampacity, such as formation,
            ' section, cables per phase, voltage drop percentages, I2T and I/Imax.
            SizeValCableProposedFormation.Text = Nothing
            SizeValCableProposedSection.Text = Nothing
            SizeValCableProposedCableForPhase.Text = Nothing
            SizeValDVpercCable.Text = Nothing
            SizeValDVpercLine.Text = Nothing
            SizeValI2TK2S2.Text = Nothing
            SizeValIIMax.Text = Nothing
            SizeValDVpercCable.Text = Nothing

            ' Full proposed phase cable, including its table, ampacity and code fields, so the
            ' proposal and its lookup details are dropped together.
            SizeValCableProposedFormation.Text = Nothing
            SizeValCableProposedSection.Text = Nothing
            SizeValCableProposedAmpacity.Text = Nothing
            SizeValCableProposedTable.Text = Nothing
            SizeValCableProposedCableForPhase.Text = Nothing
            SizeValCableProposedSolvanexCode.Text = Nothing
            SizeValCableProposedSolvanexCodeInfo.Text = Nothing
            ' Protective conductor section and proposed cable, whose size follows from the phase
            ' cable chosen above.
            SizeValPESection.Text = Nothing
            SizeValPEProposedFormation.Text = Nothing
            SizeValPEProposedSection.Text = Nothing
            SizeValPEProposedAmpacity.Text = Nothing
            SizeValPEProposedTable.Text = Nothing
            SizeValPEProposedCablePhase.Text = Nothing
            SizeValPENProposedSolvanexCode.Text = Nothing

            ' Neutral conductor section and proposed cable. SizeValNAmpacity is not in this list,
            ' so its value is kept.
            SizeValNSection.Text = Nothing
            SizeValNProposedFormation.Text = Nothing
            SizeValNProposedSection.Text = Nothing
            SizeValNProposedAmpacity.Text = Nothing
            SizeValNProposedTable.Text = Nothing
            SizeValNProposedCablePhase.Text = Nothing
            SizeValNProposedSolvanexCode.Text = Nothing

            ' PEN conductor section and proposed cable. SizeValPENAmpacity is not in this list and
            ' is kept, like the neutral ampacity.
            SizeValPENSection.Text = Nothing
            SizeValPENProposedFormation.Text = Nothing
            SizeValPENProposedSection.Text = Nothing
            SizeValPENProposedAmpacity.Text = Nothing
            SizeValPENProposedTable.Text = Nothing
            SizeValPENProposedCablePhase.Text = Nothing
            SizeValPENProposedSolvanexCode.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            ' Like every handler here, the cursor is reset in Finally whether the clearing
            ' completed or threw.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

End Class

End Namespace
