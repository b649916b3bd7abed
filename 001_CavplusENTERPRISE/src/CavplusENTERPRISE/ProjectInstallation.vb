' Edits the cable installation rows of the current project framework in a bound grid and writes
' each change straight to the SQLite project database, never through the data adapter.
' Load_DataBASE fills a fresh DataSet and rebinds the grid. BeforeRowColChange sends one UPDATE
' for each cell left on an existing row, after comparing the row's ID_TIMESTAMP text with the
' stored value. BeforeUpdate sends one INSERT for a row added in the grid. CE_VerifyNewRow, set by
' OnAddNew and cleared after the insert, decides which path runs, while AfterUpdate and
' Aggiorna_Dati_Griglia reload and restore the scroll position kept in CE_CheckFirstRow.
Imports Microsoft.VisualBasic
Imports System.Data.SQLite

Namespace CavplusENTERPRISE
''' <summary>
''' Cable installation table screen: TABLE_CABLE_INSTALLATION of the current framework, one row per
''' cable and route, shown in CABLE_NAME and ROUTE_SEQUENCE order. Same pattern as ProjectRoute: edits,
''' inserts and deletes go straight to SQLite through their own commands. Every handler shows an
''' exception and copies its message and stack trace to the clipboard.
''' </summary>
Public Class ProjectInstallation

    ''' <summary>
    ''' Used as the DataSet table the grid binds to and spliced into the UPDATE, INSERT, DELETE and
    ''' timestamp SQL built below, so it must match the database table name exactly.
    ''' </summary>
    Dim CE_TableName As String = "TABLE_CABLE_INSTALLATION"
    ''' <summary>
    ''' True from the grid's OnAddNew until BeforeUpdate has inserted the row. While it is set,
    ''' BeforeRowColChange sends no UPDATE and Aggiorna_Dati_Griglia does not reload.
    ''' </summary>
    Dim CE_VerifyNewRow As Boolean = False
    ''' <summary>
    ''' Top visible row of the grid, saved before a reload and set back afterwards, so rebinding in
    ''' Load_DataBASE does not scroll the view back to the first row.
    ''' </summary>
    Dim CE_CheckFirstRow As Integer = 0
    Dim CE_CheckTimestamp As Date = Nothing

    ''' <summary>
    ''' Replaced on every Load_DataBASE call. The adapter is only used to fill; writes go through
    ''' separate SQLiteCommands.
    ''' </summary>
    Dim CESqlite_Dataset As DataSet
    Dim CESqlite_DataAdapter As SQLiteDataAdapter


    Private Sub ProjectInstallation_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The size is read before Dock is set to None and then written back, so undocking
            ' keeps the form's current size; the form is then placed at point (0, 0).
            Dim DimW As Integer = Me.Size.Width
            Dim DimH As Integer = Me.Size.Height
            Me.Dock = DockStyle.None
            Me.Size = New Size(DimW, DimH)
            Me.Location = New Point(0, 0)

            C1TrueDBGrid1.DataSource = (BindingSource1)
            ' Column layout is read from the user's XML grid folder; FormClosed writes the same
            ' file back.
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_ProjectInstallation.xml")

            Load_DataBASE()

            ' These text boxes follow the current row through BindingSource1. The UPDATE, DELETE
            ' and concurrency check take the row's ID and timestamp from them. They are bound
            ' after Load_DataBASE has set the DataMember, so the ID and ID_TIMESTAMP fields exist
            ' when the bindings are made.
            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")

            Aggiorna_Dati_Griglia()
            Settings_USER()
            ' Marks this screen as open; FormClosed sets it back to False.
            My.Settings.ActiveArea_Installation = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Each handler ends by resetting the cursor to the default, whether it succeeded or
            ' failed.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub ProjectInstallation_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' An open cell edit is discarded by resetting its text and leaving edit mode, so
            ' closing does not send a pending cell value to BeforeRowColChange.
            If C1TrueDBGrid1.EditActive = True Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If

            C1TrueDBGrid1.MoveFirst()

            ' Filter texts are cleared so the saved layout does not reopen with an old filter.
            For K As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                C1TrueDBGrid1.Columns(K).FilterText = ""
            Next

            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_ProjectInstallation.xml")
            My.Settings.ActiveArea_Installation = False
            Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Try
            ' The pending edit is discarded first, so nothing is written on exit.
            If C1TrueDBGrid1.EditActive = True Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()
            ' DoEvents processes the window messages queued by the edit reset and the row move
            ' before Close raises FormClosed.
            Application.DoEvents()
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub Settings_USER()
        Try
            ' Viewers get a read-only grid and no delete command.
            If My.Settings.User_VIEWER = True Then
                ' Only the viewer branch changes the buttons; for other users AddNewButton and
                ' DeleteButton keep whatever state they already have.
                C1TrueDBGrid1.AllowAddNew = False
                C1TrueDBGrid1.AllowDelete = False
                C1TrueDBGrid1.AllowUpdate = False
                AddNewButton.Enabled = False
                DeleteButton.Enabled = False
            Else
                C1TrueDBGrid1.AllowAddNew = True
                C1TrueDBGrid1.AllowDelete = True
                C1TrueDBGrid1.AllowUpdate = True
            End If
            ' PROJECT_FRAMEWORK is never edited by hand. BeforeUpdate fills it from the current
            ' framework setting when a row is inserted.
            C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_FRAMEWORK").Locked = True

            ' The menu check mirrors the saved Move To Next Route setting that BeforeRowColChange
            ' reads after each write.
            If My.Settings.UI_ProjectInstallation_MoveToNextRoute = True Then
                UI_MoveToNextRouteMenuItem.Checked = True
            Else
                UI_MoveToNextRouteMenuItem.Checked = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub UI_MoveToNextRouteMenuItem_Click(sender As Object, e As EventArgs) Handles UI_MoveToNextRouteMenuItem.Click
        Try
            ' Menu check state and the saved setting are switched together. Save keeps the
            ' choice for the next session.
            If UI_MoveToNextRouteMenuItem.Checked = False Then
                UI_MoveToNextRouteMenuItem.Checked = True
                My.MySettings.Default.UI_ProjectInstallation_MoveToNextRoute = True
            Else
                UI_MoveToNextRouteMenuItem.Checked = False
                My.MySettings.Default.UI_ProjectInstallation_MoveToNextRoute = False
            End If
            My.MySettings.Default.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click
        Try
            ' Copies the current cell text, which Aggiorna_Dati_Griglia put on RibbonButton1, to
            ' the clipboard.
            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Every reload goes through here: the installations of the current framework, each cable's
    ''' routes in ROUTE_SEQUENCE order.
    ''' </summary>
    Sub Load_DataBASE()
        Try
            Dim CESqlite_Connection As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CESqlite_Connection.Open()

            ' The framework is compared with LIKE, so % or _ in the setting act as wildcards.
            ' Sorting by cable and then sequence keeps each cable's routes together in route
            ' order.
            Dim Sub_QRYString As String = "SELECT * FROM TABLE_CABLE_INSTALLATION WHERE PROJECT_FRAMEWORK LIKE @Framework ORDER BY CABLE_NAME, ROUTE_SEQUENCE;"
            ' A new DataSet and adapter replace the old ones, so the grid shows freshly read rows
            ' and any unsent values held in the previous DataSet are dropped.
            CESqlite_Dataset = New DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(Sub_QRYString, CESqlite_Connection)
            CESqlite_DataAdapter.SelectCommand.Parameters.AddWithValue("@Framework", My.Settings.CavplusE_PrjDB_Framework)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_TableName)

            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_TableName

            C1TrueDBGrid1.DataSource = (BindingSource1)
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_TableName, True) 'Mandatory for autoincrement, senza questa riga il nuovo record non viene inserito

            ' The grid keeps working on the disconnected DataSet once the fill is done.
            CESqlite_Connection.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_OnAddNew(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.OnAddNew
        ' Raised when typing starts in the add-new row. From here until the insert, leaving a cell
        ' sends no UPDATE.
        CE_VerifyNewRow = True
    End Sub
    Private Sub C1TrueDBGrid1_BeforeRowColChange(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeRowColChange
        Try
            ' Nothing is written when no cell was in edit mode, or while the filter bar is active.
            If C1TrueDBGrid1.EditActive = False Then Exit Sub
            If C1TrueDBGrid1.FilterActive = True Then Exit Sub

            ' Any edit outside the revision column stamps the row with the current installation
            ' revision, and that revision is stored by the UPDATE (or INSERT) below.
            If C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField <> "INSTALLATION_REVISION" Then
                C1TrueDBGrid1.Columns("INSTALLATION_REVISION").Value = My.Settings.REV_Installation
            End If

            ' A new record is inserted by BeforeUpdate when the row is left.
            If CE_VerifyNewRow = True Then Exit Sub

            ' Concurrency management verify if the last timestamp is equal to the database one.
            If Rec_Timestamp.Text.ToString <> CheckTimeStamp(Rec_ID.Text).ToString Then
                MsgBox("Concurrency Management error ..." & vbCrLf & "Reload data !", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
                e.Cancel = True
                Exit Sub
            End If

            ' This saved scroll position is the one AfterUpdate restores after its reload.
            CE_CheckFirstRow = C1TrueDBGrid1.FirstRow

            Dim linkOpen As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            linkOpen.Open()
            Dim cmd As SQLiteCommand = linkOpen.CreateCommand()

            ' One UTC instant gives the text stored in the database, in a fixed year-month-day
            ' hour:minute:second.millisecond form, and the label text in the default DateTime
            ' format.
            Dim Timestamp_oDate As DateTime = DateTime.UtcNow
            Dim Timestamp_String As String = Timestamp_oDate.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim TimeDate_Label As String = Timestamp_oDate.ToString
            ' Only the column being left is written, together with a fresh ID_TIMESTAMP and the
            ' revision.
            Dim CommandString As String = "UPDATE " & CE_TableName & " SET " & C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString &
                                          " = @Value, ID_TIMESTAMP = @Timestamp, INSTALLATION_REVISION = @Revision WHERE ID = @ID;"
            cmd.CommandText = CommandString
            ' The cell's text is sent, so the value reaches SQLite as a string whatever the
            ' column's type.
            cmd.Parameters.AddWithValue("@Value", C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Text)
            cmd.Parameters.AddWithValue("@Timestamp", Timestamp_String)
            cmd.Parameters.AddWithValue("@Revision", C1TrueDBGrid1.Columns("INSTALLATION_REVISION").Value.ToString)
            cmd.Parameters.AddWithValue("@ID", Rec_ID.Text)

            cmd.ExecuteNonQuery()

            ' Keeps the bound timestamp in step with this write until the next reload replaces it
            ' with the stored value.
            Rec_Timestamp.Text = TimeDate_Label

            If Information.IsNothing(linkOpen) = False Then linkOpen.Close()

            ' With Config > Move To Next Route on, a saved route sends the current cell to the
            ' route of the next row once the grid has finished this move. The reload first shows
            ' the stored route and ends the row's pending change, so the move writes nothing more.
            If My.Settings.UI_ProjectInstallation_MoveToNextRoute = True AndAlso C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField = "ROUTE_NAME" Then
                ' NextRow is computed now, while Row is still the edited row. For example, leaving
                ' ROUTE_NAME on row index 3 later puts the cell on ROUTE_NAME of row index 4.
                Dim NextRow As Integer = C1TrueDBGrid1.Row + 1
                ' BeginInvoke runs the lambda after this event has returned, so Load_DataBASE does
                ' not rebind the grid from inside its own BeforeRowColChange.
                Me.BeginInvoke(New MethodInvoker(Sub()
                                                     CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
                                                     Load_DataBASE()
                                                     C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
                                                     C1TrueDBGrid1.Row = NextRow
                                                     C1TrueDBGrid1.Col = C1TrueDBGrid1.Columns.IndexOf("ROUTE_NAME")
                                                     Aggiorna_Dati_Griglia()
                                                 End Sub))
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            ' Only the exact message SQLite gives for a foreign key violation gets the extra
            ' explanation; any other error shows just its own message.
            If ex.Message = "constraint failed" & vbCrLf & "FOREIGN KEY constraint failed" Then
                MsgBox("This data can not be changed directly because it is related to other tables. Delete the relationship and proceed with the modification of the data.", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            End If
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            ' Cancelling keeps the cursor on the cell that failed, so the user can correct or undo
            ' the value.
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub C1TrueDBGrid1_BeforeUpdate(sender As Object, e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles C1TrueDBGrid1.BeforeUpdate
        Try
            If CE_VerifyNewRow = False Then
                If C1TrueDBGrid1.AllowAddNew = True Then
                    ' When adding is allowed, the last row index is treated as the add-new row and
                    ' left as it is.
                    If C1TrueDBGrid1.Row = (C1TrueDBGrid1.Splits(0).Rows.Count - 1) Then
                        Exit Sub
                    Else
                        ' Existing rows are already written column by column in
                        ' BeforeRowColChange, so the grid's own pending change is dropped here.
                        C1TrueDBGrid1.DataChanged = False
                    End If
                Else
                    ' With adding off, as in viewer mode, the pending change of every row is
                    ' dropped.
                    C1TrueDBGrid1.DataChanged = False
                End If
            Else
                ' ROUTE_SEQUENCE is required (NOT NULL, no default): an empty one takes the next
                ' free number of the cable.
                If String.IsNullOrEmpty(C1TrueDBGrid1.Columns("ROUTE_SEQUENCE").Text.ToString) Then
                    ' The maximum plus one is used, not the first gap. For example, a cable with
                    ' sequences 1, 2 and 5 gets 6.
                    C1TrueDBGrid1.Columns("ROUTE_SEQUENCE").Value = Next_RouteSequence(C1TrueDBGrid1.Columns("CABLE_NAME").Text.ToString)
                End If

                Dim linkOpen As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                linkOpen.Open()
                Dim cmd As SQLiteCommand = linkOpen.CreateCommand()

                Dim DataField As String = Nothing
                Dim DataValue As String = Nothing
                ' Parameters are named by column index, so each one is unique. For example, a
                ' non-empty third column goes in as @Value2.
                For I As Integer = 0 To C1TrueDBGrid1.Columns.Count - 1
                    ' Empty cells are left out, so the database applies its defaults to them.
                    If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns(I).Text.ToString) Then
                        DataField += C1TrueDBGrid1.Columns(I).DataField.ToString & ", "
                        DataValue += "@Value" & I.ToString & ", "
                        cmd.Parameters.AddWithValue("@Value" & I.ToString, C1TrueDBGrid1.Columns(I).Text.ToString)
                    End If
                Next
                ' PROJECT_FRAMEWORK is added from the setting. Its grid cell is locked and
                ' normally empty, so the loop above skips it.
                DataField += "PROJECT_FRAMEWORK, "
                DataValue += "@Framework, "
                cmd.Parameters.AddWithValue("@Framework", My.Settings.CavplusE_PrjDB_Framework)

                ' Removes the trailing ", " from both lists. For example, "CABLE_NAME,
                ' ROUTE_SEQUENCE, PROJECT_FRAMEWORK, " loses its last two characters. The
                ' framework entry means neither list is empty here.
                DataField = DataField.Remove(DataField.Length - 2, 2)
                DataValue = DataValue.Remove(DataValue.Length - 2, 2)

                ' Column names come from DataField and are spliced into the SQL; every value is a
                ' parameter.
                cmd.CommandText = "INSERT INTO " & CE_TableName & " (" & DataField & ") VALUES (" & DataValue & ");"
                cmd.ExecuteNonQuery()

                If Information.IsNothing(linkOpen) = False Then linkOpen.Close()

                ' The framework is also set in the grid row, so it shows before the next reload.
                C1TrueDBGrid1.Columns("PROJECT_FRAMEWORK").Value = My.Settings.CavplusE_PrjDB_Framework
                ' Later edits of this row go through the UPDATE path.
                CE_VerifyNewRow = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            e.Cancel = True
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub C1TrueDBGrid1_AfterUpdate(sender As Object, e As EventArgs) Handles C1TrueDBGrid1.AfterUpdate
        Try
            ' The last row index is treated as the add-new row and gets no reload.
            If C1TrueDBGrid1.Row = (C1TrueDBGrid1.Splits(0).Rows.Count - 1) Then
                Exit Sub
            End If

            ' Reloads so the grid shows the stored values and timestamps, then restores the
            ' scroll position.
            Load_DataBASE()
            ' CE_CheckFirstRow holds the top row that BeforeRowColChange saved before its UPDATE.
            C1TrueDBGrid1.FirstRow = CE_CheckFirstRow

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub C1TrueDBGrid1_BeforeColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.BeforeColEditEventArgs) Handles C1TrueDBGrid1.BeforeColEdit
        Try
            CE_CheckTimestamp = System.DateTime.UtcNow

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub C1TrueDBGrid1_AfterColEdit(sender As Object, e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles C1TrueDBGrid1.AfterColEdit
        Try
            ' For check box columns (INSTALLATION_3D_IMPORT), edit mode is switched back on after
            ' the edit so that BeforeRowColChange writes the value.
            If (C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).ValueItems.Presentation = CType(4, C1.Win.C1TrueDBGrid.PresentationEnum)) Then
                C1TrueDBGrid1.EditActive = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Returns the stored ID_TIMESTAMP of the row with this ID, or Nothing when no row matches or
    ''' an error occurs.
    ''' </summary>
    Function CheckTimeStamp(ByVal ID As String)
        Try
            Dim CESqlite_Connection As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CESqlite_Connection.Open()

            Dim Sub_Dataset As New DataSet
            ' Only this row's ID_TIMESTAMP is read, into a separate DataSet, so the grid's data is
            ' left untouched.
            Dim Sub_DataAdapter As New SQLiteDataAdapter("SELECT ID_TIMESTAMP FROM " & CE_TableName & " WHERE ID = @ID;", CESqlite_Connection)
            Sub_DataAdapter.SelectCommand.Parameters.AddWithValue("@ID", ID)
            Dim Sub_TableName As String = "Tmp_" & CE_TableName
            Sub_DataAdapter.Fill(Sub_Dataset, Sub_TableName)
            CESqlite_Connection.Close()

            ' Row count minus one is -1 only when no row matched. For example, one row gives 0 and
            ' its stamp is returned, while zero rows gives -1 and the function returns Nothing.
            If Sub_Dataset.Tables(Sub_TableName).Rows.Count - 1 <> -1 Then
                ' With no As clause the function returns Object, so the raw stored value goes back
                ' to the caller, which compares its ToString.
                Return Sub_Dataset.Tables(Sub_TableName).Rows(0).Item("ID_TIMESTAMP")
            Else
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function
    ''' <summary>
    ''' The next free ROUTE_SEQUENCE of a cable: 1 for a cable with no route yet.
    ''' </summary>
    Function Next_RouteSequence(ByVal CableName As String) As Integer
        ' There is no Try here, so an error reaches BeforeUpdate, whose handler shows it and
        ' cancels the update.
        Dim linkOpen As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
        linkOpen.Open()
        Dim cmd As SQLiteCommand = linkOpen.CreateCommand()
        ' IFNULL turns the NULL maximum of a cable with no rows into 0, so its first route gets 1.
        ' Only CABLE_NAME is matched, so rows of every framework count.
        cmd.CommandText = "SELECT IFNULL(MAX(ROUTE_SEQUENCE), 0) + 1 FROM " & CE_TableName & " WHERE CABLE_NAME = @Cable;"
        cmd.Parameters.AddWithValue("@Cable", CableName)
        Dim NextSequence As Integer = CInt(cmd.ExecuteScalar())
        linkOpen.Close()
        Return NextSequence
    End Function

    Sub Aggiorna_Dati_Griglia()
        Try
            ' The status bar shows the current cell text and 1-based positions. For example, Row
            ' index 0 and Col index 2 show "Row 1" and "Col 3".
            RibbonButton1.Text = C1TrueDBGrid1(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString
            RibbonLabel1.Text = "Row " & (C1TrueDBGrid1.Row + 1)
            RibbonLabel2.Text = "Col " & (C1TrueDBGrid1.Col + 1)

            CE_CheckTimestamp = System.DateTime.UtcNow

            ' A row whose timestamp label is empty, other than the add-new row or a row being
            ' inserted, triggers a reload. The scroll position is kept.
            If C1TrueDBGrid1.Row <> (C1TrueDBGrid1.Splits(0).Rows.Count - 1) AndAlso CE_VerifyNewRow = False AndAlso String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) Then
                CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
                Load_DataBASE()
                C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub AddNewButton_Click(sender As Object, e As EventArgs) Handles AddNewButton.Click
        Try
            ' MoveLast and then one more row puts the cursor on the add-new row below the data,
            ' ready for typing.
            C1TrueDBGrid1.MoveLast()
            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
            C1TrueDBGrid1.Select()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try
            ' Button2 (No) is the default, so pressing Enter does not delete.
            Dim SqlNC_Dialog As Integer = MessageBox.Show("Do you want to delete the current record ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            If SqlNC_Dialog = DialogResult.Yes Then

                Dim linkOpen As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                linkOpen.Open()
                Dim cmd As SQLiteCommand = linkOpen.CreateCommand()
                cmd.CommandText = "DELETE FROM " & CE_TableName & " WHERE ID = @ID;"
                ' The key comes from the bound Rec_ID box, which holds the current row's ID.
                cmd.Parameters.AddWithValue("@ID", Rec_ID.Text)

                cmd.ExecuteNonQuery()

                If Information.IsNothing(linkOpen) = False Then linkOpen.Close()

                ' After the database delete, the row is also removed from the grid, without a
                ' reload.
                C1TrueDBGrid1.Delete(C1TrueDBGrid1.Row)

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1TrueDBGrid1_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try
            ' While a cell is being edited, the status bar is not refreshed.
            If C1TrueDBGrid1.EditActive = True Then Exit Sub

            ' Only navigation keys refresh the status bar. On KeyUp the cell has already moved, so
            ' the new Row and Col are shown.
            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageUp Or
                  e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or
                  e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                Aggiorna_Dati_Griglia()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub C1TrueDBGrid1_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        Try
            ' A click can change the current cell, so the status bar and the empty-timestamp
            ' reload check run again.
            Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
