' Connects the cable form's property grid and sizing panel to the project data.
' AggiornaPropertyGrid binds ProjectCableData to PropertyGrid1 and fills it from the selected row
' of C1TrueDBGrid1 and from the current-cable values kept in My.Settings. Editing the section or
' type in the property grid refilters the cable list through Load_DataBASE and
' Aggiorna_Dati_Griglia. SizingLoadData and SizingCableExist read TABLE_CABLE_SIZING in the
' project database named by My.Settings: the first fills the SizeVal controls, and the second
' returns a record's timestamp. ViewVoltageDropData and ViewAmpacityData run caller-built queries
' against CE.Sizing.db in the application folder and list the rows in a message box. Every method
' handles errors the same way: a critical message box, the message and stack trace copied to the
' clipboard, and a cursor reset in Finally.
Imports C1.Win.Ribbon
Imports CavplusE_Cry.Shared
Imports System.Data.SQLite
Imports C1.Win.C1TrueDBGrid
Imports LorsaNor

Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1RibbonForm

    ''' <summary>
    ''' Rebuilds the property grid's view of the current cable. The name, revision and code come
    ''' from the active row of C1TrueDBGrid1, and the rest comes from the saved current-cable
    ''' settings.
    ''' </summary>
    Private Sub AggiornaPropertyGrid()

        Try

            ' The object is bound before its properties are assigned, so an exception part-way
            ' through leaves the grid showing a partly updated object.
            PropertyGrid1.SelectedObject = ProjectCableData
            ' Columns(name).Value is read from the grid's current row, so the result depends on
            ' which cable row is selected when this runs.
            ProjectCableData.CableName = C1TrueDBGrid1.Columns("CABLE_NAME").Value.ToString
            ProjectCableData.CableRevision = C1TrueDBGrid1.Columns("CABLE_REVISION").Value.ToString
            ProjectCableData.CableCode = C1TrueDBGrid1.Columns("CABLE_CODE").Value.ToString
            ' From here on, each value comes from a PRJ_Current setting rather than from the grid
            ' row. Those settings must already describe the selected cable for the two sources to
            ' agree.
            ProjectCableData.CableCode = My.Settings.PRJ_CurrentCableCode
            ProjectCableData.CableCodeSection = My.Settings.PRJ_CurrentCableCodeSection
            ProjectCableData.CableCodeType = My.Settings.PRJ_CurrentCableCodeType
            ProjectCableData.CableCodeDiameter = My.Settings.PRJ_CurrentCableCodeDiameter
            ProjectCableData.CableCodeDescription1 = My.Settings.PRJ_CurrentCableCodeDescription1
            ProjectCableData.CableCodeDescription2 = My.Settings.PRJ_CurrentCableCodeDescription2
            ProjectCableData.CableCodeDescription3 = My.Settings.PRJ_CurrentCableCodeDescription3
            ProjectCableData.CableCodeGroupCable = My.Settings.PRJ_CurrentCableCodeGroupCable
            ProjectCableData.CableCodeGroupFavourite = My.Settings.PRJ_CurrentCableCodeGroupFavourite
            ProjectCableData.CableCodeWireCode = My.Settings.PRJ_CurrentCableCodeWireCode
            ProjectCableData.CableCodeWireCodeDescription = My.Settings.PRJ_CurrentCableCodeWireCodeDescription
            ProjectCableData.CableCodeWireCodeNumber = My.Settings.PRJ_CurrentCableCodeWireNumber
            ProjectCableData.CableId = My.Settings.PRJ_CurrentCableId
            ProjectCableData.CableIdTimestamp = My.Settings.PRJ_CurrentCableIdTimestamp


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            ' Clear runs before SetText so the clipboard ends up holding only this error's message
            ' and stack trace.
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Nothing in this method sets a wait cursor, so this also clears a wait cursor left by
            ' a caller.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Runs after the user commits an edit in PropertyGrid1. Only edits to CableCodeSection or
    ''' CableCodeType build a filter; the cable table is then reloaded and the data grid refreshed
    ''' with the matching cables.
    ''' </summary>
    Private Sub PropertyGrid1_PropertyValueChanged(s As Object, e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles PropertyGrid1.PropertyValueChanged
        Try
            ' The wait cursor stays on while the database is read and the grid is rebuilt.
            Me.Cursor = Cursors.WaitCursor

            Dim CE_QRYString As String = Nothing
            ' The comparison uses the edited item's label, so it depends on the label text
            ' equalling the property name exactly.
            If PropertyGrid1.SelectedGridItem.Label.ToString = "CableCodeSection" Then
                ' The user may type * as a wildcard, which becomes SQL's %, and single quotes are
                ' doubled so they stay inside the literal. For example, 16* becomes LIKE '16%',
                ' which matches sections 16 and 160. The inner join keeps only TABLE_CABLE rows
                ' whose CABLE_CODE exists in SYSTEM_CABLE.
                CE_QRYString = "Select TABLE_CABLE.* From TABLE_CABLE INNER Join SYSTEM_CABLE On TABLE_CABLE.CABLE_CODE = SYSTEM_CABLE.CABLE_CODE Where (((SYSTEM_CABLE.CABLE_SECTION) Like '" & Replace(Replace(PropertyGrid1.SelectedGridItem.Value.ToString, "*", "%"), "'", "''") & "')) ORDER BY CABLE_NAME;"

            ElseIf PropertyGrid1.SelectedGridItem.Label.ToString = "CableCodeType" Then
                ' Same filter as the section branch, applied to SYSTEM_CABLE.CABLE_TYPE. For
                ' example, a value of O'X* becomes LIKE 'O''X%'.
                CE_QRYString = "Select TABLE_CABLE.* From TABLE_CABLE INNER Join SYSTEM_CABLE On TABLE_CABLE.CABLE_CODE = SYSTEM_CABLE.CABLE_CODE Where (((SYSTEM_CABLE.CABLE_TYPE) Like '" & Replace(Replace(PropertyGrid1.SelectedGridItem.Value.ToString, "*", "%"), "'", "''") & "')) ORDER BY CABLE_NAME;"
            End If

            ' CE_TableName is a form field shared with the loading code, so it is set to
            ' TABLE_CABLE before the reload. For any other edited property, CE_QRYString is still
            ' Nothing when it is passed on.
            CE_TableName = "TABLE_CABLE"
            Load_DataBASE(CE_QRYString, CE_TableName)
            ' The grid is refreshed only after Load_DataBASE has finished, so it shows the newly
            ' filtered rows.
            Aggiorna_Dati_Griglia()

            Me.Cursor = Cursors.Default
            ' Lets the form handle pending messages, such as the repaint and the cursor change,
            ' before the handler returns.
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Shows the saved sizing record for one cable name in the SizeVal controls. When the name has
    ''' a row, every field is filled from the first row and the input groups are expanded; when it
    ''' has none, the fields are blanked and the groups are left as they are.
    ''' </summary>
    Private Sub SizingLoadData(Cable As String)
        ' Declared outside Try so the Finally block can dispose the connection on both the success
        ' path and the error path.
        Dim SizingConnection As New SQLiteConnection
        Try

            ' Reads the project database selected by the PRJ connection string setting, not
            ' CE.Sizing.db.
            SizingConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            SizingConnection.Open()
            ' The name is bound as a parameter, so quotes in it are harmless.
            Dim dbSelect As String = "SELECT * FROM TABLE_CABLE_SIZING WHERE CABLE_NAME = @cable;"
            Dim Tmp_DS_LoadCableSizing As New DataSet
            Dim Tmp_DA_LoadCableSizing As New SQLiteDataAdapter(dbSelect, SizingConnection)
            ' Binds the cable name as the @cable parameter. A name that matches no row yields an
            ' empty table rather than an error.
            Tmp_DA_LoadCableSizing.SelectCommand.Parameters.AddWithValue("@cable", Cable.ToString)
            Dim Tmp_CB_LoadCableSizing As New SQLiteCommandBuilder(Tmp_DA_LoadCableSizing)
            ' Fill loads all matching rows into the table named Tmp_LoadCableSizing, which the
            ' later lookups use by that name.
            Tmp_DA_LoadCableSizing.Fill(Tmp_DS_LoadCableSizing, "Tmp_LoadCableSizing")

            ' Rows.Count - 1 <> -1 holds whenever at least one row exists. With 3 rows, 2 <> -1 is
            ' true and only Rows(0) is used; with 0 rows, -1 <> -1 is false and the Else branch
            ' blanks the controls.
            If Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows.Count - 1 <> -1 Then


                ' Each control receives its column through ToString, so a null column shows as an
                ' empty string.
                SizeValLinkedCable.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("CABLE_NAME").ToString
                ' CDate parses the stored text with the current culture. An empty or unparseable
                ' date throws, jumps to Catch, and leaves the controls below this line with their
                ' previous values.
                SizeValSizingRevisionDate.Value = CDate(Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_REVISION_DATE").ToString)
                SizeValVoltage.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_VOLTAGE").ToString
                SizeValSystem.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_SYSTEM").ToString
                SizeValAmpacity.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_AMPACITY").ToString
                SizeValDvPercMax.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_DV_MAX").ToString
                SizeValPowerType.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_POWER_TYPE").ToString
                SizeValPower.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_POWER").ToString
                SizeValPowerFactor.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_POWER_FACTOR").ToString
                SizeValEfficiency.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_POWER_EFFICIENCY").ToString
                SizeValConductor.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_CONDUCTOR").ToString

                SizeValCoresType.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_CORES_TYPE").ToString
                SizeValLaying.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_LAYING").ToString
                SizeValInsulation.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_INSULATION").ToString
                SizeValCustomDerating.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_CUSTOM_DERATING").ToString
                SizeValTemperatureAmbient.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_TEMPERATURE_AMBIENT").ToString
                SizeValTemperatureGround.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_TEMPERATURE_GROUND").ToString
                SizeValCircuitNumbers.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_CIRCUITS_NUMBER").ToString
                SizeValSoilThermalResistivity.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_SOIL_THERMAL_RESISTIVITY").ToString

                SizeValK1.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_K1").ToString
                SizeValK2A.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_K2A").ToString
                SizeValK2B.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_K2B").ToString
                SizeValK3A.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_K3A").ToString
                SizeValK3B.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_K3B").ToString

                SizeValAmpacityCorrectionFactors.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_AMPACITY_CORRECTION_FACTORS").ToString
                SizeValAmpacityDerated.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_AMPACITY_DERATED").ToString

                SizeValCableProposedFormation.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PROPOSED_FORMATION").ToString
                SizeValCableProposedSection.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PROPOSED_SECTION").ToString
                SizeValCableProposedAmpacity.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PROPOSED_AMPACITY").ToString
                SizeValCableProposedTable.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PROPOSED_TABLE").ToString
                SizeValCableProposedCableForPhase.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PROPOSED_CABLE_PHASE").ToString
                SizeValCableProposedSolvanexCode.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PROPOSED_SOLVANEX_CODE").ToString
                SizeValCableProposedSolvanexCodeInfo.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PROPOSED_SOLVANEX_CODE_INFO").ToString

                SizeValDVpercCable.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_DV").ToString
                SizeValCableListDVpercLine.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_DV_LINE_CABLE_LIST").ToString
                SizeValDVpercLine.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_DV_LINE").ToString

                SizeValIIMax.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_I_IMAX").ToString
                SizeValAmpacityCCMax.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_AMPACITY_CC_MAX").ToString
                SizeValTimeBreaker.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_TIME_BREAKER").ToString
                SizeValI2TK2S2.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_I2T_K2S2").ToString

                SizeValPESection.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PE_SECTION").ToString
                SizeValPEProposedFormation.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PE_PROPOSED_FORMATION").ToString
                SizeValPEProposedSection.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PE_PROPOSED_SECTION").ToString
                SizeValPEProposedAmpacity.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PE_PROPOSED_AMPACITY").ToString
                SizeValPEProposedTable.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PE_PROPOSED_TABLE").ToString
                SizeValPEProposedCablePhase.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PE_PROPOSED_CABLE_PHASE").ToString
                SizeValPEProposedSolvanexCode.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PE_PROPOSED_SOLVANEX_CODE").ToString

                SizeValNAmpacity.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_N_AMPACITY").ToString
                SizeValNSection.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_N_SECTION").ToString
                SizeValNProposedFormation.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_N_PROPOSED_FORMATION").ToString
                SizeValNProposedSection.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_N_PROPOSED_SECTION").ToString
                SizeValNProposedAmpacity.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_N_PROPOSED_AMPACITY").ToString
                SizeValNProposedTable.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_N_PROPOSED_TABLE").ToString
                SizeValNProposedCablePhase.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_N_PROPOSED_CABLE_PHASE").ToString
                SizeValNProposedSolvanexCode.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_N_PROPOSED_SOLVANEX_CODE").ToString

                SizeValPENAmpacity.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PEN_AMPACITY").ToString
                SizeValPENSection.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PEN_SECTION").ToString
                SizeValPENProposedFormation.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PEN_PROPOSED_FORMATION").ToString
                SizeValPENProposedSection.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PEN_PROPOSED_SECTION").ToString
                SizeValPENProposedAmpacity.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PEN_PROPOSED_AMPACITY").ToString
                SizeValPENProposedTable.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PEN_PROPOSED_TABLE").ToString
                SizeValPENProposedCablePhase.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PEN_PROPOSED_CABLE_PHASE").ToString
                SizeValPENProposedSolvanexCode.Text = Tmp_DS_LoadCableSizing.Tables("Tmp_LoadCableSizing").Rows(0).Item("SIZE_PEN_PROPOSED_SOLVANEX_CODE").ToString

                ' Groups 1 to 3 and 6 to 11 are expanded only when a record was found; groups 4
                ' and 5 are not touched here.
                InputGroupHeader1.Collapsed = False
                InputGroupHeader2.Collapsed = False
                InputGroupHeader3.Collapsed = False
                InputGroupHeader6.Collapsed = False
                InputGroupHeader7.Collapsed = False
                InputGroupHeader8.Collapsed = False
                InputGroupHeader9.Collapsed = False
                InputGroupHeader10.Collapsed = False
                InputGroupHeader11.Collapsed = False

            Else
                ' No sizing row exists for this name, so every display field is cleared, leaving
                ' no values from a previously shown cable.
                SizeValLinkedCable.Text = ""
                ' The date control is cleared through Text, while the found-row branch sets it
                ' through Value.
                SizeValSizingRevisionDate.Text = ""
                SizeValVoltage.Text = ""
                SizeValSystem.Text = ""
                SizeValAmpacity.Text = ""
                SizeValDvPercMax.Text = ""
                SizeValPowerType.Text = ""
                SizeValPower.Text = ""
                SizeValPowerFactor.Text = ""
                SizeValEfficiency.Text = ""
                SizeValConductor.Text = ""
                SizeValCoresType.Text = ""
                SizeValLaying.Text = ""
                SizeValInsulation.Text = ""
                SizeValCustomDerating.Text = ""
                SizeValTemperatureAmbient.Text = ""
                SizeValTemperatureGround.Text = ""
                SizeValCircuitNumbers.Text = ""
                SizeValSoilThermalResistivity.Text = ""

                SizeValK1.Text = ""
                SizeValK2A.Text = ""
                SizeValK2B.Text = ""
                SizeValK3A.Text = ""
                SizeValK3B.Text = ""

                SizeValAmpacityCorrectionFactors.Text = ""
                SizeValAmpacityDerated.Text = ""

                SizeValCableProposedFormation.Text = ""
                SizeValCableProposedSection.Text = ""
                SizeValCableProposedAmpacity.Text = ""
                SizeValCableProposedTable.Text = ""
                SizeValCableProposedCableForPhase.Text = ""
                SizeValCableProposedSolvanexCode.Text = ""
                SizeValCableProposedSolvanexCodeInfo.Text = ""
                SizeValDVpercCable.Text = ""
                SizeValCableListDVpercLine.Text = ""
                SizeValDVpercLine.Text = ""

                SizeValIIMax.Text = ""
                SizeValAmpacityCCMax.Text = ""
                SizeValTimeBreaker.Text = ""
                SizeValI2TK2S2.Text = ""

                SizeValPESection.Text = ""
                SizeValPEProposedFormation.Text = ""
                SizeValPEProposedSection.Text = ""
                SizeValPEProposedAmpacity.Text = ""
                SizeValPEProposedTable.Text = ""
                SizeValPEProposedCablePhase.Text = ""
                SizeValPEProposedSolvanexCode.Text = ""

                SizeValNAmpacity.Text = ""
                SizeValNSection.Text = ""
                SizeValNProposedFormation.Text = ""
                SizeValNProposedSection.Text = ""
                SizeValNProposedAmpacity.Text = ""
                SizeValNProposedTable.Text = ""
                SizeValNProposedCablePhase.Text = ""
                SizeValNProposedSolvanexCode.Text = ""

                SizeValPENAmpacity.Text = ""
                SizeValPENSection.Text = ""
                SizeValPENProposedFormation.Text = ""
                SizeValPENProposedSection.Text = ""
                SizeValPENProposedAmpacity.Text = ""
                SizeValPENProposedTable.Text = ""
                SizeValPENProposedCablePhase.Text = ""
                SizeValPENProposedSolvanexCode.Text = ""

            End If

            ' On the normal path the connection is closed here. Finally disposes it again, which
            ' also covers the case where an exception skipped this line.
            SizingConnection.Close()
            SizingConnection.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            SizingConnection.Dispose()
            ' Resets the cursor whether loading succeeded or failed.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a cable's sizing record by name and returns its result as Object. The result is the
    ''' ID_TIMESTAMP of the first matching row, Nothing when no row matches, or the integer -1 after
    ''' an error. Callers must tell these three cases apart by value and type.
    ''' </summary>
    Public Function SizingCableExist(Cable As String) As Object
        Dim SizingConnection As New SQLiteConnection
        Try

            SizingConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            SizingConnection.Open()
            Dim dbSelect As String = "SELECT * FROM TABLE_CABLE_SIZING WHERE CABLE_NAME = @cable;"
            Dim Tmp_DS_CableExist As New DataSet
            Dim Tmp_DA_CableExist As New SQLiteDataAdapter(dbSelect, SizingConnection)
            ' The name is bound as a parameter, as in SizingLoadData, so the same names find the
            ' same rows in both methods.
            Tmp_DA_CableExist.SelectCommand.Parameters.AddWithValue("@cable", Cable.ToString)
            Dim Tmp_CB_CableExist As New SQLiteCommandBuilder(Tmp_DA_CableExist)
            Tmp_DA_CableExist.Fill(Tmp_DS_CableExist, "Tmp_CheckCableExist")

            ' True whenever the query returned at least one row. For example, 1 row gives 0 <> -1,
            ' and the first row's timestamp is returned.
            If Tmp_DS_CableExist.Tables("Tmp_CheckCableExist").Rows.Count - 1 <> -1 Then
                ' Returns the raw column value without conversion, so a null ID_TIMESTAMP comes
                ' back as DBNull rather than Nothing.
                Return Tmp_DS_CableExist.Tables("Tmp_CheckCableExist").Rows(0).Item("ID_TIMESTAMP")
            Else
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            ' -1 marks a failed lookup after the error has been shown, which distinguishes it from
            ' Nothing, meaning no record.
            Return -1
        Finally
            ' Finally runs after each Return above, so the connection is disposed and the cursor
            ' reset on all three outcomes.
            SizingConnection.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Runs a caller-built query against the voltage drop data in CE.Sizing.db. It formats one line
    ''' per row showing insulation type, cores and section, and shows the list in an information
    ''' box. The query text is executed as given, so it must return the INSULATION_TYPE, N_CORES and
    ''' SECTION columns.
    ''' </summary>
    Private Sub ViewVoltageDropData(CE_Sub_QRYString As String)
        Try

            Dim SizingConnection As New SQLiteConnection
            ' Opens CE.Sizing.db from the application's install folder, not the project database.
            ' New=False asks the provider not to create a new file, and foreign keys are switched
            ' on for this connection.
            SizingConnection.ConnectionString = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            SizingConnection.Open()
            ' The caller's string is used verbatim as the SELECT command; any filtering or quoting
            ' is the caller's job.
            Dim dbSelect As String = CE_Sub_QRYString
            Dim Tmp_DS_Sizing_DB_Voltage_Drop As New DataSet
            Dim Tmp_DA_Sizing_DB_Voltage_Drop As New SQLiteDataAdapter(dbSelect, SizingConnection)
            Dim Tmp_CB_Sizing_DB_Voltage_Drop As New SQLiteCommandBuilder(Tmp_DA_Sizing_DB_Voltage_Drop)
            Tmp_DA_Sizing_DB_Voltage_Drop.Fill(Tmp_DS_Sizing_DB_Voltage_Drop, "TmpSizingDBVoltageDrop")

            Dim ColDati As New ArrayList

            ' Skips the loop when no rows came back; the loop bounds would also give zero passes
            ' in that case.
            If Tmp_DS_Sizing_DB_Voltage_Drop.Tables("TmpSizingDBVoltageDrop").Rows.Count - 1 <> -1 Then

                For RowTmp As Integer = 0 To Tmp_DS_Sizing_DB_Voltage_Drop.Tables("TmpSizingDBVoltageDrop").Rows.Count - 1
                    ' Each row becomes one bracketed line. For example, a row with N_CORES 3 and
                    ' SECTION 16 yields [Insulation Type: …] [N.Cores: 3] [Sec.: 16]. A missing
                    ' column name throws and goes to Catch.
                    ColDati.Add("[Insulation Type: " & Tmp_DS_Sizing_DB_Voltage_Drop.Tables("TmpSizingDBVoltageDrop").Rows(RowTmp).Item("INSULATION_TYPE").ToString & "] [N.Cores: " & Tmp_DS_Sizing_DB_Voltage_Drop.Tables("TmpSizingDBVoltageDrop").Rows(RowTmp).Item("N_CORES").ToString & "] [Sec.: " & Tmp_DS_Sizing_DB_Voltage_Drop.Tables("TmpSizingDBVoltageDrop").Rows(RowTmp).Item("SECTION").ToString & "]")
                Next
            End If

            ' Starts as Nothing, which VB concatenation treats as an empty string. Lines are
            ' joined with vbCrLf, and each line, including the last, ends with a line break.
            Dim datiTmp As String = Nothing
            For ColTmp As Integer = 0 To ColDati.Count - 1
                datiTmp = datiTmp & ColDati(ColTmp) & vbCrLf
            Next

            SizingConnection.Close()
            SizingConnection.Dispose()

            ' With no matching rows, the box shows only the heading and blank lines.
            MsgBox("Voltage Drop Data INFO ..." & vbCrLf & vbCrLf & datiTmp, MsgBoxStyle.Information, "Cavplus Enterprise info ...")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace:   " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as ViewVoltageDropData, but for ampacity rows: one line per row with laying,
    ''' cores, section, formation and ampacity. The caller's query must return LAYING, N_CORES,
    ''' SECTION, FORMATION and AMPACITY.
    ''' </summary>
    Private Sub ViewAmpacityData(CE_Sub_QRYString As String)
        Try

            Dim SizingConnection As New SQLiteConnection
            ' Uses the same CE.Sizing.db file and connection options as the voltage drop view.
            SizingConnection.ConnectionString = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            SizingConnection.Open()
            Dim dbSelect As String = CE_Sub_QRYString
            Dim Tmp_DS_Sizing_DB_Ampacity As New DataSet
            Dim Tmp_DA_Sizing_DB_Ampacity As New SQLiteDataAdapter(dbSelect, SizingConnection)
            Dim Tmp_CB_Sizing_DB_Ampacity As New SQLiteCommandBuilder(Tmp_DA_Sizing_DB_Ampacity)
            Tmp_DA_Sizing_DB_Ampacity.Fill(Tmp_DS_Sizing_DB_Ampacity, "TmpSizingDBAmpacity")

            Dim ColDati As New ArrayList

            If Tmp_DS_Sizing_DB_Ampacity.Tables("TmpSizingDBAmpacity").Rows.Count - 1 <> -1 Then

                For RowTmp As Integer = 0 To Tmp_DS_Sizing_DB_Ampacity.Tables("TmpSizingDBAmpacity").Rows.Count - 1
                    ' Only section and ampacity carry labels; laying, cores and formation appear
                    ' as bare bracketed values. For example, a row with 4 cores, section 25 and
                    ' ampacity 101 gives […] [4] [Sec.: 25] […] [Ampacity: 101].
                    ColDati.Add("[" & Tmp_DS_Sizing_DB_Ampacity.Tables("TmpSizingDBAmpacity").Rows(RowTmp).Item("LAYING").ToString & "] [" & Tmp_DS_Sizing_DB_Ampacity.Tables("TmpSizingDBAmpacity").Rows(RowTmp).Item("N_CORES").ToString & "] [Sec.: " & Tmp_DS_Sizing_DB_Ampacity.Tables("TmpSizingDBAmpacity").Rows(RowTmp).Item("SECTION").ToString & "] [" & Tmp_DS_Sizing_DB_Ampacity.Tables("TmpSizingDBAmpacity").Rows(RowTmp).Item("FORMATION").ToString & "] [Ampacity: " & Tmp_DS_Sizing_DB_Ampacity.Tables("TmpSizingDBAmpacity").Rows(RowTmp).Item("AMPACITY").ToString & "]")
                Next
            End If

            ' Builds the message body from the collected lines, each followed by a line break. It
            ' stays empty when the query matched nothing.
            Dim datiTmp As String = Nothing
            For ColTmp As Integer = 0 To ColDati.Count - 1
                datiTmp = datiTmp & ColDati(ColTmp) & vbCrLf
            Next

            SizingConnection.Close()
            SizingConnection.Dispose()

            ' The message box appears only after the connection is closed, so the database is not
            ' held open while the dialog waits for the user.
            MsgBox("Ampacity Data INFO ..." & vbCrLf & vbCrLf & datiTmp, MsgBoxStyle.Information, "Cavplus Enterprise info ...")

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace:   " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
