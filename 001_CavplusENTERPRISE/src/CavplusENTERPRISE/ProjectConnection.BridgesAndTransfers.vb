' Connection-editing logic for a form whose main grid shows one cable's wire connections, loaded
' from a SQLite project database. Ribbon commands tag or untag the current FROM or TO cell with a
' trailing "#". Other commands copy FROM and TO values, from the current row downward, into shared
' buffer lists, and paste those buffers back starting at the current row. Edits are saved one cell
' at a time: a command that sets EditActive leaves the write to the BeforeRowColChange handler,
' which runs when the grid leaves the cell or row and checks the row limit and the record
' timestamp before issuing an UPDATE. Load_DataBASE and Load_DataBASE_Linked fill the two grids
' and share the dataset, adapter and command builder fields.
Imports System.Data
Imports System.Data.SQLite


Namespace CavplusENTERPRISE
Partial Public Class ProjectConnection
    Inherits C1.Win.Ribbon.C1RibbonForm




    ''' <summary>
    ''' Marks the current FROM or TO cell by appending "#", only on existing rows with a non-empty
    ''' value that is not already marked.
    ''' </summary>
    Private Sub CmdBridgeInsert_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Handles CmdBridgeInsert.Click
        Try
            ' With AllowAddNew on, the last display row is the empty add-new row, so nothing is
            ' marked there.
            If C1TrueDBGrid1.AllowAddNew = True And C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                Exit Sub
            End If

            ' A row that came from the add-new row is skipped.
            If CE_VerifyNewRow = False Then
                If String.IsNullOrEmpty(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString) = False Then
                    If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "CONNECTION_FROM" Then
                        ' Example: "X1:3" has no "#", so it becomes "X1:3#"; a value already
                        ' containing "#" is left alone, so repeated clicks never stack marks.
                        If C1TrueDBGrid1.Columns("CONNECTION_FROM").Value.ToString.IndexOf("#") = -1 Then
                            C1TrueDBGrid1.Columns("CONNECTION_FROM").Value = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value & "#"
                            ' EditActive makes the next cell or row move run BeforeRowColChange,
                            ' which writes the changed value to the database.
                            C1TrueDBGrid1.EditActive = True
                            CE_CheckTimestamp = System.DateTime.UtcNow
                        End If
                    End If
                    If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "CONNECTION_TO" Then
                        If C1TrueDBGrid1.Columns("CONNECTION_TO").Value.ToString.IndexOf("#") = -1 Then
                            C1TrueDBGrid1.Columns("CONNECTION_TO").Value = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value & "#"
                            C1TrueDBGrid1.EditActive = True
                            CE_CheckTimestamp = System.DateTime.UtcNow
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace:   " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reverses the insert command by cutting the current FROM or TO value at its first "#". Unlike
    ''' the insert command, it does not check for new rows.
    ''' </summary>
    Private Sub CmdBridgeDelete_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Handles CmdBridgeDelete.Click
        Try
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "CONNECTION_FROM" Then
                If C1TrueDBGrid1.Columns("CONNECTION_FROM").Value.ToString.IndexOf("#") <> -1 Then
                    ' Remove(IndexOf("#")) drops everything from the first "#" onward, so "X1:3#"
                    ' becomes "X1:3" and "A#B#" becomes "A".
                    C1TrueDBGrid1.Columns("CONNECTION_FROM").Value = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString.Remove(C1TrueDBGrid1.Columns("CONNECTION_FROM").Value.ToString.IndexOf("#"))
                    C1TrueDBGrid1.EditActive = True
                    CE_CheckTimestamp = System.DateTime.UtcNow
                End If
            Else
                If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "CONNECTION_TO" Then
                    If C1TrueDBGrid1.Columns("CONNECTION_TO").Value.ToString.IndexOf("#") <> -1 Then
                        C1TrueDBGrid1.Columns("CONNECTION_TO").Value = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString.Remove(C1TrueDBGrid1.Columns("CONNECTION_TO").Value.ToString.IndexOf("#"))
                        C1TrueDBGrid1.EditActive = True
                        CE_CheckTimestamp = System.DateTime.UtcNow
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace:   " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies CONNECTION_FROM from the current row down to the last data row into
    ''' ConnectionExportFrom, replacing the previous buffer.
    ''' </summary>
    Private Sub CmdExportFrom_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Handles CmdExportFrom.Click
        Try
            Dim i As Integer
            Dim start As Integer
            Dim Lastrow As Integer

            ConnectionExportFrom.Clear()
            ' The add-new row is left out. Example: 10 display rows with AllowAddNew gives Lastrow
            ' 8, and without it Lastrow 9.
            If C1TrueDBGrid1.AllowAddNew = True Then
                Lastrow = C1TrueDBGrid1.Splits(0).Rows.Count - 2
            Else
                Lastrow = C1TrueDBGrid1.Splits(0).Rows.Count - 1
            End If

            start = C1TrueDBGrid1.Row
            ' Each pass reads the cell at the grid's current row and then advances Row, so Row and
            ' i move in step. After the loop the grid sits one row past Lastrow and is not moved
            ' back.
            For i = start To Lastrow
                ConnectionExportFrom.Add(C1TrueDBGrid1.Columns("CONNECTION_FROM").Value.ToString)
                C1TrueDBGrid1.Row = i + 1
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same as the FROM export, but buffers CONNECTION_TO into ConnectionExportTo.
    ''' </summary>
    Private Sub CmdExportTo_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Handles CmdExportTo.Click
        Try
            Dim i As Integer
            Dim start As Integer
            Dim Lastrow As Integer

            ConnectionExportTo.Clear()
            If C1TrueDBGrid1.AllowAddNew = True Then
                Lastrow = C1TrueDBGrid1.Splits(0).Rows.Count - 2
            Else
                Lastrow = C1TrueDBGrid1.Splits(0).Rows.Count - 1
            End If

            start = C1TrueDBGrid1.Row
            For i = start To Lastrow
                ConnectionExportTo.Add(C1TrueDBGrid1.Columns("CONNECTION_TO").Value.ToString)
                C1TrueDBGrid1.Row = i + 1
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Fills all three buffers in one loop, so they always end with equal lengths. ConnectionExport
    ''' stores the row indexes as text, and the paste-all command uses its Count to decide how many
    ''' rows to write.
    ''' </summary>
    Private Sub CmdExportAll_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Handles CmdExportAll.Click
        Try
            Dim i As Integer
            Dim start As Integer
            Dim Lastrow As Integer

            ConnectionExport.Clear()
            ConnectionExportFrom.Clear()
            ConnectionExportTo.Clear()

            If C1TrueDBGrid1.AllowAddNew = True Then
                Lastrow = C1TrueDBGrid1.Splits(0).Rows.Count - 2
            Else
                Lastrow = C1TrueDBGrid1.Splits(0).Rows.Count - 1
            End If

            start = C1TrueDBGrid1.Row
            For i = start To Lastrow
                ConnectionExport.Add(i.ToString)
                ConnectionExportFrom.Add(C1TrueDBGrid1.Columns("CONNECTION_FROM").Value.ToString)
                ConnectionExportTo.Add(C1TrueDBGrid1.Columns("CONNECTION_TO").Value.ToString)
                C1TrueDBGrid1.Row = i + 1
            Next

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Pastes the FROM buffer into the current column, starting at the current row. The grid then
    ''' returns to the starting row.
    ''' </summary>
    Private Sub CmdImportFrom_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Handles CmdImportFrom.Click
        Try
            Dim j As Integer
            Dim k As Integer
            Dim start As Integer
            Dim Lastrow As Integer

            start = C1TrueDBGrid1.Row
            j = 0
            ' Rows are capped at PRJ_CurrentCableCodeWireNumber. Example: start row 8, 5 buffered
            ' values, limit 10 gives 8+4=12 > 9, so Lastrow is 9 and only two values are pasted.
            ' With an empty buffer, Lastrow is start-1 and the loop does not run.
            If C1TrueDBGrid1.Row + (ConnectionExportFrom.Count - 1) > My.Settings.PRJ_CurrentCableCodeWireNumber - 1 Then
                Lastrow = My.Settings.PRJ_CurrentCableCodeWireNumber - 1
            Else
                Lastrow = C1TrueDBGrid1.Row + (ConnectionExportFrom.Count - 1)
            End If
            For k = start To Lastrow
                C1TrueDBGrid1.EditActive = True
                CE_CheckTimestamp = System.DateTime.UtcNow
                ' The buffer goes into whichever of the two connection columns is current, so FROM
                ' values can be pasted into TO. If another column is current, nothing is written,
                ' but j and the row still advance.
                If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "CONNECTION_FROM" Then
                    C1TrueDBGrid1.Columns("CONNECTION_FROM").Value = ConnectionExportFrom.Item(j).ToString
                    ' Rows created through the add-new row also get the current cable and the
                    ' connection revision from settings.
                    If CE_VerifyNewRow = True Then
                        C1TrueDBGrid1.Columns("CABLE_NAME").Value = My.Settings.PRJ_CurrentCable
                        C1TrueDBGrid1.Columns("CONNECTION_REVISION").Value = My.Settings.REV_Connection
                    End If
                End If
                If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "CONNECTION_TO" Then
                    C1TrueDBGrid1.Columns("CONNECTION_TO").Value = ConnectionExportFrom.Item(j).ToString
                    If CE_VerifyNewRow = True Then
                        C1TrueDBGrid1.Columns("CABLE_NAME").Value = My.Settings.PRJ_CurrentCable
                        C1TrueDBGrid1.Columns("CONNECTION_REVISION").Value = My.Settings.REV_Connection
                    End If
                End If
                j = j + 1
                ' Stops before moving Row when the buffer is used up, so the last pasted row is
                ' still saved by the move back to start.
                If j > ConnectionExportFrom.Count - 1 Then
                    Exit For
                End If
                ' Moving Row raises BeforeRowColChange, which saves the cell just pasted before
                ' the next one is written.
                C1TrueDBGrid1.Row = k + 1
            Next
            C1TrueDBGrid1.Row = start

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of the FROM paste, using ConnectionExportTo as the source buffer.
    ''' </summary>
    Private Sub CmdImportTo_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Handles CmdImportTo.Click
        Try
            Dim j As Integer
            Dim k As Integer
            Dim start As Integer
            Dim Lastrow As Integer

            start = C1TrueDBGrid1.Row
            j = 0
            If C1TrueDBGrid1.Row + (ConnectionExportTo.Count - 1) > My.Settings.PRJ_CurrentCableCodeWireNumber - 1 Then
                Lastrow = My.Settings.PRJ_CurrentCableCodeWireNumber - 1
            Else
                Lastrow = C1TrueDBGrid1.Row + (ConnectionExportTo.Count - 1)
            End If
            For k = start To Lastrow
                C1TrueDBGrid1.EditActive = True
                CE_CheckTimestamp = System.DateTime.UtcNow
                If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "CONNECTION_FROM" Then
                    C1TrueDBGrid1.Columns("CONNECTION_FROM").Value = ConnectionExportTo.Item(j).ToString
                    If CE_VerifyNewRow = True Then
                        C1TrueDBGrid1.Columns("CABLE_NAME").Value = My.Settings.PRJ_CurrentCable
                        C1TrueDBGrid1.Columns("CONNECTION_REVISION").Value = My.Settings.REV_Connection
                    End If
                End If
                If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "CONNECTION_TO" Then
                    C1TrueDBGrid1.Columns("CONNECTION_TO").Value = ConnectionExportTo.Item(j).ToString
                    If CE_VerifyNewRow = True Then
                        C1TrueDBGrid1.Columns("CABLE_NAME").Value = My.Settings.PRJ_CurrentCable
                        C1TrueDBGrid1.Columns("CONNECTION_REVISION").Value = My.Settings.REV_Connection
                    End If
                End If
                j = j + 1
                If j > ConnectionExportTo.Count - 1 Then
                    Exit For
                End If
                C1TrueDBGrid1.Row = k + 1
            Next
            C1TrueDBGrid1.Row = start

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Pastes both buffers into CONNECTION_FROM and CONNECTION_TO row by row, using
    ''' ConnectionExport.Count as the number of rows and PRJ_CurrentCableCodeWireNumber as the
    ''' limit.
    ''' </summary>
    Private Sub CmdImportAll_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Handles CmdImportAll.Click
        Try
            Dim j As Integer
            Dim k As Integer
            Dim start As Integer
            Dim Lastrow As Integer

            start = C1TrueDBGrid1.Row
            j = 0
            If C1TrueDBGrid1.Row + (ConnectionExport.Count - 1) > My.Settings.PRJ_CurrentCableCodeWireNumber - 1 Then
                Lastrow = My.Settings.PRJ_CurrentCableCodeWireNumber - 1
            Else
                Lastrow = C1TrueDBGrid1.Row + (ConnectionExport.Count - 1)
            End If

            ' Columns 0 and 1 are taken to be CONNECTION_FROM and CONNECTION_TO, because
            ' BeforeRowColChange saves whichever column Col points to.
            C1TrueDBGrid1.Col = 0 'If use CONNECTION_FROM reference
            For k = start To Lastrow
                C1TrueDBGrid1.EditActive = True
                CE_CheckTimestamp = System.DateTime.UtcNow
                C1TrueDBGrid1.Columns("CONNECTION_FROM").Value = ConnectionExportFrom.Item(j).ToString
                C1TrueDBGrid1.EditActive = True
                ' Changing Col raises BeforeRowColChange while Col still refers to the FROM
                ' column, so the FROM value is written. Setting Col back to 0 then writes the TO
                ' value the same way.
                C1TrueDBGrid1.Col = 1
                C1TrueDBGrid1.Columns("CONNECTION_TO").Value = ConnectionExportTo.Item(j).ToString
                C1TrueDBGrid1.EditActive = True
                C1TrueDBGrid1.Col = 0
                If CE_VerifyNewRow = True Then
                    C1TrueDBGrid1.Columns("CABLE_NAME").Value = My.Settings.PRJ_CurrentCable
                    C1TrueDBGrid1.Columns("CONNECTION_REVISION").Value = My.Settings.REV_Connection
                End If
                j = j + 1
                ' Bounded by ConnectionExport, so the FROM and TO lists must hold at least as many
                ' items. The export-all command guarantees this.
                If j > ConnectionExport.Count - 1 Then
                    Exit For
                End If
                C1TrueDBGrid1.Row = k + 1
            Next
            C1TrueDBGrid1.Row = start

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the duplicate-terminal check used by BeforeRowColChange and keeps the menu check
    ''' mark in step with the setting.
    ''' </summary>
    Private Sub UI_VerifyDoubleTerminalMenuItem_Click(sender As Object, e As EventArgs) Handles UI_VerifyDoubleTerminalMenuItem.Click

        Try

            If UI_VerifyDoubleTerminalMenuItem.Checked = False Then
                UI_VerifyDoubleTerminalMenuItem.Checked = True
                My.Settings.UI_ProjectConnection_VerifyDoubleTerminal = True
            Else
                UI_VerifyDoubleTerminalMenuItem.Checked = False
                My.Settings.UI_ProjectConnection_VerifyDoubleTerminal = False
            End If
            ' Saving persists the choice to the user settings, so it applies the next time the
            ' form opens.
            My.Settings.Save()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Runs a query against the project database and binds the result, as the named table, to the
    ''' main grid.
    ''' </summary>
    Public Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)

        Try

            ' The query is kept in CE_LastQuery and shown in the combo box so the same view can be
            ' queried again.
            CE_LastQuery = CE_Sub_QRYString
            QueryComboBox.Text = CE_LastQuery.ToString

            ' Create and open connection 
            Dim CESqlite_ConnPRJ As New SQLiteConnection
            CESqlite_ConnPRJ.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_ConnPRJ.Open()

            Dim query As String = CE_Sub_QRYString

            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(query, CESqlite_ConnPRJ)
            ' The command builder lets the adapter generate INSERT, UPDATE and DELETE commands
            ' from the SELECT, so the query has to return the table's key.
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)

            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName
            C1TrueDBGrid1.DataSource = BindingSource1
            ' The grid is bound through BindingSource1, so the grid and the source share one
            ' current-row position.
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)

            ' Once Fill has finished, the DataSet holds the rows without an open connection, so
            ' the connection can be closed here.
            CESqlite_ConnPRJ.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Same load as Load_DataBASE for the second grid, but it does not update CE_LastQuery or the
    ''' combo box.
    ''' </summary>
    Public Sub Load_DataBASE_Linked(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String)

        Try

            ' Create and open connection 
            Dim CESqlite_ConnPRJ As New SQLiteConnection
            CESqlite_ConnPRJ.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_ConnPRJ.Open()

            Dim query As String = CE_Sub_QRYString

            ' The CESqlite_ dataset, adapter and builder fields are replaced here, so they belong
            ' to whichever load ran last. The main grid stays bound to its own DataSet through
            ' BindingSource1.
            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(query, CESqlite_ConnPRJ)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)

            BindingSource2.DataSource = CESqlite_Dataset
            BindingSource2.DataMember = CE_Sub_TableName
            C1TrueDBGrid2.DataSource = BindingSource2
            C1TrueDBGrid2.SetDataBinding(BindingSource2, CE_Sub_TableName, True)

            CESqlite_ConnPRJ.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Flags that the row being edited is new, which lets the paste commands fill CABLE_NAME and
    ''' the revision, and makes BeforeRowColChange skip the timestamp check and the UPDATE.
    ''' </summary>
    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        CE_VerifyNewRow = True
    End Sub

    ''' <summary>
    ''' Saves one cell before the grid moves to another cell or row. It checks the row limit,
    ''' optionally checks for duplicate terminals, stamps the revision, compares timestamps, and
    ''' then updates only the column being left. Setting e.Cancel keeps the grid on the unsaved
    ''' cell.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange

        Try

            ' Moves with no pending edit write nothing.
            If C1TrueDBGrid1.EditActive = False Then
                Exit Sub
            End If

            ' Row is zero-based. Example: with PRJ_CurrentCableCodeWireNumber 12, rows 0 to 11 are
            ' allowed, and row 12 gives 13 > 12, so the move is cancelled.
            If C1TrueDBGrid1.Row + 1 > My.Settings.PRJ_CurrentCableCodeWireNumber Then
                MsgBox("Interconnections over the maximum number ...", MsgBoxStyle.Exclamation, "MiraZo info ...")
                e.Cancel = True
                Exit Sub
            End If

            If My.Settings.UI_ProjectConnection_VerifyDoubleTerminal = True Then
                Call VerificaMorsettiDoppi()
            End If

            ' Every saved edit is stamped with the current connection revision, unless the user is
            ' editing the revision cell itself.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField <> "CONNECTION_REVISION" Then
                C1TrueDBGrid1.Columns("CONNECTION_REVISION").Value = My.Settings.REV_Connection
            End If

            'Chek ConcurrencyManagement
            If CE_VerifyNewRow = True Then
                ' The UPDATE below matches an existing ID, so new rows skip both the concurrency
                ' check and the write.
                Exit Sub
            End If
            ' The timestamp shown for the record must match the one in the database. If another
            ' session changed the row since it was loaded, the move is cancelled until the data is
            ' reloaded.
            If Rec_Timestamp.Text.ToString <> CheckTimeStamp("SELECT * FROM " & CE_TableName & " WHERE ID = '" & Rec_ID.Text & "'").ToString Then
                MsgBox("Concurrency Management error ..." & vbCrLf & "Reload data !", MsgBoxStyle.Critical, "MiraZo error ...")
                e.Cancel = True
                Exit Sub
            End If

            ' The top visible row is recorded in CE_CheckFirstRow.
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow

            Dim CESqlite_ConnPRJ As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CESqlite_ConnPRJ.Open()

            Dim ComandoPRJ As SQLiteCommand
            ComandoPRJ = CESqlite_ConnPRJ.CreateCommand

            Dim CE_Timestamp As DateTime = DateTime.UtcNow
            ' The database gets a fixed "yyyy-MM-dd HH:mm:ss.fff" UTC string. The text box gets
            ' DateTime's default culture format of the same instant.
            Dim CE_Timestamp_formatted As String = CE_Timestamp.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim CE_Timestamp_unformatted As String = CE_Timestamp.ToString

            ' The column name comes from the grid's DataField and is concatenated into the SQL,
            ' because SQL parameters cannot name columns. Values and the ID are passed as
            ' parameters.
            Dim qry = "UPDATE " & CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @CellValue, ID_TIMESTAMP = @IdTimestamp, CONNECTION_REVISION = @Revision WHERE ID = @RecId;"
            ComandoPRJ.CommandText = qry
            ' The cell's display Text is saved, not its Value.
            ComandoPRJ.Parameters.AddWithValue("@CellValue", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            ComandoPRJ.Parameters.AddWithValue("@IdTimestamp", CE_Timestamp_formatted)
            ComandoPRJ.Parameters.AddWithValue("@Revision", C1TrueDBGrid1.Columns("CONNECTION_REVISION").Value.ToString)
            ComandoPRJ.Parameters.AddWithValue("@RecId", Rec_ID.Text)
            ComandoPRJ.ExecuteNonQuery()
            ' Updating Rec_Timestamp here makes the next check on this record compare against this
            ' write.
            Rec_Timestamp.Text = CE_Timestamp_unformatted
            If IsNothing(CESqlite_ConnPRJ) = False Then
                CESqlite_ConnPRJ.Close()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            ' Any failure also cancels the move, so the grid stays on the unsaved cell instead of
            ' dropping the edit silently.
            e.Cancel = True
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub


End Class
End Namespace
