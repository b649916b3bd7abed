Imports System.IO
Imports CavplusENTERPRISE

' The users db of a new install, signing in behind the licence check, the forced password change.
Public Class LoginTests

    ''' <summary>
    ''' A new user folder starts a fresh users db, in which the built-in admin account signs in,
    ''' gets the admin flag, and has a wrong password refused.
    ''' </summary>
    <Fact>
    Public Sub NewInstall_AdminSignsInAndUsersAreStoredEncrypted()
        Dim folder As String = NewUserFolder()
        OnUi(Sub() Assert.True(SignIn("ADMIN", "CE2020")))
        Assert.True(My.MySettings.Default.User_ADMIN)
        Dim users = Query(folder & "/Config_CeUser/CE.Users.db", "SELECT USERNAME, PASSWORD FROM USERS")
        Assert.Equal(2, users.Rows.Count)
        ' The plain name ADMIN is in no USERNAME cell, so user names are kept only in encrypted
        ' form.
        Assert.DoesNotContain("ADMIN", users.Rows.Cast(Of DataRow).Select(Function(r) r("USERNAME").ToString))
        OnUi(Sub() Assert.False(SignIn("ADMIN", "wrong")))
    End Sub

    <Fact>
    Public Sub DefaultPassword_MustBeChangedBeforeTheMainWindowOpens()
        Dim folder As String = NewUserFolder()
        Dim key As String = My.MySettings.Default.CavplusE_CryptoKEY
        OnUi(Sub()
                 Assert.True(SignIn(Environment.UserName, "SOLVANEX"))
                 ' The stored password setting holds the default password encrypted with the
                 ' settings key, not its plain text.
                 Assert.Equal(Crypto_Management.Encrypt("SOLVANEX", key), My.MySettings.Default.User_PASS)
                 Dim login As CavplusLogin = My.MyProject.Forms.CavplusLogin
                 login.Show()
                 Pump()
                 login.NewPassword.Text = "Better1"
                 ' Entries that don't match must raise a message containing "not confirmed" before
                 ' the matching pair is accepted.
                 login.NewPasswordVerify.Text = "Other"
                 login.Button2.PerformClick()
                 Pump()
                 Assert.Contains(Messages, Function(m) m.ToLower().Contains("not confirmed"))
                 login.NewPasswordVerify.Text = "Better1"
                 login.Button2.PerformClick()
                 Pump()
                 Assert.True(My.MyProject.Forms.CavplusE.Visible)
             End Sub)
        ' Usernames are stored encrypted, so the row is found by encrypting the current user name
        ' with the same key.
        Dim row = Query(folder & "/Config_CeUser/CE.Users.db", "SELECT PASSWORD FROM USERS WHERE USERNAME = '" & Crypto_Management.Encrypt(Environment.UserName, key) & "'").Rows(0)
        Assert.Equal(Crypto_Management.Encrypt("Better1", key), row("PASSWORD"))
        OnUi(Sub() Assert.True(SignIn(Environment.UserName, "Better1")))
    End Sub

End Class
