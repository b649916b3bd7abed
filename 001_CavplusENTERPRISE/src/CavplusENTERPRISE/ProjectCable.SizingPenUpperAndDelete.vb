' Two button handlers for the cable sizing form. The PEN step-up handler checks that a record is
' loaded and that the sizing inputs are filled in. It then reads the copper or aluminium ampacity
' table in the sizing database beside the executable and finds the next section above the current
' proposed PEN section. It fills the proposed PEN fields only when that row can carry the required
' current. The delete handler removes the stored sizing for the linked cable, then resets the form
' by reusing the new-calculation handler. Both handlers show any error, copy it with its stack
' trace to the clipboard and restore the default cursor.
Imports System.Data.SQLite
Imports CavplusENTERPRISE.CeProject
Imports CavplusENTERPRISE.CavTools
Imports CavplusENTERPRISE.SupportedClass
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1TrueDBGrid
Imports CE_Lic


Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

    Private Sub SizeBtnPENSectionUpper_Click(sender As Object, e As EventArgs) Handles SizeBtnPENSectionUpper.Click
        Try

            ' An empty binding source has Count 0, so Count - 1 is -1 and the handler quits
            ' silently.
            If BindingSource1.Count - 1 = -1 Then Exit Sub

            ' These checks only test for empty text. Each one shows its own message and exits
            ' before any database is opened.
            If String.IsNullOrEmpty(SizeValAmpacity.Text) = True Then
                MsgBox("Ampacity value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValAmpacityCorrectionFactors.Text) = True Then
                MsgBox("Ampacity Correction Factors value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValPENAmpacity.Text) = True Then
                MsgBox("PEN Ampacity value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValAmpacityCCMax.Text) = True Then
                MsgBox("Ampacity CC Max value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValLaying.Text) = True Then
                MsgBox("Laying value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValTimeBreaker.Text) = True Then
                MsgBox("Time Breaker value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValConductor.Text) = True Then
                MsgBox("Conductor value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If String.IsNullOrEmpty(SizeValCoresType.Text) = True Then
                MsgBox("Cores Type value not correct ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            Dim _ConnSizingDb As SQLiteConnection
            _ConnSizingDb = New SQLiteConnection
            ' The path is built from the application's install directory, so the sizing database
            ' must sit next to the executable.
            _ConnSizingDb.ConnectionString = "Data Source=" & My.Application.Info.DirectoryPath & "\" & "CE.Sizing.db" & ";" & "New=False;foreign keys=true;Version=3;"
            Try
            _ConnSizingDb.Open()
            Dim sSQL As String = Nothing
            Dim NRws As Integer

            ' The text comparison is exact and case-sensitive, so only the uppercase spellings
            ' shown select a table.
            If SizeValConductor.Text = "COPPER" Then
                ' "SECTION >" with ascending order and LIMIT 1 returns just the next larger
                ' section. For example, a current section of 16 returns the 25 row if 25 is the
                ' next one listed for that laying and core type.
                sSQL = "SELECT * FROM AMPACITY_CABLES_COPPER 
                           WHERE 
                           LAYING LIKE @LAYING AND 
                           N_CORES LIKE @N_CORES AND 
                           SECTION > @SECTION 
                           ORDER BY SECTION ASC
                           LIMIT 1;"
            ElseIf SizeValConductor.Text = "ALLUMINIUM" Then

                sSQL = "SELECT * FROM AMPACITY_CABLES_ALLUMINIUM 
                           WHERE 
                           LAYING LIKE @LAYING AND 
                           N_CORES LIKE @N_CORES AND 
                           SECTION > @SECTION 
                           ORDER BY SECTION ASC
                           LIMIT 1;"

            End If
            Dim DataSet As New DataSet
            Dim dataAdapter As New SQLiteDataAdapter(sSQL, _ConnSizingDb)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@LAYING", SizeValLaying.Text.ToString)
            dataAdapter.SelectCommand.Parameters.AddWithValue("@N_CORES", SizeValCoresType.Text.ToString)
            ' The current proposed section is the lower bound, so repeated clicks can step upward
            ' through the table.
            dataAdapter.SelectCommand.Parameters.AddWithValue("@SECTION", CDbl(SizeValPENProposedSection.Value))
            Dim commandBuilder As New SQLiteCommandBuilder(dataAdapter)
            dataAdapter.Fill(DataSet, "TmpSizingDB")
            ' NRws is the row count minus one, so -1 means the query matched nothing.
            NRws = DataSet.Tables("TmpSizingDB").Rows.Count - 1
            If NRws <> -1 Then
                ' The row is accepted only if its ampacity is strictly greater than the PEN
                ' ampacity times the correction factor. For example, 100 × 0.8 = 80, so a row
                ' rated 90 passes and a row rated exactly 80 fails.
                If DataSet.Tables("TmpSizingDB").Rows(0)("AMPACITY") > SizeValPENAmpacity.Value * SizeValAmpacityCorrectionFactors.Value Then
                    SizeValPENProposedFormation.Text = DataSet.Tables("TmpSizingDB").Rows(0)("FORMATION").ToString
                    SizeValPENProposedSection.Text = DataSet.Tables("TmpSizingDB").Rows(0)("SECTION").ToString
                    SizeValPENProposedAmpacity.Text = DataSet.Tables("TmpSizingDB").Rows(0)("AMPACITY").ToString
                    SizeValPENProposedTable.Text = DataSet.Tables("TmpSizingDB").Rows(0)("TABLE").ToString
                    ' Number of parallel cables is the PEN ampacity divided by the row ampacity,
                    ' times the factor. For example, 100 / 125 × 0.8 = 0.64, which rounds up to 1.
                    ' Math.Ceiling rounds any fraction up, so 2.5 gives 3.
                    SizeValPENProposedCablePhase.Text = Math.Ceiling((Convert.ToDouble((SizeValPENAmpacity.Value / DataSet.Tables("TmpSizingDB").Rows(0)("AMPACITY")) * SizeValAmpacityCorrectionFactors.Value)))
                Else
                    ' A row was found but it is too weak, so none of the proposed fields are
                    ' changed.
                    MsgBox("Proposed Ampacity not verify with current parameter ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                End If

            Else
                ' No section larger than the current one exists for this laying and core type.
                MsgBox("Section not  available ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
            End If

            Finally
            ' This runs even when the query throws, before the outer Catch reports the error.
            _ConnSizingDb.Close()
            _ConnSizingDb.Dispose()
            End Try


        Catch ex As Exception
            ' The full message and stack trace go to the clipboard so the user can paste them
            ' elsewhere.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace:   " & vbCrLf & ex.StackTrace)
        Finally
            ' The cursor is reset whether the handler finished, exited early or failed.
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub SizeBtnDeleteSizing_Click(sender As Object, e As EventArgs) Handles SizeBtnDeleteSizing.Click

        Try
            ' Button2 is the default, so pressing Enter answers No and nothing is deleted.
            If MessageBox.Show("Do you want to delete the current record ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = vbYes Then

                ' This uses the project database from the application settings, not the sizing
                ' database.
                Dim _connTmpPrj As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                Try
                _connTmpPrj.Open()

                Dim sqlc As SQLiteCommand
                Dim sqlTrComm As String = Nothing

                sqlc = _connTmpPrj.CreateCommand
                ' Every row whose cable name matches is removed, so duplicate sizings for one
                ' cable all go together.
                sqlTrComm = "DELETE FROM TABLE_CABLE_SIZING WHERE CABLE_NAME = @CABLE_NAME;"
                sqlc.CommandText = sqlTrComm
                sqlc.Parameters.AddWithValue("@CABLE_NAME", SizeValLinkedCable.Text.ToString)
                sqlc.ExecuteNonQuery()

                Finally
                If Not (IsNothing(_connTmpPrj)) Then _connTmpPrj.Close()
                End Try

                ' The form is reset only after the delete has run, by calling the new-calculation
                ' handler directly.
                SizeBtnNewCalculation_Click(sender, e)
                InputGroupHeader1.Collapsed = True
                MsgBox("Sizing data for cable '" & SizeValLinkedCable.Text & "' successfully delete ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub


End Class
End Namespace
