' Handles three actions of the project form that work on the frameworks listed in C1TrueDBGrid1
' and on the project's SQLite .cavdb file. Selecting a framework checks its lock columns and
' copies the current grid row into My.Settings. It then reloads five revision values and records
' the user's activity in NETWORK_LOCKED and NETWORK_EVENT before closing the form. Unlocking and
' exporting both first copy the live .cavdb to a timestamped backup beside it. Unlocking then only
' makes the lock columns editable, while exporting stamps a lock date on locked rows in the live
' file, copies it to a chosen folder and flips every lock flag in that copy. All three take paths,
' connection string and user name from My.Settings, and report errors as a message box plus
' message and stack trace on the clipboard.
Imports C1.Win.C1FlexGrid
Imports CavplusE_Cry
Imports System.Data.SqlClient
Imports System.IO
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports CavplusENTERPRISE.COMMON
Imports CavplusE_db
Imports System.Math
Imports C1.C1Excel
Imports System.Data.SQLite
Imports C1.Win.TreeView

Namespace CavplusENTERPRISE
Partial Public Class ProjectManagement
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Every value is read from whichever grid row is current, so the user must be on the framework
    ''' row before clicking. A lock refusal leaves the selection as "**" and the form open.
    ''' </summary>
    Private Sub SelectFrameworkButton_Click(sender As Object, e As EventArgs) Handles SelectFrameworkButton.Click
        Try

            My.Settings.CavplusE_PrjDB_Framework = C1TrueDBGrid1.Columns.Item("PROJECT_FRAMEWORK").Text.ToString()
            ' An empty PROJECT_FRAMEWORK cell falls back to "**" but does not leave the method;
            ' execution continues into the lock checks and the rest of the selection below.
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Framework) Then
                MsgBox("Select correct Framework for continue ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                My.Settings.CavplusE_PrjDB_Framework = "**"   ' framework senza Cable
                CavplusE.FrameworkLabel.Text = "Framework: " & My.Settings.CavplusE_PrjDB_Framework
            Else
                ' Here the label is reached through the MdiParent cast, while the other branches
                ' write to the CavplusE default form instance.
                CType(MdiParent, CavplusE).FrameworkLabel.Text = "Framework: " & My.Settings.CavplusE_PrjDB_Framework
            End If

            ' se vuoto si può selezionare
            If Not IsDBNull(C1TrueDBGrid1.Columns.Item("PROJECT_LOCAL_LOCKED").Value) AndAlso Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns.Item("PROJECT_LOCAL_LOCKED").Value.ToString) Then
                ' Lock checks run only when PROJECT_LOCAL_LOCKED holds a non-empty value; a null
                ' or empty cell skips them and the row is selectable. A False flag is still
                ' accepted when the project name contains the text of PROJECT_LOCAL_LOCKED_DATE,
                ' and a True flag is refused.
                If C1TrueDBGrid1.Columns.Item("PROJECT_LOCAL_LOCKED").Value = False Then
                    ' se appartiene allo stesso user e Framework è locked si può comunque selezionare
                    If Not My.Settings.CavplusE_PrjDB_Name.Contains(C1TrueDBGrid1.Columns.Item("PROJECT_LOCAL_LOCKED_DATE").Value.ToString) Then
                        ' A refusal resets the framework to "**" and exits before the settings
                        ' copy below, so the PRJ_CurrentFramework values keep those of the
                        ' previous selection.
                        MsgBox("Framework currently not selectable ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                        My.Settings.CavplusE_PrjDB_Framework = "**"   ' framework senza Cable
                        CavplusE.FrameworkLabel.Text = "Framework: " & My.Settings.CavplusE_PrjDB_Framework
                        Exit Sub
                    End If
                Else
                    MsgBox("Framework currently not selectable ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                    My.Settings.CavplusE_PrjDB_Framework = "**"   ' framework senza Cable
                    CavplusE.FrameworkLabel.Text = "Framework: " & My.Settings.CavplusE_PrjDB_Framework
                    Exit Sub
                End If
            End If

            ' Copied only after the lock checks pass, and taken as the grid's display text, so
            ' each value is a string as shown in the cell.
            My.Settings.PRJ_CurrentFrameworkContract = C1TrueDBGrid1.Columns.Item("PROJECT_CONTRACT").Text.ToString()
            My.Settings.PRJ_CurrentFrameworkSystemPlant = C1TrueDBGrid1.Columns.Item("PROJECT_WP_SYSTEM_PLANT").Text.ToString()
            My.Settings.PRJ_CurrentFrameworkMacroArea = C1TrueDBGrid1.Columns.Item("PROJECT_WP_MACRO_AREA").Text.ToString()
            My.Settings.PRJ_CurrentFrameworkArea = C1TrueDBGrid1.Columns.Item("PROJECT_AREA").Text.ToString()
            My.Settings.PRJ_CurrentFrameworkPlantType = C1TrueDBGrid1.Columns.Item("PROJECT_PLANT_TYPE").Text.ToString()
            My.Settings.PRJ_CurrentFrameworkDocumentType = C1TrueDBGrid1.Columns.Item("PROJECT_DOCUMENT_TYPE").Text.ToString()
            My.Settings.PRJ_CurrentFrameworkDescription = C1TrueDBGrid1.Columns.Item("PROJECT_DESCRIPTION").Text.ToString()
            My.Settings.PRJ_CurrentFrameworkLanguage = C1TrueDBGrid1.Columns.Item("PROJECT_LENGUAGE_1").Text.ToString()
            ' TryParse writes straight into the setting and leaves 0 there when the cell text is
            ' not an integer; for example, an empty voltage cell gives a voltage of 0.
            Integer.TryParse(C1TrueDBGrid1.Columns.Item("PROJECT_SIZE_VOLTAGE").Text.ToString(), My.Settings.PRJ_CurrentFrameworkVoltage)
            Integer.TryParse(C1TrueDBGrid1.Columns.Item("PROJECT_SIZE_TEMPERATURE_AMBIENT").Text.ToString(), My.Settings.PRJ_CurrentFrameworkTemperatureAmbient)
            Integer.TryParse(C1TrueDBGrid1.Columns.Item("PROJECT_SIZE_TEMPERATURE_GROUND").Text.ToString(), My.Settings.PRJ_CurrentFrameworkTemperatureGround)

            ' Cleared before the five LoadRevision calls, so no revision from an earlier framework
            ' carries into the label below unless it is set again.
            My.Settings.REV_Cable = Nothing
            My.Settings.REV_Connection = Nothing
            My.Settings.REV_Route = Nothing
            My.Settings.REV_Installation = Nothing
            My.Settings.REV_Reel = Nothing

            LoadRevision("HEADING_TABLE_CABLE")
            LoadRevision("HEADING_TABLE_INTERCONNECTION")
            LoadRevision("HEADING_TABLE_ROUTE")
            LoadRevision("HEADING_TABLE_CABLE_INSTALLATION")
            LoadRevision("HEADING_TABLE_REEL")

            ' The label lists the revisions in a fixed order: cable, connection, route,
            ' installation, reel. An unset one leaves an empty slot between two dashes.
            CType(MdiParent, CavplusE).RevisionLabel.Text = "Rev: " & My.Settings.REV_Cable & " - " & My.Settings.REV_Connection & " - " & My.Settings.REV_Route & " - " & My.Settings.REV_Installation & " - " & My.Settings.REV_Reel

            ' This Save persists the framework choice and the values copied above. The login date
            ' and framework assigned further down come after it.
            My.Settings.Last_PrjDB_Framework = My.Settings.CavplusE_PrjDB_Framework

            My.Settings.Save()

            ' CAMBIO FRAMEWORK
            ' REGISTRA TABELLA NETWORK 
            Dim GiorNow As Date = DateTime.UtcNow
            ' One UTC timestamp with milliseconds is reused for NETWORK_LOCKED, NETWORK_EVENT and
            ' User_LOGIN_Date, so all three carry the identical string.
            Dim GiorStr As String = GiorNow.ToString("yyyy-MM-dd HH:mm:ss.fff")

            ' controlla se esiste utente collegato
            Dim myConnectionString As String
            myConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            Dim myConnection = New SQLiteConnection
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Dim sSQLstring As String
            ' Used only to learn whether the user already has a row; SQLite LIKE ignores ASCII
            ' letter case, so two names differing only in case select the same row.
            sSQLstring = "SELECT * FROM NETWORK_LOCKED WHERE PROJECT_USERNAME LIKE @user;"
            Dim DS_Network = New DataSet
            Dim sSQLCmd As New SQLiteDataAdapter(sSQLstring, myConnection)
            sSQLCmd.SelectCommand.Parameters.AddWithValue("@user", My.Settings.User_NAME)
            Dim builder = New SQLiteCommandBuilder(sSQLCmd)
            sSQLCmd.Fill(DS_Network, "Tmp_NETWORK")

            Dim sSQLquery As String
            ' Count - 1 = -1 means no rows, so a presence row is inserted; otherwise the existing
            ' row gets the new time and framework.
            If DS_Network.Tables("Tmp_NETWORK").Rows.Count - 1 = -1 Then
                ' se non esiste user inserisce record
                sSQLquery = "INSERT INTO NETWORK_LOCKED (" &
                    "PROJECT_USERNAME, " &
                    "PROJECT_USERDATE, " &
                    "PROJECT_FRAMEWORK " &
                    ") VALUES (" &
                    "@user, " &
                    "@date, " &
                    "@framework)"
            Else
                ' se esiste user lo uodate con nuova data per segnare tempo attivo
                sSQLquery = "UPDATE NETWORK_LOCKED SET " &
                    "PROJECT_USERDATE = @date, " &
                    "PROJECT_FRAMEWORK = @framework " &
                    "WHERE PROJECT_USERNAME LIKE @user; "
            End If

            ' The read connection is closed before a fresh one is opened for the writes.
            myConnection.Close()
            myConnection.Dispose()

            '  **** INVIA QUERY
            Dim myConnectlock As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            myConnectlock.Open()
            Dim lockRecordCmd As SQLiteCommand = myConnectlock.CreateCommand
            lockRecordCmd.CommandText = sSQLquery
            ' The parameter names match both the INSERT and the UPDATE text, so the same three
            ' bindings serve whichever query was chosen.
            lockRecordCmd.Parameters.AddWithValue("@user", My.Settings.User_NAME)
            lockRecordCmd.Parameters.AddWithValue("@date", GiorStr)
            lockRecordCmd.Parameters.AddWithValue("@framework", My.Settings.CavplusE_PrjDB_Framework)
            lockRecordCmd.ExecuteNonQuery()

            ' CAMBIO FRAMEWORK
            ' REGISTRA TABELLA NETWORK_EVENT 
            sSQLquery = "INSERT INTO NETWORK_EVENT (" &
                    "EVENT_DATE, " &
                    "EVENT_USERNAME, " &
                    "EVENT_DESCRIPTION " &
                    ") VALUES (" &
                    "@date, " &
                    "@user, " &
                    "@description)"

            ' **** INVIA QUERY
            lockRecordCmd.CommandText = sSQLquery
            ' The command is reused for the event insert; clearing drops the three earlier
            ' bindings before the new ones are added.
            lockRecordCmd.Parameters.Clear()
            lockRecordCmd.Parameters.AddWithValue("@date", GiorStr)
            lockRecordCmd.Parameters.AddWithValue("@user", My.Settings.User_NAME)
            ' The event text records both the project file name and the framework just selected.
            lockRecordCmd.Parameters.AddWithValue("@description", "Open Project: " & My.Settings.CavplusE_PrjDB_Name & " - Framework: " & My.Settings.CavplusE_PrjDB_Framework)
            lockRecordCmd.ExecuteNonQuery()
            myConnectlock.Close()
            myConnectlock.Dispose()

            My.Settings.User_LOGIN_Date = GiorStr
            My.Settings.User_LOGIN_Framework = My.Settings.CavplusE_PrjDB_Framework

            Application.DoEvents()

            ' The form closes only when every step succeeded; any exception above leaves it open
            ' with the error shown.
            Me.Close()

        Catch ex As Exception
            ' The message box shows only the message, while the clipboard receives the message
            ' plus the stack trace, replacing whatever it held.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' Runs on every exit path, including the Exit Sub branches of the lock checks.
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Takes a backup of the live .cavdb and shows a warning. It then makes three lock columns of
    ''' split 0 editable in the grid; nothing is written to the database here.
    ''' </summary>
    Private Sub UnlockedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnlockedToolStripMenuItem.Click
        Try

            Dim GiorNow As Date = DateTime.UtcNow
            ' Dots replace colons because colons are not allowed in Windows file names; the stamp
            ' has one-second resolution.
            Dim GiorStr As String = GiorNow.ToString("yyyy-MM-dd HH.mm.ss")

            ' *******************************************************************
            ' INIZIO BACKUP CAVDB ATTIVO
            ' *******************************************************************

            Dim destinazioneDB As String = Nothing
            destinazioneDB = My.Settings.CavplusE_PrjDB_Path & "/" & Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & " [BackupPRJ_" &
                    GiorStr & "].cavdb"
            ' copia file
            File.Copy(My.Settings.CavplusE_PrjDB_Path & "\" & My.Settings.CavplusE_PrjDB_Name, destinazioneDB)
            MsgBox("Backup Project created successfully !", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

            MsgBox("ATTENTION, this function unlocks all frameworks." & vbNewLine & "Use with extreme caution !", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

            ' Locked = False lets the user type into these cells of the displayed split.
            C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_LOCAL_LOCKED").Locked = False
            C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_LOCAL_LOCKED_DATE").Locked = False
            C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_LOCAL_NOTE").Locked = False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub



    ''' <summary>
    ''' Order matters: backup, check connected users, confirm, pick a folder, stamp dates in the
    ''' live file, copy it, then flip flags only in the copy. The live file therefore keeps its lock
    ''' flags while the copy gets the inverse.
    ''' </summary>
    Private Sub ExportToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportToolStripMenuItem.Click
        ' *********************************************************************
        ' COPIA CAVDB SU CARTELLA SPECIFICATA MA FRAMEWORK LOCKED = "TRUE"
        ' *********************************************************************
        Try

            Dim SourcetDB As String = Nothing
            Dim destinazioneDBstr As String = Nothing

            Dim GiorNow As Date = DateTime.UtcNow
            Dim GiorStr As String = GiorNow.ToString("yyyy-MM-dd HH:mm:ss.fff")
            Dim GiorStrNome As String = GiorNow.ToString("yyyy-MM-dd HH.mm.ss")

            Dim destinazioneDBBackup As String = Nothing
            ' Same backup naming as the unlock action: project name plus a second-resolution UTC
            ' stamp, written next to the live file.
            destinazioneDBBackup = My.Settings.CavplusE_PrjDB_Path & "/" & Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & " [BackupPRJ_" &
                    GiorStrNome & "].cavdb"
            ' copia file
            File.Copy(My.Settings.CavplusE_PrjDB_Path & "\" & My.Settings.CavplusE_PrjDB_Name, destinazioneDBBackup)
            MsgBox("Backup Project created successfully !", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

            Dim myConnectionString As String
            myConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            Dim myConnection = New SQLiteConnection
            myConnection.ConnectionString = myConnectionString
            myConnection.Open()

            Dim sSQLstring As String
            sSQLstring = "SELECT * FROM NETWORK_LOCKED;"
            Dim DS_Network = New DataSet
            Dim sSQLCmd As New SQLiteDataAdapter(sSQLstring, myConnection)
            Dim builder = New SQLiteCommandBuilder(sSQLCmd)
            sSQLCmd.Fill(DS_Network, "Tmp_EPLANCABLE")

            ' Count - 1 > 0 holds only with two or more rows, so a single NETWORK_LOCKED row does
            ' not block the export.
            If DS_Network.Tables("Tmp_EPLANCABLE").Rows.Count - 1 > 0 Then
                MsgBox("ATTENTION, this function can be used only if there are no users connected !", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                myConnection.Close()
                myConnection.Dispose()
                Exit Sub
            End If

            myConnection.Close()
            myConnection.Dispose()

            Application.DoEvents()
            Dim Ris As DialogResult

            Ris = MessageBox.Show("Are you sure you want to start this function ?",
                                  "Cavplus Enterprise info ...",
                                  MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            ' Button2 makes No the default, so pressing Enter cancels before anything but the
            ' backup has happened.
            If Ris = Windows.Forms.DialogResult.No Then Exit Sub

            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' *******************************************************************
            ' INIZIO BACKUP CAVDB PER VERIFICARE
            ' *******************************************************************

            Dim FolderDialog1 As New FolderBrowserDialog

            FolderDialog1.SelectedPath = My.Computer.FileSystem.SpecialDirectories.Desktop
            FolderDialog1.Description = "Select the folder where you want save the Local DB ..."
            FolderDialog1.ShowNewFolderButton = True
            If FolderDialog1.ShowDialog() = DialogResult.OK Then

                ' The copy's name is LocalDB_, the same stamp, a dash and the project file name,
                ' placed in the chosen folder.
                SourcetDB = FolderDialog1.SelectedPath & "\LocalDB_" & GiorStrNome & " - " & My.Settings.CavplusE_PrjDB_Name

                If File.Exists(SourcetDB) Then
                    ' An existing file of that name is removed so that the File.Copy below, which
                    ' does not overwrite, can succeed.
                    File.Delete(SourcetDB)
                End If

            Else
                MsgBox("Data NOT exported ! ", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If


            ' Ris is always Yes here, since No already exited above.
            If Ris = Windows.Forms.DialogResult.Yes Then
                ' The loop visits grid rows 0 to Count - 2: with 5 rows, Nr_record is 4 and rows 0
                ' to 3 are processed. Setting C1TrueDBGrid1.Row makes each row current so that the
                ' Columns.Item reads see its values.
                Dim Nr_record As Integer = Me.C1TrueDBGrid1.Splits(0).Rows.Count - 1
                Dim readrecord As Integer
                readrecord = 0
                C1TrueDBGrid1.Row = 0
                While readrecord < Nr_record
                    ' ******************
                    '    logica riempimento FRAMEWORK.CAVDB
                    '    qui prepara aggiornamento se default PROJECT_LOCAL_LOCKED = True
                    ' ******************
                    If Not IsDBNull(C1TrueDBGrid1.Columns.Item("PROJECT_LOCAL_LOCKED").Value) AndAlso C1TrueDBGrid1.Columns.Item("PROJECT_LOCAL_LOCKED").Value = True Then
                        ' Rows without a lock date are stamped without asking; rows that already
                        ' hold one need a Yes first.
                        Dim elaboRiprender As DialogResult = DialogResult.Yes
                        ' se già locked e waiting chiede solo conferma
                        If Not String.IsNullOrEmpty(C1TrueDBGrid1.Columns.Item("PROJECT_LOCAL_LOCKED_DATE").Value.ToString) Then
                            elaboRiprender = MsgBox("ATTENTION, Framework " & C1TrueDBGrid1.Columns.Item("PROJECT_FRAMEWORK").Value.ToString & " is already locked, do you want export new Local DB ... ", vbYesNo, "Cavplus Enterprise info ...")
                        End If

                        If elaboRiprender = DialogResult.Yes Then

                            ' The new date goes both into the grid cell and, below, straight into
                            ' PROJECT_DOCUMENT for that row.
                            C1TrueDBGrid1.Columns.Item("PROJECT_LOCAL_LOCKED_DATE").Value = GiorStrNome
                            ' aggiorna DATA
                            ' **************************************
                            '  **** INVIA QUERY
                            Dim myConnection2lock As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                            myConnection2lock.Open()
                            Dim lock2Cmd As SQLiteCommand = myConnection2lock.CreateCommand
                            ' The date strings are concatenated into the SQL, while the row id
                            ' comes from Rec_ID's text bound as @id.
                            Dim sSQL2query = "UPDATE PROJECT_DOCUMENT SET " &
                                "PROJECT_LOCAL_LOCKED_DATE = '" & GiorStrNome & "', " &
                                "ID_TIMESTAMP = '" & GiorStr & "' " &
                                "WHERE ID = @id;"
                            lock2Cmd.CommandText = sSQL2query
                            lock2Cmd.Parameters.AddWithValue("@id", Rec_ID.Text)
                            lock2Cmd.ExecuteNonQuery()
                            myConnection2lock.Close()
                            myConnection2lock.Dispose()

                        End If

                    End If
                    ' ******************
                    readrecord = readrecord + 1
                    C1TrueDBGrid1.Row = readrecord
                End While
                Cursor = Cursors.Default
                Application.DoEvents()

            End If

            '*******************************************************************
            'INIZIO BACKUP CAVDB PER VERIFICARE
            '*******************************************************************

            File.Copy(My.Settings.CavplusE_PrjDB_Path & "/" & My.Settings.CavplusE_PrjDB_Name, SourcetDB)

            ' *******************************************************************
            ' PREPARA FRAMEWORK.CAVDB
            ' *******************************************************************

            ' connessione DB DESTINAZIONE
            destinazioneDBstr = "Data Source=" & SourcetDB & "; New=False; foreign keys=true; Version=3;"
            ' The copy is made only after the stamping loop, so it carries the new lock dates.
            ' This connection now targets the copy, and New=False makes SQLite open the existing
            ' file rather than create one.
            myConnection = New SQLiteConnection
            myConnection.ConnectionString = destinazioneDBstr
            myConnection.Open()

            Dim sSQLDestinstring As String
            sSQLDestinstring = "SELECT * FROM PROJECT_DOCUMENT;"
            Dim DS_DestinNODE = New DataSet
            Dim sSQLDestinCmd As New SQLiteDataAdapter(sSQLDestinstring, myConnection)
            Dim builder1 = New SQLiteCommandBuilder(sSQLDestinCmd)
            sSQLDestinCmd.Fill(DS_DestinNODE, "Tmp_FRAMEWORK")

            ' An empty PROJECT_DOCUMENT table skips the flip, and the export is still reported as
            ' successful.
            If DS_DestinNODE.Tables("Tmp_FRAMEWORK").Rows.Count - 1 <> -1 Then

                Dim MsgOutCav As String

                Dim conta_record_framework As Integer = DS_DestinNODE.Tables("Tmp_FRAMEWORK").Rows.Count - 1

                ' Each row of the copy gets its flag flipped: True becomes false, while False or
                ' null becomes true. Each update opens and closes its own connection.
                For C = 0 To conta_record_framework

                    Dim myConnectCablebase2 = New SQLiteConnection(destinazioneDBstr)
                    myConnectCablebase2.Open()
                    Dim cablebase2Cmd As SQLiteCommand = myConnectCablebase2.CreateCommand

                    If Not IsDBNull(DS_DestinNODE.Tables("Tmp_FRAMEWORK").Rows.Item(C).Item("PROJECT_LOCAL_LOCKED")) Then
                        If DS_DestinNODE.Tables("Tmp_FRAMEWORK").Rows.Item(C).Item("PROJECT_LOCAL_LOCKED") = True Then
                            MsgOutCav = "UPDATE PROJECT_DOCUMENT SET " &
                            "PROJECT_LOCAL_LOCKED = false, " &
                            "ID_TIMESTAMP = '" & GiorStr & "' " &
                            "WHERE ID = " & DS_DestinNODE.Tables("Tmp_FRAMEWORK").Rows.Item(C).Item("ID") & ";"
                        Else
                            MsgOutCav = "UPDATE PROJECT_DOCUMENT SET " &
                            "PROJECT_LOCAL_LOCKED = true, " &
                            "ID_TIMESTAMP = '" & GiorStr & "' " &
                            "WHERE ID = " & DS_DestinNODE.Tables("Tmp_FRAMEWORK").Rows.Item(C).Item("ID") & ";"

                        End If
                    Else
                        MsgOutCav = "UPDATE PROJECT_DOCUMENT SET " &
                        "PROJECT_LOCAL_LOCKED = true, " &
                            "ID_TIMESTAMP = '" & GiorStr & "' " &
                            "WHERE ID = " & DS_DestinNODE.Tables("Tmp_FRAMEWORK").Rows.Item(C).Item("ID") & ";"
                    End If

                    cablebase2Cmd.CommandText = MsgOutCav
                    cablebase2Cmd.ExecuteNonQuery()
                    myConnectCablebase2.Close()
                    myConnectCablebase2.Dispose()
                Next
            End If

            myConnection.Close()
            myConnection.Dispose()

            MsgBox("Data exported successfully ... ", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

            ' After an export no framework stays selected: the setting and its label return to
            ' "**", while the revision label shows the revisions last loaded.
            My.Settings.CavplusE_PrjDB_Framework = "**"   ' framework senza Cable
            CavplusE.FrameworkLabel.Text = "Framework: " & My.Settings.CavplusE_PrjDB_Framework

            CavplusE.RevisionLabel.Visible = True
            CavplusE.RevisionLabel.Text = "Rev: " & My.Settings.REV_Cable & " - " & My.Settings.REV_Connection & " - " & My.Settings.REV_Route & " - " & My.Settings.REV_Installation & " - " & My.Settings.REV_Reel


        Catch ex As Exception
            ' Errors from any step land here, including the backup copy; steps already done, such
            ' as the backup file or the stamped dates, are not undone.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Exit Sub
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub


End Class
End Namespace
