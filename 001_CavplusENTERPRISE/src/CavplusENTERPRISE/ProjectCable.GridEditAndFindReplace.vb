' Edits the cable grid against the project's SQLite database: it loads a dropdown and a linked
' grid from queries, saves each edited cell at once, inserts new rows, and does bulk text
' replacement. Edits flow through the grid events. OnAddNew sets CE_VerifyNewRow. For existing
' rows, BeforeRowColChange writes the cell being left with an UPDATE after a timestamp check.
' BeforeUpdate INSERTs a flagged new row and clears the flag. AfterUpdate reloads CE_LastQuery and
' restores the scroll position saved in CE_CheckFirstRow. Find/replace and column update set cell
' values, turn on EditActive and move the current cell, so the same events save each change.
Imports C1.Win.C1TrueDBGrid
Imports System.Data.SqlClient
Imports C1.C1Excel
Imports C1.Win.C1InputPanel
Imports C1.Win.C1FlexGrid.Util

Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm


    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub Load_DataBASE_Dropdown(ByVal Dropdown_CE_Sub_QRYString As String, ByVal Dropdown_CE_Sub_TableName As String)
        ' The caller's query text is used as given and fills a local DataSet under the given table
        ' name. BindingSource2 then exposes that table to the cable dropdown.
        Try
            Dim DropdownBindingSource1 As New BindingSource
            Dim DropdownSqlite_Connection As New SQLite.SQLiteConnection
            DropdownSqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            DropdownSqlite_Connection.Open()     ' Open DB connection
            Dim DropdownSqlite_Dataset As DataSet
            Dim DropdownSqlite_DataAdapter As SQLite.SQLiteDataAdapter
            ' Sub Query for delete relationship  
            Dim DropdownSQLiteQueryString As String = Dropdown_CE_Sub_QRYString
            DropdownSqlite_Dataset = New DataSet
            DropdownSqlite_DataAdapter = New SQLite.SQLiteDataAdapter(DropdownSQLiteQueryString, DropdownSqlite_Connection)
            Dim DropdownSqlite_CommandBuilder As SQLite.SQLiteCommandBuilder = New SQLite.SQLiteCommandBuilder(DropdownSqlite_DataAdapter)
            DropdownSqlite_DataAdapter.Fill(DropdownSqlite_Dataset, Dropdown_CE_Sub_TableName)
            BindingSource2.DataSource = DropdownSqlite_Dataset
            BindingSource2.DataMember = Dropdown_CE_Sub_TableName
            C1TrueDBDropdownCable.DataSource = BindingSource2
            C1TrueDBDropdownCable.SetDataBinding(BindingSource2, Dropdown_CE_Sub_TableName, True)
            C1TrueDBDropdownCable.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            ' The dropdown is sized to a third of CE_DimW and CE_DimH; for example, 1200 by 900
            ' gives a 400 by 300 dropdown.
            C1TrueDBDropdownCable.Width = CE_DimW / 3
            C1TrueDBDropdownCable.Height = CE_DimH / 3
            ' When a row is picked, the dropdown supplies that row's CABLE_CODE field as its
            ' value.
            C1TrueDBDropdownCable.ValueMember = "CABLE_CODE"
            DropdownSqlite_Connection.Close()
        Catch ex As Exception
            ' The error is shown, and the message with its stack trace replaces whatever was on
            ' the clipboard. The same pattern repeats in every handler below.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message + vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace()))
        Finally
            ' Runs on both success and failure, so a cursor set before the call never stays after
            ' it.
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Sub Load_DataBASE_Linked_SystemCable(ByVal CE_Sub_QRYStringLinkedSystemCable As String, ByVal CE_Sub_TableNameLinkedSystemCable As String)
        ' Unlike the dropdown load, this uses the class-level CESqlite_Dataset,
        ' CESqlite_DataAdapter and CESqlite_CommandBuilder. Each call therefore replaces those
        ' shared objects with ones built for the linked query.
        Try
            Dim CESqlite_Connection As New SQLite.SQLiteConnection
            CESqlite_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CESqlite_Connection.Open()     ' Open DB connection
            Dim StdSQLiteQueryString As String = CE_Sub_QRYStringLinkedSystemCable
            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New SQLite.SQLiteDataAdapter(StdSQLiteQueryString, CESqlite_Connection)
            CESqlite_CommandBuilder = New SQLite.SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableNameLinkedSystemCable)
            BindingSource3.DataSource = CESqlite_Dataset
            BindingSource3.DataMember = CE_Sub_TableNameLinkedSystemCable
            ' C1TrueDBGrid2 shows the linked table through BindingSource3, which is kept apart
            ' from the main grid's binding.
            C1TrueDBGrid2.DataSource = BindingSource3
            C1TrueDBGrid2.SetDataBinding(BindingSource3, CE_Sub_TableNameLinkedSystemCable, True)
            CESqlite_Connection.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message + vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace()))
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        ' The flag stays True until BeforeUpdate has inserted the row. While it is set,
        ' BeforeRowColChange skips the code check, the timestamp check and the UPDATE, because the
        ' row does not exist in the database yet.
        CE_VerifyNewRow = True
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        '              ' Before a col change update the row 

        Dim TmpWorkTest As String

        ' Fires before the current cell moves, and saves only the single cell being left.
        Try

            ' If nothing was typed, for example when the user only navigates, there is nothing to
            ' save.
            If Not C1TrueDBGrid1.EditActive Then
                Exit Sub
            End If
            ' Typing in the filter bar must not be written to the table.
            If C1TrueDBGrid1.FilterActive Then
                Exit Sub
            End If
            ' Any edit outside the revision column stamps the row with the REV_Cable setting. An
            ' edit to CABLE_REVISION itself keeps the typed value.
            If Not (C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField = "CABLE_REVISION") Then
                C1TrueDBGrid1.Columns("CABLE_REVISION").Value = My.Settings.REV_Cable
            End If
            ' Fills defaults from the cable name. For "PNL01-W3A", IndexOf("-W") is 5, so the
            ' reference board becomes "PNL01" (Remove(5)) and the noise level becomes "3"
            ' (Substring(7, 1)). Only the first "-W" is used, and filled fields are never
            ' overwritten. A name ending in "-W" makes Substring throw, and the Catch cancels the
            ' move.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField = "CABLE_NAME" Then
                If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns("CABLE_NAME").Value.ToString()) Then
                    If String.IsNullOrEmpty(C1TrueDBGrid1.Columns("CABLE_REFERENCE_BOARD").Value.ToString()) Then
                        If C1TrueDBGrid1.Columns("CABLE_NAME").Value.ToString().IndexOf("-W") <> -1 Then
                            C1TrueDBGrid1.Columns("CABLE_REFERENCE_BOARD").Value = C1TrueDBGrid1.Columns("CABLE_NAME").Value.ToString().Remove(C1TrueDBGrid1.Columns("CABLE_NAME").Value.ToString().IndexOf("-W"))
                        End If
                    End If
                    If String.IsNullOrEmpty(C1TrueDBGrid1.Columns("CABLE_CODE").Value.ToString()) Then
                        ' An empty code gets the fixed default "CE.Sys.Cable" as soon as a name is
                        ' present.
                        C1TrueDBGrid1.Columns("CABLE_CODE").Value = "CE.Sys.Cable"
                    End If
                    If String.IsNullOrEmpty(C1TrueDBGrid1.Columns("CABLE_NOISE_LEVEL").Value.ToString()) Then
                        If C1TrueDBGrid1.Columns("CABLE_NAME").Value.ToString().IndexOf("-W") <> -1 Then
                            C1TrueDBGrid1.Columns("CABLE_NOISE_LEVEL").Value = C1TrueDBGrid1.Columns("CABLE_NAME").Value.ToString().Substring(C1TrueDBGrid1.Columns("CABLE_NAME").Value.ToString().IndexOf("-W") + 2, 1)
                        End If
                    End If
                End If
            End If
            ' A new row is saved whole by BeforeUpdate's INSERT, so the per-cell UPDATE path below
            ' is left.
            If CE_VerifyNewRow Then ' Verify if the row existed before the modification
                Exit Sub
            End If
            ' A changed code is accepted only if its wire count can carry the cable's current
            ' interconnections.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField = "CABLE_CODE" Then

                ' The code saved in settings is the value to restore if the new code is rejected.
                Dim ColumnPreviousCode As String = My.Settings.PRJ_CurrentCableCode

                Dim ColumnCode As String = C1TrueDBGrid1.Columns("CABLE_CODE").Value.ToString

                Dim ColumnNewCodeInfo As Tuple(Of String, String) = INFO_SystemCableCode(ColumnCode)
                ' The first tuple item is looked up as a wire code, and the result goes through
                ' CInt. A result that is not numeric throws, and the move is canceled in the
                ' Catch.
                Dim ColumnNewSystemWireNumber As Integer = CInt(INFO_SystemWireCode_WireNumber(ColumnNewCodeInfo.Item1))


                ' The test is strict. For example, 8 interconnections against a 7-wire code is
                ' rejected, while a code with 8 wires is accepted.
                If INFO_CableNumberInterconnection(My.Settings.PRJ_CurrentCable) > ColumnNewSystemWireNumber Then
                    MsgBox("New Cable code not correct for current interconnection ...", MsgBoxStyle.Critical, "MiraZo error ...")
                    ' Canceling keeps the user on the cell, with the previous code put back.
                    e.Cancel = True
                    C1TrueDBGrid1.Columns("CABLE_CODE").Value = ColumnPreviousCode
                    Exit Sub
                End If
            End If
            ' Optimistic concurrency: the timestamp shown in Rec_Timestamp must equal the
            ' ID_TIMESTAMP now stored for Rec_ID, or else another save happened in between. If no
            ' row matches, CheckTimeStamp returns Nothing, ToString throws, and the Catch cancels
            ' the move.
            If Not (Rec_Timestamp.Text.ToString = CheckTimeStamp("SELECT * FROM " & CE_TableName & " WHERE ID = '" & Rec_ID.Text & "'").ToString) Then
                MsgBox("Concurrency Management error ..." & vbNewLine & "Reload data !", MsgBoxStyle.Critical, "MiraZo error ...")
                e.Cancel = True
                Exit Sub
            End If
            ' The scroll position is saved so that AfterUpdate can return the grid to it after the
            ' reload.
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
            Dim Sqlite_Connection As SQLite.SQLiteConnection
            Dim Sqlite_Command As SQLite.SQLiteCommand
            Sqlite_Connection = New SQLite.SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            Sqlite_Connection.Open()     ' Open DB connection
            ' Create a command object    
            Sqlite_Command = Sqlite_Connection.CreateCommand()
            ' One UtcNow value feeds both the stored timestamp and the displayed one, so both come
            ' from the same instant.
            Dim CE_TimeStamp As DateTime = DateTime.UtcNow
            Dim NewTimestamp As String = CE_TimeStamp.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim Timestampview As String = CE_TimeStamp.ToString
            ' Only the column being left is written, together with the new timestamp and the
            ' revision. The column name comes from its DataField, while the values go in as
            ' parameters. The row is matched on the ID in Rec_ID.
            TmpWorkTest = "UPDATE " & CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @CellValue, ID_TIMESTAMP = @NewTimestamp, CABLE_REVISION = @CableRevision WHERE ID = @RecordID;"
            Sqlite_Command.CommandText = TmpWorkTest
            ' The cell's displayed Text is saved, not its underlying Value.
            Sqlite_Command.Parameters.AddWithValue("@CellValue", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            Sqlite_Command.Parameters.AddWithValue("@NewTimestamp", NewTimestamp)
            Sqlite_Command.Parameters.AddWithValue("@CableRevision", C1TrueDBGrid1.Columns("CABLE_REVISION").Value.ToString)
            Sqlite_Command.Parameters.AddWithValue("@RecordID", Rec_ID.Text)
            Sqlite_Command.ExecuteNonQuery()
            ' Updating the displayed timestamp makes the next concurrency check compare against
            ' this write.
            Rec_Timestamp.Text = Timestampview
            If Not IsNothing(Sqlite_Connection) Then
                Sqlite_Connection.Close()
                Sqlite_Connection = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            ' This exact SQLite message means the cell is referenced from another table, so an
            ' extra explanation is shown.
            If ex.Message = "constraint failed" & vbNewLine & "FOREIGN KEY constraint failed" Then
                MsgBox("This data can not be changed directly because it is related to other tables. Delete the relationship and proceed with the modification of the data.", MsgBoxStyle.Information, "MiraZo error ...")
            End If
            Clipboard.Clear()
            Clipboard.SetText((ex.Message + vbNewLine & "Stack Trace:     " & vbNewLine & ex.StackTrace()))
            ' Any failure keeps the current cell where it is, so the edit is not silently dropped.
            e.Cancel = True
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate   ' Before row update
        ' Has two roles. For existing rows, it only clears the grid's changed state, because
        ' BeforeRowColChange has already saved cell by cell. For a row flagged by OnAddNew, it
        ' builds and runs the INSERT.
        Try
            If Not CE_VerifyNewRow Then ' Vaerify if the row existed before the modification
                If C1TrueDBGrid1.AllowAddNew Then  ' Vaerify if the Grid is in add new mode  
                    ' While AllowAddNew is on, the last split row is treated as the add-new row
                    ' and left as it is.
                    If C1TrueDBGrid1.Row = (C1TrueDBGrid1.Splits(0).Rows.Count - 1) Then ' Vaerify if the is the new row 
                        Exit Sub
                    Else
                        C1TrueDBGrid1.DataChanged = False
                    End If
                Else
                    C1TrueDBGrid1.DataChanged = False
                End If
            Else
                ' Here to insert new row sqlite command code 
                Dim Sqlite_Connection As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                Sqlite_Connection.Open()     ' Open DB connection
                Dim Sqlite_Command As SQLite.SQLiteCommand = Sqlite_Connection.CreateCommand()
                Dim CreateStringColumn As String = Nothing
                Dim CreateStringValues As String = Nothing
                Dim NewRowSQLiteQueryString As String
                ' Only non-empty cells become columns of the INSERT. Parameter names carry the
                ' column index so they stay unique. For example, if only columns 0 and 3 hold
                ' text, this gives "@Value0, @Value3".
                For TmpColumnCount As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                    If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns(TmpColumnCount).Text.ToString) Then
                        CreateStringColumn = CreateStringColumn & C1TrueDBGrid1.Columns(TmpColumnCount).DataField.ToString & ", "
                        CreateStringValues = CreateStringValues & "@Value" & TmpColumnCount & ", "
                        Sqlite_Command.Parameters.AddWithValue("@Value" & TmpColumnCount, C1TrueDBGrid1.Columns(TmpColumnCount).Text.ToString)
                    End If
                Next

                ' PROJECT_FRAMEWORK is always added from settings. The lists are therefore never
                ' empty, and the trim below always has a trailing ", " to remove.
                CreateStringColumn = CreateStringColumn & "PROJECT_FRAMEWORK" & ", "
                CreateStringValues = CreateStringValues & "@ProjectFramework" & ", "
                Sqlite_Command.Parameters.AddWithValue("@ProjectFramework", My.Settings.CavplusE_PrjDB_Framework)
                ' Count - 2 drops the final ", " from each list, so "A, B, " becomes "A, B".
                CreateStringColumn = CreateStringColumn.Remove(CreateStringColumn.Count - 2, 2)
                CreateStringValues = CreateStringValues.Remove(CreateStringValues.Count - 2, 2)
                NewRowSQLiteQueryString = "INSERT INTO " & CE_TableName & " (" & CreateStringColumn & ") VALUES (" & CreateStringValues & ");"
                Sqlite_Command.CommandText = NewRowSQLiteQueryString
                Sqlite_Command.ExecuteNonQuery()
                If Not IsNothing(Sqlite_Connection) Then
                    Sqlite_Connection.Close()
                    Sqlite_Connection = Nothing
                End If
                ' The grid cell gets the same framework value as the inserted row, so the display
                ' matches the database.
                C1TrueDBGrid1.Columns("PROJECT_FRAMEWORK").Value = My.Settings.CavplusE_PrjDB_Framework
                ' The flag is cleared only after a successful insert. If the insert fails, it
                ' stays True, and e.Cancel keeps the row open so that the next attempt inserts it
                ' again.
                CE_VerifyNewRow = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message + vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace()))
            e.Cancel = True
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Try
            ' The add-new row is skipped. Any other row triggers a full reload of CE_LastQuery, so
            ' the grid shows the stored values and timestamps.
            If C1TrueDBGrid1.Row = (C1TrueDBGrid1.Splits(0).Rows.Count - 1) Then
                Exit Sub
            End If
            Dim CE_Sub_QRYString As String = Nothing
            CE_Sub_QRYString = CE_LastQuery
            Load_DataBASE(CE_Sub_QRYString, CE_TableName)
            ' Puts back the top visible row saved in BeforeRowColChange, so the reload does not
            ' scroll the user away.
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message + vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace()))
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub C1TrueDBGrid1_BeforeColEdit(sender As Object, e As BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        Try
            ' Records in CE_CheckTimestamp the UTC time at which editing of a cell begins.
            CE_CheckTimestamp = DateTime.UtcNow
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message + vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace()))
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        Try
            ' Toggling a checkbox does not leave the grid in edit mode by itself. Forcing
            ' EditActive makes BeforeRowColChange, which exits when nothing is being edited, save
            ' the toggle.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = PresentationEnum.CheckBox Then
                C1TrueDBGrid1.EditActive = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message + vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace()))
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Function CheckTimeStamp(ByVal CE_Sub_QRYString As String) As Object
        ' Runs the given query and returns the first row's ID_TIMESTAMP. It returns Nothing when
        ' no row matches or when the query fails.
        Dim SqliteTmp_Connection As New SQLite.SQLiteConnection
        Try
            SqliteTmp_Connection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            SqliteTmp_Connection.Open()     ' Open DB connection
            Dim SQLiteQueryString As String = CE_Sub_QRYString
            Dim SqliteTmp_Dataset As DataSet = New DataSet
            Dim SqliteTmp_DataAdapter As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(SQLiteQueryString, SqliteTmp_Connection)
            Dim Sqlite_CommandBuilder As SQLite.SQLiteCommandBuilder = New SQLite.SQLiteCommandBuilder(SqliteTmp_DataAdapter)
            SqliteTmp_DataAdapter.Fill(SqliteTmp_Dataset, "Tmp_" & CE_TableName)
            ' Count - 1 <> -1 is true whenever at least one row came back.
            If SqliteTmp_Dataset.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1 Then
                CheckTimeStamp = SqliteTmp_Dataset.Tables("Tmp_" & CE_TableName).Rows(0)("ID_TIMESTAMP")
            Else
                CheckTimeStamp = Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message + vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace()))
            CheckTimeStamp = Nothing
        Finally
            ' Dispose in Finally releases the connection on both the success and the error path.
            SqliteTmp_Connection.Dispose()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try

    End Function
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub FindReplaceTC(ByVal FindReplaceFunctionType As String)
        ' "Find & Replace" stops after the first hit and steps one column past it. "Replace All"
        ' continues to the end. The log text box records each replacement.
        Dim TmpRowValue As Integer
        Dim TmpColumnValue As Integer
        Try
            FRTxtFindReplace.Text = ""
            ' Rows are scanned from the current row up to, but not including, the last split row.
            ' For example, with six rows and the cursor on row 2, rows 2 to 4 are scanned.
            Dim TmpRowCount As Integer = C1TrueDBGrid1.Splits(0).Rows.Count - 1
            TmpRowValue = C1TrueDBGrid1.Row
            Do While TmpRowValue < TmpRowCount
                ' The first row is scanned from the current column onward. Later rows start at
                ' column 0, because Col is reset at the end of each row and the loop reads Col
                ' again.
                For TmpColumnValue = C1TrueDBGrid1.Col To C1TrueDBGrid1.Columns.Count - 1
                    ' The match is case-sensitive and looks for any substring. An empty search
                    ' string makes IndexOf return 0, so every cell counts as a hit.
                    If C1TrueDBGrid1(TmpRowValue, TmpColumnValue).ToString.IndexOf(FRValSearchString.Text) <> -1 Then
                        ' Moving the current cell to the hit raises BeforeRowColChange, which
                        ' saves any edit still active on the cell being left.
                        C1TrueDBGrid1.Row = TmpRowValue
                        C1TrueDBGrid1.Col = TmpColumnValue
                        Dim CheckReplaceCell As Boolean = False
                        ' The Framework column is never replaced. Cable and Cable Code are
                        ' replaced only while their protection checkboxes are unchecked.
                        If C1TrueDBGrid1.Splits(0).DisplayColumns(TmpColumnValue).Name = "Framework" Then
                            CheckReplaceCell = False
                        ElseIf C1TrueDBGrid1.Splits(0).DisplayColumns(TmpColumnValue).Name = "Cable" Then
                            If FRCheckCableName.Checked = False Then
                                CheckReplaceCell = True
                            End If
                        ElseIf C1TrueDBGrid1.Splits(0).DisplayColumns(TmpColumnValue).Name = "Cable Code" Then
                            If FRCheckCableCode.Checked = False Then
                                CheckReplaceCell = True
                            End If
                        Else
                            CheckReplaceCell = True
                        End If
                        If CheckReplaceCell Then
                            FRTxtFindReplace.Text = FRTxtFindReplace.Text & "Row: " & TmpRowValue & " Col: " & TmpColumnValue &
                                                    " Search String: '" & FRValSearchString.Text & "' Replacede with: '" &
                                                    FRValReplaceString.Text & "'" & vbNewLine
                            ' Replace changes every occurrence in the cell; for example, "A-A"
                            ' with A replaced by B becomes "B-B".
                            C1TrueDBGrid1.Columns(TmpColumnValue).Value = Replace(C1TrueDBGrid1.Columns(TmpColumnValue).Value, FRValSearchString.Text, FRValReplaceString.Text)
                        End If
                        ' Turning EditActive on marks the cell as edited, so the next cell move
                        ' saves it.
                        C1TrueDBGrid1.EditActive = True
                        ' A protected hit also ends a single step, because this check sits outside
                        ' the replace branch.
                        If FindReplaceFunctionType = "Find & Replace" Then
                            ' Moving off the cell saves the replacement and puts the next search
                            ' just past the hit.
                            C1TrueDBGrid1.Col += 1
                            C1TrueDBGrid1.EditActive = True
                            Exit Sub
                        End If
                    End If
                Next
                TmpRowValue += 1
                C1TrueDBGrid1.Col = 0
            Loop
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message + vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace()))
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub FRBtnFindReplace_Click(sender As Object, e As EventArgs) Handles FRBtnFindReplace.Click
        ' Find 
        FindReplaceTC("Find & Replace")
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub FRBtnReplaceAll_Click(sender As Object, e As EventArgs) Handles FRBtnReplaceAll.Click
        ' Uses the same scan as the single step, but does not stop at the first hit.
        FindReplaceTC("Replace All")
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub UCD_UpdateColumn_Btn_Click(sender As Object, e As EventArgs) Handles UCD_UpdateColumn_Btn.Click
        ' Writes the text of UCD_ActiveColumn_Val into the current column for each row, from the
        ' current row to the one before the last split row, and logs the old and new values.
        Dim TmpRowValue As Integer
        Dim TmpUpdatableColumn As Boolean = True
        Try
            ' The same three columns that find/replace protects are blocked here as well.
            If C1TrueDBGrid1.Splits(0).DisplayColumns(C1TrueDBGrid1.Col).Name = "Framework" Then
                TmpUpdatableColumn = False
            ElseIf C1TrueDBGrid1.Splits(0).DisplayColumns(C1TrueDBGrid1.Col).Name = "Cable" Then
                TmpUpdatableColumn = False
            ElseIf C1TrueDBGrid1.Splits(0).DisplayColumns(C1TrueDBGrid1.Col).Name = "Cable Code" Then
                TmpUpdatableColumn = False
            End If
            If Not TmpUpdatableColumn Then
                MsgBox("Update not possible in Column: '" & UCase(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Caption.ToString) & "'", MsgBoxStyle.Exclamation, "MiraZo info ...")
                Exit Sub
            End If
            ' No is the default button, so pressing Enter cancels the bulk update.
            If MessageBox.Show("This update is irreversible !" & vbNewLine & "Are you sure you want to continue ?", "MiraZo info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
            Dim TmpRowCount As Integer = C1TrueDBGrid1.Splits(0).Rows.Count - 1
            TmpRowValue = C1TrueDBGrid1.Row
            UDCTxtUpdate.Text = Nothing
            Do While TmpRowValue < TmpRowCount
                ' The cell is put in edit mode before its value is set. The row change at the end
                ' of the loop then raises BeforeRowColChange, which saves the row through the
                ' per-cell UPDATE.
                C1TrueDBGrid1.EditActive = True
                UDCTxtUpdate.Text = UDCTxtUpdate.Text & "Row: " & TmpRowValue & " Col: " & C1TrueDBGrid1.Col &
                                    " Modified String: '" & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString & "' Replacede String: '" &
                                    UCD_ActiveColumn_Val.Text.ToString & "'" & vbNewLine
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = UCD_ActiveColumn_Val.Text.ToString
                TmpRowValue += 1

                ' Change cell to let process every filtering cell 
                C1TrueDBGrid1.Row = TmpRowValue
            Loop
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText((ex.Message + vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace()))
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
    '-------------------------------------------------------------------------------------------------------------------------------------------------------------
End Class
End Namespace
