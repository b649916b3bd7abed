Imports System.Text
Imports System.Security.Cryptography
Imports System.Security
Imports System.Data.SQLite


Namespace CavplusENTERPRISE

#Region " 1 - Cavplus Crypto Management "

''' <summary>
''' Encrypts and decrypts strings with TripleDES, using a key taken from the MD5 hash of a key
''' string and returning Base64 text. Both methods set the key and mode on the same shared provider
''' on every call, so each call uses only the key passed to it. Text from Encrypt can be read back
''' only by Decrypt given the same key string.
''' </summary>
Public Class Crypto_Management

    ''' <summary>
    ''' One instance is shared by all calls. The IV is never set, which ECB mode ignores.
    ''' </summary>
    Private Shared DES As New TripleDESCryptoServiceProvider
    Private Shared MD5 As New MD5CryptoServiceProvider

    ''' <summary>
    ''' MD5 yields 16 bytes, a key length TripleDES accepts. ASCII encoding turns non-ASCII
    ''' characters into '?', so key strings that differ only in such characters give the same key.
    ''' </summary>
    Public Shared Function MD5Hash(ByVal value As String) As Byte()
        Return MD5.ComputeHash(ASCIIEncoding.ASCII.GetBytes(value))
    End Function

    Public Shared Function Encrypt(ByVal stringToEncrypt As String, ByVal key As String) As String
        ' The key is derived again on each call, so nothing from an earlier call carries over.
        DES.Key = MD5Hash(key)
        ' In ECB mode the same text and key always produce the same Base64 output.
        DES.Mode = CipherMode.ECB
        ' Non-ASCII characters become '?' before encryption, so "é" comes back from Decrypt as
        ' "?".
        Dim Buffer As Byte() = ASCIIEncoding.ASCII.GetBytes(stringToEncrypt)
        ' The default PKCS7 padding rounds up to whole 8-byte blocks: 5 characters give 8 bytes
        ' and 12 Base64 characters, 8 give 16 bytes and 24, and an empty string gives 8 bytes and
        ' 12.
        Return Convert.ToBase64String(DES.CreateEncryptor().TransformFinalBlock(Buffer, 0, Buffer.Length))
    End Function

    Public Shared Function Decrypt(ByVal encryptedString As String, ByVal key As String) As String
        DES.Key = MD5Hash(key)
        DES.Mode = CipherMode.ECB
        ' Input that is not valid Base64, such as text that was never encrypted, throws
        ' FormatException here.
        Dim Buffer As Byte() = Convert.FromBase64String(encryptedString)
        ' With the wrong key, the padding check usually fails and throws CryptographicException
        ' instead of returning text.
        Return ASCIIEncoding.ASCII.GetString(DES.CreateDecryptor().TransformFinalBlock(Buffer, 0, Buffer.Length))
    End Function

End Class

#End Region

#Region " 2 - UsersCavplus Crypto Management "

''' <summary>
''' Same algorithm, but with its own shared provider instances, so calls here never change the key
''' state held by Crypto_Management. Users_Management uses this class.
''' </summary>
Public Class UsersCrypto_Management

    Private Shared DES As New TripleDESCryptoServiceProvider
    Private Shared MD5 As New MD5CryptoServiceProvider

    Public Shared Function MD5Hash(ByVal value As String) As Byte()
        Return MD5.ComputeHash(ASCIIEncoding.ASCII.GetBytes(value))
    End Function

    Public Shared Function Encrypt(ByVal stringToEncrypt As String, ByVal key As String) As String
        DES.Key = MD5Hash(key)
        DES.Mode = CipherMode.ECB
        Dim Buffer As Byte() = ASCIIEncoding.ASCII.GetBytes(stringToEncrypt)
        Return Convert.ToBase64String(DES.CreateEncryptor().TransformFinalBlock(Buffer, 0, Buffer.Length))
    End Function

    Public Shared Function Decrypt(ByVal encryptedString As String, ByVal key As String) As String
        DES.Key = MD5Hash(key)
        DES.Mode = CipherMode.ECB
        Dim Buffer As Byte() = Convert.FromBase64String(encryptedString)
        Return ASCIIEncoding.ASCII.GetString(DES.CreateDecryptor().TransformFinalBlock(Buffer, 0, Buffer.Length))
    End Function

End Class

#End Region

#Region " 3 - Project Users Crypto  "

''' <summary>
''' Manages the users SQLite database. CreateUsersDB creates the USERS table, UsersListUpdate adds
''' plain-text starting rows, UsersEncrypt replaces the name, surname, email, username and password
''' of every row with ciphertext, and UsersDecrypt reverses that. Running UsersEncrypt twice
''' encrypts twice, which then needs two decrypts. Each method shows errors in a MsgBox and returns
''' normally, so the caller cannot tell it failed.
''' </summary>
Public Class Users_Management

    Public Shared Sub CreateUsersDB(ByVal Project_Db_Path As String,
                                    ByVal Project_Db_Name As String)

        Try

            ' ***************************************************
            ' Create the Users Database with its USERS table
            Dim Users_Cn As New SQLiteConnection("Data Source=" & Project_Db_Path & "\" & Project_Db_Name & ";Version=3;New=True;")
            Users_Cn.Open()

            Dim Users_Cmd As SQLiteCommand = Users_Cn.CreateCommand
            ' The statement has no IF NOT EXISTS, so on an existing table it throws and the error
            ' goes to the MsgBox. USERNAME is UNIQUE, which lets the insert in UsersListUpdate
            ' skip duplicates.
            Users_Cmd.CommandText = "CREATE TABLE [USERS](
                                        [ID] Integer PRIMARY KEY ASC AUTOINCREMENT Not NULL UNIQUE,
                                        [ID_TIMESTAMP] TIMESTAMP Default CURRENT_TIMESTAMP,
                                        [NAME] VARCHAR(250),
                                        [SURNAME] VARCHAR(250),
                                        [EMAIL] VARCHAR(250),
                                        [USERNAME] VARCHAR(250) Not NULL UNIQUE,
                                        [PASSWORD] VARCHAR(250) Not NULL,
                                        [USER_SOLVANEX] BOOLEAN Default 0,
                                        [USER_ADMINISTRATOR] BOOLEAN Default 0,
                                        [USER_VIEWER] BOOLEAN Default 0,
                                        [USER_LIMITED_PROJECT] BOOLEAN Default 0,
                                        [SOLVANEX_DEPARTMENT] VARCHAR(250),
                                        [SOLVANEX_OFFICE] VARCHAR(250),
                                        [SUPPLIER_DEPARTMENT] VARCHAR(250),
                                        [PROJECT_ACCESSIBLE] VARCHAR(2000),
                                        [NOTE] VARCHAR(2000));"
            Users_Cmd.ExecuteNonQuery()

            Users_Cn.Close()
            Users_Cn.Dispose()

        Catch ex As Exception

            ' Errors are shown, not rethrown, so the caller goes on as if the table exists.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

        End Try

    End Sub

    Public Shared Sub UsersListUpdate(ByVal Project_Db_Path As String,
                                      ByVal Project_Db_Name As String)

        Try

            ' ***************************************************
            ' Add the initial users (plain text; UsersEncrypt encrypts them):
            ' the administrator and the Windows user, who must change the default password
            Dim Users_Cn As New SQLiteConnection("Data Source=" & Project_Db_Path & "\" & Project_Db_Name & ";New=False;foreign keys=True;Version=3;")
            Users_Cn.Open()

            ' Each entry is {username, password, administrator flag "1"/"0"}; element 0 fills both
            ' NAME and USERNAME.
            Dim Users_List As New List(Of String()) From {
                New String() {"ADMIN", "CE2020", "1"},
                New String() {Environment.UserName, "SOLVANEX", "0"}}

            For Each Users_Item As String() In Users_List
                ' A new command per row keeps one row's parameters from piling onto the next.
                Dim Users_Cmd As SQLiteCommand = Users_Cn.CreateCommand
                ' OR IGNORE skips a row whose USERNAME already exists, so a rerun adds nothing.
                ' After UsersEncrypt, though, the stored usernames are ciphertext, so a rerun
                ' inserts new plain-text rows.
                Users_Cmd.CommandText = "INSERT OR IGNORE INTO USERS (NAME, SURNAME, EMAIL, USERNAME, PASSWORD, USER_ADMINISTRATOR) VALUES (@NAME, @SURNAME, @EMAIL, @USERNAME, @PASSWORD, @USER_ADMINISTRATOR);"
                Users_Cmd.Parameters.AddWithValue("@NAME", Users_Item(0))
                ' Surname and email are written as "" rather than NULL, so UsersEncrypt can turn
                ' every column into a String for these rows.
                Users_Cmd.Parameters.AddWithValue("@SURNAME", "")
                Users_Cmd.Parameters.AddWithValue("@EMAIL", "")
                Users_Cmd.Parameters.AddWithValue("@USERNAME", Users_Item(0))
                Users_Cmd.Parameters.AddWithValue("@PASSWORD", Users_Item(1))
                ' The comparison gives a Boolean: "1" becomes True and "0" False. The other role
                ' flags keep their default of 0.
                Users_Cmd.Parameters.AddWithValue("@USER_ADMINISTRATOR", Users_Item(2) = "1")
                Users_Cmd.ExecuteNonQuery()
            Next

            Users_Cn.Close()
            Users_Cn.Dispose()

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

        End Try

    End Sub

    ''' <summary>
    ''' Rewrites each USERS row in place with encrypted text columns; the key must be kept to read
    ''' the rows back.
    ''' </summary>
    Public Shared Sub UsersEncrypt(ByVal Project_Db_Path As String,
                                    ByVal Project_Db_Name As String,
                                    ByVal Project_Db_UsersCryptKey As String)

        Try

            ' ***************************************************
            ' Create Connection And Open Project Database Design
            ' Security Database
            Dim Users_CnStr As String

            Users_CnStr = "Data Source=" & Project_Db_Path & "\" & Project_Db_Name & ";New=False;foreign keys=True;Version=3;"

            Dim Users_Cn As SQLiteConnection = New SQLiteConnection

            Users_Cn.ConnectionString = Users_CnStr
            Users_Cn.Open()

            ' ***************************************************

            Dim Local_U_Sql As String
            Dim Local_U_Table As String

            ' ***************************************************

            Dim Local_U_Ds As DataSet = New DataSet
            Dim Local_U_Adapter As SQLiteDataAdapter

            ' ***************************************************
            Local_U_Sql = "SELECT * FROM USERS"
            Local_U_Table = "USERS"
            ' ***************************************************

            Local_U_Adapter = New SQLiteDataAdapter(Local_U_Sql, Users_Cn)
            Dim D_Local_U_Command As SQLiteCommandBuilder = New SQLiteCommandBuilder(Local_U_Adapter)

            ' Fill loads a snapshot of every row into "Tmp_USERS", and the loop reads from that,
            ' so the updates it writes never feed back into the loop.
            Local_U_Adapter.Fill(Local_U_Ds, "Tmp_" & Local_U_Table)

            ' Count - 1 >= 0 means at least one row; an empty table is left as it is.
            If Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows.Count - 1 >= 0 Then

                For j As Integer = 0 To Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows.Count - 1

                    ' Each row's UPDATE runs on its own connection built from the same connection
                    ' string.
                    Dim UpS_Cn As New SQLiteConnection(Users_CnStr)
                    UpS_Cn.Open()
                    Dim D_Cmdi As SQLiteCommand
                    D_Cmdi = UpS_Cn.CreateCommand
                    Dim SqlD As String

                    ' Rows are matched on ID, which is never encrypted, so the update finds its
                    ' row whatever the text columns hold.
                    SqlD = "UPDATE " & Local_U_Table &
                              " SET NAME = @NAME, SURNAME = @SURNAME, EMAIL = @EMAIL, USERNAME = @USERNAME, PASSWORD = @PASSWORD WHERE ID = @ID;"

                    D_Cmdi.CommandText = SqlD
                    ' Item returns Object and is converted to String for Encrypt. A NULL column
                    ' (DBNull) throws there and ends the loop, leaving earlier rows encrypted and
                    ' later ones plain.
                    D_Cmdi.Parameters.AddWithValue("@NAME", UsersCrypto_Management.Encrypt(Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows(j).Item("NAME"), Project_Db_UsersCryptKey))
                    D_Cmdi.Parameters.AddWithValue("@SURNAME", UsersCrypto_Management.Encrypt(Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows(j).Item("SURNAME"), Project_Db_UsersCryptKey))
                    D_Cmdi.Parameters.AddWithValue("@EMAIL", UsersCrypto_Management.Encrypt(Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows(j).Item("EMAIL"), Project_Db_UsersCryptKey))
                    D_Cmdi.Parameters.AddWithValue("@USERNAME", UsersCrypto_Management.Encrypt(Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows(j).Item("USERNAME"), Project_Db_UsersCryptKey))
                    ' The same text and key always give the same ciphertext, so an encrypted
                    ' password can be matched by encrypting the candidate with the same key.
                    D_Cmdi.Parameters.AddWithValue("@PASSWORD", UsersCrypto_Management.Encrypt(Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows(j).Item("PASSWORD"), Project_Db_UsersCryptKey))
                    D_Cmdi.Parameters.AddWithValue("@ID", Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows(j).Item("ID"))
                    D_Cmdi.ExecuteNonQuery()

                Next

            End If

            Users_Cn.Close()
            Users_Cn.Dispose()


        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

        End Try

    End Sub

    ''' <summary>
    ''' Mirrors UsersEncrypt and turns each row's text columns back into plain text. Every value
    ''' must be Base64 ciphertext made with the same key; a plain value throws FormatException at
    ''' that row, and earlier rows stay decrypted.
    ''' </summary>
    Public Shared Sub UsersDecrypt(ByVal Project_Db_Path As String,
                                    ByVal Project_Db_Name As String,
                                    ByVal Project_Db_UsersCryptKey As String)

        Try

            ' ***************************************************
            ' Create Connection And Open Project Database Design
            ' Security Database
            Dim Users_CnStr As String

            Users_CnStr = "Data Source=" & Project_Db_Path & "\" & Project_Db_Name & ";New=False;foreign keys=True;Version=3;"

            Dim Users_Cn As SQLiteConnection = New SQLiteConnection

            Users_Cn.ConnectionString = Users_CnStr
            Users_Cn.Open()

            ' ***************************************************

            Dim Local_U_Sql As String
            Dim Local_U_Table As String

            ' ***************************************************

            Dim Local_U_Ds As DataSet = New DataSet
            Dim Local_U_Adapter As SQLiteDataAdapter

            ' ***************************************************
            Local_U_Sql = "SELECT * FROM USERS"
            Local_U_Table = "USERS"
            ' ***************************************************

            Local_U_Adapter = New SQLiteDataAdapter(Local_U_Sql, Users_Cn)
            Dim D_Local_U_Command As SQLiteCommandBuilder = New SQLiteCommandBuilder(Local_U_Adapter)

            Local_U_Adapter.Fill(Local_U_Ds, "Tmp_" & Local_U_Table)

            If Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows.Count - 1 >= 0 Then

                For j As Integer = 0 To Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows.Count - 1

                    Dim UpS_Cn As New SQLiteConnection(Users_CnStr)
                    UpS_Cn.Open()
                    Dim D_Cmdi As SQLiteCommand
                    D_Cmdi = UpS_Cn.CreateCommand
                    Dim SqlD As String

                    SqlD = "UPDATE " & Local_U_Table &
                              " SET NAME = @NAME, SURNAME = @SURNAME, EMAIL = @EMAIL, USERNAME = @USERNAME, PASSWORD = @PASSWORD WHERE ID = @ID;"

                    D_Cmdi.CommandText = SqlD
                    ' Goes through UsersCrypto_Management, the same class that encrypted the
                    ' values, so the key state of Crypto_Management is left alone.
                    D_Cmdi.Parameters.AddWithValue("@NAME", UsersCrypto_Management.Decrypt(Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows(j).Item("NAME"), Project_Db_UsersCryptKey))
                    D_Cmdi.Parameters.AddWithValue("@SURNAME", UsersCrypto_Management.Decrypt(Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows(j).Item("SURNAME"), Project_Db_UsersCryptKey))
                    D_Cmdi.Parameters.AddWithValue("@EMAIL", UsersCrypto_Management.Decrypt(Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows(j).Item("EMAIL"), Project_Db_UsersCryptKey))
                    D_Cmdi.Parameters.AddWithValue("@USERNAME", UsersCrypto_Management.Decrypt(Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows(j).Item("USERNAME"), Project_Db_UsersCryptKey))
                    D_Cmdi.Parameters.AddWithValue("@PASSWORD", UsersCrypto_Management.Decrypt(Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows(j).Item("PASSWORD"), Project_Db_UsersCryptKey))
                    ' ID passes through unchanged so the WHERE clause finds the row it was read
                    ' from.
                    D_Cmdi.Parameters.AddWithValue("@ID", Local_U_Ds.Tables("Tmp_" & Local_U_Table).Rows(j).Item("ID"))
                    D_Cmdi.ExecuteNonQuery()

                Next

            End If

            Users_Cn.Close()
            Users_Cn.Dispose()


        Catch ex As Exception

            ' As in the other methods, a failure is shown and swallowed, so a partly decrypted
            ' table gives the caller no exception.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")

        End Try

    End Sub

End Class

#End Region

End Namespace
