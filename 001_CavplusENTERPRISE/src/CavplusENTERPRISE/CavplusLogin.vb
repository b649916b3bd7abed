Imports System.IO
Imports System.Data.SQLite
Imports System.ComponentModel
Imports CavplusE_Cry
Imports CavplusE_Lic
Imports LorsaNor

Namespace CavplusENTERPRISE
''' <summary>
''' Login form that gates startup of the main CavplusE form. Load first prepares the per-user
''' folders and the users database connection string. OK_Click then runs an optional license gate
''' and checks the typed credentials against that database. The password-change section below OK is
''' only revealed when the stored password equals the encrypted default. Button2 saves the new
''' password and opens the main form.
''' </summary>
Public Class CavplusLogin

    Private CE_TableName As String = Nothing
    Private CE_FilePrinting As String = Nothing
    Private CE_VerifyNewRow As Boolean = False
    Private CE_LastQuery As String = Nothing
    Private CE_CheckFirstRow As Integer = 0
    Private CE_ReloadData As Boolean = False
    Private CE_CheckTimestamp As Date = Nothing
    Private CE_DimW As Integer = Nothing
    Private CE_DimH As Integer = Nothing

    Private CESqlite_Connection As SQLiteConnection
    Private CESqlite_Dataset As DataSet
    Private CESqlite_DataAdapter As SQLiteDataAdapter
    Private CESqlite_CommandBuilder As SQLiteCommandBuilder
    Private CESqlite_BindigSource As New BindingSource

    ''' <summary>
    ''' Returns True only when a response to a request to a public site comes back. Any exception,
    ''' such as no network, DNS failure or a timeout, yields False instead of propagating.
    ''' </summary>
    Private Function IsInternetAvailable() As Boolean
        Dim request As Net.WebRequest = Net.WebRequest.Create(New Uri("https://www.google.com"))
        Try
            request.GetResponse().Close()
            Return True
        Catch ex As Exception
            request = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Flow: license gate (skipped in debug mode and in the Solvanex build), reset role settings,
    ''' ensure the users database exists, look up the encrypted credentials, copy role flags into
    ''' settings, then either force a password change or open the main form.
    ''' </summary>
    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK.Click

        Dim connection As SQLiteConnection = Nothing
        Try
            ' DoEvents lets the wait cursor repaint before the pings and the database work block
            ' the UI thread.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            If Not My.Settings.CavplusE_DEBUG Then

                If Not My.Settings.CavplusE_Solvanex_Version Then
                    ' Set to True by the first license server that answers a ping. Servers are
                    ' tried in order 1 to 4, and later ones are skipped once one replies. Each
                    ' ping has its own empty Catch, so a bad host name or unreachable server just
                    ' falls through to the next one.
                    Dim LicMngType As Boolean = False

                    Try
                        If My.Computer.Network.Ping(My.Settings.CavplusE_LicenseServer_1) Then
                            MsgBox("SOLVANEX Automation - License by SERVER ...", MsgBoxStyle.Information, "CavplusEVO Info ...")
                            LicMngType = True
                        End If
                    Catch ex As Exception
                    End Try

                    Try
                        If Not LicMngType AndAlso My.Computer.Network.Ping(My.Settings.CavplusE_LicenseServer_2) Then
                            MsgBox("SOLVANEX Thailand - License by SERVER ...", MsgBoxStyle.Information, "CavplusEVO Info ...")
                            LicMngType = True
                        End If
                    Catch ex As Exception
                    End Try

                    Try
                        If Not LicMngType AndAlso My.Computer.Network.Ping(My.Settings.CavplusE_LicenseServer_3) Then
                            MsgBox("SOLVANEX - License by SERVER.1 ...", MsgBoxStyle.Information, "CavplusEVO Info ...")
                            LicMngType = True
                        End If
                    Catch ex As Exception
                    End Try

                    Try
                        If Not LicMngType AndAlso My.Computer.Network.Ping(My.Settings.CavplusE_LicenseServer_4) Then
                            MsgBox("SOLVANEX - License by SERVER.2 ...", MsgBoxStyle.Information, "CavplusEVO Info ...")
                            LicMngType = True
                        End If
                    Catch ex As Exception
                    End Try

                    ' The local expiry check runs only when no license server replied. Only the
                    ' exact result "Version_Expired" enters this branch; any other result goes
                    ' straight on to the login.
                    If Not LicMngType AndAlso License_Management.License_VerifyActiveVersion() = "Version_Expired" Then
                        MsgBox("This Version is expired ...", MsgBoxStyle.Critical, "Cavplus Enterprise info ...")
                        If MessageBox.Show("Do you have a new license key ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                            Dim NewKey As String = InputBox("Insert value of new License Key ...", "Cavplus Enterprise info ...")
                            Try
                                ' If the pasted key cannot be decrypted, the error is shown and
                                ' End terminates the whole application at once.
                                NewKey = Crypto_Management.Decrypt(NewKey, My.Settings.CavplusE_CryptoKEY)
                            Catch ex As Exception
                                MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
                                End
                            End Try
                            ' The first 11 characters of the decrypted key are dropped, and the
                            ' remainder must equal the application ID. For example, a decrypted
                            ' "ABCDEFGHIJK123" leaves "123". A decrypted text shorter than 11
                            ' characters makes Substring throw, which lands in the outer Catch.
                            NewKey = NewKey.Substring(11)
                            If NewKey = License_Management.License_ApplicationID() Then
                                ' On a match the stored key is deleted and execution falls through
                                ' to the normal login below.
                                License_Management.License_DeleteKey()
                            Else
                                MsgBox("License Key not valid !", MsgBoxStyle.Critical, "Cavplus Enterprise info ...")
                                End
                            End If
                        Else
                            ' Builds a mailto URI whose body carries the encrypted application ID
                            ' as a request code, plus the typed user name. %0A encodes the line
                            ' breaks inside the body.
                            Dim LicMailMsg As String = "mailto:software.solutions@vendor.example?subject=Cavplus Enterprise License expired (Rev.:" + My.Application.Info.Version.ToString + ")&Body=" + "Cavplus Enterprise LICENSE KEY%0A%0A" + "Request Code for new activation: %0A" + Crypto_Management.Encrypt(License_Management.License_ApplicationID(), My.Settings.CavplusE_CryptoKEY) + "%0A%0A" + "New License Key : ________________________________________ %0A" + "(Enter the value of the new license key when the application starts)" + "%0A%0A" + "User Name: " + User.Text + "%0A" + "User mail: " + "%0A%0A" + "Best regards."

                            ' The same request code also goes to the clipboard, so the user can
                            ' paste it even if no mail client opens.
                            Clipboard.Clear()
                            Clipboard.SetText(Crypto_Management.Encrypt(License_Management.License_ApplicationID(), My.Settings.CavplusE_CryptoKEY))

                            ' Process.Start hands the mailto URI to the default mail handler. End
                            ' then quits without logging in.
                            Process.Start(LicMailMsg)
                            End
                        End If
                    End If
                End If
            End If

            ' Roles are cleared before the lookup, so a failed login or NULL columns never inherit
            ' the previous user's rights.
            My.Settings.User_SOLVANEX = False
            My.Settings.User_ADMIN = False
            My.Settings.User_VIEWER = False
            My.Settings.USER_LIMITED_PROJECT = Nothing
            My.Settings.User_SOLVANEX_DEPARTMENT = Nothing
            My.Settings.User_PROJECT_ACCESSIBLE = Nothing

            ' The path uses "/" to match the forward-slash folder written by VerifyCeConfigFolder,
            ' so Load must have run first. A missing database is created, filled with the user
            ' list, then encrypted.
            If Not System.IO.File.Exists(My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER + "/CE.Users.db") Then
                Users_Management.CreateUsersDB(My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER, "CE.Users.db")
                Users_Management.UsersListUpdate(My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER, "CE.Users.db")
                Users_Management.UsersEncrypt(My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER, "CE.Users.db", My.Settings.CavplusE_CryptoKEY)
            End If

            '******************************************************************
            'CONNESSIONE ALLA TABELLA DEGLI UTENTI 
            '******************************************************************

            connection = New SQLiteConnection(My.Settings.LorsaNor_StrConn)
            ' LorsaNor_StrConn is built by VerifyCeConfigFolder and points at the same CE.Users.db
            ' checked just above.
            connection.Open()

            ' Parameters keep the typed text out of the SQL string.
            Dim CE_Query As String = "SELECT * FROM USERS WHERE USERNAME = @USERNAME AND PASSWORD = @PASSWORD;"

            Dim CE_Dataset As New DataSet
            Dim CE_Dataadapter As SQLiteDataAdapter = New SQLiteDataAdapter(CE_Query, connection)
            ' Usernames and passwords are stored encrypted, so the typed values are encrypted with
            ' the same key and matched as ciphertext. This relies on Encrypt returning the same
            ' output for the same input and key.
            CE_Dataadapter.SelectCommand.Parameters.AddWithValue("@USERNAME", Crypto_Management.Encrypt(User.Text, My.Settings.CavplusE_CryptoKEY))
            CE_Dataadapter.SelectCommand.Parameters.AddWithValue("@PASSWORD", Crypto_Management.Encrypt(Pass.Text, My.Settings.CavplusE_CryptoKEY))
            Dim CE_CommandBuilder As SQLiteCommandBuilder = New SQLiteCommandBuilder(CE_Dataadapter)
            CE_Dataadapter.Fill(CE_Dataset, "USERS")

            ' Count - 1 <> -1 means at least one row matched. If several rows match, only the
            ' first one is used.
            If (CE_Dataset.Tables("USERS").Rows.Count - 1 <> -1) Then
                ' These settings receive the encrypted values exactly as stored. Button2 later
                ' relies on User_NAME being that ciphertext for its WHERE clause.
                My.Settings.User_NAME = CE_Dataset.Tables("USERS").Rows(0)("USERNAME")
                My.Settings.User_PASS = CE_Dataset.Tables("USERS").Rows(0)("PASSWORD")
                My.Settings.User_EMAIL = CE_Dataset.Tables("USERS").Rows(0)("EMAIL")
                ' Each role column is copied only when it is not DBNull. Otherwise the default set
                ' at the top of the handler stays in place.
                If Not (IsDBNull(CE_Dataset.Tables("USERS").Rows(0)("USER_SOLVANEX"))) Then
                    My.Settings.User_SOLVANEX = CE_Dataset.Tables("USERS").Rows(0)("USER_SOLVANEX")
                End If
                If Not (IsDBNull(CE_Dataset.Tables("USERS").Rows(0)("USER_ADMINISTRATOR"))) Then
                    My.Settings.User_ADMIN = CE_Dataset.Tables("USERS").Rows(0)("USER_ADMINISTRATOR")
                End If
                If Not (IsDBNull(CE_Dataset.Tables("USERS").Rows(0)("USER_VIEWER"))) Then
                    My.Settings.User_VIEWER = CE_Dataset.Tables("USERS").Rows(0)("USER_VIEWER")
                End If
                If Not (IsDBNull(CE_Dataset.Tables("USERS").Rows(0)("USER_LIMITED_PROJECT"))) Then
                    My.Settings.USER_LIMITED_PROJECT = CE_Dataset.Tables("USERS").Rows(0)("USER_LIMITED_PROJECT")
                End If
                If Not (IsDBNull(CE_Dataset.Tables("USERS").Rows(0)("SOLVANEX_DEPARTMENT"))) Then
                    My.Settings.User_SOLVANEX_DEPARTMENT = CE_Dataset.Tables("USERS").Rows(0)("SOLVANEX_DEPARTMENT")
                End If
                If Not (IsDBNull(CE_Dataset.Tables("USERS").Rows(0)("PROJECT_ACCESSIBLE"))) Then
                    My.Settings.User_PROJECT_ACCESSIBLE = CE_Dataset.Tables("USERS").Rows(0)("PROJECT_ACCESSIBLE")
                End If
                ' A stored password equal to the ciphertext of the default password forces a
                ' change. The form grows from the 220 set in Load to 280 to show the new-password
                ' fields, OK is disabled, and Return leaves the connection for Finally to dispose.
                If My.Settings.User_PASS = Crypto_Management.Encrypt("SOLVANEX", My.Settings.CavplusE_CryptoKEY) Then
                    '******************************************************************
                    'INIZIALIZZA L'INTERFACCIA PER REIMPOSTARE LA PASSWORD 
                    '******************************************************************
                    Dim DimH As Integer = 280
                    Me.Height = DimH
                    Me.OK.Enabled = False
                    Me.NewPassword.Focus()
                    MsgBox("Password change is required," + vbCrLf + "insert new value of password !", MsgBoxStyle.Information, "Users Managment PWD")
                    Return
                Else
                    ' The main form is sized to the screen working area (the area excluding the
                    ' taskbar) before it is shown.
                    CavplusE.Width = My.Computer.Screen.WorkingArea.Size.Width
                    CavplusE.Height = My.Computer.Screen.WorkingArea.Size.Height
                    CavplusE.Show()

                    ' Closing the login form does not stop this handler; the lines below still
                    ' run.
                    Me.Close()
                End If
            Else
                MsgBox("User LOGIN failed ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
            End If

            ' Reached after both a successful login and a failed one, but not after the
            ' password-change Return.
            connection.Close()
            connection.Dispose()

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            ' The error text and stack trace are also put on the clipboard so the user can paste
            ' them into a report.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            ' Runs on every exit path, including the early Return and exceptions.
            If connection IsNot Nothing Then connection.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form, so it must run before any login attempt: OK_Click needs the users folder
    ''' and connection string set by VerifyCeConfigFolder.
    ''' </summary>
    Private Sub LoginForm1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' When the running version differs from the saved one, the new version is saved. The
            ' per-user grid and report folders are then deleted so VerifyCeConfigFolder recreates
            ' them from the shipped templates.
            My.Settings.CavplusE_SW_Version = String.Format("Version {0}", My.Application.Info.Version.ToString)
            If My.Settings.CavplusE_SW_Version <> My.Settings.SW_Version Then
                If Not My.Settings.CavplusE_Solvanex_Version Then MsgBox("Version Update", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                My.Settings.SW_Version = My.Settings.CavplusE_SW_Version
                My.Settings.Save()

                If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\Config_Grid") Then
                    My.Computer.FileSystem.DeleteDirectory(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\Config_Grid", FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If

                If System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\Config_Report") Then
                    My.Computer.FileSystem.DeleteDirectory(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\Config_Report", FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If
            End If

            ' Must come before the debug auto-login below, which calls OK_Click directly.
            VerifyCeConfigFolder()

            ' The SolvanexVersion control is hidden when no Solvanex job path is configured.
            If String.IsNullOrEmpty(My.Settings.CavplusE_Solvanex_Job_Path) Then
                SolvanexVersion.Visible = False
            End If

            ' Pre-fills the user name with the operating-system account name.
            User.Text = System.Environment.UserName.ToString

            ' Debug mode fills fixed credentials and logs in immediately. OK_Click also skips the
            ' license gate in this mode.
            If My.Settings.CavplusE_DEBUG Then
                User.Text = "ADMIN"
                Pass.Text = "CE2020"
                OK_Click(sender, e)
            End If
            ' Count - 1 <> -1 means at least one argument was given. When the first argument
            ' matches, the fixed credentials are only pre-filled; the user still presses OK.
            If My.Application.CommandLineArgs.Count - 1 <> -1 Then
                If My.Application.CommandLineArgs(0) = "CE2020" Then
                    User.Text = "ADMIN"
                    Pass.Text = "CE2020"
                End If
            End If

            ' The compact height of 220 hides the password-change section; OK_Click enlarges the
            ' form to 280 when a change is required.
            Dim DimH As Integer = 220
            Me.Height = DimH

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Fills the fixed credentials only when the machine name matches one of two specific hosts; on
    ''' any other machine it does nothing.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        If My.Computer.Name = "DEV-WORKSTATION-1.example" Or My.Computer.Name = "DEV-LAPTOP-1.example" Then
            User.Text = "ADMIN"
            Pass.Text = "CE2020"
        End If

    End Sub

    ''' <summary>
    ''' Saves a new password after a forced change. The user row is found through the encrypted
    ''' User_NAME stored by OK_Click, so it must follow a successful lookup.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim connection As SQLiteConnection = Nothing
        Try

            ' Both fields must match exactly; an empty pair also passes this check.
            If NewPassword.Text = NewPasswordVerify.Text Then
                connection = New SQLiteConnection(My.Settings.LorsaNor_StrConn)
                connection.Open()

                Dim command As SQLiteCommand
                command = connection.CreateCommand()


                ' The timestamp is UTC with millisecond precision, e.g. 2:05:09.042 PM becomes
                ' "... 14:05:09.042".
                Dim LastUpdate As Date = Date.UtcNow
                Dim FormattedDateTime As String = LastUpdate.ToString("yyyy-MM-dd HH:mm:ss.fff")
                Dim CommandText As String = "UPDATE USERS SET PASSWORD = @PASSWORD, ID_TIMESTAMP = @ID_TIMESTAMP WHERE USERNAME = @USERNAME;"

                command.CommandText = CommandText
                command.Parameters.AddWithValue("@PASSWORD", Crypto_Management.Encrypt(NewPassword.Text, My.Settings.CavplusE_CryptoKEY))
                command.Parameters.AddWithValue("@ID_TIMESTAMP", FormattedDateTime)
                command.Parameters.AddWithValue("@USERNAME", My.Settings.User_NAME)
                command.ExecuteNonQuery()

                ' Closed before the message box; Finally disposes the connection again on every
                ' path.
                If Not IsNothing(connection) Then connection.Close()

                MsgBox("Password saved successfully ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                ' Keeps the in-memory password ciphertext in step with the database row;
                ' NewPasswordVerify holds the same text as NewPassword here.
                My.Settings.User_PASS = Crypto_Management.Encrypt(NewPasswordVerify.Text, My.Settings.CavplusE_CryptoKEY)

                CavplusE.Width = My.Computer.Screen.WorkingArea.Size.Width
                CavplusE.Height = My.Computer.Screen.WorkingArea.Size.Height
                CavplusE.Show()

                Me.Close()

            Else
                ' On a mismatch nothing is written and the form stays open for another try.
                MsgBox("The new password Is Not confirmed ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            If connection IsNot Nothing Then connection.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Creates the per-user folders, seeds them with template files, stores their paths in settings
    ''' with forward slashes, and builds the users database connection string. Errors are reported
    ''' and swallowed, so later steps can run with stale settings.
    ''' </summary>
    Private Sub VerifyCeConfigFolder()
        Try

            If Not System.IO.Directory.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise") Then
                System.IO.Directory.CreateDirectory(System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise")
            End If
            My.Settings.User_MYDOCUMENT_FOLDER = System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise"
            My.Settings.User_MYDOCUMENT_FOLDER = Replace(My.Settings.User_MYDOCUMENT_FOLDER, "\", "/")

            ' Templates are copied only when the folder is newly created; an existing folder is
            ' left untouched. AllDirectories also searches subfolders, and GetFileName flattens
            ' them, so a later file with the same name overwrites an earlier one.
            If Not System.IO.Directory.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\Config_Grid") Then
                System.IO.Directory.CreateDirectory(System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\Config_Grid")
                Dim sourceDirectory As String = My.Application.Info.DirectoryPath
                Dim filePattern As String = "CEnterprise_Grid_*.*"
                Dim files() As String = IO.Directory.GetFiles(sourceDirectory, filePattern, SearchOption.AllDirectories)
                For Each file As String In files
                    If IO.File.Exists(file) Then
                        IO.File.Copy(file, IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\Config_Grid", IO.Path.GetFileName(file)), True)
                    End If
                Next
            End If
            My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER = System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\Config_Grid"
            My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER = Replace(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER, "\", "/")

            ' Same seeding as the grid folder, using files matching CEnterprise_Report*.* from the
            ' application directory.
            If Not System.IO.Directory.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\Config_Report") Then
                System.IO.Directory.CreateDirectory(System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\Config_Report")
                Dim sourceDirectory As String = My.Application.Info.DirectoryPath
                Dim filePattern As String = "CEnterprise_Report*.*"
                Dim files() As String = IO.Directory.GetFiles(sourceDirectory, filePattern, SearchOption.AllDirectories)
                For Each file As String In files
                    If IO.File.Exists(file) Then
                        IO.File.Copy(file, IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\Config_Report", IO.Path.GetFileName(file)), True)
                    End If
                Next
            End If
            My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER = System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\Config_Report"
            My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER = Replace(My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER, "\", "/")

            ' Defaults to a folder under the user profile; the Solvanex build replaces it with the
            ' configured shared users path.
            My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER = System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\Config_CeUser"
            If My.Settings.CavplusE_Solvanex_Version Then
                My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER = My.Settings.CavplusE_Solvanex_Users_Path
            End If
            My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER = Replace(My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER, "\", "/")

            ' Created here so that OK_Click can create CE.Users.db inside it when the file is
            ' missing.
            If Not System.IO.Directory.Exists(My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER) Then
                System.IO.Directory.CreateDirectory(My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER)
            End If
            ' New=False opens an existing database file rather than creating a new one, and
            ' foreign keys are enforced on this connection.
            My.Settings.LorsaNor_StrConn = "Data Source=" + My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER + "/CE.Users.db;New=False;foreign keys=True;Version=3;"

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
