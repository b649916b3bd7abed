' Stand-in for the ADO COM library (msado15, namespace ADODB), which is not available here.
' Connection holds an OleDb connection opened on the connection string it is given; ADOX.Catalog
' reads the schema and runs its DDL through it.
Imports System.Data.OleDb

Namespace ADODB

    Public Class Connection

        Friend OleDb As OleDbConnection

        Public Sub Open(ByVal ConnectionString As String)
            OleDb = New OleDbConnection(ConnectionString)
            OleDb.Open()
        End Sub

        Public Sub Close()
            OleDb.Close()
        End Sub

    End Class

End Namespace
