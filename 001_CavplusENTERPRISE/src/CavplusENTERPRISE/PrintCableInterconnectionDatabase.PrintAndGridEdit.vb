' Handles editing, searching, deleting and printing for the cable interconnection grid on this
' ribbon form, writing changes straight to the SQLite print database named in the settings. New
' rows are inserted by the BeforeUpdate handler only while CE_VerifyNewRow is set. After a save or
' a navigation step, the grid is reloaded through Load_DataBASE with the query kept in
' CE_LastQuery, and the scroll position saved in CE_CheckFirstRow is put back. Every record
' inserted and every search is tied to the project framework from the settings. Each handler traps
' its own errors, shows the message, copies message and stack trace to the clipboard and resets
' the cursor.
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports PdfSharp
Imports System.IO
Imports System.Data.SQLite
Imports PdfSharp.Fonts
Imports windows.forms
Imports System.Runtime.InteropServices
Imports C1.Win.C1TrueDBGrid
Namespace CavplusENTERPRISE
Partial Public Class PrintCableInterconnectionDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

    ' dichiarazione parametri ....

    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        ' Runs before the grid commits a row; if the insert fails, the Catch block sets e.Cancel
        ' so the update is not accepted.
        Try
            ' Outside new-row mode nothing is written. On the last split row while adding is
            ' allowed, the edit is left as it is; on any other row the grid's DataChanged flag is
            ' cleared.
            If Not CE_VerifyNewRow Then
                If C1TrueDBGrid1.AllowAddNew Then
                    ' Rows.Count - 1 is the index of the last row of the first split; with 10 rows
                    ' that is Row 9.
                    If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                        Exit Sub
                    Else
                        C1TrueDBGrid1.DataChanged = False
                    End If
                Else
                    C1TrueDBGrid1.DataChanged = False
                End If
                Exit Sub
            End If

            ' Each insert opens its own connection, which Using disposes.
            Using CE_SQL_Conn As New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
            CE_SQL_Conn.Open()
            Dim CE_SQL_Command As SQLiteCommand = CE_SQL_Conn.CreateCommand
            Dim Field_List As String = Nothing
            Dim Record_List As String = Nothing
            Dim sql_var As String

            ' Only columns with non-empty text go into the INSERT, and parameter names keep the
            ' column index, so with text in columns 0 and 2 only the placeholders are @p0 and @p2.
            For i = 0 To C1TrueDBGrid1.Columns.Count - 1
                If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns(i).Text.ToString) Then
                    Field_List = Field_List + C1TrueDBGrid1.Columns(i).DataField.ToString + ", "
                    Record_List = Record_List & "@p" & i & ", "
                    CE_SQL_Command.Parameters.AddWithValue("@p" & i, C1TrueDBGrid1.Columns(i).Text.ToString)
                End If
            Next
            ' The framework column is always appended, so neither list is empty when the trailing
            ' separator is trimmed.
            Field_List = Field_List + "PROJECT_FRAMEWORK, "
            Record_List = Record_List + "@framework, "
            CE_SQL_Command.Parameters.AddWithValue("@framework", My.Settings.CavplusE_PrjDB_Framework)
            ' Drops the final ", " from each list; for example "NAME, TYPE, PROJECT_FRAMEWORK, "
            ' becomes "NAME, TYPE, PROJECT_FRAMEWORK".
            Field_List = Field_List.Remove(Field_List.Count - 2, 2)
            Record_List = Record_List.Remove(Record_List.Count - 2, 2)
            ' The table name is concatenated into the SQL text, while the values are passed as
            ' parameters.
            sql_var = "INSERT INTO " + CE_TableName + " (" + Field_List + ") VALUES (" + Record_List + ");"

            CE_SQL_Command.CommandText = sql_var
            CE_SQL_Command.ExecuteNonQuery()
            If Not IsNothing(CE_SQL_Conn) Then
                CE_SQL_Conn.Close()
            End If
            End Using

            ' The grid row gets the same framework value that was written. Clearing
            ' CE_VerifyNewRow sends later updates through the early-exit branch until new-row mode
            ' is set again.
            C1TrueDBGrid1.Columns("PROJECT_FRAMEWORK").Value = My.Settings.CavplusE_PrjDB_Framework
            CE_VerifyNewRow = False
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            ' Cancels the grid update after a failed insert.
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Try
            ' A committed row triggers a refresh, except on the last split row.
            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then Exit Sub

            Dim dataChangeFilter As String = Nothing
            dataChangeFilter = CE_LastQuery
            ' Reloads with the last query, then restores the top visible row saved in
            ' CE_CheckFirstRow by Aggiorna_Dati_Griglia.
            Load_DataBASE(dataChangeFilter, CE_TableName)
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_BeforeColEdit(sender As Object, e As BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        Try
            ' Stamps CE_CheckTimestamp with the UTC time whenever a cell edit begins;
            ' Aggiorna_Dati_Griglia and the F3/F4 searches stamp it as well.
            CE_CheckTimestamp = Date.UtcNow

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        Try
            ' For a check-box column, edit mode is switched back on after each edit, so the cell
            ' stays in edit mode after a toggle.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = PresentationEnum.CheckBox Then
                C1TrueDBGrid1.EditActive = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Runs the query text it is given against the print database. It returns the ID_TIMESTAMP
    ''' value of the first row, or Nothing when there are no rows or the query fails.
    ''' </summary>
    Public Function CheckTimeStamp(ByVal CE_Sub_QRYString As String) As Object
        Try

            ' assegna il PATH DEL DB ALLA VARIABILE DI CONNESSIONE .....
            Using CE_DB_Connection As SQLiteConnection = New SQLiteConnection
            CE_DB_Connection.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
            CE_DB_Connection.Open()

            Dim sql_var As String = CE_Sub_QRYString
            Dim CE_SQL_Ds As DataSet = New DataSet
            Using CE_SQL_Da As SQLiteDataAdapter = New SQLiteDataAdapter(sql_var, CE_DB_Connection)
            Using CE_SQL_CommandBuilder As SQLiteCommandBuilder = New SQLiteCommandBuilder(CE_SQL_Da)
            ' Results go into a DataSet table named "Tmp_" plus the current table name.
            CE_SQL_Da.Fill(CE_SQL_Ds, "Tmp_" + CE_TableName)

            ' Count - 1 is -1 only for an empty result, so any other value means at least one row;
            ' 3 rows give 2, and the first row's timestamp is returned.
            Select Case CE_SQL_Ds.Tables("Tmp_" + CE_TableName).Rows.Count - 1
                Case Is <> -1
                    Return CE_SQL_Ds.Tables("Tmp_" + CE_TableName).Rows(0).Item("ID_TIMESTAMP")

                Case Else
                    Return Nothing

            End Select
            End Using
            End Using
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            ' Errors are reported to the user and turned into Nothing, which a caller cannot tell
            ' apart from an empty result.
            Return Nothing

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    Private Sub PrintDocument_Click(sender As Object, e As EventArgs) Handles PrintDocument.Click
        Try
            ' The wait cursor is set, and DoEvents lets it paint before the print form is built.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' stampa i risultati sul quadro grafico .....
            Dim PrintFrom_DataBase As New PrintCableInterconnection(CE_TableName, CE_FilePrinting, CE_NoteType, CE_Logo)
            ' The print form gets this form's table name, print file, note type and logo, and
            ' opens as an MDI child of CavplusE docked to fill it.
            With PrintFrom_DataBase
                .MdiParent = CavplusE
                .Dock = DockStyle.Fill
                .Show()
            End With

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the ribbon status for the current cell and may reload the grid from the last
    ''' query.
    ''' </summary>
    Public Sub Aggiorna_Dati_Griglia()
        Try
            ' prepara la visualizzazione della tabella ....
            RibbonButton1.Text = C1TrueDBGrid1(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString
            ' Row and Col are zero-based, so the first cell shows as Row 1, Col 1.
            RibbonLabel1.Text = "Row " & C1TrueDBGrid1.Row + 1
            RibbonLabel2.Text = "Col " & C1TrueDBGrid1.Col + 1

            CE_CheckTimestamp = Date.UtcNow

            ' A reload happens only away from the last split row, with CE_VerifyNewRow clear and
            ' Rec_Timestamp empty.
            If C1TrueDBGrid1.Row <> C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                If Not CE_VerifyNewRow Then
                    ' The top visible row is saved before the reload and written back afterwards,
                    ' so the view does not jump to the start; AfterUpdate reuses this saved value.
                    If String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) Then

                        ' legge il filtro che era attivo prima dell'ultimo aggiornamento .....
                        CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
                        Dim dataChangeFilter As String = Nothing
                        dataChangeFilter = CE_LastQuery
                        Load_DataBASE(dataChangeFilter, CE_TableName)
                        C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
                    End If
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub AddNewButton_Click(sender As Object, e As EventArgs) Handles AddNewButton.Click
        Try
            ' Moves to the last row and then one past it, which reaches the grid's add-new row
            ' when adding is allowed; Select then gives the grid focus.
            C1TrueDBGrid1.MoveLast()
            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1

            C1TrueDBGrid1.Select()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try

            Dim Rtn As DialogResult
            ' The default button is No, so pressing Enter does not delete.
            Rtn = MessageBox.Show("Do you want to delete the current record ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            If Rtn = Windows.Forms.DialogResult.Yes Then

                ' collega il programma al DB ....
                Using CE_SQL_Conn As New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)

                ' apre la connessione con il DB ....
                CE_SQL_Conn.Open()

                ' definisce l'oggetto per l'esecuzione delle QUERY ....
                Using CE_SQL_Command As SQLiteCommand = CE_SQL_Conn.CreateCommand

                ' cancelle singolo record sulla tabella con IDs ....
                Dim sql_var As String = "DELETE FROM " + CE_TableName + " WHERE ID = @ID;"
                ' The record is chosen by the ID shown in Rec_ID, so Rec_ID must hold the current
                ' row's ID.
                CE_SQL_Command.Parameters.AddWithValue("@ID", Rec_ID.Text)

                ' rilascia la riga di comando COMANDO SQLite ....
                CE_SQL_Command.CommandText = sql_var
                ' The database row is deleted first; if this throws, the grid row is not removed.
                CE_SQL_Command.ExecuteNonQuery()

                ' rilascia memoria alla chiusura del DB ....
                If Not IsNothing(CE_SQL_Conn) Then
                    CE_SQL_Conn.Close()
                End If
                End Using
                End Using

                ' cancella le linee selezionate sullo schermo dalla tabella solo per la visualizzazione ....
                C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub DeleteFilterdDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Try

            ' elimina i record filtrati nel DB .....
            Application.DoEvents()
            Dim Rtn As DialogResult
            Rtn = MessageBox.Show("Do you want delete filterd data permanently ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            If Rtn = Windows.Forms.DialogResult.Yes Then
                ' Runs Rows.Count - 1 times and leaves the last split row. With 5 rows, 4 passes
                ' each reset Row to 0 and delete that top row.
                For i1 = 1 To C1TrueDBGrid1.Splits(0).Rows.Count - 1

                    ' partenza dalla prima sino a quando ci sono record filtrati ....
                    C1TrueDBGrid1.Row = 0


                    ' collega il programma al DB ....
                    Using CE_SQL_Conn As New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)

                    ' apre la connessione con il DB ....
                    CE_SQL_Conn.Open()

                    ' definisce l'oggetto per l'esecuzione delle QUERY ....
                    Using CE_SQL_Command As SQLiteCommand = CE_SQL_Conn.CreateCommand

                    ' cancelle singolo record sulla tabella con IDs ....
                    Dim sql_var As String = "DELETE FROM " + CE_TableName + " WHERE ID = @ID;"
                    ' Each pass deletes the ID in Rec_ID, which must follow grid row 0 once Row is
                    ' set; a new connection is opened and disposed for every row.
                    CE_SQL_Command.Parameters.AddWithValue("@ID", Rec_ID.Text)


                    ' rilascia la riga di comando COMANDO SQLite ....
                    CE_SQL_Command.CommandText = sql_var
                    CE_SQL_Command.ExecuteNonQuery()


                    ' rilascia memoria alla chiusura del DB ....
                    If Not IsNothing(CE_SQL_Conn) Then
                        CE_SQL_Conn.Close()
                    End If
                    End Using
                    End Using

                    ' cancella le linee selezionate sullo schermo dalla tabella solo per la visualizzazione ....
                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
                Next
                ' After the loop, the status labels are refreshed and the grid may reload from the
                ' last query.
                Aggiorna_Dati_Griglia()

                Me.Cursor = Cursors.Default
                Application.DoEvents()
                MsgBox("Data deleted permanently ... ", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_KeyUp(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try
            ' prepara la visualizzazione della tabella ....
            If Not C1TrueDBGrid1.EditActive Then
                ' Only navigation keys pressed outside cell editing refresh the status, so typing
                ' inside a cell does not trigger a reload.
                If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown Or
                    e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                    Aggiorna_Dati_Griglia()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_MouseClick(sender As Object, e As MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        ' Every mouse click in the grid refreshes the status and may reload.
        Try
            ' prepara la visualizzazione della tabella ....
            Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_KeyDown(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try

            Dim dataFilter As String = Nothing
            Dim findFilter As String = Nothing
            Dim tmpValue As String = Nothing
            Dim tmpDataField As String = Nothing
            Dim tmpCol As Integer

            ' The current cell value becomes the default text of the search prompt, and DataField
            ' names the database column the query uses.
            tmpValue = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString
            tmpDataField = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString

            tmpCol = C1TrueDBGrid1.Col

            'search in filed current
            If Not e.Alt And e.KeyCode = Keys.F3 Then

                ' F3 without Alt searches only the current column.
                CE_CheckTimestamp = System.DateTime.UtcNow
                dataFilter = InputBox("Enter text to search for in the current field." + vbNewLine + vbNewLine +
                                      "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." + vbNewLine + vbNewLine +
                                      "Digit a single asterisk to reorder the entire table according to the current field." + vbNewLine + vbNewLine, "Cavplus Enterprise info ...", tmpValue)
                ' The "*" wildcard becomes the SQL LIKE wildcard "%". For example, "AB*" matches
                ' values starting with AB, and a lone "*" becomes "%", which matches every row, so
                ' the table is simply sorted by this field.
                dataFilter = Replace(dataFilter, "*", "%")

                ' verifica lo stato del filtro e lo prepara ...
                If dataFilter = Nothing Then
                    ' Cancelling the InputBox yields an empty string, which compares equal to
                    ' Nothing, so the search stops here.
                    Exit Sub
                End If
                ' Single quotes are doubled because the value goes inside a quoted SQL literal;
                ' O'Neil becomes O''Neil.
                dataFilter = Replace(dataFilter, "'", "''")
                Me.Cursor = Cursors.WaitCursor
                ' Results are limited to the current project framework and sorted by the searched
                ' column before Load_DataBASE shows them.
                findFilter = "SELECT * FROM " + CE_TableName + " WHERE " + tmpDataField + " LIKE " + "'" + dataFilter + "'" +
                    " AND PROJECT_FRAMEWORK LIKE " + "'" + My.Settings.CavplusE_PrjDB_Framework + "'" +
                    " ORDER BY " + tmpDataField + "; "
                Load_DataBASE(findFilter, CE_TableName)

            End If

            'search in all fields
            If Not e.Alt And e.KeyCode = Keys.F4 Then

                ' F4 without Alt uses the same prompt but matches the text in any column.
                CE_CheckTimestamp = System.DateTime.UtcNow
                dataFilter = InputBox("Enter text to search for all in the fields of table current ." + vbNewLine + vbNewLine +
                                     "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." + vbNewLine + vbNewLine +
                                     "Digit a single asterisk to reorder the entire table according to the current field." + vbNewLine + vbNewLine, "Cavplus Enterprise info ...", tmpValue)
                dataFilter = Replace(dataFilter, "*", "%")

                ' verifica lo stato del filtro e lo prepara ...
                If dataFilter = Nothing Then
                    Exit Sub
                End If
                dataFilter = Replace(dataFilter, "'", "''")

                ' Each column except PROJECT_FRAMEWORK adds a bracketed clause that pairs the
                ' framework test with a LIKE on that column, and the clauses are joined by OR.
                ' With columns NAME and TYPE, the WHERE reads (framework AND NAME LIKE x) OR
                ' (framework AND TYPE LIKE x).
                findFilter = "SELECT * FROM " + CE_TableName + " WHERE "
                For i = 0 To C1TrueDBGrid1.Columns.Count - 1
                    If C1TrueDBGrid1.Columns(i).DataField.ToString <> "PROJECT_FRAMEWORK" Then
                        findFilter = findFilter +
                        " (PROJECT_FRAMEWORK LIKE " + "'" + My.Settings.CavplusE_PrjDB_Framework + "'" + " AND " + C1TrueDBGrid1.Columns(i).DataField.ToString + " LIKE " + "'" + dataFilter + "') "
                        If i <> C1TrueDBGrid1.Columns.Count - 1 Then
                            findFilter = findFilter + " OR"
                        End If
                    End If
                Next
                ' The sort is still by the current column; the last clause ends in a space, so
                ' ORDER BY stays separated.
                findFilter = findFilter + "ORDER BY " + tmpDataField + "; "
                Load_DataBASE(findFilter, CE_TableName)

            End If

            'COPY inside clipboard v001 .....
            If e.Shift And e.KeyCode = Keys.F1 Then
                ' Shift+F1 copies the current cell. The clipboard is cleared first, so a null cell
                ' leaves it empty.
                Clipboard.Clear()
                If Not IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value) Then
                    Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If
            End If

            'PASTE inside clipboard v001 .....
            If Not e.Shift And e.KeyCode = Keys.F1 Then
                ' F1 without Shift pastes the clipboard text into the current cell and keeps the
                ' cell in edit mode.
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText
                C1TrueDBGrid1.EditActive = True
            End If

            ' The wait cursor set by the F3 search is reset here and again in Finally.
            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


End Class
End Namespace
