' Edits the project rows of a SQLite table in a C1TrueDBGrid and writes each change straight to
' the database, instead of pushing the bound DataSet back. Load_DataBASE binds a fresh DataSet to
' the grid and stores its query in CE_LastQuery, so later reloads rebuild the same view.
' BeforeRowColChange first compares the row's shown timestamp with the stored one through
' CheckTimeStamp, then writes the one edited cell with an UPDATE. BeforeUpdate inserts a row that
' OnAddNew has flagged through CE_VerifyNewRow, and AfterUpdate reloads afterwards. LoadAREAS
' fills the combo lists of columns 1, 2, 3, 5 and 6 from a separate areas database, and
' Aggiorna_Dati_Griglia picks the list for the current cell.
Imports System.Data.SQLite
Imports C1.Win.C1List
Imports C1.Win.C1TrueDBGrid
Imports C1.C1Excel
Imports C1.Win.C1Command

Namespace CavplusENTERPRISE
Partial Public Class ProjectManagement
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Returns the stored ROUTE_NAME of the first matching row, or Nothing when there is no match
    ''' or the query fails. A Nothing argument is searched as an empty string. The name must match
    ''' exactly, as the update of the route does.
    ''' </summary>
    Public Function VerifyRoute(RouteName As String)
        Try
            Dim connString = My.Settings.CavplusE_PrjDB_StrConn
            Dim sqliteConn As New SQLiteConnection()
            sqliteConn.ConnectionString = connString
            sqliteConn.Open()
            Dim tmpQuery As String
            tmpQuery = "SELECT * FROM TABLE_ROUTE WHERE ROUTE_NAME = @ROUTE_NAME;"
            Dim CE_dataset As New DataSet
            Dim CE_DataAdapter = New SQLiteDataAdapter(tmpQuery, sqliteConn)
            CE_DataAdapter.SelectCommand.Parameters.AddWithValue("@ROUTE_NAME", If(RouteName, String.Empty))
            Dim CE_CommandBuilder = New SQLiteCommandBuilder(CE_DataAdapter)
            CE_DataAdapter.Fill(CE_dataset, "Tmp_ROUTE")
            ' Rows.Count - 1 <> -1 holds exactly when at least one row came back: zero rows gives
            ' -1, so Nothing is returned.
            If CE_dataset.Tables("Tmp_ROUTE").Rows.Count - 1 <> -1 Then
                Return CE_dataset.Tables("Tmp_ROUTE").Rows(0).Item("ROUTE_NAME")
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Each method here that catches shows the message, then replaces the clipboard
            ' contents with the message and stack trace, and returns its neutral result.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Return Nothing
        Finally
            ' Finally runs on both the success path and the failure path, so the wait cursor is
            ' cleared either way.
            Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Replaces the grid's whole data source with the result of CE_Sub_QRYString, stored in the
    ''' DataSet under CE_Sub_TableName.
    ''' </summary>
    Public Sub Load_DataBASE(CE_Sub_QRYString As String, CE_Sub_TableName As String)
        Try
            ' The query is kept in CE_LastQuery so that AfterUpdate and Aggiorna_Dati_Griglia can
            ' reload the same filtered view, and it is shown in QueryComboBox.
            CE_LastQuery = CE_Sub_QRYString
            QueryComboBox.Text = CE_LastQuery.ToString
            Dim connString = My.Settings.CavplusE_PrjDB_StrConn
            Dim sqliteConn As New SQLiteConnection()
            sqliteConn.ConnectionString = connString
            sqliteConn.Open()
            Dim tmpQuery As String
            tmpQuery = CE_Sub_QRYString
            ' A new DataSet, adapter and command builder replace the form-level ones on every
            ' call, so rows still held by the previous DataSet are dropped.
            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(tmpQuery, sqliteConn)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)
            ' DataMember and the SetDataBinding member must equal the table name used in Fill, or
            ' the grid binds to no table.
            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName
            C1TrueDBGrid1.DataSource = BindingSource1
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)
            ' The DataSet holds the rows disconnected, so the connection can close once Fill has
            ' finished.
            sqliteConn.Close()
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Sub
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Marks the grid as adding a row: BeforeRowColChange then skips its per-cell UPDATE, and
    ''' BeforeUpdate inserts the whole row; only a successful insert clears the flag.
    ''' </summary>
    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        CE_VerifyNewRow = True
    End Sub

    ''' <summary>
    ''' Runs when the user leaves a cell; for an existing row it writes the edited cell to the
    ''' database, and setting e.Cancel keeps the user on the cell.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        Try
            ' With no edit active nothing changed, so nothing is written.
            If C1TrueDBGrid1.EditActive = False Then Exit Sub
            ' A new row has no database record yet; BeforeUpdate writes it whole.
            If CE_VerifyNewRow = True Then
                Exit Sub
            Else
            End If
            If C1TrueDBGrid1.Col = 19 Then
                Try
                    ' Assigning the Double to an Integer rounds it, so "999.4" becomes 999 and is
                    ' accepted, while "999.6" becomes 1000 and is rejected. Text that does not
                    ' parse throws, and the inner catch cancels the move.
                    Dim CheckInput As Integer = Double.Parse(C1TrueDBGrid1.Columns(19).Text)
                    If CheckInput < 0 Or CheckInput > 999 Then
                        MsgBox("Currente value not correct ! " & vbNewLine & "(Value ammitted 0 - 999)", MsgBoxStyle.Critical, "MiraZo info ...")
                        e.Cancel = True
                        Exit Sub
                    End If
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
                    e.Cancel = True
                    Exit Sub
                End Try
            End If
            ' Optimistic concurrency check: the text in Rec_Timestamp must equal the ID_TIMESTAMP
            ' stored for Rec_ID, with quotes doubled in the ID. If no row matches, CheckTimeStamp
            ' returns Nothing, the ToString call throws, and the outer catch cancels the move.
            If Rec_Timestamp.Text.ToString = CheckTimeStamp("SELECT * FROM " & CE_TableName & " WHERE ID = '" & Rec_ID.Text.Replace("'", "''") & "'").ToString Then
            Else
                MsgBox("Concurrency Management error ..." & vbNewLine & "Reload data !", MsgBoxStyle.Critical, "MiraZo error ...")
                e.Cancel = True
                Exit Sub
            End If
            ' The scroll position is saved so that AfterUpdate can restore it after the reload.
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
            Dim connString = My.Settings.CavplusE_PrjDB_StrConn
            Dim conn As New SQLiteConnection(connString)
            Dim cmd As SQLiteCommand
            conn.Open()
            cmd = conn.CreateCommand
            ' A single UTC instant feeds two strings: a fixed millisecond format that is written
            ' to ID_TIMESTAMP, and the default culture format that is shown in Rec_Timestamp.
            Dim TMPSTAMP = DateTime.UtcNow
            Dim TMPSTAMP_ID As String = TMPSTAMP.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim TMPSTAMP_TIMER As String = TMPSTAMP.ToString
            Dim SSQL As String
            ' Editing any of columns 1 to 4 also rewrites the system plant, macro area and area
            ' from the grid's current texts, so the three are always saved as a group. The column
            ' name comes from DataField, while values go in as parameters.
            If C1TrueDBGrid1.Col = 1 Or C1TrueDBGrid1.Col = 2 Or C1TrueDBGrid1.Col = 3 Or C1TrueDBGrid1.Col = 4 Then
                SSQL = "UPDATE " & CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @VALUE, ID_TIMESTAMP = @ID_TIMESTAMP, PROJECT_WP_SYSTEM_PLANT = @SYSTEM_PLANT, PROJECT_WP_MACRO_AREA = @MACRO_AREA, PROJECT_AREA = @AREA WHERE ID = @ID;"
                cmd.Parameters.AddWithValue("@SYSTEM_PLANT", C1TrueDBGrid1.Columns(1).Text)
                cmd.Parameters.AddWithValue("@MACRO_AREA", C1TrueDBGrid1.Columns(2).Text)
                cmd.Parameters.AddWithValue("@AREA", C1TrueDBGrid1.Columns(3).Text)
            Else
                ' Every other column updates only its own field and the timestamp.
                SSQL = "UPDATE " & CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString & " = @VALUE, ID_TIMESTAMP = @ID_TIMESTAMP WHERE ID = @ID;"
            End If
            cmd.Parameters.AddWithValue("@VALUE", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            cmd.Parameters.AddWithValue("@ID_TIMESTAMP", TMPSTAMP_ID)
            ' The row is found by the ID shown in Rec_ID, not by reading a grid cell.
            cmd.Parameters.AddWithValue("@ID", Rec_ID.Text)
            cmd.CommandText = SSQL
            cmd.ExecuteNonQuery()
            ' The new timestamp is shown so that the check on the next edit compares against this
            ' write.
            Rec_Timestamp.Text = TMPSTAMP_TIMER
            If Not IsNothing(conn) Then
                conn.Close()
            End If
            ' Changing the framework invalidates the remembered revisions, so they are cleared and
            ' the parent window's labels are refreshed. This requires MdiParent to be a CavplusE.
            ' If it is not, the exception cancels the move, but only after the UPDATE above has
            ' already run.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString = "PROJECT_FRAMEWORK" Then
                My.Settings.CavplusE_PrjDB_Framework = "**"
                My.Settings.REV_Cable = Nothing
                My.Settings.REV_Connection = Nothing
                My.Settings.REV_Route = Nothing
                My.Settings.REV_Installation = Nothing
                My.Settings.REV_Reel = Nothing
                CType(MdiParent, CavplusE).FrameworkLabel.Text = "Framework: " & My.Settings.CavplusE_PrjDB_Framework
                CType(MdiParent, CavplusE).RevisionLabel.Text = "Rev: " & My.Settings.REV_Cable & " - " & My.Settings.REV_Connection & " - " & My.Settings.REV_Route & " - " & My.Settings.REV_Installation & " - " & My.Settings.REV_Reel
            End If
            ' For every saved cell, not just the framework column, the current row's project
            ' fields are copied into the settings as the current framework.
            My.Settings.PRJ_CurrentFrameworkContract = C1TrueDBGrid1.Columns("PROJECT_CONTRACT").Text.ToString
            My.Settings.PRJ_CurrentFrameworkSystemPlant = C1TrueDBGrid1.Columns("PROJECT_WP_SYSTEM_PLANT").Text.ToString
            My.Settings.PRJ_CurrentFrameworkMacroArea = C1TrueDBGrid1.Columns("PROJECT_WP_MACRO_AREA").Text.ToString
            My.Settings.PRJ_CurrentFrameworkArea = C1TrueDBGrid1.Columns("PROJECT_AREA").Text.ToString
            My.Settings.PRJ_CurrentFrameworkPlantType = C1TrueDBGrid1.Columns("PROJECT_PLANT_TYPE").Text.ToString
            My.Settings.PRJ_CurrentFrameworkDocumentType = C1TrueDBGrid1.Columns("PROJECT_DOCUMENT_TYPE").Text.ToString
            My.Settings.PRJ_CurrentFrameworkDescription = C1TrueDBGrid1.Columns("PROJECT_DESCRIPTION").Text.ToString
            ' TryParse stores 0 in the setting when the text is not a whole number; for example ""
            ' or "12.5" both give 0.
            Integer.TryParse(C1TrueDBGrid1.Columns("PROJECT_SIZE_VOLTAGE").Text.ToString, My.Settings.PRJ_CurrentFrameworkVoltage)
            Integer.TryParse(C1TrueDBGrid1.Columns("PROJECT_SIZE_TEMPERATURE_AMBIENT").Text.ToString, My.Settings.PRJ_CurrentFrameworkTemperatureAmbient)
            Integer.TryParse(C1TrueDBGrid1.Columns("PROJECT_SIZE_TEMPERATURE_GROUND").Text.ToString, My.Settings.PRJ_CurrentFrameworkTemperatureGround)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            ' Cancelling keeps the focus on the cell that failed to save.
            e.Cancel = True
            Exit Sub
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the grid commits a row: existing rows are discarded here because their cells were
    ''' already saved one by one, and a flagged new row is inserted.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        Try
            ' Clearing DataChanged stops the grid from committing its own row update. Only the row
            ' at index Splits(0).Rows.Count - 1 is left alone, and only while AllowAddNew is on.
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
                ' Insert path for a row that OnAddNew flagged.
                Dim connString = My.Settings.CavplusE_PrjDB_StrConn
                Dim conn As New SQLiteConnection(connString)
                Dim cmd As SQLiteCommand
                conn.Open()
                cmd = conn.CreateCommand
                Dim CivNberList As String = Nothing
                Dim CivValueList As String = Nothing
                ' Only non-empty cells go into the INSERT, so empty columns take the table's
                ' defaults. Parameter names follow the column index: if only columns 0 and 4 are
                ' filled, the values part reads (@P0, @P4).
                For ii As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                    If String.IsNullOrEmpty(C1TrueDBGrid1.Columns(ii).Text.ToString) Then
                    Else
                        CivNberList = CivNberList & C1TrueDBGrid1.Columns(ii).DataField.ToString & ", "
                        CivValueList = CivValueList & "@P" & ii & ", "
                        cmd.Parameters.AddWithValue("@P" & ii, C1TrueDBGrid1.Columns(ii).Text.ToString)
                    End If
                Next
                ' Cuts the trailing ", " from both lists. If every cell was empty the lists are
                ' still Nothing, Count throws, and the catch cancels the update.
                CivNberList = CivNberList.Remove(CivNberList.Count - 2, 2)
                CivValueList = CivValueList.Remove(CivValueList.Count - 2, 2)
                Dim SSQL As String
                SSQL = "INSERT INTO " & CE_TableName & " (" & CivNberList & ") VALUES (" & CivValueList & ");"
                cmd.CommandText = SSQL
                cmd.ExecuteNonQuery()
                If Not IsNothing(conn) Then
                    conn.Close()
                End If
                ' The flag is cleared only after a successful insert; on failure it stays set, so
                ' the next commit tries the insert again.
                CE_VerifyNewRow = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            e.Cancel = True
            Exit Sub
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' After a committed row other than the add-new row, the last query is reloaded so the grid
    ''' shows the stored values, and the saved scroll position is restored.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Try
            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                Exit Sub
            End If
            Dim TMPCE_LastQuery As String = Nothing
            TMPCE_LastQuery = CE_LastQuery
            Load_DataBASE(TMPCE_LastQuery, CE_TableName)
            ' CE_CheckFirstRow was saved by BeforeRowColChange before the write.
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Sub
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Records the UTC time at which a cell edit starts in CE_CheckTimestamp.
    ''' </summary>
    Private Sub C1TrueDBGrid1_BeforeColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        Try
            CE_CheckTimestamp = DateTime.UtcNow
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Sub
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' For checkbox columns, EditActive is set back to true so that BeforeRowColChange, which
    ''' returns early when no edit is active, still saves the toggled value.
    ''' </summary>
    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        Try
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox Then
                C1TrueDBGrid1.EditActive = True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Sub
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Runs the given query and returns the ID_TIMESTAMP of the first row. It returns Nothing when
    ''' no row matches or the query fails. The results go into a table named "Tmp_" plus
    ''' CE_TableName.
    ''' </summary>
    Public Function CheckTimeStamp(CE_Sub_QRYString As String)
        Try
            Dim connString = My.Settings.CavplusE_PrjDB_StrConn
            Dim sqliteConn As New SQLiteConnection()
            sqliteConn.ConnectionString = connString
            sqliteConn.Open()
            Dim tmpQuery As String = CE_Sub_QRYString
            Dim CE_dataset As New DataSet
            Dim CE_DataAdapter = New SQLiteDataAdapter(tmpQuery, sqliteConn)
            Dim CE_CommandBuilder = New SQLiteCommandBuilder(CE_DataAdapter)
            CE_DataAdapter.Fill(CE_dataset, "Tmp_" & CE_TableName)
            ' Same test as in VerifyRoute: a count of zero gives -1, so Nothing is returned.
            If CE_dataset.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1 Then
                Return CE_dataset.Tables("Tmp_" & CE_TableName).Rows(0)("ID_TIMESTAMP")
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Return Nothing
        Finally
            Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Refreshes the ribbon status for the current cell, loads the combo list the current column
    ''' needs, and reloads the grid when the current row has no timestamp shown.
    ''' </summary>
    Public Sub Aggiorna_Dati_Griglia()
        Try
            RibbonButton1.Text = ((C1TrueDBGrid1(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col)).ToString)
            ' Row and column are shown 1-based: grid row 0 is displayed as "Row 1".
            RibbonLabel1.Text = "Row " & C1TrueDBGrid1.Row + 1
            RibbonLabel2.Text = "Col " & C1TrueDBGrid1.Col + 1
            If C1TrueDBGrid1.Col = 1 Then
                Dim CE_Sub_QRYString As String = "SELECT DISTINCT SYSTEM_PLANT FROM AREAS ORDER BY SYSTEM_PLANT ASC; "
                LoadAREAS(CE_Sub_QRYString, "SYSTEM_PLANT", "AREAS")
            End If
            If C1TrueDBGrid1.Col = 2 Then
                If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns(1).Text.ToString) Then
                    ' Macro areas are narrowed to the row's system plant; when no plant is set,
                    ' the column keeps its earlier list. Because LIKE is used, a % or _ in the
                    ' plant text acts as a wildcard.
                    Dim CE_Sub_QRYString As String = "Select DISTINCT MACRO_AREA FROM AREAS WHERE SYSTEM_PLANT Like '" & C1TrueDBGrid1.Columns(1).Text.ToString.Replace("'", "''") & "'  ORDER BY MACRO_AREA ASC; "
                    LoadAREAS(CE_Sub_QRYString, "MACRO_AREA", "AREAS")
                End If
            End If
            If C1TrueDBGrid1.Col = 3 Then
                If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns(1).Text.ToString) Then
                    If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns(1).Text.ToString) Then
                        ' Areas are narrowed by the row's system plant and macro area; only the
                        ' plant is checked for being empty.
                        Dim CE_Sub_QRYString As String = "SELECT * FROM AREAS WHERE SYSTEM_PLANT LIKE '" & C1TrueDBGrid1.Columns(1).Text.ToString.Replace("'", "''") & "' AND MACRO_AREA Like '" & C1TrueDBGrid1.Columns(2).Text.ToString.Replace("'", "''") & "' ORDER BY SYSTEM_PLANT ASC; "
                        LoadAREAS(CE_Sub_QRYString, "AREA", "AREAS")
                    End If
                End If
            End If
            If C1TrueDBGrid1.Col = 5 Then
                Dim CE_Sub_QRYString As String = "SELECT DISTINCT PLANT_TYPE FROM PLANT_TYPE ORDER BY PLANT_TYPE ASC; "
                LoadAREAS(CE_Sub_QRYString, "PLANT_TYPE", "PLANT_TYPE")
            End If
            If C1TrueDBGrid1.Col = 6 Then
                Dim CE_Sub_QRYString As String = "SELECT DISTINCT DOC_TYPE FROM DOC_TYPE ORDER BY DOC_TYPE ASC; "
                LoadAREAS(CE_Sub_QRYString, "DOC_TYPE", "DOC_TYPE")
            End If
            CE_CheckTimestamp = DateTime.UtcNow
            ' The add-new row is skipped because it has no stored record to reload.
            If C1TrueDBGrid1.Row = C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                'AddNew
            Else
                If CE_VerifyNewRow = False Then
                    ' A row without a shown timestamp triggers a reload of the last query, keeping
                    ' the scroll position. This brings the stored timestamp into the grid before
                    ' BeforeRowColChange compares against it.
                    If String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) Then
                        CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
                        Dim TMPCE_LastQuery As String = Nothing
                        TMPCE_LastQuery = CE_LastQuery
                        Load_DataBASE(TMPCE_LastQuery, CE_TableName)
                        C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Sub
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reads the lookup lists from CE.Areas.db in the application folder, not from the project
    ''' connection string. It replaces the combo items of the column that matches
    ''' CE_Sub_CurrentField, and any other field name fills nothing.
    ''' </summary>
    Private Sub LoadAREAS(CE_Sub_QRYString As String, CE_Sub_CurrentField As String, CE_Sub_CurrentTable As String)
        Try
            Dim sqliteConn As New SQLiteConnection()
            sqliteConn.ConnectionString = "Data Source=" & My.Application.Info.DirectoryPath & "\CE.Areas.db; New=False; foreign keys=true;Version=3;"
            sqliteConn.Open()
            Dim tmpQuery As String = CE_Sub_QRYString
            Dim CE_dataset As New DataSet
            Dim CE_DataAdapter = New SQLiteDataAdapter(tmpQuery, sqliteConn)
            Dim CE_CommandBuilder = New SQLiteCommandBuilder(CE_DataAdapter)
            CE_DataAdapter.Fill(CE_dataset, CE_Sub_CurrentTable)
            If CE_Sub_CurrentField = "SYSTEM_PLANT" Then
                ' Makes the column a combo box that shows up to ten items at a time, and clears
                ' its old items so that each call replaces the list.
                C1TrueDBGrid1.Columns(1).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.ComboBox
                C1TrueDBGrid1.Columns(1).ValueItems.MaxComboItems = 10
                C1TrueDBGrid1.Columns(1).ValueItems.Values.Clear()
                If CE_dataset.Tables(CE_Sub_CurrentTable).Rows.Count - 1 <> -1 Then
                    For CE_Iterator As Integer = 0 To CE_dataset.Tables(CE_Sub_CurrentTable).Rows.Count - 1
                        ' Each item pairs a row's text with that row's zero-based position as a
                        ' string, so the third row gets "2".
                        Dim CE_ValueItem As New C1.Win.C1TrueDBGrid.ValueItem(CE_dataset.Tables(CE_Sub_CurrentTable).Rows(CE_Iterator).Item("SYSTEM_PLANT").ToString, CE_Iterator.ToString)
                        C1TrueDBGrid1.Columns(1).ValueItems.Values.Add(CE_ValueItem)
                    Next
                End If
            End If
            If CE_Sub_CurrentField = "MACRO_AREA" Then
                C1TrueDBGrid1.Columns(2).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.ComboBox
                C1TrueDBGrid1.Columns(2).ValueItems.MaxComboItems = 10
                C1TrueDBGrid1.Columns(2).ValueItems.Values.Clear()
                If CE_dataset.Tables(CE_Sub_CurrentTable).Rows.Count - 1 <> -1 Then
                    For CE_Iterator As Integer = 0 To CE_dataset.Tables(CE_Sub_CurrentTable).Rows.Count - 1
                        Dim CE_ValueItem As New C1.Win.C1TrueDBGrid.ValueItem(CE_dataset.Tables(CE_Sub_CurrentTable).Rows(CE_Iterator).Item("MACRO_AREA").ToString, CE_Iterator.ToString)
                        C1TrueDBGrid1.Columns(2).ValueItems.Values.Add(CE_ValueItem)
                    Next
                End If
            End If
            If CE_Sub_CurrentField = "AREA" Then
                C1TrueDBGrid1.Columns(3).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.ComboBox
                C1TrueDBGrid1.Columns(3).ValueItems.MaxComboItems = 10
                C1TrueDBGrid1.Columns(3).ValueItems.Values.Clear()
                If CE_dataset.Tables(CE_Sub_CurrentTable).Rows.Count - 1 <> -1 Then
                    For CE_Iterator As Integer = 0 To CE_dataset.Tables(CE_Sub_CurrentTable).Rows.Count - 1
                        Dim CE_ValueItem As New C1.Win.C1TrueDBGrid.ValueItem(CE_dataset.Tables(CE_Sub_CurrentTable).Rows(CE_Iterator).Item("AREA").ToString, CE_Iterator.ToString)
                        C1TrueDBGrid1.Columns(3).ValueItems.Values.Add(CE_ValueItem)
                    Next
                End If
            End If
            If CE_Sub_CurrentField = "PLANT_TYPE" Then
                C1TrueDBGrid1.Columns(5).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.ComboBox
                C1TrueDBGrid1.Columns(5).ValueItems.MaxComboItems = 10
                C1TrueDBGrid1.Columns(5).ValueItems.Values.Clear()
                If CE_dataset.Tables(CE_Sub_CurrentTable).Rows.Count - 1 <> -1 Then
                    For CE_Iterator As Integer = 0 To CE_dataset.Tables(CE_Sub_CurrentTable).Rows.Count - 1
                        Dim CE_ValueItem As New C1.Win.C1TrueDBGrid.ValueItem(CE_dataset.Tables(CE_Sub_CurrentTable).Rows(CE_Iterator).Item("PLANT_TYPE").ToString, CE_Iterator.ToString)
                        C1TrueDBGrid1.Columns(5).ValueItems.Values.Add(CE_ValueItem)
                    Next
                End If
            End If
            If CE_Sub_CurrentField = "DOC_TYPE" Then
                C1TrueDBGrid1.Columns(6).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.ComboBox
                C1TrueDBGrid1.Columns(6).ValueItems.MaxComboItems = 10
                C1TrueDBGrid1.Columns(6).ValueItems.Values.Clear()
                If CE_dataset.Tables(CE_Sub_CurrentTable).Rows.Count - 1 <> -1 Then
                    For CE_Iterator As Integer = 0 To CE_dataset.Tables(CE_Sub_CurrentTable).Rows.Count - 1
                        Dim CE_ValueItem As New C1.Win.C1TrueDBGrid.ValueItem(CE_dataset.Tables(CE_Sub_CurrentTable).Rows(CE_Iterator).Item("DOC_TYPE").ToString, CE_Iterator.ToString)
                        C1TrueDBGrid1.Columns(6).ValueItems.Values.Add(CE_ValueItem)
                    Next
                End If
            End If
            ' On the success path the connection is closed and disposed once all lists are filled.
            sqliteConn.Close()
            sqliteConn.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Sub
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
End Class
End Namespace
