' Handlers for one part of a cable-sizing form: they take power, voltage, efficiency, power
' factor, system and power type, and compute a design current ("ampacity"). They also keep later
' sizing results consistent when an input changes. The button handlers fill in defaults or run the
' calculation. The Validated handlers check combo-box entries against their lists and clear every
' result field that depends on the edited input, so no stale result stays on screen. The Laying
' handler also shows or hides two input groups. All handlers share one error pattern: show the
' message, put message and stack trace on the clipboard, and reset the cursor in Finally.
Imports System.Data.OleDb
Imports C1.Win.TreeView
Imports C1.Win.SuperTooltip
Imports C1.Win.C1Input
Imports C1.Win.C1InputPanel
Imports C1.Framework
Imports C1.C1Excel
Imports C1.Win.FlexReport


Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Jumps the user to the power inputs. If group header 2 is collapsed, it is expanded and the
    ''' panel item named "SizeValPowerType" gets focus. If the group is already expanded, the click
    ''' does nothing.
    ''' </summary>
    Private Sub SizeBtnComputesAmpacity_Click(sender As Object, e As EventArgs) Handles SizeBtnComputesAmpacity.Click
        Try

            ' Only the collapsed state triggers the search, so a second click on an open group
            ' leaves focus where it is.
            If InputGroupHeader2.Collapsed = True Then
                InputGroupHeader2.Collapsed = False

                ' The item is found by its Name string, not by a field reference, so renaming that
                ' panel item breaks this lookup without any error.
                For i As Integer = 0 To C1InputPanel1.Items.Count - 1
                    If C1InputPanel1.Items(i).Name.ToString = "SizeValPowerType" Then
                        ' Lets the panel process the pending expand and relayout before focus
                        ' moves, so Focus goes to an item that is now visible. Exit Sub stops the
                        ' loop at the first match and still runs Finally.
                        Application.DoEvents()
                        C1InputPanel1.Items(i).Focus()
                        Exit Sub
                    End If
                Next
            End If

        Catch ex As Exception
            ' Shared error pattern used by every handler here: the exception text is shown to the
            ' user. Message plus stack trace are then copied to the clipboard, replacing whatever
            ' it held.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Finally runs on every exit path, including the early Exit Sub calls, so the cursor
            ' is always back to default when a handler returns.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Any change to the allowed voltage-drop limit makes the previously computed cable
    ''' voltage-drop percentage obsolete, so only that result is cleared.
    ''' </summary>
    Private Sub SizeValDvPercMax_Validated(sender As Object, e As EventArgs) Handles SizeValDvPercMax.Validated
        Try
            SizeValDVpercCable.Text = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Fills the maximum voltage-drop field with the default "2". If the field already holds a
    ''' value, the user must confirm. Because the No button is the default, pressing Enter keeps the
    ''' current value.
    ''' </summary>
    Private Sub SizeBtnDvPercMax_Click(sender As Object, e As EventArgs) Handles SizeBtnDvPercMax.Click
        Try

            If Not String.IsNullOrEmpty(SizeValDvPercMax.Text) Then
                If MessageBox.Show("Do you want change current value ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Exit Sub
                End If
            End If
            SizeValDvPercMax.Text = "2"
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Accepts only a power type that appears in the combo list. Typed text that matches no item is
    ''' rejected and cleared. The ampacity result is cleared every time, even when the value is
    ''' valid or unchanged, because the calculation branches on this text.
    ''' </summary>
    Private Sub SizeValPowerType_Validated(sender As Object, e As EventArgs) Handles SizeValPowerType.Validated
        Try
            If Not String.IsNullOrEmpty(SizeValPowerType.Text) Then
                If SizeValPowerType.Items.ContainsText(SizeValPowerType.Text) = False Then
                    MsgBox("Currente value Not correct ! " & vbCrLf & "Select data from list", MsgBoxStyle.Critical, "Cavplus Enterprise info ...")
                    SizeValPowerType.Text = Nothing
                End If
            End If

            ' Runs after the list check, so a rejected entry also leaves no ampacity behind.
            SizeValAmpacity.Text = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Power feeds the ampacity, and from it every later result, so all seven downstream fields are
    ''' cleared: ampacity, derated ampacity, proposed formation, section, cables per phase, and both
    ''' voltage-drop percentages.
    ''' </summary>
    Private Sub SizeValPower_Validated(sender As Object, e As EventArgs) Handles SizeValPower.Validated
        Try


            SizeValAmpacity.Text = Nothing
            SizeValAmpacityDerated.Text = Nothing
            SizeValCableProposedFormation.Text = Nothing
            SizeValCableProposedSection.Text = Nothing
            SizeValCableProposedCableForPhase.Text = Nothing
            SizeValDVpercCable.Text = Nothing
            SizeValDVpercLine.Text = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Power factor enters the ampacity formula and the cable voltage-drop result, so both are
    ''' cleared when it is edited.
    ''' </summary>
    Private Sub SizeValPowerFactor_Validated(sender As Object, e As EventArgs) Handles SizeValPowerFactor.Validated
        Try
            SizeValAmpacity.Text = Nothing
            SizeValDVpercCable.Text = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Sets the default power factor from the system field: "1" for "DC" and 0.8 for any other
    ''' non-empty system. If the field is filled, the user must confirm the overwrite first, with No
    ''' as the default button.
    ''' </summary>
    Private Sub SizeBtnlPowerFactor_Click(sender As Object, e As EventArgs) Handles SizeBtnlPowerFactor.Click
        Try
            If Not String.IsNullOrEmpty(SizeValPowerFactor.Text) Then
                If MessageBox.Show("Do you want change current value ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Exit Sub
                End If
            End If
            If Not String.IsNullOrEmpty(SizeValSystem.Text) Then
                If SizeValSystem.Text = "DC" Then
                    SizeValPowerFactor.Text = "1"
                Else
                    ' ToString uses the current culture, so the decimal separator written here is
                    ' the one Double.Parse expects when the calculation reads it back.
                    SizeValPowerFactor.Text = (0.8).ToString()
                End If
            Else
                ' With no system chosen the field is left unchanged, since the default depends on
                ' the system.
                MsgBox("System value Not present for setting default value !", MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Efficiency divides the power in every ampacity formula, so only the ampacity is cleared
    ''' here.
    ''' </summary>
    Private Sub SizeValEfficiency_Validated(sender As Object, e As EventArgs) Handles SizeValEfficiency.Validated
        Try
            SizeValAmpacity.Text = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Default efficiency is "1", which leaves the divisor unchanged. The usual confirmation is
    ''' asked only when a value is already present.
    ''' </summary>
    Private Sub SizeBtnEfficiency_Click(sender As Object, e As EventArgs) Handles SizeBtnEfficiency.Click
        Try
            If Not String.IsNullOrEmpty(SizeValEfficiency.Text) Then
                If MessageBox.Show("Do you want change current value ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Exit Sub
                End If
            End If
            SizeValEfficiency.Text = "1"

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Computes the design current and writes it, as a whole number, into SizeValAmpacity. After an
    ''' optional confirmation, all dependent results are cleared. Four required inputs are checked
    ''' for emptiness. The formula is then chosen by system text and by power type.
    ''' </summary>
    Private Sub SizeBtnCalculateAmpacity_Click(sender As Object, e As EventArgs) Handles SizeBtnCalculateAmpacity.Click
        Try
            ' Confirmation is asked only when a result already exists. Answering No leaves every
            ' field untouched, because nothing has been cleared yet.
            If Not String.IsNullOrEmpty(SizeValAmpacity.Text) Then
                If MessageBox.Show("Do you want change current value ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' Clearing happens before input validation. A failed check or an unmatched system
            ' still leaves all seven results empty rather than stale.
            SizeValAmpacity.Text = Nothing
            SizeValAmpacityDerated.Text = Nothing
            SizeValCableProposedFormation.Text = Nothing
            SizeValCableProposedSection.Text = Nothing
            SizeValCableProposedCableForPhase.Text = Nothing
            SizeValDVpercCable.Text = Nothing
            SizeValDVpercLine.Text = Nothing

            ' Only emptiness is checked. Non-numeric text reaches Double.Parse later and throws a
            ' FormatException, which the Catch reports. A zero voltage or efficiency gives an
            ' infinite quotient; Convert.ToInt32 then throws OverflowException, also reported by
            ' the Catch.
            If String.IsNullOrEmpty(SizeValPower.Text) Then
                MsgBox("Power value Not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            If String.IsNullOrEmpty(SizeValVoltage.Text) Then
                MsgBox("Voltage value Not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            If String.IsNullOrEmpty(SizeValEfficiency.Text) Then
                MsgBox("Efficiency value Not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' Power factor is required even for DC and apparent power, whose formulas do not use
            ' it.
            If String.IsNullOrEmpty(SizeValPowerFactor.Text) Then
                MsgBox("Power Factor value Not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' [System] ' [Sistema] ---------------
            '"DC"
            '"3P+PE (motor)"
            '"3P+PEN (pct)"
            '"3P+N+PE (pct lvd)"
            '"1P+N+PE" 

            '**************************
            '  DC
            '**************************
            If SizeValSystem.Text = "DC" Then
                ' -----------------------------------------------------
                If SizeValPowerType.Text = "Active Power" Then
                    ' [Active Power] ' [Potenza attiva] W ...
                    SizeValAmpacity.Text = Convert.ToInt32(((Double.Parse(SizeValPower.Text) * 1000) / (Double.Parse(SizeValVoltage.Text) * Double.Parse(SizeValEfficiency.Text))))
                ElseIf SizeValPowerType.Text = "Reactive Power" Then
                    '[Reactive Power] ' [Potenza reattiva]
                    MsgBox("Calculation Not possible with parameters:" & vbCrLf &
                           "System: DC" & vbCrLf &
                           "Power: REACTIVE", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    ' DC with reactive power has no formula, so the user is told and the ampacity
                    ' stays empty. The field was already cleared above; this keeps the branch
                    ' self-contained.
                    SizeValAmpacity.Text = Nothing
                ElseIf SizeValPowerType.Text = "Apparent Power" Then
                    '[Apparent Power] ' [Potenza apparente] VA ...
                    MsgBox("Calculation not possible with parameters:" & vbCrLf &
                           "System: DC" & vbCrLf &
                           "Power: APPARENT", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    ' DC with apparent power is refused the same way as reactive power, leaving
                    ' the ampacity empty.
                    SizeValAmpacity.Text = Nothing
                End If

                '**************************'
                '  3Ph motor, 3Ph,  3Ph+N
                '**************************'
            ElseIf SizeValSystem.Text = "3P+PE (motor)" Or SizeValSystem.Text = "3P+PEN (pct)" Or SizeValSystem.Text = "3P+N+PE (pct lvd)" Then
                ' -----------------------------------------------------

                If SizeValPowerType.Text = "Active Power" Then ' [Active Power] '[Potenza attiva]
                    ' [Active Power] ' [Potenza attiva] W ...
                    SizeValAmpacity.Text = Convert.ToInt32(((Double.Parse(SizeValPower.Text) * 1000) / (Math.Sqrt(3) * Double.Parse(SizeValVoltage.Text) * Double.Parse(SizeValPowerFactor.Text) * Double.Parse(SizeValEfficiency.Text))))

                ElseIf SizeValPowerType.Text = "Reactive Power" Then ' [Reactive Power] ' [Potenza reattiva]
                    ' Reactive power uses the same divisor as active power: √3 × Voltage ×
                    ' PowerFactor × Efficiency, with power scaled by 1000. For example, 10, 400,
                    ' 0.8 and 1 give 10000 / 554.26 = 18.04, stored as 18. The apparent-power
                    ' branch below drops the power factor: 10000 / 692.82 = 14.43, stored as 14.
                    ' Convert.ToInt32 rounds to the nearest integer, with halves going to the even
                    ' integer. If the system text matches no branch, or the power type is empty,
                    ' nothing is written.
                    SizeValAmpacity.Text = Convert.ToInt32(((Double.Parse(SizeValPower.Text) * 1000) / (Math.Sqrt(3) * Double.Parse(SizeValVoltage.Text) * Double.Parse(SizeValPowerFactor.Text) * Double.Parse(SizeValEfficiency.Text))))

                ElseIf SizeValPowerType.Text = "Apparent Power" Then ' [Apparent Power] ' [Potenza apparente]
                    '[Apparent Power] ' [Potenza apparente] VA ...
                    SizeValAmpacity.Text = Convert.ToInt32(((Double.Parse(SizeValPower.Text) * 1000) / (Math.Sqrt(3) * Double.Parse(SizeValVoltage.Text) * Double.Parse(SizeValEfficiency.Text))))

                End If

                '**************************'
                '  1ph
                '**************************'
            ElseIf SizeValSystem.Text = "1P+N+PE" Then
                ' -----------------------------------------------------

                If SizeValPowerType.Text = "Active Power" Then ' [Active Power] '[Potenza attiva]
                    ' [Active Power] ' [Potenza attiva] W ...
                    SizeValAmpacity.Text = Convert.ToInt32(((Double.Parse(SizeValPower.Text) * 1000) / (Double.Parse(SizeValVoltage.Text) * Double.Parse(SizeValPowerFactor.Text) * Double.Parse(SizeValEfficiency.Text))))

                ElseIf SizeValPowerType.Text = "Reactive Power" Then ' [Reactive Power] ' [Potenza reattiva]
                    ' For 1P+N+PE the divisor is Voltage × PowerFactor × Efficiency. For
                    ' example, 10, 230, 1 and 1 give 10000 / 230 = 43.48, stored as 43.
                    SizeValAmpacity.Text = Convert.ToInt32(((Double.Parse(SizeValPower.Text) * 1000) / (Double.Parse(SizeValVoltage.Text) * Double.Parse(SizeValPowerFactor.Text) * Double.Parse(SizeValEfficiency.Text))))

                ElseIf SizeValPowerType.Text = "Apparent Power" Then ' [Apparent Power] ' [Potenza apparente]
                    '[Apparent Power] ' [Potenza apparente] VA ...
                    SizeValAmpacity.Text = Convert.ToInt32(((Double.Parse(SizeValPower.Text) * 1000) / (Double.Parse(SizeValVoltage.Text) * Double.Parse(SizeValEfficiency.Text))))
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Rejects a conductor that is not in the list. It then clears the cable voltage-drop result
    ''' and every proposed-cable result for phase, PE, N and PEN conductors, since those proposals
    ''' depend on the conductor. Ampacity and line voltage drop are not cleared here.
    ''' </summary>
    Private Sub SiveValConductor_Validated(sender As Object, e As EventArgs) Handles SizeValConductor.Validated
        Try
            If Not String.IsNullOrEmpty(SizeValConductor.Text) Then
                If SizeValConductor.Items.ContainsText(SizeValConductor.Text) = False Then
                    MsgBox("Currente value not correct ! " & vbCrLf & "Select data from list", MsgBoxStyle.Critical, "Cavplus Enterprise info ...")
                    SizeValConductor.Text = Nothing
                End If
            End If


            ' Only the cable voltage-drop percentage is cleared from the drop results;
            ' SizeValDVpercLine keeps its value.
            SizeValDVpercCable.Text = Nothing

            SizeValCableProposedFormation.Text = Nothing
            SizeValCableProposedSection.Text = Nothing
            SizeValCableProposedAmpacity.Text = Nothing
            SizeValCableProposedTable.Text = Nothing
            SizeValCableProposedCableForPhase.Text = Nothing
            SizeValCableProposedSolvanexCode.Text = Nothing
            SizeValCableProposedSolvanexCodeInfo.Text = Nothing

            ' PE block. Its last line clears SizeValPENProposedSolvanexCode, and the PEN block
            ' below clears the same field again. SizeValPEProposedSolvanexCode is not touched
            ' here.
            SizeValPESection.Text = Nothing
            SizeValPEProposedFormation.Text = Nothing
            SizeValPEProposedSection.Text = Nothing
            SizeValPEProposedAmpacity.Text = Nothing
            SizeValPEProposedTable.Text = Nothing
            SizeValPEProposedCablePhase.Text = Nothing
            SizeValPENProposedSolvanexCode.Text = Nothing

            ' Neutral conductor proposal fields, cleared as a group.
            SizeValNSection.Text = Nothing
            SizeValNProposedFormation.Text = Nothing
            SizeValNProposedSection.Text = Nothing
            SizeValNProposedAmpacity.Text = Nothing
            SizeValNProposedTable.Text = Nothing
            SizeValNProposedCablePhase.Text = Nothing
            SizeValNProposedSolvanexCode.Text = Nothing


            ' PEN conductor proposal fields, cleared as a group.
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
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Core type works like the conductor handler: a list check, then clearing of all proposal
    ''' fields. It also clears line voltage drop. Several fields are cleared twice; the repeats have
    ''' no extra effect.
    ''' </summary>
    Private Sub SizeValCoresType_Validated(sender As Object, e As EventArgs) Handles SizeValCoresType.Validated
        Try
            If Not String.IsNullOrEmpty(SizeValCoresType.Text) Then
                If SizeValCoresType.Items.ContainsText(SizeValCoresType.Text) = False Then
                    MsgBox("Currente value not correct ! " & vbCrLf & "Select data from list", MsgBoxStyle.Critical, "Cavplus Enterprise info ...")
                    SizeValCoresType.Text = Nothing
                End If
            End If

            ' First block: the proposed cable and both voltage-drop results.
            SizeValCableProposedFormation.Text = Nothing
            SizeValCableProposedSection.Text = Nothing
            SizeValCableProposedCableForPhase.Text = Nothing
            SizeValDVpercCable.Text = Nothing
            SizeValDVpercLine.Text = Nothing

            ' Second block: the same groups as the conductor handler. It restarts with fields
            ' already emptied above.
            SizeValDVpercCable.Text = Nothing

            SizeValCableProposedFormation.Text = Nothing
            SizeValCableProposedSection.Text = Nothing
            SizeValCableProposedAmpacity.Text = Nothing
            SizeValCableProposedTable.Text = Nothing
            SizeValCableProposedCableForPhase.Text = Nothing
            SizeValCableProposedSolvanexCode.Text = Nothing
            SizeValCableProposedSolvanexCodeInfo.Text = Nothing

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
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every text change, including each keystroke. "Cable tray (FA)" and "Embeeded Conduit
    ''' Bank (ECB)" open group 4 and close group 5. "CableTray IP4X (T)" does the reverse. Both
    ''' groups are also made non-collapsible, so the user cannot toggle them by hand. Any other
    ''' text, including partial typing, leaves both groups as they were.
    ''' </summary>
    Private Sub SizeValLaying_TextChanged(sender As Object, e As EventArgs) Handles SizeValLaying.TextChanged
        Try

            ' These strings must match the combo-box items exactly, including the spelling
            ' "Embeeded". Otherwise neither branch ever runs.
            If SizeValLaying.Text = "Cable tray (FA)" Or SizeValLaying.Text = "Embeeded Conduit Bank (ECB)" Then
                InputGroupHeader4.Collapsed = False
                InputGroupHeader4.Collapsible = False

                InputGroupHeader5.Collapsed = True
                InputGroupHeader5.Collapsible = False
            ElseIf SizeValLaying.Text = "CableTray IP4X (T)" Then

                InputGroupHeader4.Collapsed = True
                InputGroupHeader4.Collapsible = False

                InputGroupHeader5.Collapsed = False
                InputGroupHeader5.Collapsible = False
            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' After the usual list check, a change of laying method resets all later inputs and results.
    ''' This covers insulation, custom derating, both sets of environment factors, all proposed
    ''' cables, both voltage drops, and the correction factors with the derated ampacity. The
    ''' ampacity itself is kept, because laying does not enter its formula.
    ''' </summary>
    Private Sub SizeValLaying_Validated(sender As Object, e As EventArgs) Handles SizeValLaying.Validated
        Try
            If Not String.IsNullOrEmpty(SizeValLaying.Text) Then
                If SizeValLaying.Items.ContainsText(SizeValLaying.Text) = False Then
                    MsgBox("Currente value not correct ! " & vbCrLf & "Select data from list", MsgBoxStyle.Critical, "Cavplus Enterprise info ...")
                    SizeValLaying.Text = Nothing
                End If
            End If

            ' Insulation and custom derating are cleared because they are picked after the laying
            ' method.
            SizeValInsulation.Text = Nothing

            SizeValCustomDerating.Text = Nothing

            ' Circuit count, ambient temperature and the K2A/K3A factors form one factor set,
            ' cleared as a group.
            SizeValCircuitNumbers.Text = Nothing
            SizeValTemperatureAmbient.Text = Nothing
            SizeValK2A.Text = Nothing
            SizeValK3A.Text = Nothing

            ' Soil thermal resistivity, K1, ground temperature and the K2B/K3B factors form the
            ' second set. Both sets are cleared whichever group the new laying shows.
            SizeValSoilThermalResistivity.Text = Nothing
            SizeValK1.Text = Nothing
            SizeValTemperatureGround.Text = Nothing
            SizeValK2B.Text = Nothing
            SizeValK3B.Text = Nothing

            ' Derated ampacity is cleared here and again at the end of the method; the second
            ' clear has no extra effect.
            SizeValAmpacityDerated.Text = Nothing
            SizeValCableProposedFormation.Text = Nothing
            SizeValCableProposedSection.Text = Nothing
            SizeValCableProposedCableForPhase.Text = Nothing

            SizeValDVpercCable.Text = Nothing
            SizeValDVpercLine.Text = Nothing


            ' Same proposal-field blocks as in the conductor and core-type handlers. Some fields
            ' repeat ones already cleared just above.
            SizeValCableProposedFormation.Text = Nothing
            SizeValCableProposedSection.Text = Nothing
            SizeValCableProposedAmpacity.Text = Nothing
            SizeValCableProposedTable.Text = Nothing
            SizeValCableProposedCableForPhase.Text = Nothing
            SizeValCableProposedSolvanexCode.Text = Nothing
            SizeValCableProposedSolvanexCodeInfo.Text = Nothing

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


            ' Combined correction factor and derated ampacity are cleared last, since both are
            ' built from the factors removed above.
            SizeValAmpacityCorrectionFactors.Text = Nothing
            SizeValAmpacityDerated.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub



End Class
End Namespace
