' Deletes project records from an SQLite table, either the current grid row or every row the grid
' currently shows, and handles grid keys for navigation, clipboard copy and paste, and input
' limits. Each delete runs against the table named by CE_TableName using the ID in Rec_ID.Text,
' then removes the matching grid row so the grid follows the database. Navigation keys and mouse
' clicks call Aggiorna_Dati_Griglia so it runs against the newly current row. Every handler
' reports errors in a message box and puts the message and stack trace on the clipboard, replacing
' its contents.
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports C1.Win
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1StatusBar
Imports C1.Win.C1SplitContainer
Imports C1.Win.C1Ribbon
Imports C1.C1Excel
Imports C1.Win.C1Document
Imports PdfSharp
Imports PdfSharp.Pdf

Namespace CavplusENTERPRISE
Partial Public Class ProjectConnection
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "Delete_Code"
    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try
            ' The dialog defaults to No (Button2), so pressing Enter does not delete.
            If MessageBox.Show("Do you want to delete the current record ?", "MiraZo info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                Dim CavConnDB As SQLiteConnection = New SQLite.SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                CavConnDB.Open()
                Dim CavcmdDB As SQLiteCommand = CavConnDB.CreateCommand
                ' Only the ID is passed as a parameter; the table name is joined into the SQL text
                ' because SQL parameters cannot stand in for identifiers.
                Dim CavstrSQL As String = "DELETE FROM " & CE_TableName & " WHERE ID = @ID;"
                CavcmdDB.CommandText = CavstrSQL
                CavcmdDB.Parameters.AddWithValue("@ID", Rec_ID.Text)
                CavcmdDB.ExecuteNonQuery()
                If Not IsNothing(CavConnDB) Then CavConnDB.Close()
                ' The grid row is removed only after ExecuteNonQuery returns, so a database
                ' failure jumps to the Catch and leaves the row on screen.
                C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' The cursor is reset even when the user answers No or an error occurs.
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub DeleteFilterdDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Try
            Application.DoEvents()
            ' The answer is stored first so the wait cursor can be shown before any deletes run.
            Dim CavMsgBoxRes As DialogResult = MessageBox.Show("Do you want delete filterd data permanently ?", "MiraZo info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Cursor = Cursors.WaitCursor
            Application.DoEvents()
            If CavMsgBoxRes = Windows.Forms.DialogResult.Yes Then
                Dim ValMaxLoop As Integer = 0
                ' When AllowAddNew is set, one fewer pass is made; for example, 10 counted rows
                ' give 9 passes, otherwise 10.
                If C1TrueDBGrid1.AllowAddNew Then
                    ValMaxLoop = C1TrueDBGrid1.Splits(0).Rows.Count - 1
                Else
                    ValMaxLoop = C1TrueDBGrid1.Splits(0).Rows.Count
                End If
                For MaxLoop As Integer = 1 To ValMaxLoop
                    ' Each pass moves to row 0 and deletes it, so the remaining rows shift up and
                    ' the next pass takes the new first row.
                    C1TrueDBGrid1.Row = 0
                    Dim CavConnDB As SQLiteConnection = New SQLite.SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                    CavConnDB.Open()
                    Dim CavcmdDB As SQLiteCommand = CavConnDB.CreateCommand
                    Dim CavstrSQL As String = "DELETE FROM " & CE_TableName & " WHERE ID = @ID;"
                    CavcmdDB.CommandText = CavstrSQL
                    ' The ID sent is whatever Rec_ID.Text holds at this pass, read after the row
                    ' change above.
                    CavcmdDB.Parameters.AddWithValue("@ID", Rec_ID.Text)
                    CavcmdDB.ExecuteNonQuery()
                    If Not IsNothing(CavConnDB) Then CavConnDB.Close()
                    C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)
                Next
                ' The grid refresh runs once, after all rows are gone, and not once per row.
                Aggiorna_Dati_Griglia()
                Cursor = Cursors.Default
                Application.DoEvents()
                MsgBox("Data deleted permanently ... ", vbInformation, "MiraZo info ...")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "StandardMoveDeleteGrid"

    Private Sub C1TrueDBGrid1_KeyUp(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try
            ' Arrow keys inside an active cell editor move the caret, so no refresh is done while
            ' editing.
            If C1TrueDBGrid1.EditActive Then Exit Sub
            ' Only keys that can change the current row or column trigger the refresh; typing keys
            ' do not.
            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or e.KeyCode = Keys.PageDown _
                Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                Aggiorna_Dati_Griglia()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub C1TrueDBGrid1_MouseClick(sender As Object, e As MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        Try
            Aggiorna_Dati_Griglia()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_KeyDown(sender As Object, e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try
            ' These locals are read on every key press, so a DBNull cell value gives an empty
            ' string here and does not throw.
            Dim ValColName As String = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString
            Dim ValDataField As String = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString
            Dim ValRow As Integer = C1TrueDBGrid1.Col
            ' Shift+F1 copies the current cell. If the cell is DBNull, the clipboard is left empty
            ' after the Clear.
            If (e.Shift And e.KeyCode = Keys.F1) Then
                Clipboard.Clear()
                If Not IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value) Then
                    Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If
            End If
            ' F1 without Shift pastes the clipboard text into the current cell and opens the
            ' editor, so the change can still be committed or cancelled.
            If (Not e.Shift And e.KeyCode = Keys.F1) Then
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText
                C1TrueDBGrid1.EditActive = True
            End If

            'Go To Reduce Row
            If (Not e.Shift And e.KeyCode = Keys.F11) Then
                ' The navigation handlers are called with Nothing arguments, so they must not
                ' depend on sender or e.
                Call CmdCablePrevious_Click(Nothing, Nothing)
            End If

            'Go To Increase Row
            If (Not e.Shift And e.KeyCode = Keys.F12) Then
                Call CmdCableNext_Click(Nothing, Nothing)
            End If

            Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub C1TrueDBGrid1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles C1TrueDBGrid1.KeyPress
        Try
            ' Row is zero-based, so Row + 1 is the row's position. With a setting of 24, Row 24
            ' (the 25th row) turns editing off and stops here.
            If C1TrueDBGrid1.Row + 1 > CDbl(My.Settings.PRJ_CurrentCableCodeWireNumber) Then
                MsgBox("Interconnections over the maximum number ...", vbExclamation, "MiraZo info ...")
                C1TrueDBGrid1.EditActive = False
                Exit Sub
            End If
            ' The '#' check applies only to the CONNECTION_FROM and CONNECTION_TO columns; other
            ' columns accept it.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "CONNECTION_FROM" Or C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "CONNECTION_TO" Then
                Select Case e.KeyChar
                    Case "#"c
                        ' Setting Handled drops the keystroke before it reaches the cell, so '#'
                        ' is never typed into these columns.
                        e.Handled = True
                        MsgBox("Special Char '#' is reserved for Dynamic Bridge connection ...", vbInformation, "MiraZo info ...")
                        Exit Select

                End Select
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

#End Region


End Class
End Namespace
