' Handles the cable sizing tab. The calculate button multiplies the correction coefficients for
' the chosen laying and divides the base ampacity by that product to get the derated ampacity. The
' select button then queries the CE.Sizing.db SQLite file for a cable formation that matches that
' value. The lower and upper buttons start from the proposed section and move to the next smaller
' or larger one. When a field passes validation, its Validated handler blanks the results that
' were computed from it, so those steps must be run again. Every handler reports exceptions the
' same way and resets the cursor in Finally.
Imports System.Data.SQLite
Imports C1.Win.Command
Imports System.Runtime.InteropServices
Imports C1.Win.C1FlexGrid
Imports C1.Win.Ribbon
Imports C1.Win.C1Command
Imports C1.C1Excel

Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Gets the derated ampacity by dividing the base ampacity by the product of the coefficients
    ''' for the laying. The product is also kept as the correction factor. If the laying text
    ''' matches none of the three handled values, both results stay unchanged and no message is
    ''' shown.
    ''' </summary>
    Private Sub SizeBtnCalculateAmpacityDerated_Click(sender As Object, e As EventArgs) Handles SizeBtnCalculateAmpacityDerated.Click

        Try
            ' Confirmation is asked only when a derated value already exists. Button2 is the
            ' default, so pressing Enter answers No and keeps the current value.
            If Not String.IsNullOrEmpty(SizeValAmpacityDerated.Text) Then
                If MessageBox.Show("Do you want change current value ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then Exit Sub
            End If
            ' These checks only test for empty text; they do not check the range of the numbers.
            If String.IsNullOrEmpty(SizeValCustomDerating.Text) Then
                MsgBox("Custom Derating value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValCircuitNumbers.Text) Then
                MsgBox("Circuit Numbers value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            ' Laying is compared as exact strings, so the list items must match these literals
            ' letter for letter, including their spelling. FA and ECB share the K2A/K3A set with
            ' the ambient temperature. The IP4X tray uses K1, the ground temperature and K2B/K3B.
            If SizeValLaying.Text = "Cable tray (FA)" Or SizeValLaying.Text = "Embeeded Conduit Bank (ECB)" Then
                If String.IsNullOrEmpty(SizeValTemperatureAmbient.Text) Then
                    MsgBox("Temperature Ambient value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    Exit Sub
                End If
                If String.IsNullOrEmpty(SizeValK2A.Text) Then
                    MsgBox("K2A value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    Exit Sub
                End If
                If String.IsNullOrEmpty(SizeValK3A.Text) Then
                    MsgBox("K3A value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    Exit Sub
                End If
            ElseIf SizeValLaying.Text = "CableTray IP4X (T)" Then
                If String.IsNullOrEmpty(SizeValK1.Text) Then
                    MsgBox("K1 value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    Exit Sub
                End If
                If String.IsNullOrEmpty(SizeValTemperatureGround.Text) Then
                    MsgBox("Temperature Ground value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    Exit Sub
                End If
                If String.IsNullOrEmpty(SizeValK2B.Text) Then
                    MsgBox("K2B value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    Exit Sub
                End If
                If String.IsNullOrEmpty(SizeValK3B.Text) Then
                    MsgBox("K3B value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    Exit Sub
                End If
            End If
            '
            If SizeValLaying.Text = "Cable tray (FA)" Or SizeValLaying.Text = "Embeeded Conduit Bank (ECB)" Then
                ' Example: ampacity 100, K2A 0.8, K3A 0.9 and custom 1.0 give a factor of 0.72 and
                ' a derated value of 100 / 0.72 = 138.89.
                SizeValAmpacityCorrectionFactors.Value = SizeValK2A.Value * SizeValK3A.Value * SizeValCustomDerating.Value
                SizeValAmpacityDerated.Value = SizeValAmpacity.Value / (SizeValK2A.Value * SizeValK3A.Value * SizeValCustomDerating.Value)
            ElseIf SizeValLaying.Text = "CableTray IP4X (T)" Then
                ' Example: K1 0.9, K2B 0.8, K3B 1.0 and custom 1.0 give 0.72. An ampacity of 200
                ' then derates to 200 / 0.72 = 277.78.
                SizeValAmpacityCorrectionFactors.Value = SizeValK1.Value * SizeValK2B.Value * SizeValK3B.Value * SizeValCustomDerating.Value
                SizeValAmpacityDerated.Value = SizeValAmpacity.Value / (SizeValK1.Value * SizeValK2B.Value * SizeValK3B.Value * SizeValCustomDerating.Value)
            End If

        Catch ex As Exception
            ' The message is shown, and the clipboard is replaced with the message and stack trace
            ' so the user can paste the full error.
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Finally also runs on each Exit Sub inside the Try, so the cursor is reset on every
            ' exit path.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Blanks IIMax and both the SizeValN and SizeValPEN proposal sets when the correction factor
    ''' is validated. Validated is raised only after the control loses focus, so a factor written by
    ''' the calculate button alone does not clear these fields.
    ''' </summary>
    Private Sub SizeValAmpacityCorrectionFactors_Validated(sender As Object, e As EventArgs) Handles SizeValAmpacityCorrectionFactors.Validated

        Try
            SizeValIIMax.Text = Nothing
            SizeValNSection.Text = Nothing
            SizeValNProposedFormation.Text = Nothing
            SizeValNProposedSection.Text = Nothing
            SizeValNProposedAmpacity.Text = Nothing
            SizeValNProposedTable.Text = Nothing
            SizeValNProposedCablePhase.Text = Nothing
            SizeValNProposedSolvanexCode.Text = Nothing
            '
            SizeValPENSection.Text = Nothing
            SizeValPENProposedFormation.Text = Nothing
            SizeValPENProposedSection.Text = Nothing
            SizeValPENProposedAmpacity.Text = Nothing
            SizeValPENProposedTable.Text = Nothing
            SizeValPENProposedCablePhase.Text = Nothing
            SizeValPENProposedSolvanexCode.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Chooses the cable whose tabulated ampacity is the highest one not above the derated value,
    ''' for the selected conductor, laying and cores. It then fills the proposal fields from that
    ''' row. Example: derated 250 with rows of 300, 240 and 120 picks 240, and the cables per phase
    ''' become ceil(250 / 240) = 2.
    ''' </summary>
    Private Sub SizeBtnSelectFormationCable_Click(sender As Object, e As EventArgs) Handles SizeBtnSelectFormationCable.Click

        Try
            If Not String.IsNullOrEmpty(SizeValCableProposedFormation.Text) Then
                If MessageBox.Show("Do you want change current value ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then Exit Sub
            End If
            ' The base ampacity must be present, though the query itself filters on the derated
            ' value.
            If String.IsNullOrEmpty(SizeValAmpacity.Text) Then
                MsgBox("Ampacity value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValConductor.Text) Then
                MsgBox("Conductor value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValCoresType.Text) Then
                MsgBox("Cores Type value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValLaying.Text) Then
                MsgBox("Laying value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValAmpacityDerated.Text) Then
                MsgBox("Ampacity Derated value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            Dim SizingDBConn As New SQLiteConnection
            ' The database file is expected in the application folder. New=False means an existing
            ' file is opened, and foreign key enforcement is switched on for the connection.
            SizingDBConn.ConnectionString = "Data Source=" + My.Application.Info.DirectoryPath + "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            SizingDBConn.Open()
            Dim SizingDBCmd As String = Nothing
            ' The conductor text selects the table. Any text other than these two exact values
            ' leaves the command as Nothing.
            If SizeValConductor.Text = "COPPER" Then
                ' LIKE with a bound parameter matches the whole text, ignoring ASCII case, unless
                ' the text holds % or _. Sorting by descending ampacity puts the best fit first.
                SizingDBCmd = "SELECT * FROM AMPACITY_CABLES_COPPER 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @NCores AND 
                           AMPACITY <= @Ampacity 
                           ORDER BY AMPACITY DESC;"
            ElseIf SizeValConductor.Text = "ALLUMINIUM" Then
                SizingDBCmd = "SELECT * FROM AMPACITY_CABLES_ALLUMINIUM 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @NCores AND 
                           AMPACITY <= @Ampacity 
                           ORDER BY AMPACITY DESC;"
            End If
            Dim SizingDBDataSet As New DataSet
            Dim SizingDBDataAdapt As New SQLiteDataAdapter(SizingDBCmd, SizingDBConn)
            SizingDBDataAdapt.SelectCommand.Parameters.AddWithValue("@Laying", SizeValLaying.Text.ToString)
            SizingDBDataAdapt.SelectCommand.Parameters.AddWithValue("@NCores", SizeValCoresType.Text.ToString)
            ' The derated value is bound as a Double so that AMPACITY is compared as a number and
            ' not as text.
            SizingDBDataAdapt.SelectCommand.Parameters.AddWithValue("@Ampacity", CDbl(SizeValAmpacityDerated.Value))
            Dim SizingDBCommandBuilder As New SQLiteCommandBuilder(SizingDBDataAdapt)
            SizingDBDataAdapt.Fill(SizingDBDataSet, "TmpSizingDB")
            ' Count - 1 <> -1 is true exactly when at least one row came back.
            If SizingDBDataSet.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then
                ' Only the first row, the highest qualifying ampacity, is used; any other rows are
                ' ignored.
                SizeValCableProposedFormation.Text = SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("FORMATION").ToString
                SizeValCableProposedSection.Text = SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("SECTION").ToString
                SizeValCableProposedAmpacity.Text = SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("AMPACITY").ToString
                SizeValCableProposedTable.Text = SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("TABLE").ToString
                ' Cables per phase is the derated value divided by the chosen cable's ampacity,
                ' rounded up so the cables together carry it. Example: 250 A over 120 A is 2.08,
                ' which gives 3.
                SizeValCableProposedCableForPhase.Text = Math.Ceiling(Convert.ToDouble(SizeValAmpacityDerated.Value / SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("AMPACITY")))
            Else
                ' When no cable fits, all five proposal fields are cleared so no earlier choice
                ' remains on screen. A query for every row of that laying and cores, with no
                ' ampacity filter, is then passed to ViewAmpacityData.
                SizeValCableProposedFormation.Text = Nothing
                SizeValCableProposedSection.Text = Nothing
                SizeValCableProposedAmpacity.Text = Nothing
                SizeValCableProposedTable.Text = Nothing
                SizeValCableProposedCableForPhase.Text = Nothing
                MsgBox("Coefficient not applicable in relation to the reference parameter ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                If SizeValConductor.Text = "COPPER" Then
                    ' The values here are placed as literals rather than parameters. Each single
                    ' quote is doubled, which is how a quote is written inside an SQL string
                    ' literal.
                    ViewAmpacityData("SELECT * FROM AMPACITY_CABLES_COPPER 
                                               WHERE 
                                               LAYING LIKE '" + SizeValLaying.Text.ToString.Replace("'", "''") + "' AND 
                                               N_CORES LIKE '" + SizeValCoresType.Text.ToString.Replace("'", "''") + "' 
                                               ORDER BY AMPACITY DESC;")
                ElseIf SizeValConductor.Text = "ALLUMINIUM" Then
                    ViewAmpacityData("SELECT * FROM AMPACITY_CABLES_ALLUMINIUM 
                                               WHERE 
                                               LAYING LIKE '" + SizeValLaying.Text.ToString.Replace("'", "''") + "' AND 
                                               N_CORES LIKE '" + SizeValCoresType.Text.ToString.Replace("'", "''") + "' 
                                               ORDER BY AMPACITY DESC;")
                End If
            End If
            SizingDBConn.Close()
            SizingDBConn.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Steps down from the proposed section to the next smaller section available for the same
    ''' conductor, laying and cores, and replaces the proposal with that row. Example: a current
    ''' section of 95 with rows of 70 and 50 picks 70. Unlike the main lookup, a miss leaves the
    ''' current proposal untouched.
    ''' </summary>
    Private Sub SizeBtnSelectFormationCableLower_Click(sender As Object, e As EventArgs) Handles SizeBtnSelectFormationCableLower.Click

        Try
            ' The confirmation keys on the formation field, while the step itself starts from the
            ' proposed section checked below.
            If Not String.IsNullOrEmpty(SizeValCableProposedFormation.Text) Then
                If MessageBox.Show("Do you want change current value ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValAmpacity.Text) Then
                MsgBox("Ampacity value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValConductor.Text) Then
                MsgBox("Conductor value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValCoresType.Text) Then
                MsgBox("Cores Type value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValLaying.Text) Then
                MsgBox("Laying value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValAmpacityDerated.Text) Then
                MsgBox("Ampacity Derated value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            '
            If String.IsNullOrEmpty(SizeValCableProposedSection.Text) Then
                MsgBox("Cable Proposed Section value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            Dim SizingDBConn As New SQLiteConnection
            SizingDBConn.ConnectionString = "Data Source=" + My.Application.Info.DirectoryPath + "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            SizingDBConn.Open()
            Dim SizingDBCmd As String = Nothing
            If SizeValConductor.Text = "COPPER" Then
                ' SECTION < current, sorted descending, puts the next smaller section first.
                SizingDBCmd = "SELECT * FROM AMPACITY_CABLES_COPPER 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @NCores AND 
                           SECTION < @Section 
                           ORDER BY SECTION DESC;"
            ElseIf SizeValConductor.Text = "ALLUMINIUM" Then
                SizingDBCmd = "SELECT * FROM AMPACITY_CABLES_ALLUMINIUM 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @NCores AND 
                           SECTION < @Section 
                           ORDER BY SECTION DESC;"
            End If
            Dim SizingDBDataSet As New DataSet
            Dim SizingDBDataAdapt As New SQLiteDataAdapter(SizingDBCmd, SizingDBConn)
            SizingDBDataAdapt.SelectCommand.Parameters.AddWithValue("@Laying", SizeValLaying.Text.ToString)
            SizingDBDataAdapt.SelectCommand.Parameters.AddWithValue("@NCores", SizeValCoresType.Text.ToString)
            ' The section is read from the control's Value and bound as a Double, so sections are
            ' compared numerically.
            SizingDBDataAdapt.SelectCommand.Parameters.AddWithValue("@Section", CDbl(SizeValCableProposedSection.Value))
            Dim SizingDBCommandBuilder As New SQLiteCommandBuilder(SizingDBDataAdapt)
            SizingDBDataAdapt.Fill(SizingDBDataSet, "TmpSizingDB")
            If SizingDBDataSet.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then
                SizeValCableProposedFormation.Text = SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("FORMATION").ToString
                SizeValCableProposedSection.Text = SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("SECTION").ToString
                SizeValCableProposedAmpacity.Text = SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("AMPACITY").ToString
                SizeValCableProposedTable.Text = SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("TABLE").ToString
                ' Cables per phase is worked out again against the ampacity of the new section,
                ' rounded up as in the main lookup.
                SizeValCableProposedCableForPhase.Text = Math.Ceiling(Convert.ToDouble(SizeValAmpacityDerated.Value / SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("AMPACITY")))
            Else
                ' No smaller section exists, so all proposal fields keep their current values.
                MsgBox("Section not  available ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
            End If
            SizingDBConn.Close()
            SizingDBConn.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Steps up from the proposed section to the next larger section available for the same
    ''' conductor, laying and cores, and replaces the proposal with that row. Example: a current
    ''' section of 95 with rows of 120 and 150 picks 120. When no larger section exists, the current
    ''' proposal stays as it is.
    ''' </summary>
    Private Sub SizeBtnSelectFormationCableUpper_Click(sender As Object, e As EventArgs) Handles SizeBtnSelectFormationCableUpper.Click

        Try
            If Not String.IsNullOrEmpty(SizeValCableProposedFormation.Text) Then
                If MessageBox.Show("Do you want change current value ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValAmpacity.Text) Then
                MsgBox("Ampacity value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValConductor.Text) Then
                MsgBox("Conductor value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValCoresType.Text) Then
                MsgBox("Cores Type value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValLaying.Text) Then
                MsgBox("Laying value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValAmpacityDerated.Text) Then
                MsgBox("Ampacity Derated value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            '
            If String.IsNullOrEmpty(SizeValCableProposedSection.Text) Then
                MsgBox("Cable Proposed Section value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            Dim SizingDBConn As New SQLiteConnection
            SizingDBConn.ConnectionString = "Data Source=" + My.Application.Info.DirectoryPath + "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            SizingDBConn.Open()
            Dim SizingDBCmd As String = Nothing
            If SizeValConductor.Text = "COPPER" Then
                ' SECTION > current, sorted ascending, puts the next larger section first.
                SizingDBCmd = "SELECT * FROM AMPACITY_CABLES_COPPER 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @NCores AND 
                           SECTION > @Section 
                           ORDER BY SECTION ASC;"
            ElseIf SizeValConductor.Text = "ALLUMINIUM" Then
                SizingDBCmd = "SELECT * FROM AMPACITY_CABLES_ALLUMINIUM 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @NCores AND 
                           SECTION > @Section 
                           ORDER BY SECTION ASC;"
            End If
            Dim SizingDBDataSet As New DataSet
            Dim SizingDBDataAdapt As New SQLiteDataAdapter(SizingDBCmd, SizingDBConn)
            SizingDBDataAdapt.SelectCommand.Parameters.AddWithValue("@Laying", SizeValLaying.Text.ToString)
            SizingDBDataAdapt.SelectCommand.Parameters.AddWithValue("@NCores", SizeValCoresType.Text.ToString)
            SizingDBDataAdapt.SelectCommand.Parameters.AddWithValue("@Section", CDbl(SizeValCableProposedSection.Value))
            Dim SizingDBCommandBuilder As New SQLiteCommandBuilder(SizingDBDataAdapt)
            SizingDBDataAdapt.Fill(SizingDBDataSet, "TmpSizingDB")
            If SizingDBDataSet.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then
                SizeValCableProposedFormation.Text = SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("FORMATION").ToString
                SizeValCableProposedSection.Text = SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("SECTION").ToString
                SizeValCableProposedAmpacity.Text = SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("AMPACITY").ToString
                SizeValCableProposedTable.Text = SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("TABLE").ToString
                ' Cables per phase are recomputed against the new row's ampacity, rounding up.
                ' Example: a derated value of 250 over a new ampacity of 300 is 0.83, which gives
                ' 1.
                SizeValCableProposedCableForPhase.Text = Math.Ceiling(Convert.ToDouble(SizeValAmpacityDerated.Value / SizingDBDataSet.Tables("TmpSizingDB").Rows(0)("AMPACITY")))
            Else
                ' No larger section exists, so all proposal fields keep their current values.
                MsgBox("Section not  available ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
            End If
            SizingDBConn.Close()
            SizingDBConn.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' A changed section blanks the I2TK2S2 and DVpercCable results; the steps that fill them must
    ''' be run again.
    ''' </summary>
    Private Sub SizeValCableProposedSection_Validated(sender As Object, e As EventArgs) Handles SizeValCableProposedSection.Validated

        Try
            SizeValI2TK2S2.Text = Nothing
            SizeValDVpercCable.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' A changed proposed ampacity blanks only IIMax.
    ''' </summary>
    Private Sub SizeValCableProposedAmpacity_Validated(sender As Object, e As EventArgs) Handles SizeValCableProposedAmpacity.Validated

        Try
            SizeValIIMax.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' A changed number of cables per phase blanks IIMax and DVpercCable.
    ''' </summary>
    Private Sub SizeValCableProposedCableForPhase_Validated(sender As Object, e As EventArgs) Handles SizeValCableProposedCableForPhase.Validated

        Try
            SizeValIIMax.Text = Nothing
            SizeValDVpercCable.Text = Nothing

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Copies the proposed formation to the clipboard and switches the docking tab to its second
    ''' page, index 1. Clipboard.SetText rejects an empty string, so with no formation the exception
    ''' goes to the error handler and the tab is not switched.
    ''' </summary>
    Private Sub SizeBtnSelectCableCode_Click(sender As Object, e As EventArgs) Handles SizeBtnSelectCableCode.Click

        Try
            Clipboard.Clear()
            Clipboard.SetText(SizeValCableProposedFormation.Text.ToString)
            C1DockingTab1.SelectedIndex = 1

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Writes the SizeValCableProposedSolvanexCode text into the CABLE_CODE column of the grid's
    ''' current row. Col is set first so that CABLE_CODE is the current column, and EditActive then
    ''' puts that cell into edit mode.
    ''' </summary>
    Private Sub InputButton1_Click(sender As Object, e As EventArgs) Handles InputButton1.Click

        Try
            C1TrueDBGrid1.Col = C1TrueDBGrid1.Columns.IndexOf("CABLE_CODE")
            C1TrueDBGrid1.Columns("CABLE_CODE").Value = SizeValCableProposedSolvanexCode.Text.ToString()
            C1TrueDBGrid1.EditActive = True

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

End Class
End Namespace
