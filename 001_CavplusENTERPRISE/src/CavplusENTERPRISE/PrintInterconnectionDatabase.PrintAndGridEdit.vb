' Edits and prints one SQLite table, named by CE_TableName, from the interconnection print
' database, using the connection string from My.Settings. The table is shown in a grid. Navigation
' keys and mouse clicks all lead to Aggiorna_Dati_Griglia, which updates the ribbon readouts for
' the current cell and can reload the grid from CE_LastQuery. The F3 and F4 handlers build SELECT
' strings and pass them to Load_DataBASE, and the delete handlers remove database rows by the ID
' in Rec_ID before removing the grid row. Every method reports an exception in a message box, puts
' the message and stack trace on the clipboard, and resets the cursor in Finally.
Imports System.Data.SQLite

Namespace CavplusENTERPRISE
Partial Public Class PrintInterconnectionDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Runs the caller's query on a new connection and returns the ID_TIMESTAMP value of the first
    ''' row, or Nothing when no row comes back or any step throws. The return type is Object, so the
    ''' raw column value comes back unchanged, and that can be DBNull. The query must return a
    ''' column named ID_TIMESTAMP, or the read throws and the method returns Nothing.
    ''' </summary>
    Public Function CheckTimeStamp(ByVal CE_Sub_QRYString As String) As Object
        Dim CE_Sub_sqlite_conn As New SQLiteConnection
        Try

            CE_Sub_sqlite_conn.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn

            '  Open the database.
            CE_Sub_sqlite_conn.Open()

            Dim CE_Sub_SQL As String = CE_Sub_QRYString

            Dim CE_Sub_ds As New DataSet
            Dim CE_Sub_adapter As New SQLiteDataAdapter(CE_Sub_SQL, CE_Sub_sqlite_conn)
            Dim CE_Sub_commands As New SQLiteCommandBuilder(CE_Sub_adapter)
            ' The DataTable name "Tmp_" & CE_TableName is only the key the next lines use to read
            ' the result back; the DataSet is local to this call.
            CE_Sub_adapter.Fill(CE_Sub_ds, "Tmp_" & CE_TableName)

            ' Rows.Count - 1 <> -1 holds exactly when Count is not zero. With 3 rows the test is 2
            ' <> -1, so row 0 is read; with 0 rows it is -1 <> -1, so the result is Nothing.
            If CE_Sub_ds.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1 Then
                CheckTimeStamp = CE_Sub_ds.Tables("Tmp_" & CE_TableName).Rows(0).Item("ID_TIMESTAMP")
            Else
                CheckTimeStamp = Nothing
            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

            CheckTimeStamp = Nothing

        Finally

            ' Dispose in Finally closes the connection whether the query succeeded or failed. The
            ' cursor reset follows the other handlers, although this function never sets the wait
            ' cursor.
            CE_Sub_sqlite_conn.Dispose()
            Me.Cursor = Cursors.Default

        End Try

    End Function

    Private Sub PrintDocument_Click(sender As Object, e As EventArgs) Handles PrintDocument.Click
        Try

            Me.Cursor = Cursors.WaitCursor

            ' Pumps pending messages so the wait cursor is drawn before the print form is built.
            Application.DoEvents()

            ' The print view opens as an MDI child of CavplusE, filling it, and gets this form's
            ' table, file, note type and logo.
            Dim VModule As New PrintInterconnection(CE_TableName, CE_FilePrinting, CE_NoteType, CE_Logo) With {.MdiParent = CavplusE, .Dock = DockStyle.Fill}
            ' Show is not modal, so Finally restores the cursor as soon as the print view appears,
            ' not when it closes.
            VModule.Show()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)


        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub

    ''' <summary>
    ''' Refreshes the ribbon readouts for the grid's current cell. For a saved row, it also reloads
    ''' the data with the last query and keeps the grid scrolled to the same place.
    ''' </summary>
    Sub Aggiorna_Dati_Griglia()

        Try

            ' The button shows the cell's text, and the labels are 1-based: grid Row 0, Col 2 is
            ' shown as "Row 1" and "Col 3".
            RibbonButton1.Text = C1TrueDBGrid1(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString
            RibbonLabel1.Text = "Row " & C1TrueDBGrid1.Row + 1
            RibbonLabel2.Text = "Col " & C1TrueDBGrid1.Col + 1
            ' CE_CheckTimestamp is form state that records the UTC time of this refresh; the F3
            ' and F4 searches set it too.
            CE_CheckTimestamp = DateTime.UtcNow

            '  If is an existing record ...
            If C1TrueDBGrid1.Row <> C1TrueDBGrid1.Splits(0).Rows.Count - 1 AndAlso CE_VerifyNewRow = False AndAlso String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) = True Then


                '   Save current first row ...
                CE_CheckFirstRow = C1TrueDBGrid1.FirstRow

                Dim MysqlLastQuery As String = Nothing
                ' Reusing CE_LastQuery keeps whatever filter and sort order the last search
                ' applied.
                MysqlLastQuery = CE_LastQuery

                Load_DataBASE(MysqlLastQuery, CE_TableName)

                '   Restore first row of the grid. 
                C1TrueDBGrid1.FirstRow = CE_CheckFirstRow

            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)


        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub AddNewButton_Click(sender As Object, e As EventArgs) Handles AddNewButton.Click
        Try

            '   Adds a new record into the grid.
            C1TrueDBGrid1.MoveLast()
            ' With 10 rows, MoveLast sets Row to 9 and this line moves it to 10, one past the last
            ' data row.
            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1

            '   Resets the grid's focus to the last line.
            C1TrueDBGrid1.Select()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try
            ' Button2 (No) is the default button, so pressing Enter does not delete.
            Dim CE_Risposta As DialogResult = MessageBox.Show("Do you want to delete the current record ?", "MiraZo info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If CE_Risposta = DialogResult.Yes Then

                ' The record is deleted from the database first and only then removed from the
                ' grid. If CLng fails on empty or non-numeric Rec_ID text, or the command throws,
                ' the grid row stays.
                Dim CE_conn_local_delete As New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
                CE_conn_local_delete.Open()
                Dim b_comand_del As SQLiteCommand = CE_conn_local_delete.CreateCommand
                ' The table name is joined into the SQL text, while the ID goes in as a parameter.
                Dim CE_Save_Command_Delete As String = "DELETE FROM " & CE_TableName & " WHERE ID = @ID;"
                b_comand_del.CommandText = CE_Save_Command_Delete
                b_comand_del.Parameters.AddWithValue("@ID", CLng(Rec_ID.Text))
                b_comand_del.ExecuteNonQuery()
                If Not IsNothing(CE_conn_local_delete) Then CE_conn_local_delete.Close()

                '   Delete current row ...
                C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)


        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub DeleteFilterdDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Try

            Application.DoEvents()
            ' Asks before the wait cursor is shown; No is the default, as in the single delete.
            Dim CE_Risposta As DialogResult = MessageBox.Show("Do you want delete filterd data permanently ?", "MiraZo info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            If CE_Risposta = DialogResult.Yes Then

                ' The For bounds are evaluated once, so the loop makes Rows.Count - 1 passes as
                ' counted at the start (5 rows give 4 passes). Each pass moves to row 0, deletes
                ' the record whose ID is in Rec_ID, and then removes grid row 0, so the next row
                ' moves up.
                For j = 1 To C1TrueDBGrid1.Splits(0).Rows.Count - 1
                    C1TrueDBGrid1.Row = 0

                    ' Each pass opens and closes its own connection.
                    Dim CE_conn_local_delete As New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
                    CE_conn_local_delete.Open()
                    Dim b_comand_del As SQLiteCommand = CE_conn_local_delete.CreateCommand
                    Dim CE_Save_Command_Delete As String = "DELETE FROM " & CE_TableName & " WHERE ID = @ID;"
                    b_comand_del.CommandText = CE_Save_Command_Delete
                    b_comand_del.Parameters.AddWithValue("@ID", CLng(Rec_ID.Text))
                    b_comand_del.ExecuteNonQuery()
                    If Not IsNothing(CE_conn_local_delete) Then CE_conn_local_delete.Close()

                    '   Delete current row ...
                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

                Next

                ' Updates the ribbon readouts after the rows are removed and reloads if that
                ' method's conditions hold.
                Aggiorna_Dati_Griglia()

                ' The cursor is restored before the information box, so the box is not shown with
                ' the wait cursor.
                Me.Cursor = Cursors.Default
                Application.DoEvents()

                MsgBox("Data deleted permanently ... ", MsgBoxStyle.Information, "MiraZo info ...")

            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub C1TrueDBGrid1_KeyUp(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try
            '   Is active edit field selection ...
            If C1TrueDBGrid1.EditActive = True Then Exit Sub

            ' Only navigation keys trigger the refresh, so ordinary typing does not reload the
            ' grid.
            If e.KeyCode = Keys.Down Or
                e.KeyCode = Keys.Up Or
                e.KeyCode = Keys.PageUp Or
                e.KeyCode = Keys.PageDown Or
                e.KeyCode = Keys.Left Or
                e.KeyCode = Keys.Right Or
                e.KeyCode = Keys.Home Or
                e.KeyCode = Keys.End Then

                Aggiorna_Dati_Griglia()
            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)


        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub C1TrueDBGrid1_MouseClick(sender As Object, e As MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        Try

            ' Every mouse click in the grid refreshes the readouts, whichever cell it lands on.
            Aggiorna_Dati_Griglia()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)


        Finally

            Me.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' F3 searches the current column, F4 searches every column except PROJECT_FRAMEWORK, Shift+F1
    ''' copies the current cell to the clipboard, and F1 alone pastes the clipboard into it.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyDown(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try

            Dim CE_SearchIputString As String = Nothing
            Dim CE_SearchQueryString As String = Nothing
            Dim CE_DataField_Name As String = Nothing
            Dim CE_Field_Name As String = Nothing

            '   Search in the current field.
            CE_DataField_Name = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString
            ' Value, the cell content, is only the default text of the input box; DataField is the
            ' column name that goes into the SQL.
            CE_Field_Name = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString
            Dim MY_ColIndex As Integer = C1TrueDBGrid1.Col

            If e.Alt = False And e.KeyCode = Keys.F3 Then     '   Alt not pressed + F3

                CE_CheckTimestamp = DateTime.UtcNow

                CE_SearchIputString = InputBox("Enter text to search for in the current field." _
                                                & vbCrLf _
                                                & vbCrLf _
                                                & "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." _
                                                & vbCrLf _
                                                & vbCrLf _
                                                & "Digit a single asterisk to reorder the entire table according to the current field." _
                                                & vbCrLf _
                                                & vbCrLf _
                                                , "MiraZo info ...", CE_DataField_Name, -1, -1)

                '  Replace char '*' with char % compatible with SQLite.
                CE_SearchIputString = Replace(CE_SearchIputString, "*", "%")

                ' Comparing a String with Nothing in VB is true for an empty string, so Cancel or
                ' empty input leaves without a query, and Finally still runs.
                If CE_SearchIputString = Nothing Then
                    Exit Sub
                End If

                ' Doubling single quotes keeps the text inside the SQL literal: O'Neil becomes
                ' O''Neil. A lone "*" has already become "%", which matches every non-null value,
                ' so the table is just re-sorted.
                CE_SearchIputString = Replace(CE_SearchIputString, "'", "''")

                Me.Cursor = Cursors.WaitCursor

                '  Search into the current field.
                CE_SearchQueryString = "SELECT * FROM " & CE_TableName & " WHERE " & CE_Field_Name & " LIKE '" & CE_SearchIputString & "'" & " AND PROJECT_FRAMEWORK LIKE '" & My.Settings.CavplusE_PrjDB_Framework & "'" & " ORDER BY " & CE_Field_Name & "; "
                ' Results are limited to rows whose PROJECT_FRAMEWORK matches the setting and are
                ' sorted by the current column. For example, "AB*" is sent as LIKE 'AB%'.
                Load_DataBASE(CE_SearchQueryString, CE_TableName)

            End If

            If e.Alt = False And e.KeyCode = Keys.F4 Then     '   Alt not pressed + F4

                CE_CheckTimestamp = DateTime.UtcNow

                '   Search in the entire table.
                CE_SearchIputString = InputBox("Enter text to search for all in the fields of table current ." _
                                                & vbCrLf _
                                                & vbCrLf _
                                                & "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." _
                                                & vbCrLf _
                                                & vbCrLf _
                                                & "Digit a single asterisk to reorder the entire table according to the current field." _
                                                & vbCrLf _
                                                & vbCrLf _
                                                , "MiraZo info ...", CE_DataField_Name, -1, -1)

                '   Replace char '*' with char % compatible with SQLite.
                CE_SearchIputString = Replace(CE_SearchIputString, "*", "%")

                If CE_SearchIputString = Nothing Then
                    Exit Sub
                End If

                CE_SearchIputString = Replace(CE_SearchIputString, "'", "''")

                ' The WHERE clause becomes groups joined by OR, one per column except
                ' PROJECT_FRAMEWORK, and each group also requires the framework match.
                CE_SearchQueryString = "SELECT * FROM " & CE_TableName & " WHERE "

                For i = 0 To C1TrueDBGrid1.Columns.Count - 1

                    If C1TrueDBGrid1.Columns(i).DataField.ToString <> "PROJECT_FRAMEWORK" Then

                        '  Search loop active per recors where Project_Framework = My.Settings.CavplusE_PrjDB_Framework ... 
                        CE_SearchQueryString &= " (PROJECT_FRAMEWORK LIKE '" & My.Settings.CavplusE_PrjDB_Framework & "'" & " AND " & C1TrueDBGrid1.Columns(i).DataField.ToString & " LIKE '" & CE_SearchIputString & "') "

                        ' OR is added after each group unless i is the last column index.
                        If i <> C1TrueDBGrid1.Columns.Count - 1 Then
                            CE_SearchQueryString &= " OR"
                        End If
                    End If

                Next

                ' The results are sorted by the column that was current when F4 was pressed.
                CE_SearchQueryString &= "ORDER BY " & CE_Field_Name & "; "

                Load_DataBASE(CE_SearchQueryString, CE_TableName)

            End If

            '   Copy/paste the current field between the clipboard and the grid.
            If e.Shift = True And e.KeyCode = Keys.F1 Then

                Clipboard.Clear()

                ' A DBNull cell leaves the clipboard empty after the Clear above.
                If Not IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value) Then
                    Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If

            End If

            If e.Shift = False And e.KeyCode = Keys.F1 Then

                ' Writes the clipboard text into the current cell and turns editing on, so the
                ' change is pending in the grid.
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText
                C1TrueDBGrid1.EditActive = True

            End If

            ' Restores the cursor and pumps messages so the grid repaints after any reload.
            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub

End Class
End Namespace
