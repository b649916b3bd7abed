' Handles the project grid's add and delete buttons, the bulk delete menu item, and the grid's key
' and mouse events. Deletes remove the record from the SQLite project database by the ID in
' Rec_ID, then remove the row from the grid. Key-up and click fill empty derived cells in columns
' 7, 8, 10 and 14 from other cells of the current row, then call Aggiorna_Dati_Griglia. KeyDown
' builds F3/F4 search queries for Load_DataBASE and handles clipboard copy and paste on F1. Every
' handler reports exceptions the same way and resets the cursor in Finally.
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports PelrerioE_db.DBase_management
Imports CavplusENTERPRISE.Crypto_Management
Imports LorsaNor.Users_Configuration

Namespace CavplusENTERPRISE
Partial Public Class ProjectManagement
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Moves the current row one past the last row, then gives the grid focus so typing starts
    ''' there.
    ''' </summary>
    Private Sub AddNewButton_Click(sender As Object, e As EventArgs) Handles AddNewButton.Click
        Try
            C1TrueDBGrid1.MoveLast()
            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1

            C1TrueDBGrid1.Select()

        Catch ex As Exception
            ' Shows the message, then replaces the clipboard contents with the message and stack
            ' trace so the user can paste the full error elsewhere.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Runs on success and on failure, so the cursor never stays busy after this handler.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try


            ' The default button is No (Button2), so pressing Enter by reflex does not delete the
            ' record.
            If MessageBox.Show("Do you want to delete the current record ?", "MiraZo info ...",
                   MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then

                ' A new connection is opened for each delete, using the project database
                ' connection string from settings.
                Dim conn As SQLiteConnection = New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                conn.Open()
                Dim cmd As SQLiteCommand = conn.CreateCommand
                ' The table name comes from CE_TableName and is concatenated into the SQL, because
                ' parameters cannot name tables; only the ID is bound as a parameter.
                Dim sqlString As String = "DELETE FROM " & CE_TableName & " WHERE ID = @id;"

                cmd.CommandText = sqlString
                ' The ID is taken from the Rec_ID control's text, not from a grid cell.
                cmd.Parameters.AddWithValue("@id", Rec_ID.Text)
                cmd.ExecuteNonQuery()

                ' The database delete runs before the grid row is removed; if ExecuteNonQuery
                ' throws, the grid row stays and the catch block runs.
                If Not IsNothing(conn) Then conn.Close()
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

            ' Lets the menu finish repainting before the modal question appears.
            Application.DoEvents()

            Dim reply As DialogResult

            reply = MessageBox.Show("Do you want delete filterd data permanently ?", "MiraZo info ...",
                   MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            ' The wait cursor is set before the answer is checked; Finally restores it whichever
            ' way the user answers.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            If reply = Windows.Forms.DialogResult.Yes Then

                ' The loop runs Rows.Count - 1 times. For example, with 5 rows in split 0, i goes
                ' from 1 to 4, giving 4 iterations.
                For i = 1 To (C1TrueDBGrid1.Splits(0).Rows.Count - 1)

                    ' Each pass works on row 0, because deleting the top row moves the next one up
                    ' into its place.
                    C1TrueDBGrid1.Row = 0

                    Dim conn As SQLiteConnection = New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                    conn.Open()
                    Dim cmd As SQLiteCommand = conn.CreateCommand
                    Dim sqlString As String = "DELETE FROM " & CE_TableName & " WHERE ID = @id;"

                    cmd.CommandText = sqlString
                    ' As in the single delete, the ID bound here is read from Rec_ID.Text on each
                    ' pass.
                    cmd.Parameters.AddWithValue("@id", Rec_ID.Text)
                    cmd.ExecuteNonQuery()

                    If Not IsNothing(conn) Then conn.Close()
                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
                Next

                ' After all deletions, Aggiorna_Dati_Griglia runs once before the confirmation
                ' message.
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

    ' ***** DataBase
    Private Sub C1TrueDBGrid1_KeyUp(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        ' Acts only after a navigation key, on the column the cursor has just reached, and fills
        ' that cell if a rule below applies.
        Try

            ' Skips everything while a cell editor is open, so moving inside the text being edited
            ' fills no cells.
            If C1TrueDBGrid1.EditActive Then Exit Sub

            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then

                ' Example for column 7: col 4 "3", col 3 "Rn-A", col 6 "Bn", col 1 "X". The
                ' case-sensitive Replace changes every lowercase n, giving col 3 "R3-A" and col 6
                ' "B3", then col 7 "F-X-R3-A".
                If C1TrueDBGrid1.Col = 7 Then
                    If Len(C1TrueDBGrid1.Columns(7).Text.ToString) = 0 Then
                        If Len(C1TrueDBGrid1.Columns(4).Text.ToString) <> 0 Then
                            If Len(C1TrueDBGrid1.Columns(3).Text.ToString) <> 0 Then
                                C1TrueDBGrid1.Columns(3).Text = C1TrueDBGrid1.Columns(3).Text.Replace("n", C1TrueDBGrid1.Columns(4).Text.ToString)
                            End If

                            If Len(C1TrueDBGrid1.Columns(6).Text.ToString) <> 0 Then
                                C1TrueDBGrid1.Columns(6).Text = C1TrueDBGrid1.Columns(6).Text.Replace("n", C1TrueDBGrid1.Columns(4).Text.ToString)
                            End If

                        End If
                        ' Column 7 is built even when column 4 is empty; in that case columns 3
                        ' and 6 are used as they are.
                        C1TrueDBGrid1.Columns(7).Text = "F-" & C1TrueDBGrid1.Columns(1).Text & "-" & C1TrueDBGrid1.Columns(3).Text
                    End If
                End If

                ' Column 8 is looked up in CE.Areas.db in the application folder. It is
                ' overwritten whenever a match exists, even if it already has text.
                If C1TrueDBGrid1.Col = 8 Then
                    Dim conn As New SQLiteConnection
                    conn.ConnectionString = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Areas.db; New=False; foreign keys=true;Version=3;"
                    conn.Open()

                    Dim sqlString As String = "SELECT DOCUMENT_TITLE_3 FROM PLANT_TYPE WHERE PLANT_TYPE LIKE @plant_type;"
                    Dim sqlDs As New DataSet
                    Dim sqlDA As New SQLiteDataAdapter(sqlString, conn)
                    ' The column 5 text is used with LIKE, so any % or _ it contains acts as a
                    ' wildcard.
                    sqlDA.SelectCommand.Parameters.AddWithValue("@plant_type", C1TrueDBGrid1.Columns(5).Text.ToString)
                    Dim sqlCB As New SQLiteCommandBuilder(sqlDA)

                    sqlDA.Fill(sqlDs, "AREAS")

                    ' Count - 1 <> -1 means at least one row. Only the first match is used, and
                    ' with no match column 8 is left unchanged.
                    If sqlDs.Tables("AREAS").Rows.Count - 1 <> -1 Then C1TrueDBGrid1.Columns(8).Text = sqlDs.Tables("AREAS").Rows(0).Item("DOCUMENT_TITLE_3").ToString

                    conn.Close()
                    conn.Dispose()

                End If

                If C1TrueDBGrid1.Col = 10 Then
                    If Len(C1TrueDBGrid1.Columns(10).Text.ToString) = 0 Then
                        ' An empty column 10 gets the result of Decrypt applied to the stored user
                        ' name and crypto key from settings.
                        C1TrueDBGrid1.Columns(10).Text = Decrypt(My.Settings.User_NAME, My.Settings.CavplusE_CryptoKEY)
                    End If
                End If

                If C1TrueDBGrid1.Col = 14 Then
                    If Len(C1TrueDBGrid1.Columns(14).Text.ToString) = 0 Then
                        ' Example: col 0 "12", col 3 "R3-A", col 5 "PUMP", col 6 "B" gives
                        ' "12-R3-A-PUMP-B". Column 3 may already have had its n replaced if column
                        ' 7 was filled earlier.
                        C1TrueDBGrid1.Columns(14).Text = C1TrueDBGrid1.Columns(0).Text & "-" & C1TrueDBGrid1.Columns(3).Text & "-" & C1TrueDBGrid1.Columns(5).Text & "-" & C1TrueDBGrid1.Columns(6).Text
                    End If
                End If

                ' Runs after every navigation key, whatever column the cursor is in.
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

            ' Applies the same fill rules as KeyUp, but on every click and without checking
            ' EditActive.
            If C1TrueDBGrid1.Col = 7 Then
                If Len(C1TrueDBGrid1.Columns(7).Text.ToString) = 0 Then
                    If Len(C1TrueDBGrid1.Columns(4).Text.ToString) <> 0 Then
                        If Len(C1TrueDBGrid1.Columns(3).Text.ToString) <> 0 Then
                            C1TrueDBGrid1.Columns(3).Text = C1TrueDBGrid1.Columns(3).Text.Replace("n", C1TrueDBGrid1.Columns(4).Text.ToString)
                        End If

                        If Len(C1TrueDBGrid1.Columns(6).Text.ToString) <> 0 Then
                            C1TrueDBGrid1.Columns(6).Text = C1TrueDBGrid1.Columns(6).Text.Replace("n", C1TrueDBGrid1.Columns(4).Text.ToString)
                        End If

                    End If
                    C1TrueDBGrid1.Columns(7).Text = "F-" & C1TrueDBGrid1.Columns(1).Text & "-" & C1TrueDBGrid1.Columns(3).Text
                End If
            End If

            ' The same column 8 lookup as KeyUp: LIKE on column 5, first match only.
            If C1TrueDBGrid1.Col = 8 Then
                Dim conn As New SQLiteConnection
                conn.ConnectionString = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Areas.db; New=False; foreign keys=true;Version=3;"
                conn.Open()

                Dim sqlString As String = "SELECT DOCUMENT_TITLE_3 FROM PLANT_TYPE WHERE PLANT_TYPE LIKE @plant_type;"
                Dim sqlDs As New DataSet
                Dim sqlDA As New SQLiteDataAdapter(sqlString, conn)
                sqlDA.SelectCommand.Parameters.AddWithValue("@plant_type", C1TrueDBGrid1.Columns(5).Text.ToString)
                Dim sqlCB As New SQLiteCommandBuilder(sqlDA)

                sqlDA.Fill(sqlDs, "AREAS")

                If sqlDs.Tables("AREAS").Rows.Count - 1 <> -1 Then C1TrueDBGrid1.Columns(8).Text = sqlDs.Tables("AREAS").Rows(0).Item("DOCUMENT_TITLE_3").ToString

                conn.Close()
                conn.Dispose()

            End If

            If C1TrueDBGrid1.Col = 10 Then
                If Len(C1TrueDBGrid1.Columns(10).Text.ToString) = 0 Then
                    C1TrueDBGrid1.Columns(10).Text = Decrypt(My.Settings.User_NAME, My.Settings.CavplusE_CryptoKEY)
                End If
            End If

            If C1TrueDBGrid1.Col = 14 Then
                If Len(C1TrueDBGrid1.Columns(14).Text.ToString) = 0 Then
                    C1TrueDBGrid1.Columns(14).Text = C1TrueDBGrid1.Columns(0).Text & "-" & C1TrueDBGrid1.Columns(3).Text & "-" & C1TrueDBGrid1.Columns(5).Text & "-" & C1TrueDBGrid1.Columns(6).Text
                End If
            End If

            ' Called on every click, even when no cell was filled.
            Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_KeyDown(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try

            Dim U_Cerca As String = Nothing, U_sqlstring As String = Nothing, U_testo As String = Nothing, U_campo As String = Nothing

            ' Reads the current cell's value and data field before any key is tested, so this runs
            ' on every key press.
            U_testo = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString
            U_campo = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString
            Dim currCol As Integer = C1TrueDBGrid1.Col

            If e.Alt = False And e.KeyCode = Keys.F3 Then

                ' Stores the current UTC time in CE_CheckTimestamp before the query is built.
                CE_CheckTimestamp = Date.UtcNow

                ' The box is prefilled with the current cell's text. Cancel returns an empty
                ' string.
                U_Cerca = InputBox("Enter text to search for in the current field." & vbCrLf &
                                                  vbCrLf &
                                   "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbCrLf &
                                   vbCrLf &
                                   "Digit a single asterisk to reorder the entire table according to the current field." & vbCrLf &
                                   vbCrLf,
                                   "MiraZo info ...",
                                   U_testo)

                ' Turns the asterisk wildcard into SQL's %. For example, "ab*cd" becomes "ab%cd",
                ' and a single "*" becomes "%", which matches every non-null value, so the result
                ' is the whole table ordered by this field.
                U_Cerca = Replace(U_Cerca, "*", "%")

                ' In VB an empty string equals Nothing, so Cancel or an empty entry exits here;
                ' Finally resets the cursor.
                If U_Cerca = Nothing Then Exit Sub

                ' Doubles single quotes because the text is placed inside a quoted SQL literal;
                ' for example, l'asse becomes l''asse.
                U_Cerca = U_Cerca.Replace("'", "''")

                Me.Cursor = Cursors.WaitCursor

                ' The field name and table name are concatenated directly; the whole query string
                ' is handed to Load_DataBASE.
                U_sqlstring = "SELECT * FROM " & CE_TableName & " WHERE " & U_campo & " LIKE '" & U_Cerca & "' ORDER BY " & U_campo & "; "

                Load_DataBASE(U_sqlstring, CE_TableName)

            End If

            ' F4 searches every grid column instead of only the current one.
            If e.Alt = False And e.KeyCode = Keys.F4 Then

                CE_CheckTimestamp = Date.UtcNow

                U_Cerca = InputBox("Enter text to search for all in the fields of table current ." & vbCrLf &
                                                  vbCrLf &
                                   "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." & vbCrLf &
                                   vbCrLf &
                                   "Digit a single asterisk to reorder the entire table according to the current field." & vbCrLf &
                                   vbCrLf,
                                   "MiraZo info ...",
                                   U_testo)

                U_Cerca = Replace(U_Cerca, "*", "%")

                If U_Cerca = Nothing Then Exit Sub

                U_Cerca = U_Cerca.Replace("'", "''")

                U_sqlstring = "SELECT * FROM " & CE_TableName & " WHERE "

                ' Builds an OR chain over each column's DataField. For example, columns A, B and C
                ' with "x%" give "A LIKE 'x%' OR B LIKE 'x%' OR C LIKE 'x%'"; the last column gets
                ' no trailing OR.
                For icol = 0 To C1TrueDBGrid1.Columns.Count - 1
                    If icol = C1TrueDBGrid1.Columns.Count - 1 Then
                        U_sqlstring = U_sqlstring & " " & C1TrueDBGrid1.Columns(icol).DataField.ToString & " LIKE '" & U_Cerca & "' "
                    Else
                        U_sqlstring = U_sqlstring & " " & C1TrueDBGrid1.Columns(icol).DataField.ToString & " LIKE '" & U_Cerca & "' OR "
                    End If
                Next

                ' The results are ordered by the column that was current when F4 was pressed.
                U_sqlstring = U_sqlstring & "ORDER BY " & U_campo & "; "

                Load_DataBASE(U_sqlstring, CE_TableName)

            End If

            ' Shift+F1 copies the current cell. A DBNull cell leaves the clipboard empty, because
            ' it was cleared first.
            If e.Shift = True And e.KeyCode = Keys.F1 Then

                Clipboard.Clear()
                If Not IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value) Then Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)

            End If

            ' F1 without Shift writes the clipboard text into the current cell and opens the
            ' editor so the change can be committed.
            If e.Shift = False And e.KeyCode = Keys.F1 Then

                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText
                C1TrueDBGrid1.EditActive = True

            End If

            ' Runs after any key, so the cursor set for F3 is reset once loading returns.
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
