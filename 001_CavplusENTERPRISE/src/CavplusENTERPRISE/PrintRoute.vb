Imports C1.Win.C1Document
Imports C1.C1Excel
Imports PelrerioE_Cry
Imports PelrerioE_db
Imports LorsaNor
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Input
Imports C1.Win.C1TrueDBGrid
Imports System.IO
Imports System.Data.SQLite
Imports C1.Win.FlexReport
Imports System.Windows

Namespace CavplusENTERPRISE
Public Class PrintRoute
    Dim CE_TableName As String = Nothing
    Dim CE_FilePrinting As String = Nothing
    Dim CE_NoteType As String = Nothing
    Dim CE_Logo As String = Nothing

    Dim CE_VerifyNewRow As Boolean = False
    Dim CE_LastQuery As String = Nothing
    Dim CE_CheckFirstRow As Integer = 0
    Dim CE_ReloadData As Boolean = False
    Dim CE_CheckTimestamp As Date = Nothing
    Dim CE_DimW As Integer = Nothing
    Dim CE_DimH As Integer = Nothing

    Dim CESqlite_Connection As SQLiteConnection
    Dim CESqlite_Dataset As DataSet
    Dim CESqlite_DataAdapter As SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As SQLiteCommandBuilder
    Dim CESqlite_BindigSource As New BindingSource


    ''' <summary>
    ''' PrintFileDatabase is the SQLite file path and PrintFileNote is the RTF note file path.
    ''' PrintLogo selects which logo pair is shown.
    ''' </summary>
    Public Sub New(PrintTableDatabase As String, PrintFileDatabase As String, PrintFileNote As String, PrintLogo As String)

        InitializeComponent()

        CE_TableName = PrintTableDatabase
        CE_FilePrinting = PrintFileDatabase
        CE_NoteType = PrintFileNote
        CE_Logo = PrintLogo
    End Sub
    Private Sub PrintRoute_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim mySQLConnx As SQLiteConnection = Nothing
        Try
            Dim CE_Formwidth As Integer = Me.Size.Width
            Dim CE_FormHeight As Integer = Me.Size.Height

            CE_DimW = CE_Formwidth
            CE_DimH = CE_FormHeight

            ' Undocking lets the form keep the size captured above and be placed at the top-left
            ' corner.
            Me.Dock = DockStyle.None
            Me.Size = New System.Drawing.Size(CE_Formwidth, CE_FormHeight)
            Me.Location = New System.Drawing.Point(0, 0)

            Dim CE_NewReport As New C1FlexReport
            mySQLConnx = New SQLiteConnection()
            'Create a connection object to the sqlite DB 
            mySQLConnx.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            'Open the connection
            mySQLConnx.Open()

            Dim CE_sql As String = Nothing
            'Using our connection, create a dataadapter based on a SQL Statement
            'To get our data
            CE_sql = "SELECT * FROM TABLE_ROUTE_DOCUMENT"
            Dim CE_dataset As New DataSet
            Dim CE_dataAdaptTmp As New SQLiteDataAdapter(CE_sql, mySQLConnx)

            'Have a commandbuilder create all of our sql statements from our 1 select statement
            'We will not actually use it here, but if you wanted to push changes to the DB
            'you could use this. 
            Dim CE_CommandBuilderTmp As New SQLiteCommandBuilder(CE_dataAdaptTmp)

            CE_dataAdaptTmp.Fill(CE_dataset, "Tmp_PRINT_DOCUMENT")
            Dim totRows1 As Integer = CE_dataset.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1
            ' Rows.Count - 1 turns an empty table into -1. The report file is only loaded when
            ' route rows exist; otherwise the user is warned and loading stops with no document in
            ' the viewer.
            If Not totRows1 = -1 Then

                ' The layout file is chosen by the current language setting. For example, the
                ' language "EN" loads "CEnterprise_Report_TRo_EN.flxr" from the report folder.
                ' "TABLE_ROUTE Report" names the report definition inside that file.
                CE_NewReport.Load(My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\" & "CEnterprise_Report_TRo_" & My.Settings.PRJ_CurrentFrameworkLanguage & ".flxr", "TABLE_ROUTE Report")
                ' The recordset is assigned after Load because Load replaces the whole definition,
                ' including its data source.
                CE_NewReport.DataSource.Recordset = CE_dataset.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Table of route data) ... ", MsgBoxStyle.Exclamation, "Pelrerio Info")
                Exit Sub
            End If
            mySQLConnx.Close()
            mySQLConnx.Dispose()


            ' Each query opens a fresh connection to the same database file and closes it once its
            ' table is bound.
            mySQLConnx = New SQLiteConnection()

            'Create a connection object to the sqlite DB 
            mySQLConnx.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"

            'Open the connection
            mySQLConnx.Open()

            'Using our connection, create a dataadapter based on a SQL Statement
            'To get our data
            CE_sql = "SELECT * FROM HEADING_TABLE_ROUTE"
            CE_dataset = New DataSet
            CE_dataAdaptTmp = New SQLiteDataAdapter(CE_sql, mySQLConnx)

            'Have a commandbuilder create all of our sql statements from our 1 select statement
            'We will not actually use it here, but if you wanted to push changes to the DB
            'you could use this. 
            CE_CommandBuilderTmp = New SQLiteCommandBuilder(CE_dataAdaptTmp)

            CE_dataAdaptTmp.Fill(CE_dataset, "Tmp_PRINT_DOCUMENT")
            totRows1 = CE_dataset.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1

            If Not totRows1 = -1 Then
                ' Field100 must exist in the layout as a SubreportField. Otherwise this cast
                ' throws and the Catch below reports it.
                Dim fldPie As SubreportField = CType(CE_NewReport.Fields("Field100"), SubreportField)
                fldPie.Subreport.DataSource.Recordset = CE_dataset.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Table of route Heading data) ... ", MsgBoxStyle.Exclamation, "Pelrerio Info")
                Exit Sub
            End If

            mySQLConnx.Close()
            mySQLConnx.Dispose()


            mySQLConnx = New SQLiteConnection()
            'Create a connection object to the sqlite DB 
            mySQLConnx.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            'Open the connection
            mySQLConnx.Open()

            'Using our connection, create a dataadapter based on a SQL Statement
            'To get our data

            CE_sql = "SELECT * FROM HEADING_TABLE_ROUTE ORDER BY ID DESC LIMIT 1"
            CE_dataset = New DataSet
            CE_dataAdaptTmp = New SQLiteDataAdapter(CE_sql, mySQLConnx)

            'Have a commandbuilder create all of our sql statements from our 1 select statement
            'We will not actually use it here, but if you wanted to push changes to the DB
            'you could use this. 
            CE_CommandBuilderTmp = New SQLiteCommandBuilder(CE_dataAdaptTmp)

            CE_dataAdaptTmp.Fill(CE_dataset, "Tmp_PRINT_DOCUMENT")
            totRows1 = CE_dataset.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1
            If Not totRows1 = -1 Then
                Dim LogoField As SubreportField = CType(CE_NewReport.Fields("Field101"), SubreportField)
                LogoField.Subreport.DataSource.Recordset = CE_dataset.Tables("Tmp_PRINT_DOCUMENT")

                ' Logo values other than "LogoDC" or "LogoDA" leave both logos as they are set in
                ' the report file.
                If CE_Logo = "LogoDC" Then
                    LogoField.Subreport.Fields("LogoDA_Pag1").Visible = False
                    LogoField.Subreport.Fields("LogoDC_Pag1").Visible = True

                ElseIf CE_Logo = "LogoDA" Then
                    LogoField.Subreport.Fields("LogoDC_Pag1").Visible = False
                    LogoField.Subreport.Fields("LogoDA_Pag1").Visible = True
                End If

                Dim LogoField2 As SubreportField = CType(CE_NewReport.Fields("Field102"), SubreportField)
                ' The same one-row table feeds both the page logo subreport and the footer logo
                ' subreport.
                LogoField2.Subreport.DataSource.Recordset = CE_dataset.Tables("Tmp_PRINT_DOCUMENT")

                If CE_Logo = "LogoDC" Then
                    LogoField2.Subreport.Fields("LogoDA_Footer").Visible = False
                    LogoField2.Subreport.Fields("LogoDC_Footer").Visible = True

                ElseIf CE_Logo = "LogoDA" Then
                    LogoField2.Subreport.Fields("LogoDC_Footer").Visible = False
                    LogoField2.Subreport.Fields("LogoDA_Footer").Visible = True
                End If
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Table of route Heading data) ... ", MsgBoxStyle.Exclamation, "Pelrerio Info")
                Exit Sub
            End If
            mySQLConnx.Close()
            mySQLConnx.Dispose()

            mySQLConnx = New SQLiteConnection()
            'Create a connection object to the sqlite DB 
            mySQLConnx.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            'Open the connection
            mySQLConnx.Open()

            'Using our connection, create a dataadapter based on a SQL Statement
            'To get our data

            CE_sql = "SELECT * FROM HEADING_REFERENCE_DRAWINGS"
            CE_dataset = New DataSet
            CE_dataAdaptTmp = New SQLiteDataAdapter(CE_sql, mySQLConnx)

            'Have a commandbuilder create all of our sql statements from our 1 select statement
            'We will not actually use it here, but if you wanted to push changes to the DB
            'you could use this. 
            CE_CommandBuilderTmp = New SQLiteCommandBuilder(CE_dataAdaptTmp)

            CE_dataAdaptTmp.Fill(CE_dataset, "Tmp_PRINT_DOCUMENT")
            Dim totRows As Integer = CE_dataset.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1
            ' This step uses a separate counter but follows the same empty-table rule, where -1
            ' means no rows.
            If Not totRows = -1 Then
                ' Field200 is the reference drawings subreport. An empty drawings table stops
                ' loading just as the other tables do.
                Dim fldPie As SubreportField = CType(CE_NewReport.Fields("Field200"), SubreportField)
                fldPie.Subreport.DataSource.Recordset = CE_dataset.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Reference drawings data) ... ", MsgBoxStyle.Exclamation, "Pelrerio Info")
                Exit Sub
            End If
            mySQLConnx.Close()
            mySQLConnx.Dispose()

            Dim fld As RtfField = CType(CE_NewReport.Fields("FieldNOTE"), RtfField)
            ' The note file is read whole as RTF text. A missing or unreadable file throws, and no
            ' document is shown.
            Dim Testo As String = System.IO.File.ReadAllText(CE_NoteType)
            fld.Text = Testo

            C1FlexViewer1.Ribbon.Minimized = True
            ' The document source is set last, so the viewer only receives a report whose
            ' subreports and note are already bound.
            C1FlexViewer1.DocumentSource = CE_NewReport

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            ' The clipboard gets the message plus the stack trace, so the full details can be
            ' pasted elsewhere after the dialog closes.
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' Finally resets the cursor on every path, including the early Exit Sub after an
            ' empty-table warning.
            If mySQLConnx IsNot Nothing Then mySQLConnx.Dispose()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

    Private Sub PrintRoute_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            For I As Integer = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms(I).Name.ToString = "CavplusE" Then
                Else
                End If
            Next I

            ' The form is hidden once it closes.
            Me.Visible = False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub
End Class
End Namespace
