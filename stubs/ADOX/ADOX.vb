' Stand-in for the ADOX COM library (msadox, namespace ADOX), which is not available here.
' Catalog.Tables lists the tables of the open database and each Table lists its columns, both
' read from the OleDb schema. Appending a Table to Catalog.Tables sends CREATE TABLE (columns and
' primary key) and CREATE INDEX statements, built from the objects, through the catalog's
' ADODB.Connection. Only the members CevoXML calls are here; enum values are those of ADOX.
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.OleDb

Namespace ADOX

    Public Enum DataTypeEnum
        adInteger = 3
        adDouble = 5
        adDate = 7
        adBoolean = 11
        adVarWChar = 202
        adLongVarWChar = 203
    End Enum

    Public Enum KeyTypeEnum
        adKeyPrimary = 1
    End Enum

    Public Class Catalog

        Public Property ActiveConnection As ADODB.Connection

        Private _Tables As Tables

        ' Read from the database on first use, as ADOX does; appended tables are added to it.
        Public ReadOnly Property Tables As Tables
            Get
                If _Tables Is Nothing Then _Tables = New Tables(Me)
                Return _Tables
            End Get
        End Property

        Friend Sub Execute(ByVal Sql As String)
            Using Command As New OleDbCommand(Sql, ActiveConnection.OleDb)
                Command.ExecuteNonQuery()
            End Using
        End Sub

    End Class

    Public Class Tables
        Inherits List(Of Table)

        Private ReadOnly Catalog As Catalog

        Friend Sub New(ByVal Catalog As Catalog)
            Me.Catalog = Catalog
            Dim Schema As DataTable = Catalog.ActiveConnection.OleDb.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, Nothing)
            For Each Row As DataRow In Schema.Rows
                Add(New Table With {.Name = CStr(Row("TABLE_NAME")), .ParentCatalog = Catalog, .InDatabase = True})
            Next
        End Sub

        ' Creates the table with its columns and keys, then its indexes.
        Public Sub Append(ByVal Item As Table)
            Dim Parts As New List(Of String)
            For Each Col As Column In Item.Columns
                Parts.Add("[" & Col.Name & "] " & Col.SqlType() & If(CBool(If(Col.Properties("Nullable").Value, False)), "", " NOT NULL"))
            Next
            For Each Key As Key In Item.Keys
                Parts.Add("CONSTRAINT [" & Key.Name & "] PRIMARY KEY (" & Key.Columns.SqlList() & ")")
            Next
            Catalog.Execute("CREATE TABLE [" & Item.Name & "] (" & String.Join(", ", Parts) & ")")
            For Each Index As Index In Item.Indexes
                Catalog.Execute("CREATE " & If(Index.Unique, "UNIQUE ", "") & "INDEX [" & Index.Name & "] ON [" & Item.Name & "] (" & Index.Columns.SqlList() & ")")
            Next
            Item.ParentCatalog = Catalog
            Add(Item)
        End Sub

    End Class

    Public Class Table

        Public Property Name As String
        Public Property ParentCatalog As Catalog
        Public ReadOnly Property Keys As New Keys
        Public ReadOnly Property Indexes As New Indexes

        Friend InDatabase As Boolean
        Private _Columns As Columns

        ' A table read from the catalog gets its columns from the database on first use.
        Public ReadOnly Property Columns As Columns
            Get
                If _Columns Is Nothing Then
                    _Columns = New Columns
                    If InDatabase Then _Columns.Load(ParentCatalog.ActiveConnection.OleDb, Name)
                End If
                Return _Columns
            End Get
        End Property

    End Class

    Public Class Columns
        Inherits List(Of Column)

        Public Sub Append(ByVal Name As String, Optional ByVal Type As DataTypeEnum = DataTypeEnum.adVarWChar, Optional ByVal DefinedSize As Integer = 0)
            Add(New Column With {.Name = Name, .Type = Type, .DefinedSize = DefinedSize})
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal Name As String) As Column
            Get
                Return Find(Function(c) String.Equals(c.Name, Name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property

        ' Type as ADOX reports it: OLE DB gives Access text as DBTYPE_WSTR (130), long (memo)
        ' when COLUMN_FLAGS has DBCOLUMNFLAGS_ISLONG (&H80), fixed length with &H10.
        Friend Sub Load(ByVal Connection As OleDbConnection, ByVal TableName As String)
            Dim Schema As DataTable = Connection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, TableName, Nothing})
            For Each Row As DataRow In Schema.Select("", "ORDINAL_POSITION")
                Dim Type As Integer = CInt(Row("DATA_TYPE"))
                Dim Flags As Long = If(IsDBNull(Row("COLUMN_FLAGS")), 0, CLng(Row("COLUMN_FLAGS")))
                If Type = 130 AndAlso (Flags And &H80) <> 0 Then
                    Type = DataTypeEnum.adLongVarWChar
                ElseIf Type = 130 AndAlso (Flags And &H10) = 0 Then
                    Type = DataTypeEnum.adVarWChar
                End If
                Dim Col As New Column With {.Name = CStr(Row("COLUMN_NAME")), .Type = CType(Type, DataTypeEnum)}
                If Not IsDBNull(Row("CHARACTER_MAXIMUM_LENGTH")) Then Col.DefinedSize = CInt(Row("CHARACTER_MAXIMUM_LENGTH"))
                Col.Properties("Nullable").Value = CBool(Row("IS_NULLABLE"))
                Add(Col)
            Next
        End Sub

        Friend Function SqlList() As String
            Return String.Join(", ", ConvertAll(Function(c) "[" & c.Name & "]"))
        End Function

    End Class

    Public Class Column

        Public Property Name As String
        Public Property [Type] As DataTypeEnum
        Public Property DefinedSize As Integer
        Public ReadOnly Property Properties As New Properties

        ' Access SQL type for CREATE TABLE; an Autoincrement integer is an AutoNumber (COUNTER).
        Friend Function SqlType() As String
            Select Case [Type]
                Case DataTypeEnum.adInteger
                    Return If(CBool(If(Properties("Autoincrement").Value, False)), "COUNTER", "INTEGER")
                Case DataTypeEnum.adDouble
                    Return "DOUBLE"
                Case DataTypeEnum.adDate
                    Return "DATETIME"
                Case DataTypeEnum.adBoolean
                    Return "BIT"
                Case DataTypeEnum.adVarWChar
                    Return If(DefinedSize > 0, "TEXT(" & DefinedSize & ")", "TEXT")
                Case Else ' adLongVarWChar
                    Return "MEMO"
            End Select
        End Function

    End Class

    ' Provider properties by name (CevoXML uses "Autoincrement" and "Nullable"); a name is
    ' added on first use with no value, which CREATE TABLE reads as False.
    Public Class Properties

        Private ReadOnly List As New Dictionary(Of String, [Property])(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal Name As String) As [Property]
            Get
                If Not List.ContainsKey(Name) Then List(Name) = New [Property]
                Return List(Name)
            End Get
        End Property

    End Class

    Public Class [Property]
        Public Property Value As Object
    End Class

    Public Class Key
        Public Property Name As String
        Public Property [Type] As KeyTypeEnum
        Public ReadOnly Property Columns As New Columns
    End Class

    ' Type is ignored when a Key object is appended, as in ADOX: the key keeps its own Type.
    Public Class Keys
        Inherits List(Of Key)

        Public Sub Append(ByVal Item As Key, Optional ByVal Type As KeyTypeEnum = KeyTypeEnum.adKeyPrimary)
            Add(Item)
        End Sub

    End Class

    Public Class Index
        Public Property Name As String
        Public Property Unique As Boolean
        Public ReadOnly Property Columns As New Columns
    End Class

    Public Class Indexes
        Inherits List(Of Index)

        Public Sub Append(ByVal Item As Index)
            Add(Item)
        End Sub

    End Class

End Namespace
