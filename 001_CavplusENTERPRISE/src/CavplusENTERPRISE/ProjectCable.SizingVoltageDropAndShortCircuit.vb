' Handles the sizing tab's buttons and field validations for voltage drop, the current ratio
' labelled II Max, and the default breaker time. The DV% Cable button looks up R and X factors in
' the local CE.Sizing.db tables by conductor, insulation, core group and section. It then computes
' the drop for the grid's current cable and checks the result against DV% Max. The DV% Line button
' adds the SIZE_DV values of the cables gathered by the select button in a semicolon list. Several
' Validated handlers clear dependent results, so editing an input forces the later steps to be run
' again in order. Every handler reports exceptions by message box and clipboard and resets the
' cursor.
Imports C1.Win.C1FlexGrid
Imports C1.Win.FlexReport
Imports C1.C1Excel
Imports C1.Win.C1Input
Imports C1.Win.C1InputPanel
Imports System.Net.Mail

Imports Microsoft.VisualBasic
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.Collections
Imports System.Drawing.Drawing2D


Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "EVENTI NUOVA SIZING ATTRAVERSO CALCOLO : DV% Cable (VOLTAGE DROP CABLE)"

    ''' <summary>
    ''' Clears the DV% Line result whenever DV% Cable is validated, because the line total built in
    ''' SizeBtnDVpercLine_Click starts from this cable's DV% and would otherwise show a sum based on
    ''' an old value.
    ''' </summary>
    Private Sub SizeValDVpercCable_Validated(sender As Object, e As EventArgs) Handles SizeValDVpercCable.Validated

        Try

            SizeValDVpercLine.Text = Nothing

        Catch ex As Exception

            ' The same error pattern recurs in every handler here: show the message, then replace
            ' the clipboard contents with the message and stack trace so the user can paste them.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub




    ''' <summary>
    ''' Computes the voltage drop for the current grid row and converts it to a percentage. It
    ''' proceeds only if the binding source has rows, the preliminary cable length is set, and each
    ''' input it reads passes the emptiness checks. The first empty field found is reported and the
    ''' method stops there.
    ''' </summary>
    Private Sub SizeBtnDVpercCable_Click(sender As Object, e As EventArgs) Handles SizeBtnDVpercCable.Click

        Try

            ' Count - 1 <> -1 is simply Count <> 0, so nothing happens when the grid is empty; the
            ' same test appears in the other handlers.
            If BindingSource1.Count - 1 <> -1 Then


                If String.IsNullOrEmpty(C1TrueDBGrid1.Columns("CABLE_LENGTH_PRELIMINARY").Value.ToString) Then

                    MsgBox("Cable Length preliminary is required for calculation of DV % Cable ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                Else

                    If String.IsNullOrEmpty(SizeValAmpacity.Text) Then

                        MsgBox("Ampacity value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                    ElseIf String.IsNullOrEmpty(SizeValConductor.Text) Then

                        MsgBox("Conductor value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                    ElseIf String.IsNullOrEmpty(SizeValSystem.Text) Then

                        MsgBox("System value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                    ElseIf String.IsNullOrEmpty(SizeValCoresType.Text) Then

                        MsgBox("Cores Type value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                    ElseIf String.IsNullOrEmpty(SizeValPowerFactor.Text) Then

                        MsgBox("Power Factor value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                    ElseIf String.IsNullOrEmpty(SizeValInsulation.Text) Then

                        MsgBox("Insulation value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                    ElseIf String.IsNullOrEmpty(SizeValCableProposedSection.Text) Then

                        MsgBox("Cable Section mm2 value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                    ElseIf String.IsNullOrEmpty(SizeValCableProposedCableForPhase.Text) Then

                        MsgBox("Cable For Phase value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                    Else

                        Dim conductor_x As String = Nothing
                        Dim num_conductor_x As Double = 0
                        Dim core_factor_r As Double = 0
                        Dim core_factor_x As Double = 0
                        Dim power_factor_cos As Double = 0
                        Dim power_factor_sin As Double = 0
                        Dim cable_length_preliminary As Double = 0

                        ' DC and single-phase systems use factor 2 for the outgoing and return
                        ' conductors. Every other system text gets 1.73, which approximates the
                        ' square root of 3 used for three-phase drop.
                        If SizeValSystem.Text = "DC" Or SizeValSystem.Text = "1P+N+PE" Then

                            num_conductor_x = 2

                        Else

                            num_conductor_x = 1.73

                        End If

                        ' Only the first character of the cores type is parsed. A leading 1
                        ' selects the single-core rows keyed "1", and any other number selects the
                        ' "2-3" rows. A non-numeric first character makes CDbl throw, and the
                        ' Catch block reports it.
                        If CDbl(SizeValCoresType.Text.Substring(0, 1)) = 1 Then

                            conductor_x = "1"

                        Else

                            conductor_x = "2-3"

                        End If

                        power_factor_cos = SizeValPowerFactor.Value

                        ' The sine is derived from the power factor through its angle, e.g. cos
                        ' 0.8 gives Acos 0.6435 rad and sin 0.6. A value outside -1..1 gives NaN
                        ' rather than an exception.
                        power_factor_sin = Math.Sin(Math.Acos(SizeValPowerFactor.Value))

                        ' The length comes from the grid's current row, not from an input field,
                        ' so the selected grid row determines which cable is being sized.
                        cable_length_preliminary = C1TrueDBGrid1.Columns("CABLE_LENGTH_PRELIMINARY").Value

                        ' The factor database is a file in the application folder, separate from
                        ' the project database used by the DV% Line button. New=False opens an
                        ' existing file instead of creating one.
                        Dim ConnString As String = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
                        Using SQLConnSizDB As New SQLite.SQLiteConnection
                        SQLConnSizDB.ConnectionString = ConnString
                        SQLConnSizDB.Open()

                        Dim stringaSQL As String = Nothing

                        ' The conductor text chooses between the two tables, and only the exact
                        ' texts COPPER and ALLUMINIUM select a query. Inside each query, LIKE with
                        ' a parameter that contains no wildcards acts as a case-insensitive
                        ' equality for ASCII text in SQLite.
                        If SizeValConductor.Text = "COPPER" Then

                            stringaSQL = "SELECT * FROM VOLTAGE_DROP_COPPER 
                           WHERE 
                           INSULATION_TYPE LIKE @insulation_type 
                           AND 
                           N_CORES LIKE @n_cores 
                           AND 
                           SECTION = @section 
                           ;"

                        ElseIf SizeValConductor.Text = "ALLUMINIUM" Then

                            stringaSQL = "SELECT * FROM VOLTAGE_DROP_ALLUMINIUM
                           WHERE 
                           INSULATION_TYPE LIKE @insulation_type 
                           AND 
                           N_CORES LIKE @n_cores 
                           AND 
                           SECTION = @section 
                           ;"

                        End If

                        Dim tmpCommand As New SQLite.SQLiteCommand(stringaSQL, SQLConnSizDB)
                        tmpCommand.Parameters.AddWithValue("@insulation_type", SizeValInsulation.Text.ToString)
                        tmpCommand.Parameters.AddWithValue("@n_cores", conductor_x.ToString)
                        ' The section is bound as a Double and compared with =, so the proposed
                        ' section must equal a stored SECTION value exactly for a row to be found.
                        tmpCommand.Parameters.AddWithValue("@section", CDbl(SizeValCableProposedSection.Value))

                        Dim DataSet1 As New DataSet, tmpDataAdapter As New SQLite.SQLiteDataAdapter(tmpCommand)
                        Dim tmpCommandBuilder As New SQLite.SQLiteCommandBuilder(tmpDataAdapter)
                        tmpDataAdapter.Fill(DataSet1, "TmpSizingDB")

                        ' When several rows match, only the first one supplies the factors. The
                        ' ToString values are converted back to Double by the implicit conversion
                        ' on assignment.
                        If DataSet1.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then

                            core_factor_r = DataSet1.Tables("TmpSizingDB").Rows(0).Item("CORE_FACTOR_R").ToString

                            core_factor_x = DataSet1.Tables("TmpSizingDB").Rows(0).Item("CORE_FACTOR_X").ToString

                        Else

                            ' When no row matches, the K3B field is cleared and the lookup keys
                            ' are shown. The ViewVoltageDropData queries below omit the SECTION
                            ' condition, so they list every row for the same insulation and core
                            ' group.
                            SizeValK3B.Text = Nothing

                            MsgBox("Coefficient not applicable in relation to the reference parameter ..." +
                            vbNewLine + vbNewLine +
                            "VOLTAGE DROP - CONDUCTOR: '" & SizeValConductor.Text & "'" + vbNewLine +
                            "INSULATION TYPE: '" + SizeValInsulation.Text.ToString + "'" + vbNewLine +
                            "N. CORES: '" & conductor_x.ToString & "'" + vbNewLine +
                            "SECTION: " & SizeValCableProposedSection.Value.ToString & vbNewLine,
                            MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                            If SizeValConductor.Text = "COPPER" Then

                                ViewVoltageDropData("SELECT * FROM VOLTAGE_DROP_COPPER 
                                                WHERE 
                                                INSULATION_TYPE LIKE '" & SizeValInsulation.Text.ToString & "' 
                                                AND 
                                                N_CORES LIKE '" & conductor_x.ToString & "' 
                                                ;")


                            ElseIf SizeValConductor.Text = "ALLUMINIUM" Then

                                ViewVoltageDropData("SELECT * FROM VOLTAGE_DROP_ALLUMINIUM
                                               WHERE 
                                               INSULATION_TYPE LIKE '" & SizeValInsulation.Text.ToString & "' 
                                               AND 
                                               N_CORES LIKE '" & conductor_x.ToString & "' 
                                               ;")

                            End If

                            ' Leaving the method inside the Using block still disposes the
                            ' connection, and the Finally block still resets the cursor. No DV%
                            ' value is written in this case.
                            Exit Sub

                        End If

                        SQLConnSizDB.Close()
                        SQLConnSizDB.Dispose()
                        End Using

                        ' Worked example: k = 1.73, R = 0.5, X = 0.1, cos 0.8, sin 0.6, I = 100, L
                        ' = 200, one cable per phase gives 1.73*(0.4 + 0.06)*100*200/1000/1 =
                        ' 15.916. k multiplies both the R*cos and the X*sin terms.
                        ' A zero cables-per-phase value is not checked before this division.
                        SizeValDVpercCable.Value = num_conductor_x * ((core_factor_r * power_factor_cos) +
                        (core_factor_x * power_factor_sin)) *
                        CDbl(SizeValAmpacity.Value) * cable_length_preliminary / 1000 /
                        CDbl(SizeValCableProposedCableForPhase.Value)

                        ' Converts the drop to a percentage of the system voltage, e.g.
                        ' 15.916*100/400 = 3.979. SizeValVoltage is not among the fields checked for
                        ' emptiness above.
                        SizeValDVpercCable.Value = (SizeValDVpercCable.Value * 100) /
                        SizeValVoltage.Value

                        ' If the percentage exceeds DV% Max, the user is offered two remedies in
                        ' turn. Neither remedy recalculates the value; the user is told to press
                        ' the button again.
                        If SizeValDVpercCable.Value > SizeValDvPercMax.Value Then

                            If MessageBox.Show("DV% < DV% Max, Unverified value" + vbNewLine +
                                               "Increase the number of cables for phase ?",
                                               "Cavplus Enterprise info ...",
                                               MessageBoxButtons.YesNo, MessageBoxIcon.Information,
                                               MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then

                                ' Adding one parallel cable divides the next result
                                ' proportionally. For example, 3.979 with one cable becomes about
                                ' 1.99 with two cables.
                                SizeValCableProposedCableForPhase.Value += 1

                                MsgBox("Recalculate the value DV % Cable With the New number cable For Phase ...",
                                       MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                            Else

                                If MessageBox.Show("DV% < DV% Max, Unverified value" + vbNewLine +
                                               "Increase the section of the cable proposed ?",
                                               "Cavplus Enterprise info ...",
                                               MessageBoxButtons.YesNo, MessageBoxIcon.Information,
                                               MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then

                                    ' Choosing a larger section clears the proposed section,
                                    ' formation, code and cables per phase. A new proposed cable
                                    ' must be chosen before the emptiness checks above will let
                                    ' the calculation run again.
                                    SizeValCableProposedSection.Value = Nothing
                                    SizeValCableProposedFormation.Text = Nothing
                                    SizeValCableProposedSolvanexCode.Text = Nothing
                                    SizeValCableProposedCableForPhase.Value = Nothing

                                    MsgBox("Recalculate the value DV % Cable with the New number cable for Phase ...",
                                           MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                                End If

                            End If

                            Exit Sub

                        End If

                    End If

                End If

            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace:   " + vbNewLine + ex.StackTrace)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub




    ''' <summary>
    ''' Toggles a mode for collecting cables into the DV% Line list. This mode is allowed only while
    ''' 'Link Cable Sizing' is checked.
    ''' </summary>
    Private Sub SizeChkSelectCableListDVpercLine_CheckedChanged(sender As Object, e As EventArgs) Handles SizeChkSelectCableListDVpercLine.CheckedChanged

        Try

            If SizeChkLinkCableSizing.Checked = False Then

                If SizeChkSelectCableListDVpercLine.Checked = True Then

                    MsgBox("You cannot enabled selection cable for calc. DV % Line if 'Link Cable Sizing' is unchecked ...",
                           MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                    ' Resetting Checked raises this event again. On that pass both boxes are
                    ' unchecked, so the handler skips the message and exits straight away, and the
                    ' re-entry stops there.
                    SizeChkSelectCableListDVpercLine.Checked = False

                End If

                Exit Sub

            End If


            If SizeChkSelectCableListDVpercLine.Checked = False Then

                ' Leaving the mode moves the grid back to the row of the linked cable found by
                ' Cable_Search, then calls Aggiorna_Dati_Griglia before the sizing controls are
                ' enabled again.
                C1TrueDBGrid1.Row = Cable_Search(SizeValLinkedCable.Text)

                Aggiorna_Dati_Griglia()

                SizeBtnNewCalculation.Enabled = True
                SizeChkLinkCableSizing.Enabled = True
                SizeValLinkedCable.Enabled = True
                SizeValSizingRevisionDate.Enabled = True

                InputGroupHeader1.Collapsible = True
                InputGroupHeader2.Collapsible = True
                InputGroupHeader3.Collapsible = True
                InputGroupHeader6.Collapsible = True
                InputGroupHeader8.Collapsible = True
                InputGroupHeader9.Collapsible = True
                InputGroupHeader10.Collapsible = True
                InputGroupHeader11.Collapsible = True

                InputGroupHeader1.Collapsed = False
                InputGroupHeader2.Collapsed = False
                InputGroupHeader3.Collapsed = False

                ' Only groups 4 and 5 depend on the laying. Tray and ECB layings open group 4 and
                ' IP4X tray opens group 5; any other laying text leaves both groups as they were.
                If SizeValLaying.Text = "Cable tray (FA)" Or SizeValLaying.Text = "Embeeded Conduit Bank (ECB)" Then

                    InputGroupHeader4.Collapsed = False
                    InputGroupHeader5.Collapsed = True

                ElseIf SizeValLaying.Text = "CableTray IP4X (T)" Then

                    InputGroupHeader4.Collapsed = True
                    InputGroupHeader5.Collapsed = False

                End If

                InputGroupHeader6.Collapsed = False
                InputGroupHeader7.Collapsed = False
                InputGroupHeader8.Collapsed = False
                InputGroupHeader9.Collapsed = False
                InputGroupHeader10.Collapsed = False
                InputGroupHeader11.Collapsed = False

            Else

                ' Entering the mode disables the sizing controls and collapses and locks the input
                ' groups. This leaves the grid free for browsing while cables are added with
                ' SizeBtnSelectCableListDVpercLine. Group 7 is not changed in this branch.
                SizeBtnNewCalculation.Enabled = False
                SizeChkLinkCableSizing.Enabled = False
                SizeValLinkedCable.Enabled = False
                SizeValSizingRevisionDate.Enabled = False

                InputGroupHeader1.Collapsed = True
                InputGroupHeader1.Collapsible = False
                InputGroupHeader2.Collapsed = True
                InputGroupHeader2.Collapsible = False
                InputGroupHeader3.Collapsed = True
                InputGroupHeader3.Collapsible = False
                InputGroupHeader4.Collapsed = True
                InputGroupHeader4.Collapsible = False
                InputGroupHeader5.Collapsed = True
                InputGroupHeader5.Collapsible = False
                InputGroupHeader6.Collapsed = True
                InputGroupHeader6.Collapsible = False
                InputGroupHeader8.Collapsed = True
                InputGroupHeader8.Collapsible = False
                InputGroupHeader9.Collapsed = True
                InputGroupHeader9.Collapsible = False
                InputGroupHeader10.Collapsed = True
                InputGroupHeader10.Collapsible = False
                InputGroupHeader11.Collapsed = True
                InputGroupHeader11.Collapsible = False

            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Appends the current cable name from My.Settings.PRJ_CurrentCable to the semicolon list,
    ''' writing each name with a trailing ";". An empty list skips the duplicate test.
    ''' </summary>
    Private Sub SizeBtnSelectCableListDVpercLine_Click(sender As Object, e As EventArgs) Handles SizeBtnSelectCableListDVpercLine.Click

        Try

            If BindingSource1.Count - 1 <> -1 Then

                If Not String.IsNullOrEmpty(SizeValCableListDVpercLine.Text) Then

                    ' The duplicate test matches whole names between ";" separators, so C1 is not
                    ' found inside C10;.
                    If (";" & SizeValCableListDVpercLine.Text).IndexOf(";" & My.Settings.PRJ_CurrentCable.ToString & ";") <> -1 Then

                        MsgBox("Cable already inserted in the current list ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                        Exit Sub

                    End If

                End If

                SizeValCableListDVpercLine.Text = SizeValCableListDVpercLine.Text +
                My.Settings.PRJ_CurrentCable.ToString + ";"

                ' The list is only held in the text field; it is read back only when
                ' SizeBtnDVpercLine_Click splits it.
                MsgBox("Cable '" & My.Settings.PRJ_CurrentCable.ToString + "' successfully inserted in the current DV % line list ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Builds the line voltage drop by summing this cable's DV% with the SIZE_DV stored in the
    ''' project database for each listed cable. Unlike the other buttons, it does not check whether
    ''' the grid has rows.
    ''' </summary>
    Private Sub SizeBtnDVpercLine_Click(sender As Object, e As EventArgs) Handles SizeBtnDVpercLine.Click

        Try

            Dim cable_list_dv_pc_line As String() = Nothing
            Dim sum_size_dv As Double = 0

            sum_size_dv = CDbl(SizeValDVpercCable.Value)

            ' Because every entry ends in ";", Split also yields an empty last element, which is
            ' queried like any other name. For example, own DV% 1.2 and "C1;C2;" with SIZE_DV 0.8
            ' and 0.5 give elements C1, C2 and "", so the total is 1.2 + 0.8 + 0.5 = 2.5.
            cable_list_dv_pc_line = SizeValCableListDVpercLine.Text.Split(";")

            For i As Integer = 0 To cable_list_dv_pc_line.Count - 1

                ' A new connection to the project database is opened and closed for each list
                ' entry.
                Dim SQLConn As New SQLite.SQLiteConnection
                SQLConn.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                SQLConn.Open()

                Dim querySQL As String = "SELECT * FROM TABLE_CABLE_SIZING WHERE CABLE_NAME = @cable_name;"

                Dim CMD_CableList As New SQLite.SQLiteCommand(querySQL, SQLConn)
                ' Only the first matching row is added.
                CMD_CableList.Parameters.AddWithValue("@cable_name", cable_list_dv_pc_line(i))

                Dim DS_CableList As New DataSet, DA_CableList As New SQLite.SQLiteDataAdapter(CMD_CableList)
                Dim CB_CableList As New SQLite.SQLiteCommandBuilder(DA_CableList)
                DA_CableList.Fill(DS_CableList, "Tmp_CableList")

                ' A name with no row in TABLE_CABLE_SIZING adds nothing, so unknown names do not
                ' raise an error.
                If DS_CableList.Tables("Tmp_CableList").Rows.Count - 1 <> -1 Then

                    sum_size_dv += DS_CableList.Tables("Tmp_CableList").Rows(0).Item("SIZE_DV")

                End If

                SQLConn.Close()
                SQLConn.Dispose()

            Next

            SizeValDVpercLine.Value = sum_size_dv

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub


#Region "EVENTI NUOVA SIZING ATTRAVERSO CALCOLO : II Max"



    ''' <summary>
    ''' Computes the ratio of required current to the capacity of all parallel proposed cables after
    ''' correction. For example, 150 / (100 * 2 * 0.9) = 0.833; a value above 1 means the required
    ''' current exceeds that capacity.
    ''' </summary>
    Private Sub SizeBtnIIMax_Click(sender As Object, e As EventArgs) Handles SizeBtnIIMax.Click

        Try

            If BindingSource1.Count - 1 <> -1 Then

                If String.IsNullOrEmpty(SizeValAmpacity.Text) Then

                    MsgBox("Ampacity value not correct ...",
                           MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                ElseIf String.IsNullOrEmpty(SizeValCableProposedAmpacity.Text) Then

                    MsgBox("Proposed Ampacity value not correct ...",
                           MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                ElseIf String.IsNullOrEmpty(SizeValAmpacityCorrectionFactors.Text) Then

                    MsgBox("Ampacity Correction Factors value not correct ...",
                           MsgBoxStyle.Information, "Cavplus Enterprise info ...")


                ElseIf String.IsNullOrEmpty(SizeValCableProposedCableForPhase.Text) Then

                    MsgBox("Cable For Phase value not correct ...",
                           MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                Else

                    SizeValIIMax.Value = SizeValAmpacity.Value /
                    (SizeValCableProposedAmpacity.Value * SizeValCableProposedCableForPhase.Value * SizeValAmpacityCorrectionFactors.Value)

                End If

            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace:   " + vbNewLine + ex.StackTrace)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub


    ''' <summary>
    ''' Editing the maximum short-circuit ampacity invalidates the PE, N and PEN conductor
    ''' proposals, so all of their fields are cleared and must be sized again.
    ''' </summary>
    Private Sub SizeValAmpacityCCMax_Validated(sender As Object, e As EventArgs) Handles SizeValAmpacityCCMax.Validated

        Try

            SizeValPESection.Text = Nothing
            SizeValPEProposedFormation.Text = Nothing
            SizeValPEProposedSection.Text = Nothing
            SizeValPEProposedAmpacity.Text = Nothing
            SizeValPEProposedTable.Text = Nothing
            SizeValPEProposedCablePhase.Text = Nothing
            SizeValPENProposedSolvanexCode.Text = Nothing

            SizeValNSection.Text = Nothing
            SizeValNProposedFormation.Text = Nothing
            SizeValNProposedSection.Text = Nothing
            SizeValNProposedAmpacity.Text = Nothing
            SizeValNProposedTable.Text = Nothing
            SizeValNProposedCablePhase.Text = Nothing
            SizeValNProposedSolvanexCode.Text = Nothing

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

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Writes the value 1 into the short-circuit ampacity field. If the field already holds a
    ''' value, the user must confirm first. The dialog's default button is No, so pressing Enter
    ''' keeps the existing value.
    ''' </summary>
    Private Sub SizeBtnAmpacityCCMax_Click(sender As Object, e As EventArgs) Handles SizeBtnAmpacityCCMax.Click

        Try

            If Not String.IsNullOrEmpty(SizeValAmpacityCCMax.Text) Then

                If MessageBox.Show("Do you want change current value ?", "Cavplus Enterprise info ...",
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Information,
                                   MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then

                    Exit Sub

                End If

            End If

            SizeValAmpacityCCMax.Value = 1


        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub

#End Region


#Region "EVENTI NUOVA SIZING ATTRAVERSO CALCOLO : TIME I2t"

    ''' <summary>
    ''' A new breaker time clears the I2t K2S2 result and the same PE, N and PEN proposal fields as
    ''' SizeValAmpacityCCMax_Validated, since those results depend on the time.
    ''' </summary>
    Private Sub SizeValTimeBreaker_Validated(sender As Object, e As EventArgs) Handles SizeValTimeBreaker.Validated

        Try

            SizeValI2TK2S2.Text = Nothing

            SizeValPESection.Text = Nothing
            SizeValPEProposedFormation.Text = Nothing
            SizeValPEProposedSection.Text = Nothing
            SizeValPEProposedAmpacity.Text = Nothing
            SizeValPEProposedTable.Text = Nothing
            SizeValPEProposedCablePhase.Text = Nothing
            SizeValPENProposedSolvanexCode.Text = Nothing

            SizeValNSection.Text = Nothing
            SizeValNProposedFormation.Text = Nothing
            SizeValNProposedSection.Text = Nothing
            SizeValNProposedAmpacity.Text = Nothing
            SizeValNProposedTable.Text = Nothing
            SizeValNProposedCablePhase.Text = Nothing
            SizeValNProposedSolvanexCode.Text = Nothing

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

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub


    ''' <summary>
    ''' Same confirm-then-fill pattern as the ampacity button. Here the default written is the
    ''' Decimal literal 0.1D.
    ''' </summary>
    Private Sub SizeBtnTimeBreaker_Click(sender As Object, e As EventArgs) Handles SizeBtnTimeBreaker.Click

        Try

            If Not String.IsNullOrEmpty(SizeValTimeBreaker.Text) Then

                If MessageBox.Show("Do you want change current value ?", "Cavplus Enterprise info ...",
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Information,
                                   MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then

                    Exit Sub

                End If

            End If

            SizeValTimeBreaker.Value = 0.1D

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)

        Finally

            Me.Cursor = System.Windows.Forms.Cursors.Default

        End Try

    End Sub

#End Region


End Class
End Namespace
