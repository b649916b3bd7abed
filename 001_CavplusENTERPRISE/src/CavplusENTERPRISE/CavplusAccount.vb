Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports System.Data
Imports System.Data.SQLite
Imports C1.Win.C1Input
Imports C1.Win.C1TrueDBGrid
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Framework
Imports C1.Win.C1List
Imports CavplusE_Cry

Namespace CavplusENTERPRISE
Public Class CavplusAccount
    Dim CE_TableName As String = Nothing
    Dim CE_VerifyNewRow As Boolean = False
    Dim CE_LastQuery As String = Nothing
    Dim CE_CheckFirstRow As Integer = 0
    Dim CE_ReloadData As Boolean = False
    Dim CE_DimW As Integer = 0
    Dim CE_DimH As Integer = 0

    Dim CE_CheckTimestamp As DateTime = Nothing

    Dim CESqlite_Connection As SQLiteConnection
    Dim CESqlite_Dataset As DataSet
    Dim CESqlite_DataAdapter As SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As SQLiteCommandBuilder
    Dim CESqlite_BindigSource As New BindingSource

    Private Sub CavplusAccount_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' The form's width and height at load are copied into CE_DimW and CE_DimH, which keep
            ' the size the window opened with.
            Dim CE_MydimW As Integer = Me.Size.Width
            Dim CE_MydimH As Integer = Me.Size.Height

            CE_DimW = CE_MydimW
            CE_DimH = CE_MydimH

            ' The connection string points at CE.Users.db in the user's documents folder. It is
            ' rebuilt on each load, and UpdateAccount_Click reuses this same setting, so the save
            ' path depends on Load having run first.
            My.Settings.LorsaNor_StrConn = ("Data Source=" & My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER & "\CE.Users.db; New=False; foreign keys=True;Version=3;")
            ' Create connections... 
            Using CESqlite_Connection As SQLiteConnection = New SQLiteConnection(My.Settings.LorsaNor_StrConn)
            CESqlite_Connection.Open()

            ' The current user's row is found through a bound parameter filled from
            ' My.Settings.User_NAME, so the name is never spliced into the SQL text.
            Dim CESqlite_LoadTableQuery As String = "SELECT * FROM USERS WHERE USERNAME LIKE @USERNAME;"

            Dim CESqlite_Dataset As DataSet = New DataSet()
            Dim CESqlite_DataAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(CESqlite_LoadTableQuery, CESqlite_Connection)
            CESqlite_DataAdapter.SelectCommand.Parameters.AddWithValue("@USERNAME", My.Settings.User_NAME)
            Dim CESqlite_CommandBuilder As SQLiteCommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, "USERS")

            ' MXCount is the row count minus one, so -1 means no user was found and the fields
            ' stay blank; with one or more rows, only Rows(0) is shown.
            Dim MXCount As Integer = CESqlite_Dataset.Tables("USERS").Rows.Count - 1

            If MXCount <> -1 Then

                ID.Text = CESqlite_Dataset.Tables("USERS").Rows(0).Item("ID").ToString
                ID_TIMESTAMP.Text = CESqlite_Dataset.Tables("USERS").Rows(0).Item("ID_TIMESTAMP").ToString
                ' Name, surname, email, username and password are stored encrypted and decrypted
                ' here with the key from settings. ID, timestamp, departments, office and note are
                ' read as plain text.
                USER_NAME.Text = Crypto_Management.Decrypt(CESqlite_Dataset.Tables("USERS").Rows(0).Item("NAME").ToString, My.Settings.CavplusE_CryptoKEY)
                USER_SURNAME.Text = Crypto_Management.Decrypt(CESqlite_Dataset.Tables("USERS").Rows(0).Item("SURNAME").ToString, My.Settings.CavplusE_CryptoKEY)
                EMAIL.Text = Crypto_Management.Decrypt(CESqlite_Dataset.Tables("USERS").Rows(0).Item("EMAIL").ToString, My.Settings.CavplusE_CryptoKEY)
                ' The flag columns are assigned straight to Checked through implicit Boolean
                ' conversion; a DBNull value throws and ends in the Catch below.
                USER_SOLVANEX.Checked = CESqlite_Dataset.Tables("USERS").Rows(0).Item("USER_SOLVANEX")
                USER_ADMINISTRATOR.Checked = CESqlite_Dataset.Tables("USERS").Rows(0).Item("USER_ADMINISTRATOR")
                USER_VIEWER.Checked = CESqlite_Dataset.Tables("USERS").Rows(0).Item("USER_VIEWER")
                USERNAME.Text = Crypto_Management.Decrypt(CESqlite_Dataset.Tables("USERS").Rows(0).Item("USERNAME").ToString, My.Settings.CavplusE_CryptoKEY)
                PASSWORD.Text = Crypto_Management.Decrypt(CESqlite_Dataset.Tables("USERS").Rows(0).Item("PASSWORD").ToString, My.Settings.CavplusE_CryptoKEY)
                SOLVANEX_DEPARTMENT.Text = CESqlite_Dataset.Tables("USERS").Rows(0).Item("SOLVANEX_DEPARTMENT").ToString
                SOLVANEX_DEPARTMENT.Text = CESqlite_Dataset.Tables("USERS").Rows(0).Item("SOLVANEX_DEPARTMENT").ToString
                SOLVANEX_OFFICE.Text = CESqlite_Dataset.Tables("USERS").Rows(0).Item("SOLVANEX_OFFICE").ToString
                SUPPLIER_DEPARTMENT.Text = CESqlite_Dataset.Tables("USERS").Rows(0).Item("SUPPLIER_DEPARTMENT").ToString
                NOTE.Text = CESqlite_Dataset.Tables("USERS").Rows(0).Item("NOTE").ToString

            End If

            CESqlite_Connection.Close()
            CESqlite_Connection.Dispose()
            End Using

            ' Setting PASSWORD.Text above raises PASSWORD_TextChanged, which shows the
            ' confirmation box, so it must be hidden after the fields are filled or it would
            ' appear before any edit.
            NEW_PASSWORDlabel.Visible = False
            NEW_PASSWORD.Visible = False

        Catch ex As Exception
            ' Errors are shown to the user, and the message plus stack trace are copied to the
            ' clipboard so they can be pasted elsewhere.
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)

        Finally
            ' The cursor is reset whether loading succeeded or failed.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub UpdateAccount_Click(sender As Object, e As EventArgs) Handles UpdateAccount.Click
        Try

            ' The match check runs only once the confirmation box has been revealed by editing the
            ' password; while it is hidden, the save goes ahead without it.
            If NEW_PASSWORD.Visible AndAlso PASSWORD.Text <> NEW_PASSWORD.Text Then
                MsgBox("New Password and confirmation do not match ...", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            Using SQLiteConn As New SQLiteConnection(My.Settings.LorsaNor_StrConn)
            SQLiteConn.Open()
            Using SQLiteCmd As SQLiteCommand = SQLiteConn.CreateCommand
            ' The stored timestamp is UTC with milliseconds; 14:05:09 and 42 ms formats as
            ' "14:05:09.042" after the date part.
            Dim localTime As DateTime = DateTime.UtcNow
            Dim timestamp As String = localTime.ToString("yyyy-MM-dd HH:mm:ss.fff")

            Dim ID_TimestampQuery As String = Nothing

            ' The password column is written only when PASSWORD equals NEW_PASSWORD, and @PASSWORD
            ' is added only for that query. Otherwise the update leaves the stored password as it
            ' is.
            If PASSWORD.Text = NEW_PASSWORD.Text Then
                ID_TimestampQuery = "UPDATE USERS SET EMAIL = @EMAIL, PASSWORD = @PASSWORD, SOLVANEX_DEPARTMENT = @SOLVANEX_DEPARTMENT, SOLVANEX_OFFICE = @SOLVANEX_OFFICE, SUPPLIER_DEPARTMENT = @SUPPLIER_DEPARTMENT, NOTE = @NOTE, ID_TIMESTAMP = @ID_TIMESTAMP WHERE USERNAME = @USERNAME;"
                SQLiteCmd.Parameters.AddWithValue("@PASSWORD", Crypto_Management.Encrypt(PASSWORD.Text, My.Settings.CavplusE_CryptoKEY))
            Else
                ID_TimestampQuery = "UPDATE USERS SET EMAIL = @EMAIL, SOLVANEX_DEPARTMENT = @SOLVANEX_DEPARTMENT, SOLVANEX_OFFICE = @SOLVANEX_OFFICE, SUPPLIER_DEPARTMENT = @SUPPLIER_DEPARTMENT, NOTE = @NOTE, ID_TIMESTAMP = @ID_TIMESTAMP WHERE USERNAME = @USERNAME;"
            End If

            ' Email is encrypted with the same key Load uses to decrypt it, so the two must stay
            ' in step. Name, surname and username appear in neither query and are never saved
            ' here.
            SQLiteCmd.Parameters.AddWithValue("@EMAIL", Crypto_Management.Encrypt(EMAIL.Text, My.Settings.CavplusE_CryptoKEY))
            SQLiteCmd.Parameters.AddWithValue("@SOLVANEX_DEPARTMENT", SOLVANEX_DEPARTMENT.Text)
            SQLiteCmd.Parameters.AddWithValue("@SOLVANEX_OFFICE", SOLVANEX_OFFICE.Text)
            SQLiteCmd.Parameters.AddWithValue("@SUPPLIER_DEPARTMENT", SUPPLIER_DEPARTMENT.Text)
            SQLiteCmd.Parameters.AddWithValue("@NOTE", NOTE.Text)
            SQLiteCmd.Parameters.AddWithValue("@ID_TIMESTAMP", timestamp)
            SQLiteCmd.Parameters.AddWithValue("@USERNAME", My.Settings.User_NAME)

            SQLiteCmd.CommandText = ID_TimestampQuery
            ' The number of rows affected is not checked, so if no row matches the user name, the
            ' success message below is still shown.
            SQLiteCmd.ExecuteNonQuery()

            If IsNothing(SQLiteConn) Then
            Else
                SQLiteConn.Close()
            End If
            End Using
            End Using

            ' The same comparison as above picks which confirmation message is shown.
            If PASSWORD.Text = NEW_PASSWORD.Text Then
                MsgBox("Account info saved successfully with new Password ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
            Else
                MsgBox("Account info saved successfully ...", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Cavplus Enterprise info ...")
            End If

            ' After a save, the main CavplusE form is shown again and this window closes.
            CavplusE.Show()
            Me.Close()


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise Error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Any change to the password, including the one made during Load, reveals the confirmation
    ''' field.
    ''' </summary>
    Private Sub PASSWORD_TextChanged(sender As Object, e As EventArgs) Handles PASSWORD.TextChanged
        NEW_PASSWORDlabel.Visible = True
        NEW_PASSWORD.Visible = True
    End Sub

    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        ' DoEvents lets pending window messages run after the form closes.
        Me.Close()
        Application.DoEvents()
    End Sub
End Class
End Namespace
