Imports System.IO
Imports CavplusENTERPRISE

' Administration and account jobs: Users Logged, Users Management, the users-db and string
' crypto tools, Account info.
Public Class AdminTests

    ' The USERS rows of the users db, decrypted, one "USERNAME|PASSWORD|EMAIL" string a row.
    Private Shared Function Users(usersDb As String) As String()
        ' Each cell is decrypted with the key from settings, and the callers compare the joined
        ' plain text, so a row stored under another key would not match.
        Dim key = My.MySettings.Default.CavplusE_CryptoKEY
        ' Rows come in ID order, so First() is the account with the lowest ID and Last() is the
        ' user added most recently; CStr needs every USERNAME, PASSWORD and EMAIL cell to hold
        ' text.
        Return Query(usersDb, "SELECT USERNAME, PASSWORD, EMAIL FROM USERS ORDER BY ID").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) Crypto_Management.Decrypt(CStr(v), key)))).ToArray()
    End Function

    <Fact>
    Public Sub UsersLogged_ShowsTheLocks_EditAndDeleteHitNetworkLocked()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 ' With the project name cleared, the only message expected is the reminder to
                 ' create or open a project.
                 My.MySettings.Default.CavplusE_PrjDB_Name = Nothing
                 Click(main, "UsersLoggedButton_Click")
                 Assert.Equal({"Create a new project, load or open last one ... | Cavplus Enterprise info ..."}, Messages)
                 ' Once the project is open, the signed-in user already holds a lock, so the grid
                 ' lists that lock ahead of OTHER's row inserted next.
                 Dim db = OpenProject(main)
                 Execute(db, "INSERT INTO NETWORK_LOCKED (PROJECT_USERNAME, PROJECT_FRAMEWORK) VALUES ('OTHER', 'FW1')")
                 ' This catalog route has nothing to do with the locks; the later check on
                 ' SYSTEM_ROUTE proves that deleting a lock leaves other tables alone.
                 Execute(db, "INSERT INTO SYSTEM_ROUTE (ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE) VALUES ('R-P', 100, 'P')")
                 ' The ribbon style is set before the window opens, and the back colour asserted
                 ' below is the one that goes with Blue.
                 main.ribbonStyleCombo.SelectedItem = "Blue"
                 Click(main, "UsersLoggedButton_Click")
                 Dim form As CavplusAccountLogged = My.MyProject.Forms.CavplusAccountLogged
                 Assert.Equal(Drawing.Color.FromArgb(207, 221, 238), form.BackColor)
                 Dim grid = form.C1TrueDBGrid1
                 Dim admin As String = My.MySettings.Default.User_NAME
                 Assert.Equal({admin, "OTHER"}, Enumerable.Range(0, grid.Rows.Count).Select(Function(r) Convert.ToString(grid.Item(r, "PROJECT_USERNAME"))))
                 ' Select OTHER's row, type a note, then move to row 0: leaving the row is what
                 ' writes the edit, so the query finds only OTHER's note.
                 grid.Row = RowOf(grid, "PROJECT_USERNAME", "OTHER")
                 Pump()
                 TypeCells(grid, "PROJECT_USER_NOTE", "away")
                 grid.Row = 0
                 Pump()
                 Assert.Equal({"OTHER|away"}, Rows(db, "SELECT PROJECT_USERNAME, PROJECT_USER_NOTE FROM NETWORK_LOCKED WHERE PROJECT_USER_NOTE IS NOT NULL"))
                 grid.Row = RowOf(grid, "PROJECT_USERNAME", "OTHER")
                 Pump()
                 ' The queued Yes answers the delete confirmation for OTHER's row.
                 Answers.Enqueue(DialogResult.Yes)
                 Click(form, "DeleteButton_Click")
                 Assert.Equal({admin}, Rows(db, "SELECT PROJECT_USERNAME FROM NETWORK_LOCKED"))
                 Assert.Equal({"CE.Sys.Route", "R-P"}, Rows(db, "SELECT ROUTE_CODE FROM SYSTEM_ROUTE ORDER BY ID"))
                 ' After the delete the grid is reloaded and shows only the admin's lock.
                 Assert.Equal(1, grid.Rows.Count)
                 Assert.DoesNotContain(Messages, Function(m) m.Contains("error"))

                 ' A read-only user cannot delete all the locks.
                 form.Close()
                 ' OTHER's lock is put back so that Delete All would have two rows to remove.
                 Execute(db, "INSERT INTO NETWORK_LOCKED (PROJECT_USERNAME, PROJECT_FRAMEWORK) VALUES ('OTHER', 'FW1')")
                 ' In viewer mode, Delete All must leave both rows even with Yes answered.
                 My.MySettings.Default.User_VIEWER = True
                 Click(main, "UsersLoggedButton_Click")
                 form = My.MyProject.Forms.CavplusAccountLogged
                 Answers.Enqueue(DialogResult.Yes)
                 form.DeleteAllDataToolStripMenuItem.PerformClick()
                 Pump()
                 Assert.Equal({admin, "OTHER"}, Rows(db, "SELECT PROJECT_USERNAME FROM NETWORK_LOCKED ORDER BY ID"))
             End Sub)
    End Sub

    <Fact>
    Public Sub UsersManagement_AddedAndEditedUserSignsInWithTheNewPassword()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 ' The users db sits in the users folder setting; its path is queued as the file
                 ' the management window is given to open.
                 Dim usersDb As String = My.MySettings.Default.User_MYDOCUMENT_DBUSERS_FOLDER & "/CE.Users.db"
                 Files.Enqueue(usersDb)
                 Click(main, "UsersManagementButton_Click")
                 Dim um = Application.OpenForms.OfType(Of CavplusUsersManagement)().Last()
                 Dim grid = um.C1TrueDBGrid1
                 ' Decrypt runs first so the grid shows plain text: ADMIN is read in row 0, and
                 ' the new user's cells are typed in clear.
                 Click(um, "DecryptDataToolStripMenuItem_Click")
                 Assert.Equal("ADMIN", grid.Item(0, "USERNAME"))
                 Click(um, "AddNewButton_Click")
                 ' TypeCells takes column/value pairs; moving to row 0 afterwards commits the new
                 ' row.
                 TypeCells(grid, "NAME", "Bob", "SURNAME", "Rossi", "EMAIL", "bob@plant.example", "USERNAME", "BOB", "PASSWORD", "first")
                 grid.Row = 0
                 Pump()
                 ' The new row is found by USERNAME, its PASSWORD is overwritten, and the row is
                 ' left again to save it.
                 grid.Row = RowOf(grid, "USERNAME", "BOB")
                 Pump()
                 TypeCells(grid, "PASSWORD", "second")
                 grid.Row = 0
                 Pump()
                 ' Encrypting writes the grid back; Users() decrypts the last row, so the stored
                 ' password must be the second one.
                 Click(um, "EncryptDataToolStripMenuItem_Click")
                 Assert.Equal("BOB|second|bob@plant.example", Users(usersDb).Last())
                 ' Exactly these two messages means neither step reported an error.
                 Assert.Equal({"DB User successfully Decrypt ... | Cavplus Enterprise info ...", "DB User successfully Encrypt ... | Cavplus Enterprise info ..."}, Messages)
                 ' Sign-in accepts only the edited password; on success the settings hold the
                 ' user's email still encrypted, hence the Decrypt before comparing.
                 Assert.False(SignIn("BOB", "first"))
                 Assert.True(SignIn("BOB", "second"))
                 Assert.Equal("bob@plant.example", Crypto_Management.Decrypt(My.MySettings.Default.User_EMAIL, My.MySettings.Default.CavplusE_CryptoKEY))
             End Sub)
    End Sub

    ' View All lists the USERS table again, and a cell edited after it is saved.
    <Fact>
    Public Sub UsersManagement_ViewAllListsTheUsers_AndKeepsAnEdit()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim usersDb As String = My.MySettings.Default.User_MYDOCUMENT_DBUSERS_FOLDER & "/CE.Users.db"
                 Files.Enqueue(usersDb)
                 Click(main, "UsersManagementButton_Click")
                 Dim um = Application.OpenForms.OfType(Of CavplusUsersManagement)().Last()
                 Dim grid = um.C1TrueDBGrid1
                 ' View All reloads the table with no message, and its row count must equal the
                 ' USERS count; CLng makes both sides compare as Long.
                 Click(um, "ViewAllToolStripMenuItem_Click")
                 Assert.Empty(Messages)
                 Assert.Equal(Query(usersDb, "SELECT COUNT(*) FROM USERS").Rows(0)(0), CLng(grid.Rows.Count))
                 ' Row 0 is the lowest ID, the same row the final ORDER BY ID query reads; moving
                 ' to row 1 is what saves the edit.
                 grid.Row = 0
                 Pump()
                 TypeCells(grid, "EMAIL", "admin@plant.example")
                 grid.Row = 1
                 Pump()
                 Assert.Empty(Messages)
                 Assert.Equal("admin@plant.example", Query(usersDb, "SELECT EMAIL FROM USERS ORDER BY ID").Rows(0)(0))
             End Sub)
    End Sub

    <Fact>
    Public Sub CryptoTools_UsersDbAndStringRoundTrip()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim usersDb As String = My.MySettings.Default.User_MYDOCUMENT_DBUSERS_FOLDER & "/CE.Users.db"
                 ' This snapshot of the stored ciphertext is used twice below as the expected
                 ' state.
                 Dim encrypted = Rows(usersDb, "SELECT USERNAME, PASSWORD FROM USERS ORDER BY ID")
                 ' No to the confirmation leaves the table as it was; the following Yes stores the
                 ' rows in plain text.
                 Answers.Enqueue(DialogResult.No)
                 Click(main, "UsersDbDecrypt_Click")
                 Assert.Equal(encrypted, Rows(usersDb, "SELECT USERNAME, PASSWORD FROM USERS ORDER BY ID"))
                 Answers.Enqueue(DialogResult.Yes)
                 Click(main, "UsersDbDecrypt_Click")
                 Assert.Equal({"ADMIN|CE2020"}, Rows(usersDb, "SELECT USERNAME, PASSWORD FROM USERS WHERE ID = 1"))
                 ' Re-encrypting must give back the very same strings as the snapshot, so the
                 ' cipher yields one output for a given input and key.
                 Answers.Enqueue(DialogResult.Yes)
                 Click(main, "UsersDbEncrypt_Click")
                 Assert.Equal(encrypted, Rows(usersDb, "SELECT USERNAME, PASSWORD FROM USERS ORDER BY ID"))
                 ' Cleared so that Single() below sees only the string-tool message.
                 Messages.Clear()
                 ' The queued input is the text typed into the prompt; the result goes to the
                 ' clipboard, which then feeds the decrypt step.
                 Inputs.Enqueue("Cable tray 7")
                 Click(main, "DataEncrypt_Click")
                 Dim cipher As String = Clipboard.GetText()
                 Assert.NotEqual("Cable tray 7", cipher)
                 Assert.Equal("String successfully encrypted: '" & cipher & "' & Copy to clipboard! | Cavplus Enterprise info ...", Messages.Single())
                 Inputs.Enqueue(cipher)
                 Click(main, "DataDecrypt_Click")
                 ' Decrypting the clipboard cipher restores the original text and puts it back on
                 ' the clipboard.
                 Assert.Equal("Cable tray 7", Clipboard.GetText())
                 Assert.Equal("String successfully decrypted: 'Cable tray 7' & Copy to clipboard! | Cavplus Enterprise info ...", Messages.Last())
             End Sub)
    End Sub

    <Fact>
    Public Sub AccountInfo_UpdatesEmailAndPassword()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim usersDb As String = My.MySettings.Default.User_MYDOCUMENT_DBUSERS_FOLDER & "/CE.Users.db"
                 Click(main, "AccountButton_Click")
                 Dim account As CavplusAccount = My.MyProject.Forms.CavplusAccount
                 Assert.Equal("ADMIN", account.USERNAME.Text)
                 ' The new-password box stays hidden until the password field is changed.
                 Assert.False(account.NEW_PASSWORD.Visible)
                 account.EMAIL.Text = "admin@plant.example"
                 account.PASSWORD.Text = "CE2021"
                 Assert.True(account.NEW_PASSWORD.Visible)
                 ' A confirmation that differs from the typed password is refused with one
                 ' message, and nothing is saved: the stored row still has the old password.
                 account.NEW_PASSWORD.Text = "CE2012"
                 Click(account, "UpdateAccount_Click")
                 Assert.Equal("New Password and confirmation do not match ... | Cavplus Enterprise info ...", Messages.Single())
                 ' Only the prefix is checked here, so the email typed before the refused update
                 ' is not asserted.
                 Assert.StartsWith("ADMIN|CE2020|", Users(usersDb).First())
                 Messages.Clear()
                 ' With matching entries both the email and the password are saved, and sign-in
                 ' then accepts only the new password.
                 account.NEW_PASSWORD.Text = "CE2021"
                 Click(account, "UpdateAccount_Click")
                 Assert.Equal("Account info saved successfully with new Password ... | Cavplus Enterprise info ...", Messages.Single())
                 Assert.Equal("ADMIN|CE2021|admin@plant.example", Users(usersDb).First())
                 Assert.False(SignIn("ADMIN", "CE2020"))
                 Assert.True(SignIn("ADMIN", "CE2021"))
             End Sub)
    End Sub

End Class
