' Handles editing in the interconnection grid C1TrueDBGrid1 and writes rows to the project SQLite
' database. Saves happen in BeforeUpdate, which inserts a row only while CE_VerifyNewRow is True
' and otherwise discards the pending edit. AfterUpdate and Aggiorna_Dati_Griglia then reload the
' grid by running CE_LastQuery through Load_DataBASE, and they restore the scroll position saved
' in CE_CheckFirstRow. VerificaMorsettiDoppi looks in the database for another cable that already
' uses the edited CONNECTION_FROM or CONNECTION_TO value on the current cable's board and
' terminal. The lookups report it through two query functions that return the first matching cable
' name or Nothing.
Imports C1.Win.C1TrueDBGrid

Namespace CavplusENTERPRISE
Partial Public Class ProjectConnection
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' When True, the next BeforeUpdate inserts the grid row as a new record. BeforeUpdate sets it
    ''' back to False after a successful insert, so each set-to-True produces at most one INSERT.
    ''' </summary>
    Private CE_VerifyNewRow As Boolean
    ''' <summary>
    ''' Query handed to Load_DataBASE on every reload, so the grid is refilled with the same
    ''' selection it was last loaded with.
    ''' </summary>
    Private CE_LastQuery As String
    ''' <summary>
    ''' Grid FirstRow saved before a reload in Aggiorna_Dati_Griglia and written back afterwards, so
    ''' the visible rows do not jump to the top.
    ''' </summary>
    Private CE_CheckFirstRow As Integer
    ''' <summary>
    ''' UTC time of the last column edit start or row navigation. In this file it is only ever
    ''' assigned.
    ''' </summary>
    Private CE_CheckTimestamp As Date

    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        Try
            ' Without the new-row flag, nothing is saved. Clearing DataChanged drops the pending
            ' edit on existing rows. The one exception is the add-new row, which is the last row
            ' of split 0 when AllowAddNew is on, and its edit is left pending.
            If CE_VerifyNewRow = False Then
                If C1TrueDBGrid1.AllowAddNew = True Then
                    If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                        Exit Sub
                    Else
                        C1TrueDBGrid1.DataChanged = False
                    End If
                Else
                    C1TrueDBGrid1.DataChanged = False
                End If

            Else

                ' The connection is opened per insert and disposed by Using, so no connection
                ' stays open between grid events.
                Using CavplusE_Con As New System.Data.SQLite.SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                CavplusE_Con.Open()

                Dim CavplusE_XCmd As System.Data.SQLite.SQLiteCommand = CavplusE_Con.CreateCommand

                Dim CavplusE_MyPrjDataset As DataSet
                Dim CavplusE_MyPrjCommand As System.Data.SQLite.SQLiteDataAdapter
                Dim CE_MyColumnName As String
                Dim CE_MyColumnValue As String
                Dim CE_MyQuery As String

                ' Builds the column list and the placeholder list in step. Only columns whose cell
                ' text is non-empty are included, and each gets a parameter named after its column
                ' index. An empty cell therefore leaves the field out of the INSERT rather than
                ' writing an empty string.
                For nV As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                    If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns(nV).Text.ToString) Then
                        ' CE_MyColumnName starts as Nothing. VB string concatenation treats
                        ' Nothing as an empty string, so the first append works without
                        ' initialisation.
                        CE_MyColumnName = CE_MyColumnName & C1TrueDBGrid1.Columns(nV).DataField.ToString & ", "
                        CE_MyColumnValue = CE_MyColumnValue & "@p" & nV & ", "
                        CavplusE_XCmd.Parameters.AddWithValue("@p" & nV, C1TrueDBGrid1.Columns(nV).Text.ToString)
                    End If
                Next

                ' CABLE_NAME is always appended, so both lists hold at least one entry even when
                ' every cell is empty. That keeps the trailing-comma trim below valid.
                CE_MyColumnName = CE_MyColumnName & "CABLE_NAME, "
                CE_MyColumnValue = CE_MyColumnValue & "@CableName, "
                ' A missing current cable setting is sent as an empty string instead of Nothing.
                CavplusE_XCmd.Parameters.AddWithValue("@CableName", If(My.Settings.PRJ_CurrentCable, String.Empty))
                ' Strips the final ", " left by the loop. For example, "TAG, CABLE_NAME, " becomes
                ' "TAG, CABLE_NAME".
                CE_MyColumnName = CE_MyColumnName.Remove(CE_MyColumnName.Count - 2, 2)
                CE_MyColumnValue = CE_MyColumnValue.Remove(CE_MyColumnValue.Count - 2, 2)

                ' With text in columns 0 and 2, the statement is "INSERT INTO <CE_TableName> (F0,
                ' F2, CABLE_NAME) VALUES (@p0, @p2, @CableName);". Placeholders keep the column
                ' index, so gaps such as a missing @p1 are expected.
                CE_MyQuery = "INSERT INTO " & CE_TableName & " (" & CE_MyColumnName & ") VALUES (" & CE_MyColumnValue & ");"

                CavplusE_XCmd.CommandText = CE_MyQuery
                CavplusE_XCmd.ExecuteNonQuery()

                If Not IsNothing(CavplusE_Con) Then CavplusE_Con.Close()
                End Using


                ' Puts the cable name into the grid row as well, so the displayed row matches the
                ' record just inserted.
                C1TrueDBGrid1.Columns("CABLE_NAME").Value = My.Settings.PRJ_CurrentCable


                ' Reset only after a successful insert. If the insert throws, the flag stays True
                ' and the next update tries again.
                CE_VerifyNewRow = False

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            ' Cancelling the update keeps the row in edit on any failure, so the user's input is
            ' not lost.
            e.Cancel = True
        Finally
            ' Every handler here resets the cursor in Finally, whatever path it took.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Try
            ' No reload happens while the cursor is on the add-new row. When add-new is off there
            ' is no extra row, and the check compares Row - 1 with the last index instead.
            If C1TrueDBGrid1.AllowAddNew = True Then
                If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then Exit Sub
            Else
                If C1TrueDBGrid1.Row - 1 = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then Exit Sub
            End If

            Dim DataBaseMergedQuery As String = Nothing
            Dim TmpTableName As String = Nothing


            DataBaseMergedQuery = CE_LastQuery
            ' Refills the grid from the database after each committed update, so values written by
            ' the insert, such as CABLE_NAME, show up in the grid.
            Call Load_DataBASE(DataBaseMergedQuery, CE_TableName)

            ' Restores the top visible row captured by Aggiorna_Dati_Griglia before an earlier
            ' reload.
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
            ' Marks when a cell edit starts. This is the same field Aggiorna_Dati_Griglia stamps
            ' on navigation.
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
            ' For checkbox-presented columns, the grid is put back into edit mode after the edit,
            ' so the row stays in edit after the checkbox edit ends.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox Then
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
    ''' Runs the given SELECT and returns ID_TIMESTAMP from its first row, as an untyped Object. It
    ''' returns Nothing when the query yields no rows or when any error occurs; the error is also
    ''' shown and copied to the clipboard. The caller owns the query text and its ordering.
    ''' </summary>
    Function CheckTimeStamp(CE_Sub_QRYString As String)
        Try
            Using CavplusE_Con As New System.Data.SQLite.SQLiteConnection
            CavplusE_Con.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CavplusE_Con.Open()

            Dim MyMergedQuery As String = CE_Sub_QRYString
            Dim DsTimestamp As New DataSet
            Dim DaTimestamp As New System.Data.SQLite.SQLiteDataAdapter(MyMergedQuery, CavplusE_Con)
            Dim CbTimestamp As New System.Data.SQLite.SQLiteCommandBuilder(DaTimestamp)

            ' The fill target is named after the current table with a "Tmp_" prefix, so the result
            ' does not clash with the grid's own table name.
            Dim TMP_TableName As String = "Tmp_" & CE_TableName

            DaTimestamp.Fill(DsTimestamp, TMP_TableName)

            ' Count - 1 <> -1 is true only when at least one row came back. Only the first row is
            ' read.
            If DsTimestamp.Tables(TMP_TableName).Rows.Count - 1 <> -1 Then
                CheckTimeStamp = DsTimestamp.Tables(TMP_TableName).Rows(0).Item("ID_TIMESTAMP")
            Else
                CheckTimeStamp = Nothing
            End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            CheckTimeStamp = Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Function

    Private Sub VerificaMorsettiDoppi()
        Try

            Dim CE_Cavo_Quadro As String
            'file CAVO
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "CONNECTION_FROM" Then
                CE_Cavo_Quadro = C1TrueDBGrid1.Columns("CONNECTION_FROM").Value.ToString
                Dim MorsettoDoppioCavo As String = Nothing

                ' Listed values, including empty and blank strings, skip the lookup entirely. Exit
                ' Sub leaves the whole routine, not just this branch.
                Select Case CE_Cavo_Quadro
                    Case "PE"
                        Exit Sub
                    Case "GND"
                        Exit Sub
                    Case "SH"
                        Exit Sub
                    Case ""
                        Exit Sub
                    Case " "
                        Exit Sub
                    Case "  "
                        Exit Sub
                    Case "L1"
                        Exit Sub
                    Case "L2"
                        Exit Sub
                    Case "L3"
                        Exit Sub
                    Case "U"
                        Exit Sub
                    Case "V"
                        Exit Sub
                    Case "W"
                        Exit Sub
                    Case "L"
                        Exit Sub
                    Case "N"
                        Exit Sub
                    Case "U1"
                        Exit Sub
                    Case "V1"
                        Exit Sub
                    Case "W1"
                        Exit Sub
                    Case ".."
                        Exit Sub
                End Select

                ' Passes the current cable's from-board and from-terminal with the edited value. A
                ' hit is the name of a cable whose from-end is on that board and terminal, or has
                ' no terminal, and whose CONNECTION_FROM equals the value.
                MorsettoDoppioCavo = RicercaMorsettiDoppiPartenza(My.Settings.PRJ_CurrentCableFromBoard, My.Settings.PRJ_CurrentCableFromTerminal, C1TrueDBGrid1.Columns("CONNECTION_FROM").Value.ToString)
                If Not String.IsNullOrEmpty(MorsettoDoppioCavo) Then
                    MsgBox("Double terminal on 'FROM BOARD' ... " & ControlChars.NewLine & "Cable: " & MorsettoDoppioCavo, MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                    Clipboard.Clear()
                    Clipboard.SetText(MorsettoDoppioCavo)
                End If

                ' The same board and terminal values go into the to-end query. Here they are
                ' compared with CABLE_TO_BOARD, CABLE_TO_TERMINAL and CONNECTION_TO, so a cable
                ' whose to-end uses the same board, terminal and value is also reported.
                MorsettoDoppioCavo = RicercaMorsettiDoppiArrivo(My.Settings.PRJ_CurrentCableFromBoard, My.Settings.PRJ_CurrentCableFromTerminal, C1TrueDBGrid1.Columns("CONNECTION_FROM").Value.ToString)
                If Not String.IsNullOrEmpty(MorsettoDoppioCavo) Then
                    MsgBox("Double terminal on 'TO BOARD' ... " & ControlChars.NewLine & "Cable: " & MorsettoDoppioCavo, MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                    Clipboard.Clear()
                    Clipboard.SetText(MorsettoDoppioCavo)
                End If
            End If

            'file QUADRI
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "CONNECTION_TO" Then
                Dim CE_Quadro_Target As String = C1TrueDBGrid1.Columns("CONNECTION_TO").Value.ToString
                Dim MorsettoDoppioQuadro As String = Nothing

                ' Same skip list as the CONNECTION_FROM branch. Any change to one list has to be
                ' made in both.
                Select Case CE_Quadro_Target
                    Case "PE"
                        Exit Sub
                    Case "GND"
                        Exit Sub
                    Case "SH"
                        Exit Sub
                    Case ""
                        Exit Sub
                    Case " "
                        Exit Sub
                    Case "  "
                        Exit Sub
                    Case "L1"
                        Exit Sub
                    Case "L2"
                        Exit Sub
                    Case "L3"
                        Exit Sub
                    Case "U"
                        Exit Sub
                    Case "V"
                        Exit Sub
                    Case "W"
                        Exit Sub
                    Case "L"
                        Exit Sub
                    Case "N"
                        Exit Sub
                    Case "U1"
                        Exit Sub
                    Case "V1"
                        Exit Sub
                    Case "W1"
                        Exit Sub
                    Case ".."
                        Exit Sub
                End Select

                If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "CONNECTION_TO" Then
                    ' For the CONNECTION_TO column, the current cable's to-board and to-terminal
                    ' are checked against both the from-end query and the to-end query.
                    MorsettoDoppioQuadro = RicercaMorsettiDoppiPartenza(My.Settings.PRJ_CurrentCableToBoard, My.Settings.PRJ_CurrentCableToTerminal, C1TrueDBGrid1.Columns("CONNECTION_TO").Value.ToString)
                    If Not String.IsNullOrEmpty(MorsettoDoppioQuadro) Then
                        MsgBox("Double terminal on 'FROM BOARD' ... " & ControlChars.NewLine & "Cable: " & MorsettoDoppioQuadro, MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                        Clipboard.Clear()
                        Clipboard.SetText(MorsettoDoppioQuadro)
                    End If

                    MorsettoDoppioQuadro = RicercaMorsettiDoppiArrivo(My.Settings.PRJ_CurrentCableToBoard, My.Settings.PRJ_CurrentCableToTerminal, C1TrueDBGrid1.Columns("CONNECTION_TO").Value.ToString)
                    If Not String.IsNullOrEmpty(MorsettoDoppioQuadro) Then
                        MsgBox("Double terminal on 'TO BOARD' ... " & ControlChars.NewLine & "Cable: " & MorsettoDoppioQuadro, MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                        Clipboard.Clear()
                        Clipboard.SetText(MorsettoDoppioQuadro)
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

    ''' <summary>
    ''' Returns the CABLE_NAME of the first cable that matches on from-board, from-terminal and
    ''' CONNECTION_FROM. It returns Nothing when there is no match or when the query fails.
    ''' </summary>
    Function RicercaMorsettiDoppiPartenza(FromBoard As String, FromTerminal As String, FromConnection As String)
        Try
            Using CavplusE_Con As New System.Data.SQLite.SQLiteConnection
            CavplusE_Con.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CavplusE_Con.Open()

            ' The terminal condition also accepts rows where CABLE_FROM_TERMINAL IS NULL, so a
            ' cable with no recorded terminal matches any terminal on the same board.
            Dim MyMergedQuery As String = "SELECT TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_FROM_BOARD, TABLE_CABLE.CABLE_FROM_TERMINAL, TABLE_INTERCONNECTION.CONNECTION_FROM FROM " _
                & "TABLE_CABLE INNER JOIN TABLE_INTERCONNECTION On TABLE_CABLE.CABLE_NAME = TABLE_INTERCONNECTION.CABLE_NAME WHERE (((TABLE_CABLE.CABLE_FROM_BOARD)=" _
                & "@FromBoard) AND (((TABLE_CABLE.CABLE_FROM_TERMINAL) = @FromTerminal) Or ((TABLE_CABLE.CABLE_FROM_TERMINAL) IS NULL)) AND ((TABLE_INTERCONNECTION.CONNECTION_FROM) = " _
                & "@FromConnection));"

            Dim DsFromConnection As New DataSet
            Dim DaFromConnection As New System.Data.SQLite.SQLiteDataAdapter(MyMergedQuery, CavplusE_Con)
            ' Nothing arguments are bound as empty strings. A missing setting therefore matches
            ' only empty-string columns, never NULL ones.
            DaFromConnection.SelectCommand.Parameters.AddWithValue("@FromBoard", If(FromBoard, String.Empty))
            DaFromConnection.SelectCommand.Parameters.AddWithValue("@FromTerminal", If(FromTerminal, String.Empty))
            DaFromConnection.SelectCommand.Parameters.AddWithValue("@FromConnection", If(FromConnection, String.Empty))
            Dim CbFromConnection As New System.Data.SQLite.SQLiteCommandBuilder(DaFromConnection)

            DaFromConnection.Fill(DsFromConnection, "Tmp_FromConnection")

            ' Only the first matching row is reported, even when several cables share the
            ' terminal.
            If DsFromConnection.Tables("Tmp_FromConnection").Rows.Count - 1 <> -1 Then
                RicercaMorsettiDoppiPartenza = DsFromConnection.Tables("Tmp_FromConnection").Rows(0).Item("CABLE_NAME").ToString
            Else
                RicercaMorsettiDoppiPartenza = Nothing
            End If
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            RicercaMorsettiDoppiPartenza = Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Mirror of RicercaMorsettiDoppiPartenza over the to-end columns CABLE_TO_BOARD,
    ''' CABLE_TO_TERMINAL and CONNECTION_TO, with the same NULL-terminal rule and the same
    ''' Nothing-on-empty-or-error result.
    ''' </summary>
    Function RicercaMorsettiDoppiArrivo(ToBoard As String, ToTerminal As String, ToConnection As String)
        Try
            Using CavplusE_Con As New System.Data.SQLite.SQLiteConnection
            CavplusE_Con.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            CavplusE_Con.Open()

            Dim MyMergedQuery As String = "SELECT TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_TO_BOARD, TABLE_CABLE.CABLE_TO_TERMINAL, TABLE_INTERCONNECTION.CONNECTION_TO FROM " _
                & "TABLE_CABLE INNER JOIN TABLE_INTERCONNECTION On TABLE_CABLE.CABLE_NAME = TABLE_INTERCONNECTION.CABLE_NAME WHERE (((TABLE_CABLE.CABLE_TO_BOARD)=" _
                & "@ToBoard) AND (((TABLE_CABLE.CABLE_TO_TERMINAL) = @ToTerminal) Or ((TABLE_CABLE.CABLE_TO_TERMINAL) IS NULL)) AND ((TABLE_INTERCONNECTION.CONNECTION_TO) = " _
                & "@ToConnection));"

            Dim DsToConnection As New DataSet
            Dim DaToConnection As New System.Data.SQLite.SQLiteDataAdapter(MyMergedQuery, CavplusE_Con)
            DaToConnection.SelectCommand.Parameters.AddWithValue("@ToBoard", If(ToBoard, String.Empty))
            DaToConnection.SelectCommand.Parameters.AddWithValue("@ToTerminal", If(ToTerminal, String.Empty))
            DaToConnection.SelectCommand.Parameters.AddWithValue("@ToConnection", If(ToConnection, String.Empty))
            Dim CbToConnection As New System.Data.SQLite.SQLiteCommandBuilder(DaToConnection)

            DaToConnection.Fill(DsToConnection, "Tmp_ToConnection")

            ' Count greater than zero, checked the same way as in the from-end query. Only the
            ' first cable name is returned.
            If DsToConnection.Tables("Tmp_ToConnection").Rows.Count - 1 <> -1 Then
                RicercaMorsettiDoppiArrivo = DsToConnection.Tables("Tmp_ToConnection").Rows(0).Item("CABLE_NAME").ToString
            Else
                RicercaMorsettiDoppiArrivo = Nothing
            End If
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            RicercaMorsettiDoppiArrivo = Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Refreshes the ribbon indicators after the grid position changes, and limits new rows to the
    ''' cable's wire count. It may also reload the grid from CE_LastQuery.
    ''' </summary>
    Public Sub Aggiorna_Dati_Griglia()
        Try
            'Controllo il numero dei fili del cavo
            If My.Settings.User_VIEWER = False Then
                ' Once the bound rows reach the cable's wire count, no more rows can be added.
                ' With a wire number of 4, four rows disable add-new and three rows allow one
                ' more.
                If BindingSource1.Count >= My.Settings.PRJ_CurrentCableCodeWireNumber Then
                    C1TrueDBGrid1.AllowAddNew = False
                Else
                    C1TrueDBGrid1.AllowAddNew = True
                End If
            End If

            ' Shows the current cell's value on the ribbon button.
            RibbonButton1.Text = C1TrueDBGrid1.Item(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString

            ' Keeps the second grid on the same row index as the first.
            C1TrueDBGrid2.Row = C1TrueDBGrid1.Row

            ' Row and Col are zero-based, so one is added for display. Row 0, Col 2 reads "Row 1",
            ' "Col 3".
            RibbonLabel1.Text = "Row " & C1TrueDBGrid1.Row + 1
            RibbonLabel2.Text = "Col " & C1TrueDBGrid1.Col + 1

            CE_CheckTimestamp = Date.UtcNow

            ' Skips the reload on the last row, which is the add-new row when that is enabled, and
            ' on an empty grid, where Count - 1 is -1.
            If Not C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 And C1TrueDBGrid1.Splits(0).Rows.Count - 1 <> -1 Then
                ' Reloads only when no new-row insert is pending and the Rec_Timestamp box is
                ' empty. This avoids replacing the grid while a new record is being entered.
                If CE_VerifyNewRow = False AndAlso String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) Then

                    ' The top row is saved first because the reload can change the grid's scroll
                    ' position.
                    CE_CheckFirstRow = C1TrueDBGrid1.FirstRow

                    Dim DataBaseMergedQuery As String = Nothing
                    Dim TmpTableName As String = Nothing

                    DataBaseMergedQuery = CE_LastQuery
                    Call Load_DataBASE(DataBaseMergedQuery, CE_TableName)
                    C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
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

            ' MoveLast goes to the last record, and stepping one row further lands on the add-new
            ' row when AllowAddNew is on. Select then gives the grid focus so typing starts there.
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

End Class
End Namespace
