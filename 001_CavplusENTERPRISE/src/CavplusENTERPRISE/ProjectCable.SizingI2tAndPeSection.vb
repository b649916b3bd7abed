' Sizes a cable's protective-earth (PE) and neutral (N) conductors and checks short-circuit
' thermal withstand, using values already entered on the form. The PE and N buttons turn the fault
' current (the CC Max value times 1000) and the breaker time into a minimum section S = I·√t / k.
' They then look up the smallest listed section at or above it in the COPPER or ALLUMINIUM table
' of the CE.Sizing.db SQLite file, filtered by laying and cores type, and copy that row into the
' proposal fields. The lower and upper buttons start from the PE proposal and move one listed
' section down or up. Editing the N ampacity clears the N results, so the N button has to be run
' again.
Imports System.Data.SQLite

Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region " Cable Size "
    ''' <summary>
    ''' Checks the short-circuit thermal withstand of the proposed section and writes Verified or
    ''' NOT verified. It reads the CC Max value scaled by 1000 as the fault current.
    ''' </summary>
    Private Sub SizeBtnI2TK2S2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SizeBtnI2TK2S2.Click
        ' Any exception from the numeric controls or the arithmetic goes to the Catch below, so
        ' the result label keeps its earlier text when the computation fails.
        Try
            ' Count - 1 = -1 means Count = 0. With no current cable record, the click does nothing
            ' and shows no message.
            If BindingSource1.Count - 1 = -1 Then Return
            ' Check correct variables value
            If String.IsNullOrEmpty(SizeValAmpacityCCMax.Text) Then
                ' The checks run in order and stop at the first empty field, so each click shows
                ' only one message even when several fields are blank.
                MsgBox("Ampacity CC Max value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValTimeBreaker.Text) Then
                MsgBox("Time Breaker value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValInsulation.Text) Then
                MsgBox("Insulation value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValCableProposedSection.Text) Then
                MsgBox("Cable Proposed Section value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            Else
                ' tmpK stays 0 for any insulation text other than the two exact strings below. The
                ' right side of the test is then 0, and with a non-negative time the strict
                ' comparison fails, giving NOT verified.
                Dim tmpK As Double = 0
                If SizeValInsulation.Text = "PVC" Then
                    ' These are the same two k values that the PE and N buttons below use as fixed
                    ' constants: 115 for PE and 143 for N.
                    tmpK = 115
                ElseIf SizeValInsulation.Text = "XLPE-HEPR" Then
                    tmpK = 143
                End If

                ' The test is I²t < k²S². Example: CC Max 5 (5000) and 0.1 s give 5000² × 0.1 = 2,500,000.
                ' PVC with section 16 gives 115² × 16² = 13225 × 256 = 3,385,600, so the result is
                ' Verified. Equality counts as NOT verified, because the test is strict.
                If (SizeValAmpacityCCMax.Value * 1000) * (SizeValAmpacityCCMax.Value * 1000) * SizeValTimeBreaker.Value < (tmpK * tmpK * SizeValCableProposedSection.Value * SizeValCableProposedSection.Value) Then
                    SizeValI2TK2S2.Text = "Verified"
                Else
                    SizeValI2TK2S2.Text = "NOT verified"
                End If

            End If

        Catch ex As Exception
            ' The message box shows only the exception message. The full text, including the stack
            ' trace, is placed on the clipboard below so it can be pasted elsewhere.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & ControlChars.CrLf & "Stack Trace:   " & ControlChars.CrLf & ex.StackTrace)
            ' *********************************************************************************************************************************************************************************
        Finally
            ' Finally runs on every exit, including the early Returns and the error path, so the
            ' cursor is reset to the default here in all cases.
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Computes the minimum PE section from the fault current and breaker time with a fixed k of
    ''' 115. It then proposes the smallest listed cable section that meets it for the chosen
    ''' conductor, laying and cores type. The proposal written here is the starting point for the
    ''' lower and upper buttons.
    ''' </summary>
    Private Sub SizeBtnPeSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SizeBtnPeSection.Click
        Try
            ' With no current record there is nothing to size, so the click is ignored.
            If BindingSource1.Count - 1 = -1 Then Return
            ' Check correct variables value
            If String.IsNullOrEmpty(SizeValAmpacity.Text) Then
                ' These six checks only test for empty text. Non-empty text that cannot be
                ' converted later still passes, and the conversion error then ends in the Catch.
                MsgBox("Ampacity value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValAmpacityCCMax.Text) Then
                MsgBox("Ampacity CC Max value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValLaying.Text) Then
                MsgBox("Laying value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValTimeBreaker.Text) Then
                MsgBox("Time Breaker value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValConductor.Text) Then
                MsgBox("Conductor value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValCoresType.Text) Then
                MsgBox("Cores Type value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            Else
                ' Compute only Cores = 1
                If CDbl(SizeValCoresType.Text.Substring(0, 1)) = 1 Then
                    ' S = I·√t / k is the I²t ≤ k²S² limit solved for S. Example: CC Max 5 gives
                    ' 5000 A. With 0.1 s, √0.1 ≈ 0.3162, so 5000 × 0.3162 = 1581.1, and 1581.1 /
                    ' 115 ≈ 13.75. That value is stored in SizeValPESection and used as the lower
                    ' bound of the query. The insulation field is not read here, so PVC and
                    ' XLPE-HEPR give the same result.
                    SizeValPESection.Value = CDec((CDbl(SizeValAmpacityCCMax.Value * 1000) * Math.Sqrt(CDbl(SizeValTimeBreaker.Value))) / 115) ' Value K = 115 then is the Lowest Constant between PVC (A=115) and HEPR (A=143)
                Else
                    ' Reached when the first character of the cores-type text converts to a number
                    ' other than 1. A non-numeric first character instead makes CDbl throw before
                    ' this point. Returning here leaves SizeValPESection and the proposal fields
                    ' unchanged, and no database connection has been opened yet.
                    MsgBox("PE computes Section only in configuration '1 Core' ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    ' *********************************************************************************************************************************************************************************
                    Return
                End If


                ' *********************************************************************************************************************************************************************************
                ' Open connection with database
                ' *********************************************************************************************************************************************************************************
                Dim tmpConnection As New SQLiteConnection
                ' The database file path is built from the application's own directory. foreign
                ' keys=true turns on SQLite foreign-key enforcement for this connection, and
                ' Version=3 selects the SQLite 3 format.
                tmpConnection.ConnectionString = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
                ' The connection is opened before the query text is chosen and is closed after the
                ' proposal fields are written.
                tmpConnection.Open()

                Dim tmpSQL As String = Nothing
                ' The conductor text must equal "COPPER" or "ALLUMINIUM" exactly to pick a table.
                ' The two queries differ only in the table name.
                If SizeValConductor.Text = "COPPER" Then
                    ' Returns at most one row: the smallest SECTION not below the computed PE
                    ' section, among rows whose LAYING and N_CORES match. In SQLite, LIKE without
                    ' wildcards works as an equality test that ignores ASCII letter case, while
                    ' any % or _ in the form text acts as a pattern. Example: with listed sections
                    ' 10, 16 and 25 and a computed 13.75, the row for 16 is returned.
                    tmpSQL = "SELECT * FROM AMPACITY_CABLES_COPPER 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION >= @Section 
                           ORDER BY SECTION ASC
                           LIMIT 1;"
                ElseIf SizeValConductor.Text = "ALLUMINIUM" Then
                    tmpSQL = "SELECT * FROM AMPACITY_CABLES_ALLUMINIUM 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION >= @Section 
                           ORDER BY SECTION ASC
                           LIMIT 1;"
                End If
                ' Data Adapter
                Dim mydata As New DataSet()
                ' The adapter holds the query in its SelectCommand. The three named parameters are
                ' bound to that command before Fill runs it.
                Dim TmpSqlCmd As New SQLiteDataAdapter(tmpSQL, tmpConnection)
                TmpSqlCmd.SelectCommand.Parameters.AddWithValue("@Laying", SizeValLaying.Text)
                TmpSqlCmd.SelectCommand.Parameters.AddWithValue("@CoresType", SizeValCoresType.Text)
                ' The computed section, for example 13.75, is bound as a Double converted from the
                ' control's Decimal value.
                TmpSqlCmd.SelectCommand.Parameters.AddWithValue("@Section", CDbl(SizeValPESection.Value))
                Dim sqlBldr As SQLiteCommandBuilder = New SQLiteCommandBuilder(TmpSqlCmd)
                ' Fill creates a DataTable named TmpSizingDB inside mydata and loads the zero or
                ' one row the query returns.
                TmpSqlCmd.Fill(mydata, "TmpSizingDB")

                ' Rows.Count - 1 <> -1 means at least one row was found.
                If mydata.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then
                    ' Each value is copied as text from the first and only row. The section
                    ' written to SizeValPEProposedSection is the pivot the lower and upper buttons
                    ' search from.
                    SizeValPEProposedFormation.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("FORMATION").ToString
                    SizeValPEProposedSection.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("SECTION").ToString
                    SizeValPEProposedAmpacity.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("AMPACITY").ToString
                    SizeValPEProposedTable.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("TABLE").ToString
                    ' Every PE proposal is set to one cable per phase, here and in the lower and
                    ' upper buttons. No current-based division is done for PE.
                    SizeValPEProposedCablePhase.Text = "1"
                Else
                    ' When no section matches, all five proposal fields are cleared, so no
                    ' proposal from an earlier run stays next to the new computed section. An
                    ' empty formation also makes the lower and upper buttons skip their
                    ' confirmation prompt.
                    SizeValPEProposedFormation.Text = Nothing
                    SizeValPEProposedSection.Text = Nothing
                    SizeValPEProposedAmpacity.Text = Nothing
                    SizeValPEProposedTable.Text = Nothing
                    SizeValPEProposedCablePhase.Text = Nothing
                    MsgBox("Coefficient not applicable in relation to the reference parameter ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    ' *********************************************************************************************************************************************************************************
                End If

                ' *********************************************************************************************************************************************************************************
                ' Close connection with database
                ' *********************************************************************************************************************************************************************************
                tmpConnection.Close()
                ' Close then Dispose releases the connection to the database file once the result
                ' has been shown.
                tmpConnection.Dispose()
                ' *********************************************************************************************************************************************************************************
            End If

        Catch ex As Exception
            ' Errors from opening the database, running the query, reading the row's columns or
            ' converting the cores-type text all arrive here.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & ControlChars.CrLf & "Stack Trace:   " & ControlChars.CrLf & ex.StackTrace)
            ' *********************************************************************************************************************************************************************************
        Finally
            ' Runs after every path, including the early Returns and the cores-type refusal.
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the current PE proposal with the next smaller section listed for the same
    ''' conductor, laying and cores type. It searches from SizeValPEProposedSection, not from the
    ''' computed PE section, so each click moves down one listed size. The result is not compared
    ''' with SizeValPESection.
    ''' </summary>
    Private Sub SizeBtnPeSectionLower_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SizeBtnPeSectionLower.Click
        Try
            If BindingSource1.Count - 1 = -1 Then Return

            ' A filled formation means a proposal already exists, and overwriting it needs the
            ' user's consent.
            If Not String.IsNullOrEmpty(SizeValPEProposedFormation.Text) Then
                ' MessageBoxDefaultButton.Button2 makes No the default, so pressing Enter keeps
                ' the current proposal. The DialogResult is held in an Integer and compared with
                ' DialogResult.No.
                Dim reply As Integer = MessageBox.Show("Do you want change current value ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                If reply = DialogResult.No Then
                    ' Exit Sub still passes through Finally, so the cursor is reset.
                    Exit Sub
                End If
            End If

            ' Check correct variables value
            If String.IsNullOrEmpty(SizeValAmpacity.Text) Then
                ' The same six fields as for the PE button must be filled, though no section is
                ' computed here and the cores type is not checked for a leading 1.
                MsgBox("Ampacity value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValAmpacityCCMax.Text) Then
                MsgBox("Ampacity CC Max value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValLaying.Text) Then
                MsgBox("Laying value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValTimeBreaker.Text) Then
                MsgBox("Time Breaker value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValConductor.Text) Then
                MsgBox("Conductor value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValCoresType.Text) Then
                MsgBox("Cores Type value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            Else

                ' *********************************************************************************************************************************************************************************
                ' Open connection with database
                ' *********************************************************************************************************************************************************************************
                Dim tmpConnection As New SQLiteConnection
                ' Uses the same database file and connection settings as the PE button.
                tmpConnection.ConnectionString = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
                tmpConnection.Open()

                Dim tmpSQL As String = Nothing
                If SizeValConductor.Text = "COPPER" Then
                    ' Selects a strictly smaller SECTION in descending order, so LIMIT 1 gives the
                    ' largest section below the pivot. With listed sections 10, 16 and 25 and a
                    ' current proposal of 16, the row for 10 is returned. From 10, the next click
                    ' goes to the section below it, if one is listed.
                    tmpSQL = "SELECT * FROM AMPACITY_CABLES_COPPER 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION < @Section 
                           ORDER BY SECTION DESC
                           LIMIT 1;"
                ElseIf SizeValConductor.Text = "ALLUMINIUM" Then
                    tmpSQL = "SELECT * FROM AMPACITY_CABLES_ALLUMINIUM 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION < @Section 
                           ORDER BY SECTION DESC
                           LIMIT 1;"
                End If
                ' Data Adapter
                Dim mydata As New DataSet()
                Dim TmpSqlCmd As New SQLiteDataAdapter(tmpSQL, tmpConnection)
                TmpSqlCmd.SelectCommand.Parameters.AddWithValue("@Laying", SizeValLaying.Text)
                TmpSqlCmd.SelectCommand.Parameters.AddWithValue("@CoresType", SizeValCoresType.Text)
                ' The pivot is the current proposal, so the first step starts from whatever the PE
                ' button or an earlier step wrote.
                TmpSqlCmd.SelectCommand.Parameters.AddWithValue("@Section", CDbl(SizeValPEProposedSection.Value))
                Dim sqlBldr As SQLiteCommandBuilder = New SQLiteCommandBuilder(TmpSqlCmd)
                ' Loads zero or one row into TmpSizingDB.
                TmpSqlCmd.Fill(mydata, "TmpSizingDB")

                If mydata.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then
                    ' The whole proposal is replaced. Formation, ampacity and table come from the
                    ' same row as the new section, so the fields stay consistent with each other.
                    SizeValPEProposedFormation.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("FORMATION").ToString
                    SizeValPEProposedSection.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("SECTION").ToString
                    SizeValPEProposedAmpacity.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("AMPACITY").ToString
                    SizeValPEProposedTable.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("TABLE").ToString
                    SizeValPEProposedCablePhase.Text = "1"
                Else
                    ' Unlike the PE button, this leaves the proposal fields untouched when nothing
                    ' smaller is listed, so the smallest available section stays in place.
                    MsgBox("Section not  available ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    ' *********************************************************************************************************************************************************************************
                End If

                ' *********************************************************************************************************************************************************************************
                ' Close connection with database
                ' *********************************************************************************************************************************************************************************
                tmpConnection.Close()
                ' Releases the connection after the proposal has been updated.
                tmpConnection.Dispose()
                ' *********************************************************************************************************************************************************************************
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & ControlChars.CrLf & "Stack Trace:   " & ControlChars.CrLf & ex.StackTrace)
            ' *********************************************************************************************************************************************************************************
        Finally
            ' Runs on every exit, including the No answer to the prompt.
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the lower button: replaces the PE proposal with the next larger listed section for
    ''' the same conductor, laying and cores type, after the same confirmation prompt.
    ''' </summary>
    Private Sub SizeBtnPeSectionUpper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SizeBtnPeSectionUpper.Click
        Try
            If BindingSource1.Count - 1 = -1 Then Return

            ' The current proposal is about to be overwritten, so the user is asked first, with No
            ' as the default button.
            If Not String.IsNullOrEmpty(SizeValPEProposedFormation.Text) Then
                Dim reply As Integer = MessageBox.Show("Do you want change current value ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)
                If reply = DialogResult.No Then
                    Exit Sub
                End If
            End If

            ' Check correct variables value
            If String.IsNullOrEmpty(SizeValAmpacity.Text) Then
                MsgBox("Ampacity value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValAmpacityCCMax.Text) Then
                MsgBox("Ampacity CC Max value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValLaying.Text) Then
                MsgBox("Laying value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValTimeBreaker.Text) Then
                MsgBox("Time Breaker value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValConductor.Text) Then
                MsgBox("Conductor value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValCoresType.Text) Then
                MsgBox("Cores Type value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            Else
                ' *********************************************************************************************************************************************************************************
                ' Open connection with database
                ' *********************************************************************************************************************************************************************************
                Dim tmpConnection As New SQLiteConnection
                tmpConnection.ConnectionString = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
                tmpConnection.Open()

                Dim tmpSQL As String = Nothing
                If SizeValConductor.Text = "COPPER" Then
                    ' Selects a strictly larger SECTION in ascending order, so LIMIT 1 gives the
                    ' smallest section above the pivot. With sections 10, 16 and 25 and a proposal
                    ' of 16, the row for 25 is returned.
                    tmpSQL = "SELECT * FROM AMPACITY_CABLES_COPPER 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION > @Section 
                           ORDER BY SECTION ASC
                           LIMIT 1;"
                ElseIf SizeValConductor.Text = "ALLUMINIUM" Then
                    tmpSQL = "SELECT * FROM AMPACITY_CABLES_ALLUMINIUM 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION > @Section 
                           ORDER BY SECTION ASC
                           LIMIT 1;"
                End If
                ' Data Adapter
                Dim mydata As New DataSet()
                Dim TmpSqlCmd As New SQLiteDataAdapter(tmpSQL, tmpConnection)
                TmpSqlCmd.SelectCommand.Parameters.AddWithValue("@Laying", SizeValLaying.Text)
                TmpSqlCmd.SelectCommand.Parameters.AddWithValue("@CoresType", SizeValCoresType.Text)
                ' Starts from the current proposal, so repeated clicks move up one listed size
                ' each time.
                TmpSqlCmd.SelectCommand.Parameters.AddWithValue("@Section", CDbl(SizeValPEProposedSection.Value))
                Dim sqlBldr As SQLiteCommandBuilder = New SQLiteCommandBuilder(TmpSqlCmd)
                TmpSqlCmd.Fill(mydata, "TmpSizingDB")

                If mydata.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then
                    SizeValPEProposedFormation.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("FORMATION").ToString
                    SizeValPEProposedSection.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("SECTION").ToString
                    SizeValPEProposedAmpacity.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("AMPACITY").ToString
                    SizeValPEProposedTable.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("TABLE").ToString
                    ' The one-cable-per-phase value is kept for the stepped proposal as well.
                    SizeValPEProposedCablePhase.Text = "1"
                Else
                    ' When the pivot is already the largest listed section, nothing changes and
                    ' only this message appears.
                    MsgBox("Section not  available ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    ' *********************************************************************************************************************************************************************************
                End If

                ' *********************************************************************************************************************************************************************************
                ' Close connection with database
                ' *********************************************************************************************************************************************************************************
                tmpConnection.Close()
                tmpConnection.Dispose()
                ' *********************************************************************************************************************************************************************************
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & ControlChars.CrLf & "Stack Trace:   " & ControlChars.CrLf & ex.StackTrace)
            ' *********************************************************************************************************************************************************************************
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' A new N ampacity makes the computed N section and proposal out of date. Each time this event
    ''' fires it clears every derived N field, including SizeValNProposedSolvanexCode.
    ''' </summary>
    Private Sub SizeValNAmpacity_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SizeValNAmpacity.Validated
        ' Validated is raised after the control passes validation as focus leaves it. The N
        ' results are therefore cleared whenever the user leaves the field, even if the value was
        ' not changed.
        Try
            ' *********************************************************************************************************************************************************************************
            SizeValNSection.Text = Nothing
            ' Because SizeValNSection is cleared as well, the N button must be pressed again to
            ' recompute both the section and the proposal.
            SizeValNProposedFormation.Text = Nothing
            SizeValNProposedSection.Text = Nothing
            SizeValNProposedAmpacity.Text = Nothing
            SizeValNProposedTable.Text = Nothing
            SizeValNProposedCablePhase.Text = Nothing
            SizeValNProposedSolvanexCode.Text = Nothing
            ' *********************************************************************************************************************************************************************************

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & ControlChars.CrLf & "Stack Trace: " & ControlChars.CrLf & ex.StackTrace)
            ' *********************************************************************************************************************************************************************************
        Finally
            ' Resets the cursor on every exit of this handler.
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Computes the minimum N section with a fixed k of 143 and proposes the smallest listed
    ''' section that meets it. It accepts that row only if its tabled ampacity exceeds the N
    ''' ampacity times the correction factors. That test is why this handler needs two more fields
    ''' than the PE button.
    ''' </summary>
    Private Sub SizeBtnNSection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SizeBtnNSection.Click
        Try
            If BindingSource1.Count - 1 = -1 Then Return
            ' Check correct variables value
            If String.IsNullOrEmpty(SizeValAmpacity.Text) Then
                MsgBox("Ampacity value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValAmpacityCorrectionFactors.Text) Then
                ' The correction factors and the N ampacity feed the ampacity test on the returned
                ' row and the cables-per-phase value.
                MsgBox("Ampacity Correction Factors value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValNAmpacity.Text) Then
                MsgBox("N Ampacity value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValAmpacityCCMax.Text) Then
                MsgBox("Ampacity CC Max value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValLaying.Text) Then
                MsgBox("Laying value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValTimeBreaker.Text) Then
                MsgBox("Time Breaker value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValConductor.Text) Then
                MsgBox("Conductor value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            ElseIf String.IsNullOrEmpty(SizeValCoresType.Text) Then
                MsgBox("Cores Type value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' *********************************************************************************************************************************************************************************
                Return
            Else
                If CDbl(SizeValCoresType.Text.Substring(0, 1)) = 1 Then
                    ' Uses the same formula as the PE section, with k = 143. Example: CC Max 5 and
                    ' 0.1 s give 5000 × 0.3162 = 1581.1, and 1581.1 / 143 ≈ 11.06, compared with
                    ' 13.75 for PE. So for the same positive inputs, the N lower bound is smaller
                    ' than the PE one.
                    SizeValNSection.Value = CDec((CDbl(SizeValAmpacityCCMax.Value * 1000) * Math.Sqrt(CDbl(SizeValTimeBreaker.Value))) / 143) ' Value K = 143 then is the Hignest Constant between PVC (A=115) and HEPR (A=143)
                Else
                    ' A leading digit other than 1 returns before any database access, leaving the
                    ' N fields as they were.
                    MsgBox("N computes Section only in configuration '1 Core' ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    ' *********************************************************************************************************************************************************************************
                    Return
                End If


                ' *********************************************************************************************************************************************************************************
                ' Open connection with database
                ' *********************************************************************************************************************************************************************************
                Dim tmpConnection As New SQLiteConnection
                tmpConnection.ConnectionString = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Sizing.db;New=False;foreign keys=true;Version=3;"
                tmpConnection.Open()

                Dim tmpSQL As String = Nothing
                If SizeValConductor.Text = "COPPER" Then
                    ' Same lookup as for PE: the smallest listed section not below the computed N
                    ' section, at most one row.
                    tmpSQL = "SELECT * FROM AMPACITY_CABLES_COPPER 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION >= @Section 
                           ORDER BY SECTION ASC
                           LIMIT 1;"
                ElseIf SizeValConductor.Text = "ALLUMINIUM" Then
                    tmpSQL = "SELECT * FROM AMPACITY_CABLES_ALLUMINIUM 
                           WHERE 
                           LAYING LIKE @Laying AND 
                           N_CORES LIKE @CoresType AND 
                           SECTION >= @Section 
                           ORDER BY SECTION ASC
                           LIMIT 1;"
                End If
                ' Data Adapter
                Dim mydata As New DataSet()
                Dim TmpSqlCmd As New SQLiteDataAdapter(tmpSQL, tmpConnection)
                TmpSqlCmd.SelectCommand.Parameters.AddWithValue("@Laying", SizeValLaying.Text)
                TmpSqlCmd.SelectCommand.Parameters.AddWithValue("@CoresType", SizeValCoresType.Text)
                ' The pivot is the computed N section just written above.
                TmpSqlCmd.SelectCommand.Parameters.AddWithValue("@Section", CDbl(SizeValNSection.Value))
                Dim sqlBldr As SQLiteCommandBuilder = New SQLiteCommandBuilder(TmpSqlCmd)
                TmpSqlCmd.Fill(mydata, "TmpSizingDB")

                If mydata.Tables("TmpSizingDB").Rows.Count - 1 <> -1 Then
                    ' Only the first returned row is tested, and no larger section is searched for
                    ' if it fails. NAmp × CF is the required current, and the test is strict.
                    ' Example: NAmp 100 and CF 0.8 require more than 80, so AMPACITY 120 passes
                    ' and AMPACITY 80 fails. AMPACITY is read as an Object and compared through
                    ' late binding.
                    If mydata.Tables("TmpSizingDB").Rows(0).Item("AMPACITY") > SizeValNAmpacity.Value * SizeValAmpacityCorrectionFactors.Value Then
                        ' Formation, section, ampacity and table are all copied as text from the
                        ' same row.
                        SizeValNProposedFormation.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("FORMATION").ToString
                        SizeValNProposedSection.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("SECTION").ToString
                        SizeValNProposedAmpacity.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("AMPACITY").ToString
                        SizeValNProposedTable.Text = mydata.Tables("TmpSizingDB").Rows(0).Item("TABLE").ToString
                        ' Rounds NAmp × CF / AMPACITY up. The row has already passed AMPACITY > NAmp
                        ' × CF, so the ratio is below 1 and any positive ratio gives 1. Example:
                        ' NAmp 100, CF 0.8 and AMPACITY 120 give 0.667, shown as 1.
                        SizeValNProposedCablePhase.Text = Math.Ceiling(Convert.ToDouble((SizeValNAmpacity.Value / mydata.Tables("TmpSizingDB").Rows(0).Item("AMPACITY")) * SizeValAmpacityCorrectionFactors.Value))
                    Else
                        ' When the ampacity test fails, the N proposal fields keep whatever they
                        ' held before. The no-row case below clears them instead.
                        MsgBox("Proposed Ampacity not verify with current parameter ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                        ' *********************************************************************************************************************************************************************************
                    End If
                Else
                    ' No section at or above the computed one was found, so the proposal fields
                    ' are cleared and none from an earlier run remains. SizeValNSection keeps its
                    ' computed value.
                    SizeValNProposedFormation.Text = Nothing
                    SizeValNProposedSection.Text = Nothing
                    SizeValNProposedAmpacity.Text = Nothing
                    SizeValNProposedTable.Text = Nothing
                    SizeValNProposedCablePhase.Text = Nothing
                    MsgBox("Coefficient not applicable in relation to the reference parameter ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    ' *********************************************************************************************************************************************************************************
                End If

                ' *********************************************************************************************************************************************************************************
                ' Close connection with database
                ' *********************************************************************************************************************************************************************************
                tmpConnection.Close()
                ' Releases the connection once the N proposal or message has been produced.
                tmpConnection.Dispose()
                ' *********************************************************************************************************************************************************************************
            End If

        Catch ex As Exception
            ' Errors from the database, the late-bound comparison or the cores-type conversion all
            ' arrive here.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & ControlChars.CrLf & "Stack Trace:   " & ControlChars.CrLf & ex.StackTrace)
            ' *********************************************************************************************************************************************************************************
        Finally
            ' Runs after every path, including the early Returns.
            Cursor = Cursors.Default
        End Try
    End Sub

#End Region

End Class
End Namespace
