' Handles editing, searching, deleting and navigation for the table grid, keeping it in step with
' a SQLite database read from the CavplusE_PrintDB_StrConn setting. A completed new row is written
' with an INSERT when CE_VerifyNewRow is set; deletes go straight to the database by record ID,
' and F3/F4 searches build LIKE queries that Load_DataBASE reloads into the grid. Several handlers
' share the form fields CE_TableName, CE_LastQuery, CE_CheckFirstRow, CE_CheckTimestamp and
' CE_VerifyNewRow. Aggiorna_Dati_Griglia saves the first visible row before a reload, and
' AfterUpdate scrolls back to it. Each handler catches its own exceptions, shows the message,
' copies it with the stack trace to the clipboard, and resets the cursor in Finally.
Imports System.Drawing.Printing
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.Ribbon
Imports C1.Win.C1Document
Imports C1.C1Excel.XlsPageSetup
Imports C1.Win.C1TrueDBGrid
Imports PelrerioE_Lic
Imports PelrerioE_db
Imports LorsaNor
Imports System.Data.SQLite
Imports PelrerioE_Cry

Namespace CavplusENTERPRISE
Partial Public Class PrintCableDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm


#Region "= Grid TableBase: editing Events ... ="

    '*********************************************** 
    ' Grid TableBase: editing events
    '*********************************************** 
    Private Sub C1TrueDBGrid1_BeforeUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        Try
            ' Gestione riga windows di inserimento nuovo dato: il dato non deve essere inserito quando l'utente si trova sulla riga di inserimento
            If CE_VerifyNewRow = False Then
                If C1TrueDBGrid1.AllowAddNew Then
                    ' The last index of Splits(0).Rows is treated as the add-new row, so while it
                    ' is current the pending edit is left alone instead of being discarded.
                    If C1TrueDBGrid1.Row <> C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                        ' Reset del flag di modifica riga, in modo che alla modifica di una colonna non venga memorizzato un record non cambiato ...
                        C1TrueDBGrid1.DataChanged = False
                    Else
                        ' La riga dei nuovi dati è attiva: non faccio nulla ...
                        Exit Sub
                    End If
                Else
                    ' Reset del flag di modifica riga, in modo che alla modifica di una colonna non venga memorizzato un record non cambiato ...
                    C1TrueDBGrid1.DataChanged = False
                End If

                ' Leaving here skips the database write, so edits to rows that already exist are
                ' never saved by this handler.
                Exit Sub
            End If

            ' Aggiorno il dato ...
            Dim conn As New SQLiteConnection(My.MySettings.Default.CavplusE_PrintDB_StrConn)
            conn.Open()
            Dim command As SQLiteCommand = conn.CreateCommand

            Dim CE_ValueColDataField As String = Nothing
            Dim CE_RecordValues As String = Nothing
            Dim CE_QueryUpdate As String

            ' Only columns whose cell text is not empty go into the INSERT, so empty cells are
            ' left to the table's column defaults.
            For i As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                If String.IsNullOrEmpty(C1TrueDBGrid1.Columns(i).Text.ToString) = False Then
                    CE_ValueColDataField = CE_ValueColDataField & C1TrueDBGrid1.Columns(i).DataField.ToString & ", "
                    ' Each parameter name keeps its grid column index, so gaps can appear: with
                    ' text only in columns 0 and 2 the values list is "@p0, @p2, ".
                    CE_RecordValues = CE_RecordValues & "@p" & i & ", "
                    command.Parameters.AddWithValue("@p" & i, C1TrueDBGrid1.Columns(i).Text.ToString)
                End If
            Next

            ' PROJECT_FRAMEWORK is always appended, so both lists are non-empty when the trailing
            ' separator is trimmed below, even if every cell is empty.
            CE_ValueColDataField = CE_ValueColDataField & "PROJECT_FRAMEWORK" & ", "
            CE_RecordValues = CE_RecordValues & "@pFramework, "
            command.Parameters.AddWithValue("@pFramework", My.MySettings.Default.CavplusE_PrjDB_Framework)

            ' Removes the final ", " from both lists, e.g. "NAME, PROJECT_FRAMEWORK, " becomes
            ' "NAME, PROJECT_FRAMEWORK".
            CE_ValueColDataField = CE_ValueColDataField.Remove(CE_ValueColDataField.Count - 2, 2)
            CE_RecordValues = CE_RecordValues.Remove(CE_RecordValues.Count - 2, 2)

            ' The table name is concatenated into the SQL because identifiers cannot be passed as
            ' parameters, while every value goes through a parameter.
            CE_QueryUpdate = "INSERT INTO " & CE_TableName & " (" & CE_ValueColDataField & ") VALUES (" & CE_RecordValues & ");"

            command.CommandText = CE_QueryUpdate
            command.ExecuteNonQuery()

            If Not (IsNothing(conn)) Then
                conn.Close()
            End If

            ' Puts the framework value into the grid row as well, so the row shows what was just
            ' stored.
            C1TrueDBGrid1.Columns("PROJECT_FRAMEWORK").Value = My.MySettings.Default.CavplusE_PrjDB_Framework

            ' Clears the flag, so the next BeforeUpdate falls back to the no-write path until the
            ' flag is set again.
            CE_VerifyNewRow = False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            ' Cancelling makes the grid keep the row in edit mode instead of committing a row that
            ' was not inserted.
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub C1TrueDBGrid1_AfterUpdate(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Try
            ' Gestione riga windows di inserimento nuovo dato: l'inserimento o la modifica dei dati non deve generare il reload della tabella
            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                Exit Sub
            End If

            ' Ricarico la tabella ...
            Dim sqlString As String = Nothing
            sqlString = CE_LastQuery
            ' Re-runs the last query so the grid shows the stored rows again.
            Load_DataBASE(sqlString, CE_TableName)

            ' Restores the first visible row saved by Aggiorna_Dati_Griglia, so the reload does
            ' not scroll the grid back to the top.
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_BeforeColEdit(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        Try
            ' Stores the UTC time at which editing of a cell starts.
            CE_CheckTimestamp = Date.UtcNow

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_AfterColEdit(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        Try
            ' For check-box columns the editor is reopened right after the edit, so the next click
            ' toggles the box without first entering edit mode.
            If C1TrueDBGrid1.Columns.Item(C1TrueDBGrid1.Col).ValueItems.Presentation = PresentationEnum.CheckBox Then
                ' Nel caso il campo sia una casella di spunta, vado direttamente in editing ...
                C1TrueDBGrid1.EditActive = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region


#Region "= Grid CellBase: check timestamp for multi-user environment ..."


    ''' <summary>
    ''' Runs the given SELECT and returns the ID_TIMESTAMP of its first row. It returns Nothing when
    ''' the query yields no rows or raises an error. The result is typed Object because no return
    ''' type is declared.
    ''' </summary>
    Function CheckTimeStamp(ByVal CE_Sub_QRYString As String)

        Try
            Dim DataWork As New System.Data.SQLite.SQLiteConnection()

            DataWork.ConnectionString = My.MySettings.Default.CavplusE_PrintDB_StrConn
            DataWork.Open()

            Dim SelectQRY = CE_Sub_QRYString
            Dim ds As DataSet = New DataSet()
            Dim sda As SQLiteDataAdapter = New SQLiteDataAdapter(SelectQRY, DataWork)
            Dim commandBuilder As New SQLiteCommandBuilder(sda)

            ' The result goes into a DataSet table named "Tmp_" plus the current table name, and
            ' the checks below read it back by that name.
            sda.Fill(ds, "Tmp_" & CE_TableName)

            'Return to first record in the retrieved table !!!!
            If ds.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1 Then

                ' Only the first row is read, so a query that matches several records yields the
                ' timestamp of whichever row SQLite returns first.
                Return ds.Tables("Tmp_" & CE_TableName).Rows(0).Item("ID_TIMESTAMP")
            Else

                Return Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

            ' Errors are reported to the user and returned as Nothing, so callers cannot tell a
            ' failure apart from a query with no rows.
            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Function


#End Region

    ''' <summary>
    ''' Refreshes the ribbon status for the current cell and, when no insert or timestamp check is
    ''' pending, reloads the table while keeping the scroll position.
    ''' </summary>
    Sub Aggiorna_Dati_Griglia()

        Try
            ' The ribbon button shows the text of the cell at the grid's current row and column.
            RibbonButton1.Text = C1TrueDBGrid1(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString
            ' Grid indexes are zero-based, so the labels add one: row 0, column 2 shows as "Row 1"
            ' and "Col 3".
            RibbonLabel1.Text = "Row " & C1TrueDBGrid1.Row + 1
            RibbonLabel2.Text = "Col " & C1TrueDBGrid1.Col + 1

            CE_CheckTimestamp = Date.UtcNow
            ' Gestione riga windows di inserimento nuovo dato: l'inserimento o la modifica dei dati non deve generare il reload della tabella
            If C1TrueDBGrid1.Row <> C1TrueDBGrid1.Splits(0).Rows.Count - 1 AndAlso CE_VerifyNewRow = False AndAlso String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) Then

                ' Saved before the reload so that AfterUpdate can restore the same first visible
                ' row.
                CE_CheckFirstRow = C1TrueDBGrid1.FirstRow()

                ' Ricarico la tabella ...
                Dim sqlString As String = Nothing
                ' Passes an empty query string, so what gets loaded depends entirely on how
                ' Load_DataBASE handles Nothing.
                Load_DataBASE(sqlString, CE_TableName)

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


    Private Sub AddNewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddNewButton.Click
        Try
            ' Moving to the last record and then one row further lands on the add-new row, which
            ' the other handlers treat as index Rows.Count - 1.
            C1TrueDBGrid1.MoveLast()

            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1

            ' Gives the grid keyboard focus so typing goes straight into the new row.
            CType(C1TrueDBGrid1, Control).Select()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Try
            ' The second button (No) is the default, so pressing Enter does not delete. The
            ' DialogResult is kept in a variable named MsgBoxStyle that hides the enum of the same
            ' name inside this method.
            Dim MsgBoxStyle As MsgBoxResult = MessageBox.Show("Do you want to delete the current record ?", "MiraZo info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            ' DialogResult.Yes and vbYes share the value 6, so this comparison detects the Yes
            ' answer.
            If MsgBoxStyle = vbYes Then

                Dim conn As New SQLiteConnection(My.MySettings.Default.CavplusE_PrintDB_StrConn)
                conn.Open()
                Dim command As SQLiteCommand = conn.CreateCommand

                Dim CE_QueryUpdate As String = Nothing

                'Cancello il record se confermato ... 
                CE_QueryUpdate = "DELETE FROM " & CE_TableName & " WHERE ID = @id;"
                ' The record to delete is chosen by the ID shown in Rec_ID, not by the grid row
                ' directly.
                command.Parameters.AddWithValue("@id", Me.Rec_ID.Text)

                command.CommandText = CE_QueryUpdate
                command.ExecuteNonQuery()

                If Not (IsNothing(conn)) Then conn.Close()

                ' The database row is deleted first, and only after that succeeds is the grid row
                ' removed, so a failed DELETE leaves the grid unchanged.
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

    Private Sub DeleteFilterdDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Try
            Dim RspStr As DialogResult

            Application.DoEvents()

            ' Both buttons are offered with No as the default; only Yes deletes anything.
            RspStr = MessageBox.Show("Do you want delete filterd data permanently ?", "MiraZo info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            If RspStr = Windows.Forms.DialogResult.Yes Then

                ' Cancello i dati non rientranti nel filtro impostato ...
                For iRec = 1 To C1TrueDBGrid1.Splits(0).Rows.Count - 1

                    ' The loop bound is evaluated once before the loop. Each pass moves to row 0,
                    ' deletes the record whose ID Rec_ID shows, and removes that grid row, so the
                    ' next record moves up to index 0. With Rows.Count = 6 the loop runs five
                    ' times.
                    C1TrueDBGrid1.Row = 0

                    ' A new connection is opened and closed for every deleted record.
                    Dim conn As New SQLiteConnection(My.MySettings.Default.CavplusE_PrintDB_StrConn)
                    conn.Open()
                    Dim command As SQLiteCommand = conn.CreateCommand
                    Dim CE_QueryUpdate As String

                    CE_QueryUpdate = "DELETE FROM " & CE_TableName & " WHERE ID = @id;"
                    command.Parameters.AddWithValue("@id", Me.Rec_ID.Text)

                    command.CommandText = CE_QueryUpdate
                    command.ExecuteNonQuery()

                    If Not (IsNothing(conn)) Then conn.Close()

                    ' Removes row 0 from the grid so the following pass works on the next record.
                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

                Next

                ' Refreshes the ribbon labels and may reload the grid after all deletions.
                Aggiorna_Dati_Griglia()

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

#Region "= Grid TableBase: mouse/key Events ... ="


    Private Sub C1TrueDBGrid1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try

            ' Navigation is not tracked while a cell editor is open, so keys used inside the
            ' editor do not trigger a refresh.
            If C1TrueDBGrid1.EditActive = True Then Exit Sub
            'Intercetto le diverse combinazioni di tasti premuti

            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                ' Arrow, page, Home and End keys change the current cell, so the status labels and
                ' the reload check are run again.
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


    Private Sub C1TrueDBGrid1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        Try
            ' Each click can change the current cell, so the same refresh as for keyboard
            ' navigation is done.
            Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub C1TrueDBGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try
            Dim CE_SQLRicerca As String = Nothing
            Dim CE_QRYString As String = Nothing
            Dim CE_FieldString_DataField As String = Nothing
            Dim CE_RibbonLabel As String = Nothing

            ' The current cell's value is used to prefill the search box, and its DataField sets
            ' both the column searched and the sort order.
            CE_RibbonLabel = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString

            CE_FieldString_DataField = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString

            Dim cCol = C1TrueDBGrid1.Col

            ' Intercetto le diverse combinazioni di tasti premuti 
            If e.Alt = False And e.KeyCode = Keys.F3 Then

                ' Ricerca nel DB in base al testo di una cella con le wildcards

                CE_CheckTimestamp = Date.UtcNow

                ' F3 without Alt searches only the current column, and Alt+F3 does nothing here.
                CE_SQLRicerca = InputBox("Enter text to search for in the current field." & vbCrLf & vbCrLf &
                "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbCrLf & vbCrLf &
                "Digit a single asterisk to reorder the entire table according to the current field." & vbCrLf & vbCrLf, "MiraZo info ...", CE_RibbonLabel)
                ' User wildcards become SQL LIKE wildcards: "AB*" becomes "AB%" and matches every
                ' value starting with AB, while a single "*" becomes "%" and reorders the whole
                ' table by the current field.
                CE_SQLRicerca = Replace(CE_SQLRicerca, "*", "%")

                ' Cancelling the InputBox returns an empty string, which equals Nothing in a
                ' Visual Basic string comparison, so the search stops.
                If CE_SQLRicerca = Nothing Then Exit Sub
                ' Doubling single quotes keeps the typed text inside its SQL string literal.
                CE_SQLRicerca = Replace(CE_SQLRicerca, "'", "''")

                Me.Cursor = Cursors.WaitCursor
                ' Results are limited to the current PROJECT_FRAMEWORK, with its quotes doubled in
                ' the same way.
                CE_QRYString = "SELECT * FROM " & CE_TableName & " WHERE " & CE_FieldString_DataField & " LIKE " & "'" & CE_SQLRicerca & "'" & " AND PROJECT_FRAMEWORK" & " LIKE " & "'" & Replace(My.MySettings.Default.CavplusE_PrjDB_Framework, "'", "''") & "'" & " ORDER BY " & CE_FieldString_DataField & "; "

                Load_DataBASE(CE_QRYString, CE_TableName)
            End If
            If e.Alt = False And e.KeyCode = Keys.F4 Then

                ' Ricerca nel DB in base al testo di tutti i valori contenuti nei campi db della rispettiva tabella Sql con le wildcards 

                CE_CheckTimestamp = Date.UtcNow

                CE_SQLRicerca = InputBox("Enter text to search for all in the fields of table current ." & vbCrLf & vbCrLf &
                "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbCrLf & vbCrLf &
                "Digit a single asterisk to reorder the entire table according to the current field." & vbCrLf & vbCrLf, "MiraZo info ...", CE_RibbonLabel)
                CE_SQLRicerca = Replace(CE_SQLRicerca, "*", "%")

                If CE_SQLRicerca = Nothing Then Exit Sub
                CE_SQLRicerca = Replace(CE_SQLRicerca, "'", "''")

                ' F4 builds one bracketed clause per column, each joined with OR and each
                ' repeating the framework filter, so a match in any column of the current
                ' framework is returned.
                CE_QRYString = "SELECT * FROM " & CE_TableName & " WHERE "
                For iCol As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                    ' PROJECT_FRAMEWORK is skipped because every clause already filters on it.
                    If Not C1TrueDBGrid1.Columns(iCol).DataField.ToString = "PROJECT_FRAMEWORK" Then
                        CE_QRYString = CE_QRYString & " (PROJECT_FRAMEWORK LIKE " & "'" & Replace(My.MySettings.Default.CavplusE_PrjDB_Framework, "'", "''") & "'" & " AND " & C1TrueDBGrid1.Columns(iCol).DataField.ToString & " LIKE " & "'" & CE_SQLRicerca & "') "
                        ' " OR" is added after every column but the last, so when
                        ' PROJECT_FRAMEWORK is the last column a dangling " OR" is left behind.
                        If iCol <> C1TrueDBGrid1.Columns.Count - 1 Then
                            CE_QRYString = CE_QRYString & " OR"
                        End If
                    End If
                Next
                ' Removes that dangling " OR". With columns NAME, CODE, PROJECT_FRAMEWORK the text
                ' ends "...CODE LIKE 'x') OR" and is cut back to "...CODE LIKE 'x') ".
                If CE_QRYString.EndsWith(" OR") Then CE_QRYString = CE_QRYString.Remove(CE_QRYString.Length - 3)
                ' No space is added before ORDER BY because every clause already ends with ") ".
                CE_QRYString = CE_QRYString & "ORDER BY " & CE_FieldString_DataField & "; "

                Load_DataBASE(CE_QRYString, CE_TableName)
            End If

            If e.Shift = True And e.KeyCode = Keys.F1 Then
                ' Trasferimento del valore della cella negli appunti.

                Clipboard.Clear()
                ' The clipboard has already been cleared, so copying a null cell leaves it empty
                ' instead of holding stale text.
                If Not (IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value)) Then
                    Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If

            End If

            If e.Shift = False And e.KeyCode = Keys.F1 Then
                ' F1 without Shift pastes the clipboard text into the current cell and opens the
                ' editor, so the change goes through the grid's normal update events.
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText()
                C1TrueDBGrid1.EditActive = True

            End If

            '-------------------------
            Me.Cursor = Cursors.Default
            ' Lets pending paint messages run so the cursor change shows before the handler
            ' returns.
            Application.DoEvents()
            '-------------------------

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region


End Class
End Namespace
