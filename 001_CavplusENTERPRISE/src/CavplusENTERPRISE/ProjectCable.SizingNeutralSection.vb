' Handles the sizing buttons that step a proposed neutral (N) or PEN conductor section through
' ampacity tables held in a SQLite database in the application folder. Each click handler checks
' that a record is bound and that the required input fields are filled. It then opens its own
' connection, picks the copper or aluminium table from the conductor text, and queries one row by
' laying, cores type and a section bound. A row is accepted only if its AMPACITY exceeds the
' relevant ampacity times the correction factor; its formation, section, ampacity, table and a
' rounded-up conductor count then go to the proposed fields. The PEN button first computes a
' minimum section from the short-circuit current and breaker time, the step buttons start from the
' section already proposed, and editing the PEN ampacity blanks every PEN result field.
Imports System.Data.SQLite

Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "LISTENERS"
    ''' <summary>
    ''' [SIZING]
    ''' </summary>
    Private Sub SizeBtnNSectionLower_Click(sender As Object, e As EventArgs) Handles SizeBtnNSectionLower.Click
        ' Moves the neutral proposal to the next smaller section in the table for the same laying
        ' and cores type. It keeps that section only if the smaller cable still carries more than
        ' the N ampacity times the correction factor. Any exception ends in the Catch below.
        Try
            ' Count - 1 = -1 is the same as Count = 0: with no bound record there is nothing to
            ' size, so the click is ignored without a message.
            If BindingSource1.Count - 1 = -1 Then
                Exit Sub
            End If

            'Ampacity 
            If String.IsNullOrEmpty(SizeValAmpacity.Text) = True Then
                MsgBox("Ampacity value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Coefficient 
            If String.IsNullOrEmpty(SizeValAmpacityCorrectionFactors.Text) = True Then
                MsgBox("Ampacity Correction Factors value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'N Ampacity 
            If String.IsNullOrEmpty(SizeValNAmpacity.Text) = True Then
                MsgBox("N Ampacity value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'N Ampacity CC Max 
            If String.IsNullOrEmpty(SizeValAmpacityCCMax.Text) = True Then
                MsgBox("Ampacity CC Max value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Laying 
            If String.IsNullOrEmpty(SizeValLaying.Text) = True Then
                MsgBox("Laying value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'TimeBreaker 
            If String.IsNullOrEmpty(SizeValTimeBreaker.Text) = True Then
                MsgBox("Time Breaker value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Conductor 
            If String.IsNullOrEmpty(SizeValConductor.Text) = True Then
                MsgBox("Conductor value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Cores Type 
            If String.IsNullOrEmpty(SizeValCoresType.Text) = True Then
                MsgBox("Cores Type value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            Dim ConnectionString As SQLiteConnection = New SQLiteConnection()
            ' A new connection to CE.Sizing.db in the application directory is opened for each
            ' click, with foreign-key enforcement turned on.
            ConnectionString.ConnectionString() = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            ConnectionString.Open()

            Dim Cmd As String = Nothing
            ' Only the exact texts COPPER and ALLUMINIUM select a table; any other conductor text
            ' leaves Cmd as Nothing.
            If SizeValConductor.Text = "COPPER" Then
                ' SECTION < @Section with ORDER BY SECTION DESC and LIMIT 1 returns the single
                ' largest section strictly below the current one. For example, with table sections
                ' 16, 25 and 35 and a current 25 it returns the 16 row. In SQLite, LIKE without
                ' wildcards matches like an ASCII case-insensitive equality, but a % or _ in the
                ' laying or cores text acts as a wildcard.
                Cmd = "SELECT * FROM AMPACITY_CABLES_COPPER 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION < @Section 
                           ORDER BY SECTION DESC
                           LIMIT 1;"

            ElseIf SizeValConductor.Text = "ALLUMINIUM" Then
                ' Same step-down query against the aluminium table, which must carry the columns
                ' read below: SECTION, AMPACITY, FORMATION, TABLE, LAYING and N_CORES.
                Cmd = "SELECT * FROM AMPACITY_CABLES_ALLUMINIUM 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION < @Section 
                           ORDER BY SECTION DESC
                           LIMIT 1;"

            End If

            Dim Ds As DataSet = New DataSet()
            Dim Da As SQLiteDataAdapter = New SQLiteDataAdapter(Cmd, ConnectionString)
            Da.SelectCommand.Parameters.AddWithValue("@Laying", SizeValLaying.Text.ToString)
            Da.SelectCommand.Parameters.AddWithValue("@CoresType", SizeValCoresType.Text.ToString)
            ' The current neutral proposal is the starting point, and this handler writes the new
            ' SECTION back into the same field. CDbl makes the comparison with SECTION numeric.
            Da.SelectCommand.Parameters.AddWithValue("@Section", CDbl(SizeValNProposedSection.Value))
            Dim Sqlb As SQLiteCommandBuilder = New SQLiteCommandBuilder(Da)

            ' Fill puts the zero or one matching row into a table named TmpSizingDB in a fresh
            ' DataSet, so nothing from an earlier click remains.
            Da.Fill(Ds, "TmpSizingDB")

            ' No row means there is no smaller section for this laying and cores type, and the
            ' proposal is left unchanged.
            If Ds.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then

                'Provvede alla riduzione della sezione solo se il valore di 
                'Ampacity risulta inferiore a quello disponibile.                                          
                If Ds.Tables("TmpSizingDB").Rows(0)("AMPACITY") > SizeValNAmpacity.Value * SizeValAmpacityCorrectionFactors.Value Then

                    ' Reached only when the smaller cable's AMPACITY exceeds N ampacity ×
                    ' correction factor. With N ampacity 100 and factor 0.8 the limit is 80, so a
                    ' row with 87 is taken while one with 76 is refused and the current proposal
                    ' stays.
                    SizeValNProposedFormation.Text = Ds.Tables("TmpSizingDB").Rows(0)("FORMATION").ToString
                    ' Writing SECTION back into the proposed-section field sets the start point
                    ' for the next Lower or Upper click.
                    SizeValNProposedSection.Text = Ds.Tables("TmpSizingDB").Rows(0)("SECTION").ToString
                    SizeValNProposedAmpacity.Text = Ds.Tables("TmpSizingDB").Rows(0)("AMPACITY").ToString
                    ' The conductor count written next is N ampacity divided by the row's
                    ' AMPACITY, times the correction factor, rounded up to a whole number: 100 /
                    ' 87 × 0.8 ≈ 0.92 gives 1.
                    SizeValNProposedTable.Text = Ds.Tables("TmpSizingDB").Rows(0)("TABLE").ToString

                    'Tiene conto del fattore numero di condutture
                    SizeValNProposedCablePhase.Text = Math.Ceiling(Convert.ToDouble((SizeValNAmpacity.Value / Ds.Tables("TmpSizingDB").Rows(0)("AMPACITY")) * SizeValAmpacityCorrectionFactors.Value))

                Else
                    ' The smaller section would not carry the corrected load, so the proposal
                    ' fields keep their previous values.
                    MsgBox("Proposed Ampacity not verify with current parameter ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                End If
            Else
                MsgBox("Section not  available ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
            End If

            ' Each click opens and releases its own connection, so no connection is held between
            ' clicks.
            ConnectionString.Close()
            ConnectionString.Dispose()

        Catch ex As Exception
            ' Any exception, such as a missing database column, is shown to the user, and its
            ' message plus stack trace replace whatever was on the clipboard.
            MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message() & vbNewLine & "Stack Trace:   " & vbNewLine) + ex.StackTrace)
        Finally
            ' Runs on every exit path, including the early Exit Sub returns inside the Try, and
            ' puts the cursor back to the default.
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' [SIZING]
    ''' </summary>
    Private Sub SizeBtnNSectionUpper_Click(sender As Object, e As EventArgs) Handles SizeBtnNSectionUpper.Click
        ' Mirror of the Lower handler: moves the neutral proposal one table row up to the next
        ' larger section, under the same field checks and the same ampacity condition.
        Try
            If BindingSource1.Count - 1 = -1 Then
                Exit Sub
            End If

            'Ampacity 
            If String.IsNullOrEmpty(SizeValAmpacity.Text) = True Then
                MsgBox("Ampacity value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Coefficient 
            If String.IsNullOrEmpty(SizeValAmpacityCorrectionFactors.Text) = True Then
                MsgBox("Ampacity Correction Factors value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'N Ampacity 
            If String.IsNullOrEmpty(SizeValNAmpacity.Text) = True Then
                MsgBox("N Ampacity value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'N Ampacity CC Max 
            If String.IsNullOrEmpty(SizeValAmpacityCCMax.Text) = True Then
                MsgBox("Ampacity CC Max value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Laying 
            If String.IsNullOrEmpty(SizeValLaying.Text) = True Then
                MsgBox("Laying value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'TimeBreaker 
            If String.IsNullOrEmpty(SizeValTimeBreaker.Text) = True Then
                MsgBox("Time Breaker value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Conductor 
            If String.IsNullOrEmpty(SizeValConductor.Text) = True Then
                MsgBox("Conductor value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Cores Type 
            If String.IsNullOrEmpty(SizeValCoresType.Text) = True Then
                MsgBox("Cores Type value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            Dim ConnectionString As SQLiteConnection = New SQLiteConnection()
            ConnectionString.ConnectionString() = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            ConnectionString.Open()

            Dim Cmd As String = Nothing
            If SizeValConductor.Text = "COPPER" Then
                ' SECTION > @Section with ORDER BY SECTION ASC and LIMIT 1 picks the smallest
                ' section strictly above the current one. With sections 16, 25 and 35 and a
                ' current 25 it returns the 35 row; at the largest listed section no row comes
                ' back.
                Cmd = "SELECT * FROM AMPACITY_CABLES_COPPER 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION > @Section 
                           ORDER BY SECTION ASC
                           LIMIT 1;"

            ElseIf SizeValConductor.Text = "ALLUMINIUM" Then
                Cmd = "SELECT * FROM AMPACITY_CABLES_ALLUMINIUM 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION > @Section 
                           ORDER BY SECTION ASC
                           LIMIT 1;"

            End If

            Dim Ds As DataSet = New DataSet()
            Dim Da As SQLiteDataAdapter = New SQLiteDataAdapter(Cmd, ConnectionString)
            Da.SelectCommand.Parameters.AddWithValue("@Laying", SizeValLaying.Text.ToString)
            Da.SelectCommand.Parameters.AddWithValue("@CoresType", SizeValCoresType.Text.ToString)
            ' Starts from the neutral section currently shown as proposed, the same field the
            ' Lower handler writes.
            Da.SelectCommand.Parameters.AddWithValue("@Section", CDbl(SizeValNProposedSection.Value))
            Dim Sqlb As SQLiteCommandBuilder = New SQLiteCommandBuilder(Da)

            Da.Fill(Ds, "TmpSizingDB")

            ' An empty result means the current section is already the largest listed for this
            ' laying and cores type.
            If Ds.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then

                ' The same AMPACITY > N ampacity × correction factor test as in the Lower handler
                ' decides whether the larger row replaces the proposal.
                If Ds.Tables("TmpSizingDB").Rows(0)("AMPACITY") > SizeValNAmpacity.Value * SizeValAmpacityCorrectionFactors.Value Then

                    SizeValNProposedFormation.Text = Ds.Tables("TmpSizingDB").Rows(0)("FORMATION").ToString
                    SizeValNProposedSection.Text = Ds.Tables("TmpSizingDB").Rows(0)("SECTION").ToString
                    SizeValNProposedAmpacity.Text = Ds.Tables("TmpSizingDB").Rows(0)("AMPACITY").ToString
                    SizeValNProposedTable.Text = Ds.Tables("TmpSizingDB").Rows(0)("TABLE").ToString

                    'Tiene conto del fattore numero di condutture
                    SizeValNProposedCablePhase.Text = Math.Ceiling(Convert.ToDouble((SizeValNAmpacity.Value / Ds.Tables("TmpSizingDB").Rows(0)("AMPACITY")) * SizeValAmpacityCorrectionFactors.Value))
                Else
                    MsgBox("Proposed Ampacity not verify with current parameter ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                End If
            Else
                ' Reached when no larger section exists; the proposal keeps its previous values.
                MsgBox("Section not  available ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
            End If

            ConnectionString.Close()
            ConnectionString.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message() & vbNewLine & "Stack Trace:   " & vbNewLine) + ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' [SIZING]
    ''' </summary>
    Private Sub SizeValPENAmpacity_Validated(sender As Object, e As EventArgs) Handles SizeValPENAmpacity.Validated
        ' Runs after the PEN ampacity field passes validation and blanks every PEN result,
        ' including the computed PEN section. All of them were derived from the old ampacity and
        ' would otherwise be shown against the new value.
        Try
            'PEN Section
            SizeValPENSection.Text = Nothing

            'PEN Proposed Formation
            SizeValPENProposedFormation.Text = Nothing

            'PEN Proposed Section
            SizeValPENProposedSection.Text = Nothing

            'PEN Proposed Ampacity 
            SizeValPENProposedAmpacity.Text = Nothing

            'PEN Proposed Table 
            SizeValPENProposedTable.Text = Nothing

            'PEN Proposed Cable Phase 
            SizeValPENProposedCablePhase.Text = Nothing

            ' Also blanked, so no value tied to the previous PEN proposal remains.
            SizeValPENProposedSolvanexCode.Text = Nothing

        Catch ex As Exception
            ' Any exception is reported and copied to the clipboard in the same way as in the
            ' sizing handlers.
            MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message() & vbNewLine & "Stack Trace: " & vbNewLine) + ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' [SIZING]
    ''' </summary>
    Private Sub SizeBtnPENSection_Click(sender As Object, e As EventArgs) Handles SizeBtnPENSection.Click
        ' Sizes the PEN conductor from scratch. It checks the inputs and derives a minimum section
        ' from the short-circuit current and breaker time. It then looks up the smallest table
        ' section at or above that minimum whose AMPACITY exceeds PEN ampacity × correction
        ' factor.
        Try
            If BindingSource1.Count - 1 = -1 Then
                Exit Sub
            End If

            'Ampacity 
            If String.IsNullOrEmpty(SizeValAmpacity.Text) = True Then
                MsgBox("Ampacity value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Coefficient 
            If String.IsNullOrEmpty(SizeValAmpacityCorrectionFactors.Text) = True Then
                MsgBox("Ampacity Correction Factors value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'PEN Ampacity 
            If String.IsNullOrEmpty(SizeValPENAmpacity.Text) = True Then
                MsgBox("PEN Ampacity value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'N Ampacity CC Max
            If String.IsNullOrEmpty(SizeValAmpacityCCMax.Text) = True Then
                MsgBox("Ampacity CC Max value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Laying 
            If String.IsNullOrEmpty(SizeValLaying.Text) = True Then
                MsgBox("Laying value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'TimeBreaker 
            If String.IsNullOrEmpty(SizeValTimeBreaker.Text) = True Then
                MsgBox("Time Breaker value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Conductor 
            If String.IsNullOrEmpty(SizeValConductor.Text) = True Then
                MsgBox("Conductor value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Cores Type 
            If String.IsNullOrEmpty(SizeValCoresType.Text) = True Then
                MsgBox("Cores Type value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'PEN Section
            If SizeValCoresType.Text.Substring(0, 1) = 1 Then
                ' Only a cores type whose first character is 1 gets here. The empty-text check
                ' above keeps Substring(0, 1) from failing, and a non-digit first character makes
                ' the conversion for the comparison with 1 throw, which the Catch reports. The
                ' minimum section is CC Max × 1000 × √(breaker time) / 143: for CC Max 10 and time
                ' 0.25 that is 10000 × 0.5 / 143 ≈ 34.97.
                SizeValPENSection.Value = ((SizeValAmpacityCCMax.Value * 1000) * Math.Sqrt(SizeValTimeBreaker.Value)) / 143

            Else
                ' Any other cores type stops here before the database is opened, leaving earlier
                ' PEN proposal fields in place.
                MsgBox("N computes Section only in configuration '1 Core' ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            Dim ConnectionString As SQLiteConnection = New SQLiteConnection()
            ConnectionString.ConnectionString() = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            ConnectionString.Open()

            Dim Cmd As String = Nothing
            If SizeValConductor.Text = "COPPER" Then
                ' SECTION >= @Section with ascending order returns the smallest listed section not
                ' below the computed minimum. With sections 25, 35 and 50 and a minimum of 34.97
                ' it returns 35; an exact 35 would also return 35.
                Cmd = "SELECT * FROM AMPACITY_CABLES_COPPER 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION >= @Section 
                           ORDER BY SECTION ASC
                           LIMIT 1;"

            ElseIf SizeValConductor.Text = "ALLUMINIUM" Then
                Cmd = "SELECT * FROM AMPACITY_CABLES_ALLUMINIUM 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION >= @Section 
                           ORDER BY SECTION ASC
                           LIMIT 1;"
            End If

            Dim Ds As DataSet = New DataSet()
            Dim Da As SQLiteDataAdapter = New SQLiteDataAdapter(Cmd, ConnectionString)
            Da.SelectCommand.Parameters.AddWithValue("@Laying", SizeValLaying.Text.ToString)
            Da.SelectCommand.Parameters.AddWithValue("@CoresType", SizeValCoresType.Text.ToString)
            ' The bound is the freshly computed minimum, not an earlier proposal, so each press of
            ' this button restarts from the short-circuit requirement.
            Da.SelectCommand.Parameters.AddWithValue("@Section", CDbl(SizeValPENSection.Value))
            Dim Sqlb As SQLiteCommandBuilder = New SQLiteCommandBuilder(Da)

            Da.Fill(Ds, "TmpSizingDB")

            If Ds.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then

                ' The row is kept only if its AMPACITY exceeds PEN ampacity × correction factor;
                ' with PEN ampacity 60 and factor 0.7 the limit is 42.
                If Ds.Tables("TmpSizingDB").Rows(0)("AMPACITY") > SizeValPENAmpacity.Value * SizeValAmpacityCorrectionFactors.Value Then

                    SizeValPENProposedFormation.Text = Ds.Tables("TmpSizingDB").Rows(0)("FORMATION").ToString
                    ' SizeValPENProposedSection is the starting point the PEN Lower handler reads.
                    SizeValPENProposedSection.Text = Ds.Tables("TmpSizingDB").Rows(0)("SECTION").ToString
                    SizeValPENProposedAmpacity.Text = Ds.Tables("TmpSizingDB").Rows(0)("AMPACITY").ToString
                    ' The count written next is PEN ampacity / AMPACITY × factor, rounded up: 60 /
                    ' 76 × 0.7 ≈ 0.55 gives 1.
                    SizeValPENProposedTable.Text = Ds.Tables("TmpSizingDB").Rows(0)("TABLE").ToString

                    'Tiene conto del fattore numero di condutture
                    SizeValPENProposedCablePhase.Text = Math.Ceiling(Convert.ToDouble((SizeValPENAmpacity.Value / Ds.Tables("TmpSizingDB").Rows(0)("AMPACITY")) * SizeValAmpacityCorrectionFactors.Value))
                Else
                    ' The smallest fitting section fails the ampacity test, and the proposed
                    ' fields keep whatever they held before.
                    MsgBox("Proposed Ampacity not verify with current parameter ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                End If
            Else
                ' An empty result clears these five proposed fields, unlike a failed ampacity
                ' test. The computed PEN section and SizeValPENProposedSolvanexCode keep their
                ' values.
                SizeValPENProposedFormation.Text = Nothing
                SizeValPENProposedSection.Text = Nothing
                SizeValPENProposedAmpacity.Text = Nothing
                SizeValPENProposedTable.Text = Nothing
                SizeValPENProposedCablePhase.Text = Nothing

                MsgBox("Coefficient not applicable in relation to the reference parameter ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
            End If

            ConnectionString.Close()
            ConnectionString.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message() & vbNewLine & "Stack Trace:   " & vbNewLine) + ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' [SIZING]
    ''' </summary>
    Private Sub SizeBtnPENSectionLower_Click(sender As Object, e As EventArgs) Handles SizeBtnPENSectionLower.Click
        ' Steps the PEN proposal down to the next smaller table section. It uses the same field
        ' checks as the PEN sizing button but neither the cores-type check nor the short-circuit
        ' calculation. It keeps the smaller row only if it still passes the PEN ampacity test.
        Try
            If BindingSource1.Count - 1 = -1 Then
                Exit Sub
            End If

            'Ampacity 
            If String.IsNullOrEmpty(SizeValAmpacity.Text) = True Then
                MsgBox("Ampacity value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Coefficient 
            If String.IsNullOrEmpty(SizeValAmpacityCorrectionFactors.Text) = True Then
                MsgBox("Ampacity Correction Factors value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'PEN Ampacity 
            If String.IsNullOrEmpty(SizeValPENAmpacity.Text) = True Then
                MsgBox("PEN Ampacity value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            If String.IsNullOrEmpty(SizeValAmpacityCCMax.Text) = True Then
                MsgBox("Ampacity CC Max value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Laying 
            If String.IsNullOrEmpty(SizeValLaying.Text) = True Then
                MsgBox("Laying value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'TimeBreaker
            If String.IsNullOrEmpty(SizeValTimeBreaker.Text) = True Then
                MsgBox("Time Breaker value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Conductor 
            If String.IsNullOrEmpty(SizeValConductor.Text) = True Then
                MsgBox("Conductor value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'Cores Type 
            If String.IsNullOrEmpty(SizeValCoresType.Text) = True Then
                MsgBox("Cores Type value not correct ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            Dim ConnectionString As SQLiteConnection = New SQLiteConnection()
            ConnectionString.ConnectionString() = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
            ConnectionString.Open()

            Dim Cmd As String = Nothing
            If SizeValConductor.Text = "COPPER" Then
                ' Same step-down query as the neutral Lower handler: the largest section strictly
                ' below the current PEN proposal.
                Cmd = "SELECT * FROM AMPACITY_CABLES_COPPER 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION < @Section 
                           ORDER BY SECTION DESC
                           LIMIT 1;"

            ElseIf SizeValConductor.Text = "ALLUMINIUM" Then
                Cmd = "SELECT * FROM AMPACITY_CABLES_ALLUMINIUM 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION < @Section 
                           ORDER BY SECTION DESC
                           LIMIT 1;"

            End If

            Dim Ds As DataSet = New DataSet()
            Dim Da As SQLiteDataAdapter = New SQLiteDataAdapter(Cmd, ConnectionString)
            Da.SelectCommand.Parameters.AddWithValue("@Laying", SizeValLaying.Text.ToString)
            Da.SelectCommand.Parameters.AddWithValue("@CoresType", SizeValCoresType.Text.ToString)
            ' The bound is the PEN section currently proposed, so this step follows the PEN sizing
            ' button. Editing the PEN ampacity blanks that field through the Validated handler.
            Da.SelectCommand.Parameters.AddWithValue("@Section", CDbl(SizeValPENProposedSection.Value))
            Dim Sqlb As SQLiteCommandBuilder = New SQLiteCommandBuilder(Da)

            Da.Fill(Ds, "TmpSizingDB")

            ' No row means the PEN proposal is already the smallest listed section; unlike the PEN
            ' sizing handler, nothing is cleared.
            If Ds.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then

                'Provvede alla riduzione della sezione solo se il valore di 
                'Ampacity risulta inferiore a quello disponibile.                                          
                If Ds.Tables("TmpSizingDB").Rows(0)("AMPACITY") > SizeValPENAmpacity.Value * SizeValAmpacityCorrectionFactors.Value Then

                    ' Same acceptance rule: AMPACITY must exceed PEN ampacity × correction factor,
                    ' e.g. 60 × 0.7 = 42, so a 45 row is taken and a 41 row refused.
                    SizeValPENProposedFormation.Text = Ds.Tables("TmpSizingDB").Rows(0)("FORMATION").ToString
                    SizeValPENProposedSection.Text = Ds.Tables("TmpSizingDB").Rows(0)("SECTION").ToString
                    SizeValPENProposedAmpacity.Text = Ds.Tables("TmpSizingDB").Rows(0)("AMPACITY").ToString
                    ' The count written next follows the same rounded-up ratio of PEN ampacity to
                    ' the new AMPACITY, times the correction factor.
                    SizeValPENProposedTable.Text = Ds.Tables("TmpSizingDB").Rows(0)("TABLE").ToString

                    'Tiene conto del fattore numero di condutture
                    SizeValPENProposedCablePhase.Text = Math.Ceiling(Convert.ToDouble((SizeValPENAmpacity.Value / Ds.Tables("TmpSizingDB").Rows(0)("AMPACITY")) * SizeValAmpacityCorrectionFactors.Value))
                Else
                    MsgBox("Proposed Ampacity not verify with current parameter ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
                End If
            Else
                MsgBox("Section not  available ...", MsgBoxStyle.Information Or vbOKOnly, "Cavplus Enterprise info ...")
            End If

            ConnectionString.Close()
            ConnectionString.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message() & vbNewLine & "Stack Trace:   " & vbNewLine) + ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

#End Region

End Class
End Namespace
