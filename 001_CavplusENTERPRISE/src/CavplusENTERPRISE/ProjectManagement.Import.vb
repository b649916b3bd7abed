Imports System.Data.SQLite

Namespace CavplusENTERPRISE
Partial Public Class ProjectManagement
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Runs the whole binder import on the UI thread, in this order: a user check against the
    ''' central database, a confirmation, a timestamped copy of the central file, the slave file
    ''' choice, and the list of slave frameworks to merge. For each framework it then clears that
    ''' framework's cables, interconnections and installations in the copy, writes the slave's
    ''' routes, cables, interconnections and installations into it, and finally flips the lock flags
    ''' in both files. Any exception ends the whole run in the Catch.
    ''' </summary>
    Private Sub ImportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportToolStripMenuItem.Click
        ' This connection first reads the central database and is later reassigned to each slave
        ' read. It is declared outside the Try so the Finally can still dispose whichever
        ' connection it holds when the method leaves.
        Dim my_MASTER_conn As SQLiteConnection = Nothing
        ' This connection is reassigned for every single write, to the binder copy and, at the end
        ' of each pass, to the slave. Only the last instance it refers to is left for the Finally
        ' to dispose.
        Dim MASTER_conn As SQLiteConnection = Nothing
        Try
            ' This holds the path of the binder copy made below, not the central file named in
            ' settings. Every write in the framework loop targets the connection string built from
            ' it.
            Dim Prj_path_master As String = Nothing
            Dim ProjectMaster_STR_conn As String = Nothing
            ' This holds the full path returned by the file dialog, including its folders. Both
            ' the "LocalDB_" check and the lock-date match are text searches over that whole
            ' string.
            Dim Prj_path_slave As String = Nothing
            Dim ProjectSlave_STR_conn As String = Nothing

            '' **************************************************************************************************************************
            '' verify that no user is connected to the db
            my_MASTER_conn = New SQLiteConnection

            ' The live central database is opened only to count NETWORK_LOCKED rows.
            my_MASTER_conn.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            ' A bad or missing connection string in settings throws here. Nothing has been copied
            ' yet when that happens, and the Catch reports the message.
            my_MASTER_conn.Open()
            Dim Master_strSQL As String = "SELECT * FROM NETWORK_LOCKED;"
            Dim Master_ds As New DataSet
            Dim Master_da As New SQLiteDataAdapter(Master_strSQL, my_MASTER_conn)
            Dim Master_builder As New SQLiteCommandBuilder(Master_da)
            ' "Tmp_EPLANCABLE" is only the DataTable name inside this DataSet. The row-count check
            ' below reads the table back by that same name, so the two must stay equal.
            Master_da.Fill(Master_ds, "Tmp_EPLANCABLE")
            ' Rows.Count - 1 > 0 is true only for two or more rows, so a single NETWORK_LOCKED row
            ' lets the merge go on.
            If Master_ds.Tables("Tmp_EPLANCABLE").Rows.Count - 1 > 0 Then
                ' With NETWORK_LOCKED rows counted as 0, 1 or 2, the test evaluates -1 > 0, 0 > 0
                ' and 1 > 0. Only the last case shows this message and stops the method.
                MsgBox("ATTENTION, this function can be used only if there are no users connected !", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            ' The central connection is closed before the confirmation and before the file copy.
            ' The same variable is reused later for slave reads.
            my_MASTER_conn.Close()
            my_MASTER_conn.Dispose()

            ' This lets the form repaint before the question. Button2 makes No the default, so
            ' pressing Enter cancels.
            Application.DoEvents()
            '' *************************************************************************************************************************
            '' ask for confirmation
            If MessageBox.Show("Are you sure you want to start this function ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                ' Choosing No returns before any file exists on disk. The Finally still runs, and
                ' nothing is left behind apart from the restored cursor.
                Exit Sub
            End If
            '' *************************************************************************************************************************

            Me.Cursor = Cursors.WaitCursor
            ' This lets the wait cursor show before the long blocking work starts.
            Application.DoEvents()

            ' UtcNow is used, so the time in the binder name, the notes and ID_TIMESTAMP is UTC,
            ' not the local clock. For example, a run at local 15:05:09 in a zone one hour ahead
            ' of UTC is stamped 14.05.09.
            Dim Now_Utc As DateTime = DateTime.UtcNow
            ' Dots replace colons because ':' is not allowed in Windows file names. For example,
            ' 14:05:09 appears as 14.05.09. This form goes into the binder file name and every
            ' note.
            Dim To_Day As String = Now_Utc.ToString("yyyy-MM-dd HH.mm.ss")
            ' This form keeps colons and milliseconds and goes only into ID_TIMESTAMP. Both
            ' strings come from one UtcNow, so the file name, notes and timestamps agree.
            Dim TimeStamp As String = Now_Utc.ToString("yyyy-MM-dd HH:mm:ss.fff")

            '' *************************************************************************************************************************
            '' create Binder file
            Prj_path_master = My.Settings.CavplusE_PrjDB_Path & "/" & "BinderPRJ_" & To_Day & " - " & My.Settings.CavplusE_PrjDB_Name
            ' The name carries the time only to the second, so a second run within the same second
            ' finds this file. File.Copy would throw on an existing target anyway; this check
            ' reports it instead.
            If System.IO.File.Exists(Prj_path_master) Then
                ' The check finds a binder only when the same folder, the same central name and
                ' the same second all coincide. In that case nothing is copied and the Finally
                ' resets the wait cursor.
                MsgBox("Binder Project already exist ! ", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            ' From here on every central-side write goes to this copy. The central file named in
            ' settings is only read, by the user check above and by this copy.
            System.IO.File.Copy(My.Settings.CavplusE_PrjDB_Path + "\" + My.Settings.CavplusE_PrjDB_Name, Prj_path_master)

            ' New=False requires the file to exist. foreign keys=true enables foreign key
            ' enforcement on each connection opened with this string.
            ProjectMaster_STR_conn = "Data Source=" & Prj_path_master & "; New=False; foreign keys=true; Version=3;"

            '' *************************************************************************************************************************
            '' ask the slave project to export
            Dim FileBrowse As New OpenFileDialog

            ' The filter lists only *.cavdb files, but the chosen file is still checked below for
            ' "LocalDB_". RestoreDirectory puts the process current directory back after the
            ' dialog closes.
            With FileBrowse
                .Title = "Select Slave Project ..."
                .Filter = "CavplusE file (*.cavdb)|*.cavdb"
                .RestoreDirectory = True
            End With

            ' Only OK continues the import. Cancel or closing the dialog falls through to the
            ' "Data NOT imported" message in the Else branch.
            If FileBrowse.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' FileName is the full path, so a folder whose name contains "LocalDB_" also
                ' passes the check below, even when the file name itself does not.
                Prj_path_slave = FileBrowse.FileName
                ' Only a path containing "LocalDB_" is accepted. Any other file ends the method
                ' after the binder copy has already been made.
                If Not Prj_path_slave.Contains("LocalDB_") Then
                    MsgBox("Selected project is not importable ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                    Exit Sub
                End If

                ' This uses the same options as the binder string. New=False makes Open fail on a
                ' path that no longer exists instead of creating an empty database there.
                ProjectSlave_STR_conn = "Data Source=" & Prj_path_slave & "; New=False; foreign keys=true; Version=3;"

                '' *************************************************************************************************************************
                '' declare Array and extract the FRAMEWORK list
                Dim FrwList As New ArrayList
                ' The variable is reused, but this connection opens the slave file, not the
                ' central one.
                my_MASTER_conn = New SQLiteConnection
                my_MASTER_conn.ConnectionString = ProjectSlave_STR_conn
                ' This is the first open of the slave. A file that is not a SQLite database, or
                ' one that lacks PROJECT_DOCUMENT, throws here or at the Fill below, and the Catch
                ' then ends the import.
                my_MASTER_conn.Open()

                ' Only frameworks still unlocked in the slave are candidates; the update at the
                ' end of each pass locks them.
                Master_strSQL = "SELECT * FROM PROJECT_DOCUMENT WHERE PROJECT_LOCAL_LOCKED = FALSE;"
                Master_ds = New DataSet
                Master_da = New SQLiteDataAdapter(Master_strSQL, my_MASTER_conn)
                Master_builder = New SQLiteCommandBuilder(Master_da)
                ' The adapter opens nothing itself because the connection is already open. The
                ' rows land in a fresh DataSet under the name "Tmp_FRAMEWORK".
                Master_da.Fill(Master_ds, "Tmp_FRAMEWORK")
                FrwList.Clear()
                ' The count minus one equals -1 only for zero rows. In that case FrwList stays
                ' empty, the framework loop below does not run, and the success message still
                ' follows.
                If Master_ds.Tables("Tmp_FRAMEWORK").Rows.Count - 1 <> -1 Then
                    For r As Integer = 0 To Master_ds.Tables("Tmp_FRAMEWORK").Rows.Count - 1
                        ' A framework is taken only when its PROJECT_LOCAL_LOCKED_DATE text
                        ' appears somewhere in the selected path, which ties the slave file to the
                        ' lock that produced it. A null or empty date becomes "", and
                        ' String.Contains("") is always true, so such a row is always taken.
                        If Prj_path_slave.Contains(Master_ds.Tables("Tmp_FRAMEWORK").Rows(r).Item("PROJECT_LOCAL_LOCKED_DATE").ToString) Then
                            ' The raw field Object is stored, not a string. It later serves
                            ' directly as the @PROJECT_FRAMEWORK parameter value and goes through
                            ' ToString for notes. If two matching rows carry the same framework,
                            ' it is listed twice, and the second pass deletes and re-inserts the
                            ' same slave rows.
                            FrwList.Add(Master_ds.Tables("Tmp_FRAMEWORK").Rows(r).Item("PROJECT_FRAMEWORK"))
                        End If
                    Next
                End If
                ' The slave is closed between the framework scan and the merge. Each table step
                ' inside the loop opens its own read connection to the slave.
                my_MASTER_conn.Close()
                my_MASTER_conn.Dispose()

                '' *************************************************************************************************************************
                '' process each FRAMEWORK on the MASTER project DB
                For f As Integer = 0 To FrwList.Count - 1

                    ' The wait cursor is set and DoEvents is called at the start of every
                    ' framework pass. This lets the form process pending messages between
                    ' frameworks during the long run of per-row writes.
                    Me.Cursor = Cursors.WaitCursor
                    Application.DoEvents()
                    ''' *************************************************************************************************************************
                    ''' delete CABLE, INTERCONNECTION, INSTALLATION
                    MASTER_conn = New SQLiteConnection(ProjectMaster_STR_conn)
                    ' Each delete and each later insert runs on its own connection without an
                    ' explicit transaction, so each statement commits by itself. If the pass fails
                    ' midway, the earlier statements stay applied to this binder, while the
                    ' central file is never written.
                    MASTER_conn.Open()
                    Dim Mastercmd As SQLiteCommand = MASTER_conn.CreateCommand
                    Dim strSQL As String = Nothing
                    ' Installations and interconnections are deleted before cables because both
                    ' subqueries find their rows by joining TABLE_CABLE on this framework. Once
                    ' the cables are gone those joins return nothing, and the child rows would
                    ' stay in the binder.
                    strSQL = "DELETE FROM TABLE_CABLE_INSTALLATION WHERE TABLE_CABLE_INSTALLATION.CABLE_NAME IN (SELECT TABLE_CABLE.CABLE_NAME FROM TABLE_CABLE INNER JOIN TABLE_CABLE_INSTALLATION ON TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME WHERE TABLE_CABLE.PROJECT_FRAMEWORK = @PROJECT_FRAMEWORK);"
                    ' A fresh command is created for each statement from its new connection.
                    ' Because of that, this parameter collection starts empty and nothing from a
                    ' previous statement is bound again.
                    Mastercmd.Parameters.AddWithValue("@PROJECT_FRAMEWORK", FrwList.Item(f))
                    Mastercmd.CommandText = strSQL
                    ' A framework with no cables in the binder deletes zero rows here, which is
                    ' not an error. The pass continues either way.
                    Mastercmd.ExecuteNonQuery()
                    If Not IsNothing(MASTER_conn) Then
                        MASTER_conn.Close()
                        MASTER_conn.Dispose()
                    End If

                    MASTER_conn = New SQLiteConnection(ProjectMaster_STR_conn)
                    MASTER_conn.Open()
                    ' A new command on the new connection replaces the previous one, so
                    ' @PROJECT_FRAMEWORK is added again rather than duplicated.
                    Mastercmd = MASTER_conn.CreateCommand
                    strSQL = Nothing
                    strSQL = "DELETE FROM TABLE_INTERCONNECTION WHERE TABLE_INTERCONNECTION.CABLE_NAME IN (SELECT TABLE_CABLE.CABLE_NAME FROM TABLE_CABLE INNER JOIN TABLE_INTERCONNECTION ON TABLE_CABLE.CABLE_NAME = TABLE_INTERCONNECTION.CABLE_NAME WHERE TABLE_CABLE.PROJECT_FRAMEWORK = @PROJECT_FRAMEWORK);"
                    Mastercmd.Parameters.AddWithValue("@PROJECT_FRAMEWORK", FrwList.Item(f))
                    Mastercmd.CommandText = strSQL
                    Mastercmd.ExecuteNonQuery()
                    If Not IsNothing(MASTER_conn) Then
                        MASTER_conn.Close()
                        MASTER_conn.Dispose()
                    End If

                    MASTER_conn = New SQLiteConnection(ProjectMaster_STR_conn)
                    MASTER_conn.Open()
                    Mastercmd = MASTER_conn.CreateCommand
                    strSQL = Nothing
                    ' Cables are matched on their own PROJECT_FRAMEWORK. The two deletes above
                    ' reached their rows only through this same column by way of the join.
                    strSQL = "DELETE FROM TABLE_CABLE WHERE TABLE_CABLE.PROJECT_FRAMEWORK = @PROJECT_FRAMEWORK;"
                    Mastercmd.Parameters.AddWithValue("@PROJECT_FRAMEWORK", FrwList.Item(f))
                    Mastercmd.CommandText = strSQL
                    Mastercmd.ExecuteNonQuery()
                    If Not IsNothing(MASTER_conn) Then
                        MASTER_conn.Close()
                        MASTER_conn.Dispose()
                    End If
                    ''' *************************************************************************************************************************
                    ''' refresh TABLE_ROUTE
                    my_MASTER_conn = New SQLiteConnection
                    ' The slave connection stays open for reading while each binder write opens
                    ' and closes its own connection. They refer to two separate files.
                    my_MASTER_conn.ConnectionString = ProjectSlave_STR_conn
                    my_MASTER_conn.Open()

                    ' Routes are matched on their own PROJECT_FRAMEWORK column, with no join to
                    ' cables. As a result, a route used by this framework's installations but
                    ' filed under another framework in the slave is not copied.
                    Master_strSQL = "SELECT * FROM TABLE_ROUTE WHERE PROJECT_FRAMEWORK = @PROJECT_FRAMEWORK;"
                    Master_ds = New DataSet
                    Master_da = New SQLiteDataAdapter(Master_strSQL, my_MASTER_conn)
                    Master_builder = New SQLiteCommandBuilder(Master_da)
                    ' The parameter goes on the SelectCommand that the adapter built from the
                    ' query text. It must be added before Fill runs the query.
                    Master_da.SelectCommand.Parameters.AddWithValue("@PROJECT_FRAMEWORK", FrwList.Item(f))
                    Master_da.Fill(Master_ds, "Tmp_ROUTE")
                    If Master_ds.Tables("Tmp_ROUTE").Rows.Count - 1 <> -1 Then
                        For i As Integer = 0 To Master_ds.Tables("Tmp_ROUTE").Rows.Count - 1
                            ' ROUTE_NAME is converted implicitly from Object. A DBNull name throws
                            ' InvalidCastException, which ends the import through the Catch.
                            Dim ROUTE_NAME As String = Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_NAME")

                            ' Every route row gets its own binder connection and command. Its
                            ' empty parameter collection is filled only by the conditional
                            ' AddWithValue calls below, so each row binds exactly the names its
                            ' own SQL text contains.
                            MASTER_conn = New SQLiteConnection(ProjectMaster_STR_conn)
                            MASTER_conn.Open()
                            Mastercmd = MASTER_conn.CreateCommand
                            strSQL = Nothing

                            ' A Nothing result from VerifyRoute takes the insert path, and any
                            ' other result updates the existing rows by name. Routes are never
                            ' deleted first, unlike cables, so binder routes that are absent from
                            ' the slave remain.
                            If VerifyRoute(ROUTE_NAME) = Nothing Then
                                ' A worked example: a slave route with name R1, an empty
                                ' ROUTE_CODE and ROUTE_LENGTH 12.5 builds "VALUES
                                ' (@PROJECT_FRAMEWORK, @ROUTE_REVISION, @ROUTE_NAME, null,
                                ' @ROUTE_LENGTH, ...". In that row the @ROUTE_CODE parameter is
                                ' never added.
                                strSQL = "INSERT INTO TABLE_ROUTE " &
                                         "(PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_LENGTH, ROUTE_NOISE_LEVEL, ROUTE_NOTE, ROUTE_3D_IMPORT, " &
                                         "ROUTE_3D_REFNO, ROUTE_3D_PU) " &
                                         "VALUES ("
                                ' Empty values, including DBNull whose ToString is "", are written
                                ' as SQL null rather than ''. A parameter is added only when its
                                ' placeholder is emitted, so text and parameters always match.
                                ' Placeholders must stay in column-list order, but the add order
                                ' of named parameters does not matter.
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("PROJECT_FRAMEWORK").ToString) Then
                                    strSQL = strSQL & "null, "
                                Else
                                    strSQL = strSQL & "@PROJECT_FRAMEWORK, "
                                    ' The slave row was selected by this framework, so the value
                                    ' written here equals FrwList(f) in text form.
                                    Mastercmd.Parameters.AddWithValue("@PROJECT_FRAMEWORK", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("PROJECT_FRAMEWORK").ToString)
                                End If
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_REVISION").ToString) Then
                                    strSQL = strSQL & "null, "
                                Else
                                    strSQL = strSQL & "@ROUTE_REVISION, "
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_REVISION", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_REVISION").ToString)
                                End If
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_NAME").ToString) Then
                                    strSQL = strSQL & "null, "
                                Else
                                    strSQL = strSQL & "@ROUTE_NAME, "
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_NAME", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_NAME").ToString)
                                End If
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_CODE").ToString) Then
                                    strSQL = strSQL & "null, "
                                Else
                                    strSQL = strSQL & "@ROUTE_CODE, "
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_CODE", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_CODE").ToString)
                                End If
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_LENGTH").ToString) Then
                                    strSQL = strSQL & "null, "
                                Else
                                    strSQL = strSQL & "@ROUTE_LENGTH, "
                                    ' Numeric columns pass the raw field value so its type is
                                    ' kept, while text columns go through ToString. The same holds
                                    ' for the length, check, sequence and 3D import fields below.
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_LENGTH", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_LENGTH"))
                                End If
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_NOISE_LEVEL").ToString) Then
                                    strSQL = strSQL & "null, "
                                Else
                                    strSQL = strSQL & "@ROUTE_NOISE_LEVEL, "
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_NOISE_LEVEL", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_NOISE_LEVEL").ToString)
                                End If
                                ' The slave's ROUTE_NOTE is never copied; the note always records
                                ' the import, the framework and the run time. Cables and
                                ' interconnections follow the same rule.
                                strSQL = strSQL & "@ROUTE_NOTE, "
                                ' For framework F1, the note reads "Route IMPORTED from external
                                ' db Ref. Framework: F1 [" followed by To_Day and "]". The same
                                ' To_Day appears in every note of the run.
                                Mastercmd.Parameters.AddWithValue("@ROUTE_NOTE", "Route IMPORTED from external db Ref. Framework: " & FrwList.Item(f).ToString & " [" & To_Day & "]")
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_3D_IMPORT").ToString) Then
                                    strSQL = strSQL & "null, "
                                Else
                                    strSQL = strSQL & "@ROUTE_3D_IMPORT, "
                                    ' The raw field keeps its stored type, as with the length
                                    ' columns. A value that is not DBNull but prints as an empty
                                    ' string is still written as null by the check above.
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_3D_IMPORT", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_3D_IMPORT"))
                                End If
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_3D_REFNO").ToString) Then
                                    strSQL = strSQL & "null, "
                                Else
                                    strSQL = strSQL & "@ROUTE_3D_REFNO, "
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_3D_REFNO", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_3D_REFNO").ToString)
                                End If
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_3D_PU").ToString) Then
                                    ' The last value has no trailing comma before the closing
                                    ' parenthesis, here and in the other inserts; a column added
                                    ' at the end must move the comma.
                                    strSQL = strSQL & "null "
                                Else
                                    strSQL = strSQL & "@ROUTE_3D_PU "
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_3D_PU", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_3D_PU").ToString)
                                End If
                                ' The statement has no terminating semicolon, which SQLite accepts
                                ' for a single statement.
                                strSQL = strSQL & ")"
                            Else
                                ' Every listed column is overwritten, so a value that is empty in
                                ' the slave turns the binder value into null.
                                strSQL = "UPDATE TABLE_ROUTE SET "
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("PROJECT_FRAMEWORK").ToString) Then
                                    strSQL = strSQL & "PROJECT_FRAMEWORK = null, "
                                Else
                                    strSQL = strSQL & "PROJECT_FRAMEWORK = @PROJECT_FRAMEWORK, "
                                    ' The slave rows were all selected by this framework, so this
                                    ' assignment moves a binder route with the same name from
                                    ' another framework, if it had one, into this framework.
                                    Mastercmd.Parameters.AddWithValue("@PROJECT_FRAMEWORK", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("PROJECT_FRAMEWORK").ToString)
                                End If
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_REVISION").ToString) Then
                                    strSQL = strSQL & "ROUTE_REVISION = null, "
                                Else
                                    strSQL = strSQL & "ROUTE_REVISION = @ROUTE_REVISION, "
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_REVISION", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_REVISION").ToString)
                                End If
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_CODE").ToString) Then
                                    strSQL = strSQL & "ROUTE_CODE = null, "
                                Else
                                    strSQL = strSQL & "ROUTE_CODE = @ROUTE_CODE, "
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_CODE", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_CODE").ToString)
                                End If
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_LENGTH").ToString) Then
                                    strSQL = strSQL & "ROUTE_LENGTH = null, "
                                Else
                                    strSQL = strSQL & "ROUTE_LENGTH = @ROUTE_LENGTH, "
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_LENGTH", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_LENGTH"))
                                End If
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_NOISE_LEVEL").ToString) Then
                                    strSQL = strSQL & "ROUTE_NOISE_LEVEL = null, "
                                Else
                                    strSQL = strSQL & "ROUTE_NOISE_LEVEL = @ROUTE_NOISE_LEVEL, "
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_NOISE_LEVEL", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_NOISE_LEVEL").ToString)
                                End If
                                strSQL = strSQL & "ROUTE_NOTE = @ROUTE_NOTE, "
                                ' On update, the note says "UPDATE" instead of "IMPORTED". This
                                ' lets an inserted route be told apart from a route that already
                                ' existed in the central copy.
                                Mastercmd.Parameters.AddWithValue("@ROUTE_NOTE", "Route UPDATE from external db Ref. Framework: " & FrwList.Item(f).ToString & " [" & To_Day & "]")
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_3D_IMPORT").ToString) Then
                                    strSQL = strSQL & "ROUTE_3D_IMPORT = null, "
                                Else
                                    strSQL = strSQL & "ROUTE_3D_IMPORT = @ROUTE_3D_IMPORT, "
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_3D_IMPORT", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_3D_IMPORT"))
                                End If
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_3D_REFNO").ToString) Then
                                    strSQL = strSQL & "ROUTE_3D_REFNO = null, "
                                Else
                                    strSQL = strSQL & "ROUTE_3D_REFNO = @ROUTE_3D_REFNO, "
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_3D_REFNO", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_3D_REFNO").ToString)
                                End If
                                If String.IsNullOrEmpty(Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_3D_PU").ToString) Then
                                    strSQL = strSQL & "ROUTE_3D_PU = null "
                                Else
                                    strSQL = strSQL & "ROUTE_3D_PU = @ROUTE_3D_PU "
                                    Mastercmd.Parameters.AddWithValue("@ROUTE_3D_PU", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_3D_PU").ToString)
                                End If
                                ' The name is compared exactly, so only the route with this
                                ' name receives these values. ROUTE_NAME itself is never rewritten
                                ' by this update.
                                strSQL = strSQL & "WHERE ROUTE_NAME = @ROUTE_NAME;"
                                ' @ROUTE_NAME is added last, while its placeholder sits in the
                                ' WHERE clause. Named parameters bind by name, so this add order
                                ' is harmless.
                                Mastercmd.Parameters.AddWithValue("@ROUTE_NAME", Master_ds.Tables("Tmp_ROUTE").Rows(i).Item("ROUTE_NAME").ToString)
                            End If

                            ' The text is set only after all parameters are added. Binding happens
                            ' at execution, so the order of CommandText and Parameters does not
                            ' matter.
                            Mastercmd.CommandText = strSQL
                            ' An update whose name matches no binder row changes nothing and
                            ' raises no error. That case is possible only if the result of
                            ' VerifyRoute disagrees with the WHERE clause.
                            Mastercmd.ExecuteNonQuery()
                            If Not IsNothing(MASTER_conn) Then
                                MASTER_conn.Close()
                                MASTER_conn.Dispose()
                            End If
                        Next
                    End If
                    ' The slave read connection for routes is closed here, and a new one is opened
                    ' for cables right after.
                    my_MASTER_conn.Close()
                    my_MASTER_conn.Dispose()

                    ''''' ****************************************************************************************************************************
                    ''''' refresh TABLE_CABLE
                    my_MASTER_conn = New SQLiteConnection
                    my_MASTER_conn.ConnectionString = ProjectSlave_STR_conn
                    my_MASTER_conn.Open()

                    ' Cables are only inserted, never updated. Every binder cable of this
                    ' framework was deleted at the start of the pass, so each slave cable arrives
                    ' as a new row.
                    Master_strSQL = "SELECT * FROM TABLE_CABLE WHERE PROJECT_FRAMEWORK = @PROJECT_FRAMEWORK;"
                    Master_ds = New DataSet
                    Master_da = New SQLiteDataAdapter(Master_strSQL, my_MASTER_conn)
                    Master_builder = New SQLiteCommandBuilder(Master_da)
                    Master_da.SelectCommand.Parameters.AddWithValue("@PROJECT_FRAMEWORK", FrwList.Item(f))
                    Master_da.Fill(Master_ds, "Tmp_CABLE")

                    If Master_ds.Tables("Tmp_CABLE").Rows.Count - 1 <> -1 Then
                        ' Routes are written before installations, and cables before
                        ' interconnections and installations. With foreign keys=true, any
                        ' reference those rows declare to a route or cable can then be satisfied
                        ' at insert time.
                        For i As Integer = 0 To Master_ds.Tables("Tmp_CABLE").Rows.Count - 1
                            ' This uses the same pattern as routes: one binder connection and one
                            ' command per cable row, so the parameter set matches the placeholders
                            ' emitted for that row.
                            MASTER_conn = New SQLiteConnection(ProjectMaster_STR_conn)
                            MASTER_conn.Open()
                            Mastercmd = MASTER_conn.CreateCommand
                            strSQL = Nothing

                            ' The literal spans several lines; the embedded line breaks and spaces
                            ' are only whitespace to SQLite.
                            strSQL = "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, 
                                                  CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CABLE_NOISE_LEVEL, CABLE_LENGTH_INITIAL, CABLE_LENGTH_FINAL, 
                                                  CABLE_LENGTH_PRELIMINARY, CABLE_LENGTH_3D, CABLE_CHECK, CABLE_NOTE, CABLE_3D_IMPORT, CABLE_3D_REFNO, REEL_REVISION, REEL_NAME) VALUES ( "
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("PROJECT_FRAMEWORK").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@PROJECT_FRAMEWORK, "
                                Mastercmd.Parameters.AddWithValue("@PROJECT_FRAMEWORK", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("PROJECT_FRAMEWORK").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_REVISION").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_REVISION, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_REVISION", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_REVISION").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_NAME").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_NAME, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_NAME", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_NAME").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_CODE").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_CODE, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_CODE", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_CODE").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_REFERENCE_BOARD").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_REFERENCE_BOARD, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_REFERENCE_BOARD", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_REFERENCE_BOARD").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_FROM_BOARD").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_FROM_BOARD, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_FROM_BOARD", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_FROM_BOARD").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_FROM_TERMINAL").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_FROM_TERMINAL, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_FROM_TERMINAL", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_FROM_TERMINAL").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_TO_BOARD").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_TO_BOARD, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_TO_BOARD", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_TO_BOARD").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_TO_TERMINAL").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_TO_TERMINAL, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_TO_TERMINAL", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_TO_TERMINAL").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_NOISE_LEVEL").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_NOISE_LEVEL, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_NOISE_LEVEL", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_NOISE_LEVEL").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_LENGTH_INITIAL").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_LENGTH_INITIAL, "
                                ' The length columns INITIAL, FINAL, PRELIMINARY and 3D pass the
                                ' raw field. CABLE_CHECK and CABLE_3D_IMPORT below do the same.
                                Mastercmd.Parameters.AddWithValue("@CABLE_LENGTH_INITIAL", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_LENGTH_INITIAL"))
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_LENGTH_FINAL").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_LENGTH_FINAL, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_LENGTH_FINAL", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_LENGTH_FINAL"))
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_LENGTH_PRELIMINARY").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_LENGTH_PRELIMINARY, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_LENGTH_PRELIMINARY", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_LENGTH_PRELIMINARY"))
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_LENGTH_3D").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_LENGTH_3D, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_LENGTH_3D", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_LENGTH_3D"))
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_CHECK").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_CHECK, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_CHECK", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_CHECK"))
                            End If
                            strSQL = strSQL & "@CABLE_NOTE, "
                            ' The slave's CABLE_NOTE is replaced. For framework F1, the note reads
                            ' "Cable IMPORTED from external db Ref. Framework: F1 [" followed by
                            ' To_Day and "]".
                            Mastercmd.Parameters.AddWithValue("@CABLE_NOTE", "Cable IMPORTED from external db Ref. Framework: " & FrwList.Item(f).ToString & " [" & To_Day & "]")
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_3D_IMPORT").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_3D_IMPORT, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_3D_IMPORT", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_3D_IMPORT"))
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_3D_REFNO").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_3D_REFNO, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_3D_REFNO", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("CABLE_3D_REFNO").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("REEL_REVISION").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@REEL_REVISION, "
                                Mastercmd.Parameters.AddWithValue("@REEL_REVISION", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("REEL_REVISION").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_CABLE").Rows(i).Item("REEL_NAME").ToString) Then
                                strSQL = strSQL & "null "
                            Else
                                strSQL = strSQL & "@REEL_NAME "
                                ' REEL_NAME is the twentieth and last value, matching the
                                ' twentieth column in the list above, so it carries no trailing
                                ' comma.
                                Mastercmd.Parameters.AddWithValue("@REEL_NAME", Master_ds.Tables("Tmp_CABLE").Rows(i).Item("REEL_NAME").ToString)
                            End If
                            strSQL = strSQL & ")"

                            Mastercmd.CommandText = strSQL
                            ' If this insert throws, for example on a constraint in the binder,
                            ' the rest of this pass is skipped, including the lock updates at its
                            ' end. The slave then still lists the framework as unlocked. A later
                            ' run starts from a fresh copy of the central file, so the partial
                            ' writes in this binder are not carried over.
                            Mastercmd.ExecuteNonQuery()
                            If Not IsNothing(MASTER_conn) Then
                                MASTER_conn.Close()
                                MASTER_conn.Dispose()
                            End If
                        Next
                    End If
                    ' The cable read connection is closed before the interconnection read opens a
                    ' new one.
                    my_MASTER_conn.Close()
                    my_MASTER_conn.Dispose()
                    ''''' ****************************************************************************************************************************
                    ''''' refresh TABLE_INTERCONNECTION 
                    my_MASTER_conn = New SQLiteConnection
                    my_MASTER_conn.ConnectionString = ProjectSlave_STR_conn
                    my_MASTER_conn.Open()

                    ' Interconnections are picked through their cable's framework, the same join
                    ' the delete used, so exactly the rows removed from the binder for this
                    ' framework are replaced.
                    Master_strSQL = "SELECT TABLE_INTERCONNECTION.* FROM TABLE_CABLE INNER JOIN TABLE_INTERCONNECTION ON TABLE_CABLE.CABLE_NAME = TABLE_INTERCONNECTION.CABLE_NAME WHERE (TABLE_CABLE.PROJECT_FRAMEWORK)=@PROJECT_FRAMEWORK;"
                    Master_ds = New DataSet
                    Master_da = New SQLiteDataAdapter(Master_strSQL, my_MASTER_conn)
                    Master_builder = New SQLiteCommandBuilder(Master_da)
                    Master_da.SelectCommand.Parameters.AddWithValue("@PROJECT_FRAMEWORK", FrwList.Item(f))
                    Master_da.Fill(Master_ds, "Tmp_INTERCONNECTION")

                    If Master_ds.Tables("Tmp_INTERCONNECTION").Rows.Count - 1 <> -1 Then
                        For i As Integer = 0 To Master_ds.Tables("Tmp_INTERCONNECTION").Rows.Count - 1
                            MASTER_conn = New SQLiteConnection(ProjectMaster_STR_conn)
                            MASTER_conn.Open()
                            ' Each interconnection row gets its own binder connection and command,
                            ' as with cables.
                            Mastercmd = MASTER_conn.CreateCommand
                            strSQL = Nothing

                            ' The binder CABLE_NAME this refers to was inserted for this framework
                            ' in the cable step just above.
                            strSQL = "INSERT INTO TABLE_INTERCONNECTION (CABLE_NAME, CONNECTION_REVISION, CONNECTION_FROM, CONNECTION_TO, CONNECTION_NOTE, CONNECTION_MEMO, " &
                                         "REF_DOC, PAGE, WIRE_NUMBER) VALUES ( "
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("CABLE_NAME").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_NAME, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_NAME", Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("CABLE_NAME").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("CONNECTION_REVISION").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CONNECTION_REVISION, "
                                Mastercmd.Parameters.AddWithValue("@CONNECTION_REVISION", Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("CONNECTION_REVISION").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("CONNECTION_FROM").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CONNECTION_FROM, "
                                Mastercmd.Parameters.AddWithValue("@CONNECTION_FROM", Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("CONNECTION_FROM").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("CONNECTION_TO").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CONNECTION_TO, "
                                Mastercmd.Parameters.AddWithValue("@CONNECTION_TO", Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("CONNECTION_TO").ToString)
                            End If
                            strSQL = strSQL & "@CONNECTION_NOTE, "
                            ' CONNECTION_NOTE always receives the import note. CONNECTION_MEMO,
                            ' the next value, is copied from the slave unchanged.
                            Mastercmd.Parameters.AddWithValue("@CONNECTION_NOTE", "Interconnection IMPORTED from external db Ref. Framework: " & FrwList.Item(f).ToString & " [" & To_Day & "]")
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("CONNECTION_MEMO").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CONNECTION_MEMO, "
                                Mastercmd.Parameters.AddWithValue("@CONNECTION_MEMO", Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("CONNECTION_MEMO").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("REF_DOC").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@REF_DOC, "
                                Mastercmd.Parameters.AddWithValue("@REF_DOC", Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("REF_DOC").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("PAGE").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@PAGE, "
                                Mastercmd.Parameters.AddWithValue("@PAGE", Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("PAGE").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("WIRE_NUMBER").ToString) Then
                                strSQL = strSQL & "null "
                            Else
                                strSQL = strSQL & "@WIRE_NUMBER "
                                ' WIRE_NUMBER, like every interconnection value here, is passed as
                                ' text through ToString.
                                Mastercmd.Parameters.AddWithValue("@WIRE_NUMBER", Master_ds.Tables("Tmp_INTERCONNECTION").Rows(i).Item("WIRE_NUMBER").ToString)
                            End If
                            strSQL = strSQL & ")"

                            Mastercmd.CommandText = strSQL
                            Mastercmd.ExecuteNonQuery()
                            If Not IsNothing(MASTER_conn) Then
                                MASTER_conn.Close()
                                MASTER_conn.Dispose()
                            End If
                        Next
                    End If
                    ' The interconnection read connection is closed before the installation read.
                    my_MASTER_conn.Close()
                    my_MASTER_conn.Dispose()
                    ''''' ****************************************************************************************************************************
                    ''''' refresh TABLE_CABLE_INSTALLATION
                    my_MASTER_conn = New SQLiteConnection
                    my_MASTER_conn.ConnectionString = ProjectSlave_STR_conn
                    my_MASTER_conn.Open()

                    ' Installations are likewise picked through the cable's framework, matching
                    ' the delete, rather than through their own PROJECT_FRAMEWORK column. That
                    ' column's value is then copied as it is.
                    Master_strSQL = "SELECT TABLE_CABLE_INSTALLATION.* FROM TABLE_CABLE INNER JOIN TABLE_CABLE_INSTALLATION ON TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME WHERE (TABLE_CABLE.PROJECT_FRAMEWORK)=@PROJECT_FRAMEWORK;"
                    Master_ds = New DataSet
                    Master_da = New SQLiteDataAdapter(Master_strSQL, my_MASTER_conn)
                    Master_builder = New SQLiteCommandBuilder(Master_da)
                    Master_da.SelectCommand.Parameters.AddWithValue("@PROJECT_FRAMEWORK", FrwList.Item(f))
                    Master_da.Fill(Master_ds, "Tmp_INSTALLATION")

                    If Master_ds.Tables("Tmp_INSTALLATION").Rows.Count - 1 <> -1 Then
                        For i As Integer = 0 To Master_ds.Tables("Tmp_INSTALLATION").Rows.Count - 1
                            ' Each installation row gets its own binder connection and command, as
                            ' with the other tables.
                            MASTER_conn = New SQLiteConnection(ProjectMaster_STR_conn)
                            MASTER_conn.Open()
                            Mastercmd = MASTER_conn.CreateCommand
                            strSQL = Nothing

                            strSQL = "INSERT INTO TABLE_CABLE_INSTALLATION (CABLE_NAME, INSTALLATION_REVISION, ROUTE_NAME, ROUTE_SEQUENCE, PROJECT_FRAMEWORK, " &
                                         "INSTALLATION_3D_IMPORT, STAREF, ENDREF, STAREF_POS, ENDREF_POS, SEGMENT_LENGTH) VALUES ( "
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("CABLE_NAME").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@CABLE_NAME, "
                                Mastercmd.Parameters.AddWithValue("@CABLE_NAME", Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("CABLE_NAME").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("INSTALLATION_REVISION").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@INSTALLATION_REVISION, "
                                Mastercmd.Parameters.AddWithValue("@INSTALLATION_REVISION", Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("INSTALLATION_REVISION").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("ROUTE_NAME").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@ROUTE_NAME, "
                                Mastercmd.Parameters.AddWithValue("@ROUTE_NAME", Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("ROUTE_NAME").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("ROUTE_SEQUENCE").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@ROUTE_SEQUENCE, "
                                ' ROUTE_SEQUENCE, INSTALLATION_3D_IMPORT and SEGMENT_LENGTH pass
                                ' the raw field. STAREF_POS and ENDREF_POS go through ToString as
                                ' text.
                                Mastercmd.Parameters.AddWithValue("@ROUTE_SEQUENCE", Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("ROUTE_SEQUENCE"))
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("PROJECT_FRAMEWORK").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@PROJECT_FRAMEWORK, "
                                ' This copies the installation's own PROJECT_FRAMEWORK, which can
                                ' differ from FrwList(f) because rows were chosen through the
                                ' cable's framework.
                                Mastercmd.Parameters.AddWithValue("@PROJECT_FRAMEWORK", Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("PROJECT_FRAMEWORK").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("INSTALLATION_3D_IMPORT").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@INSTALLATION_3D_IMPORT, "
                                Mastercmd.Parameters.AddWithValue("@INSTALLATION_3D_IMPORT", Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("INSTALLATION_3D_IMPORT"))
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("STAREF").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@STAREF, "
                                Mastercmd.Parameters.AddWithValue("@STAREF", Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("STAREF").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("ENDREF").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@ENDREF, "
                                Mastercmd.Parameters.AddWithValue("@ENDREF", Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("ENDREF").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("STAREF_POS").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@STAREF_POS, "
                                Mastercmd.Parameters.AddWithValue("@STAREF_POS", Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("STAREF_POS").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("ENDREF_POS").ToString) Then
                                strSQL = strSQL & "null, "
                            Else
                                strSQL = strSQL & "@ENDREF_POS, "
                                Mastercmd.Parameters.AddWithValue("@ENDREF_POS", Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("ENDREF_POS").ToString)
                            End If
                            If String.IsNullOrEmpty(Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("SEGMENT_LENGTH").ToString) Then
                                strSQL = strSQL & "null "
                            Else
                                strSQL = strSQL & "@SEGMENT_LENGTH "
                                Mastercmd.Parameters.AddWithValue("@SEGMENT_LENGTH", Master_ds.Tables("Tmp_INSTALLATION").Rows(i).Item("SEGMENT_LENGTH"))
                            End If
                            ' INSTALLATION_NOTE is not among the columns, so installations get no
                            ' import note, unlike the other three tables.
                            strSQL = strSQL & ")"

                            Mastercmd.CommandText = strSQL
                            Mastercmd.ExecuteNonQuery()
                            If Not IsNothing(MASTER_conn) Then
                                MASTER_conn.Close()
                                MASTER_conn.Dispose()
                            End If
                        Next
                    End If
                    ' This closes the last slave read of the pass. Only the slave lock update
                    ' below still opens the slave, and that is a write.
                    my_MASTER_conn.Close()
                    my_MASTER_conn.Dispose()
                    ''''' ****************************************************************************************************************************
                    ''''' release all cables belonging to the FRAMEWORK selected
                    ''''' Master DB
                    MASTER_conn = New SQLiteConnection(ProjectMaster_STR_conn)
                    ' The binder update comes before the slave update. If the binder write throws,
                    ' the slave stays unlocked, so the same slave can be imported again.
                    MASTER_conn.Open()
                    Mastercmd = MASTER_conn.CreateCommand
                    strSQL = Nothing

                    ' The binder side is the reverse: the framework is unlocked, its lock date
                    ' emptied, and a note records the slave file name. Both databases get the same
                    ' TimeStamp, computed once for the whole run.
                    strSQL = "UPDATE PROJECT_DOCUMENT SET PROJECT_LOCAL_LOCKED = FALSE , PROJECT_LOCAL_LOCKED_DATE = '', PROJECT_LOCAL_NOTE = @PROJECT_LOCAL_NOTE, ID_TIMESTAMP = @ID_TIMESTAMP WHERE (PROJECT_DOCUMENT.PROJECT_FRAMEWORK)=@PROJECT_FRAMEWORK;"
                    ' Only the slave's file name, without folder or .cavdb extension, goes into
                    ' the note.
                    Mastercmd.Parameters.AddWithValue("@PROJECT_LOCAL_NOTE", System.IO.Path.GetFileNameWithoutExtension(Prj_path_slave) & " IMPORTED to Binder Project [" & To_Day & "]")
                    ' TimeStamp keeps colons and milliseconds, for example "... 14:05:09.123".
                    ' To_Day in the note shows the same moment as "... 14.05.09".
                    Mastercmd.Parameters.AddWithValue("@ID_TIMESTAMP", TimeStamp)
                    Mastercmd.Parameters.AddWithValue("@PROJECT_FRAMEWORK", FrwList.Item(f))

                    Mastercmd.CommandText = strSQL
                    ' When the binder has no PROJECT_DOCUMENT row for this framework, zero rows
                    ' are updated and no error is raised.
                    Mastercmd.ExecuteNonQuery()
                    If Not IsNothing(MASTER_conn) Then
                        MASTER_conn.Close()
                        MASTER_conn.Dispose()
                    End If

                    '''' Slave DB
                    MASTER_conn = New SQLiteConnection(ProjectSlave_STR_conn)
                    ' This is the only write to the slave file in the method. It happens once per
                    ' framework and only after all four table steps of that pass have succeeded.
                    MASTER_conn.Open()
                    Mastercmd = MASTER_conn.CreateCommand
                    strSQL = Nothing

                    ' Locking the framework in the slave takes it out of the PROJECT_LOCAL_LOCKED
                    ' = FALSE selection, so importing the same slave file again finds nothing left
                    ' to merge for it.
                    strSQL = "UPDATE PROJECT_DOCUMENT SET PROJECT_LOCAL_LOCKED = TRUE , PROJECT_LOCAL_LOCKED_DATE = '', PROJECT_LOCAL_NOTE = @PROJECT_LOCAL_NOTE, ID_TIMESTAMP = @ID_TIMESTAMP WHERE (PROJECT_DOCUMENT.PROJECT_FRAMEWORK)=@PROJECT_FRAMEWORK;"
                    ' The slave note uses the same file name and To_Day as the binder note, with
                    ' "EXPORTED" in place of "IMPORTED". The two entries can therefore be matched
                    ' across the files.
                    Mastercmd.Parameters.AddWithValue("@PROJECT_LOCAL_NOTE", System.IO.Path.GetFileNameWithoutExtension(Prj_path_slave) & " EXPORTED to Binder Project [" & To_Day & "]")
                    Mastercmd.Parameters.AddWithValue("@ID_TIMESTAMP", TimeStamp)
                    Mastercmd.Parameters.AddWithValue("@PROJECT_FRAMEWORK", FrwList.Item(f))

                    Mastercmd.CommandText = strSQL
                    ' Like the binder update, this lock update also sets PROJECT_LOCAL_LOCKED_DATE
                    ' to ''. On a later scan, an empty date would match any path through Contains,
                    ' but the TRUE lock keeps the row out of that selection.
                    Mastercmd.ExecuteNonQuery()
                    If Not IsNothing(MASTER_conn) Then
                        MASTER_conn.Close()
                        MASTER_conn.Dispose()
                    End If

                Next

                ''' ############################################################################################################################
                MsgBox("Data imported successfully ... ", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

                ' This is reached whenever a slave file was chosen, also when no framework
                ' matched. The binder is then an unchanged copy and success is still reported.
                My.Settings.CavplusE_PrjDB_Framework = "**"
                ' The label shows "Framework: **", the value written to settings on the line
                ' above.
                CavplusE.FrameworkLabel.Text = "Framework: " & My.Settings.CavplusE_PrjDB_Framework
                CavplusE.RevisionLabel.Visible = True
                ' The label joins five revision settings with " - ". For example, values 1, 2, 3,
                ' 4 and 5 display as "Rev: 1 - 2 - 3 - 4 - 5".
                CavplusE.RevisionLabel.Text = "Rev: " & My.Settings.REV_Cable & " - " & My.Settings.REV_Connection & " - " & My.Settings.REV_Route & " - " & My.Settings.REV_Installation & " - " & My.Settings.REV_Reel

            Else
                ' Cancelling the file dialog still leaves the binder file created above on disk.
                MsgBox("Data NOT imported ! ", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
            End If

            ' Leaving the Try here still runs the Finally, which resets the cursor and disposes
            ' the last connections.
            Exit Sub

        Catch ex As Exception
            ' This catches failures from every step: the central check, File.Copy, the dialog, and
            ' any SQL command. The message box appears before the clipboard is touched.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            ' The text set below always contains "Stack Trace: ", so it is never empty, even when
            ' the exception message is.
            Clipboard.Clear()
            ' The message and stack trace are placed on the clipboard on lines of their own
            ' so they can be pasted elsewhere.
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

            Exit Sub
        Finally

            ' This runs on every exit, including each Exit Sub inside the Try, so the cursor is
            ' always restored.
            Me.Cursor = Cursors.Default
            ' Dispose also covers a connection left open when an early Exit Sub or an exception
            ' cut a step short. For a connection already disposed in the Try, this is a repeated
            ' Dispose call.
            If my_MASTER_conn IsNot Nothing Then my_MASTER_conn.Dispose()
            ' This disposes the last binder or slave write connection, which is the one still open
            ' if an ExecuteNonQuery threw before the inline Close ran.
            If MASTER_conn IsNot Nothing Then MASTER_conn.Dispose()

        End Try

    End Sub

End Class
End Namespace
