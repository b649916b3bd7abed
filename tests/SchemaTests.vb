Imports System.IO
Imports CavplusENTERPRISE

' The project file schema (003) and the program's own encryption.
Public Class SchemaTests

    <Fact>
    Public Sub CreateDB_MakesProjectFileWithTablesAndDefaultRows()
        Dim folder As String = NewUserFolder()
        ' OnUi runs the call on its own STA thread whose timer answers any message box, so a box
        ' shown by CreateDB cannot block the test.
        OnUi(Sub() CavplusE_db.Db_Management.CreateDB(folder, "p.cavdb"))
        Dim db As String = folder & "/p.cavdb"
        ' Rows joins each row's columns with "|". With one column each entry is a bare table name,
        ' so Assert.Contains needs an exact match.
        Dim tables = Rows(db, "SELECT name FROM sqlite_master WHERE type='table'")
        For Each t In {"PROJECT_DOCUMENT", "TABLE_CABLE", "TABLE_INTERCONNECTION", "TABLE_ROUTE", "TABLE_CABLE_INSTALLATION", "SYSTEM_WIRE", "SYSTEM_CABLE", "SYSTEM_ROUTE", "NETWORK_LOCKED", "HEADING_TABLE_CABLE"}
            Assert.Contains(t, tables)
        Next
        ' Rows(0) throws when the table is empty, so a missing default row fails the test just as
        ' a wrong value does.
        Assert.Equal("CE.Sys.Wire", Query(db, "SELECT WIRE_CODE FROM SYSTEM_WIRE").Rows(0)(0))
        Assert.Equal("CE.Sys.Cable", Query(db, "SELECT CABLE_CODE FROM SYSTEM_CABLE WHERE WIRE_CODE = 'CE.Sys.Wire'").Rows(0)(0))
        Assert.Equal("X", Query(db, "SELECT ROUTE_TYPE FROM SYSTEM_ROUTE WHERE ROUTE_CODE = 'CE.Sys.Route'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub AggiornaDB_AddsNewerColumnsToAnOlderFile()
        Dim folder As String = NewUserFolder()
        Dim db As String = folder & "/old.cavdb"
        Using c As New System.Data.SQLite.SQLiteConnection("Data Source=" & db & ";Version=3;New=True;")
            c.Open()
            Dim cmd = c.CreateCommand()
            ' A hand-built older file: three tables, each holding only a few of today's columns.
            cmd.CommandText = "CREATE TABLE TABLE_CABLE (ID Integer PRIMARY KEY, CABLE_NAME VARCHAR(100)); CREATE TABLE PROJECT_DOCUMENT (ID Integer PRIMARY KEY, PROJECT_FRAMEWORK VARCHAR(50)); CREATE TABLE HEADING_TABLE_CABLE (ID Integer PRIMARY KEY);"
            cmd.ExecuteNonQuery()
        End Using
        ' HEADING_TABLE_CABLE_INSTALLATION is missing, so the first step stops there and keeps none of its columns
        OnUi(Sub() CavplusE_db.Db_Management.AggiornaDB(folder, "old.cavdb"))
        Assert.DoesNotContain("CABLE_JET", Rows(db, "SELECT name FROM pragma_table_info('TABLE_CABLE')"))
        Execute(db, "CREATE TABLE HEADING_TABLE_CABLE_INSTALLATION (ID Integer PRIMARY KEY); CREATE TABLE HEADING_TABLE_INTERCONNECTION (ID Integer PRIMARY KEY); CREATE TABLE HEADING_TABLE_REEL (ID Integer PRIMARY KEY); CREATE TABLE HEADING_TABLE_ROUTE (ID Integer PRIMARY KEY);")
        ' The same file is upgraded a second time, now that every heading table exists, so a
        ' partly upgraded file has to go through AggiornaDB again.
        OnUi(Sub() CavplusE_db.Db_Management.AggiornaDB(folder, "old.cavdb"))
        Assert.Contains("CABLE_JET", Rows(db, "SELECT name FROM pragma_table_info('TABLE_CABLE')"))
        ' Assert.Equal compares in order, so the two columns must be added after ID in exactly
        ' this order.
        Assert.Equal({"ID", "CLIENT_NAME_EXTENDED", "PROJECT_CONTRACT"}, Rows(db, "SELECT name FROM pragma_table_info('HEADING_TABLE_ROUTE')"))
    End Sub

    <Fact>
    Public Sub Crypto_EncryptThenDecryptGivesTheValueBack()
        Dim key As String = My.MySettings.Default.CavplusE_CryptoKEY
        Dim secret As String = Crypto_Management.Encrypt("Cable W-0001", key)
        Assert.NotEqual("Cable W-0001", secret)
        Assert.Equal("Cable W-0001", Crypto_Management.Decrypt(secret, key))
        ' Decrypting with a different key has to throw rather than return some other text.
        Assert.ThrowsAny(Of Exception)(Function() Crypto_Management.Decrypt(secret, "another key"))
        ' UsersCrypto_Management gets the same round trip, with its own key.
        Assert.Equal("ADMIN", UsersCrypto_Management.Decrypt(UsersCrypto_Management.Encrypt("ADMIN", "k2"), "k2"))
    End Sub

End Class
