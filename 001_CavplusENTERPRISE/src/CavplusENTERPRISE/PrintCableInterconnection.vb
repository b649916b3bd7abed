' Shows a print preview of a cable and interconnection document built from a SQLite print database
' file. The constructor only stores the database path, note file path and logo choice, and the
' Load handler does the work. Load reads five tables in a fixed order, each on its own connection.
' It binds the main table to a FlexReport and the other tables to subreport fields, fills the note
' field from a text file, and hands the report to the viewer. If any table is empty, a message is
' shown and loading stops, so the viewer never receives a document.
Imports System.Xml.XPath
Imports System.IO

Imports C1.C1Excel
Imports C1.Win.FlexReport
Imports C1.Win.FlexViewer

Imports System.Data.SQLite
Imports System.Data

Namespace CavplusENTERPRISE
Public Class PrintCableInterconnection

    ''' <summary>
    ''' These four values are set once by the constructor and then read by Load; CE_FilePrinting is
    ''' the SQLite file path, CE_NoteType is a note file path and CE_Logo selects the logo.
    ''' </summary>
    Private CE_TableName As String = Nothing
    Private CE_FilePrinting As String = Nothing
    Private CE_NoteType As String = Nothing
    Private CE_Logo As String = Nothing

    Private CE_VerifyNewRow As Boolean = False
    Dim CE_LastQuery As String = Nothing
    Dim CE_CheckFirstRow As Integer = 0
    Dim CE_ReloadData As Boolean = False
    Dim CE_CheckTimestamp As Date = Nothing

    ''' <summary>
    ''' Hold the form's width and height as they were when Load started.
    ''' </summary>
    Private CE_DimW As Integer = 0
    Private CE_DimH As Integer = 0

    Dim CESqlite_Connection As SQLiteConnection
    Dim CESqlite_Dataset As DataSet
    Dim CESqlite_DataAdapter As SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As SQLiteCommandBuilder
    Private CESqlite_BindigSource As New BindingSource

    ''' <summary>
    ''' The arguments are stored without any checks, so a bad path or logo value only shows up
    ''' later, when Load runs.
    ''' </summary>
    Public Sub New(ByVal PrintTableDatabase As String, ByVal PrintFileDatabase As String, ByVal PrintFileNote As String, ByVal PrintLogo As String)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        CE_TableName = PrintTableDatabase
        CE_FilePrinting = PrintFileDatabase
        CE_NoteType = PrintFileNote
        CE_Logo = PrintLogo


    End Sub
    ''' <summary>
    ''' Each section repeats the same steps: open a connection, fill a DataTable, test the row
    ''' count, bind it to a report field, then close the connection. The first section loads the
    ''' report definition, so it must run first, because the later sections look up subreport fields
    ''' that only exist once that definition is loaded.
    ''' </summary>
    Private Sub PrintInterconnection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim CESqlite_ConnectionLocal As SQLiteConnection = Nothing
        Try

            ' The size is captured before Dock is cleared and set again afterwards, so the form
            ' keeps the dimensions it had while docked and moves to the top-left corner.
            Dim w As Integer = Me.Size.Width
            Dim h As Integer = Me.Size.Height

            CE_DimW = w
            CE_DimH = h


            Me.Dock = DockStyle.None

            Me.Size = New System.Drawing.Size(w, h)
            Me.Location = New System.Drawing.Point(0, 0)

            Dim C1FlexReportLocal As New C1.Win.FlexReport.C1FlexReport


            CESqlite_ConnectionLocal = New SQLiteConnection()
            ' The connection string turns on foreign key enforcement and requests SQLite version
            ' 3; the same string is rebuilt for every section.
            CESqlite_ConnectionLocal.ConnectionString = "Data Source=" & CE_FilePrinting & ";" & "New=False; foreign keys=true" & ";Version=3;"
            CESqlite_ConnectionLocal.Open()

            Dim CELocalCommand As String = "SELECT * FROM " & "TABLE_CABLE_INTERCONNECTION_DOCUMENT"
            Dim CELocalDatasetRead As New DataSet
            Dim CELocalDatasetAdapterRead As New SQLiteDataAdapter(CELocalCommand, CESqlite_ConnectionLocal)
            Dim CELocalDatasetBuilder As New SQLiteCommandBuilder(CELocalDatasetAdapterRead)
            CELocalDatasetAdapterRead.Fill(CELocalDatasetRead, "Tmp_PRINT_DOCUMENT")
            ' Rows.Count - 1 makes -1 the sign of an empty table; for example, 3 rows give 2 and 0
            ' rows give -1.
            Dim xLocalMaxRows As Integer = CELocalDatasetRead.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1


            If xLocalMaxRows <> -1 Then

                ' CAVO e INTERCONNECTION

                C1FlexReportLocal.Load(My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\CEnterprise_Report_TCI_" & My.Settings.PRJ_CurrentFrameworkLanguage & ".flxr", "TABLE_CABLE_INTERCONNECTION Report")
                C1FlexReportLocal.DataSource.Recordset = CELocalDatasetRead.Tables("Tmp_PRINT_DOCUMENT")

            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Cable & Interconnection data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                ' Exit Sub still runs Finally, which disposes this section's connection; the
                ' viewer is left without a document.
                Exit Sub
            End If


            ' Fill copies the rows into the DataTable, so the report keeps its data after the
            ' connection is closed.
            CESqlite_ConnectionLocal.Close()
            CESqlite_ConnectionLocal.Dispose()


            ' HEADING Cable & Interconnection DATA TABLE
            CESqlite_ConnectionLocal = New SQLiteConnection()
            CESqlite_ConnectionLocal.ConnectionString = "Data Source=" & CE_FilePrinting & ";" & "New=False; foreign keys=true" & ";Version=3;"
            CESqlite_ConnectionLocal.Open()

            CELocalCommand = "SELECT * FROM " & "HEADING_TABLE_CABLE_INSTALLATION"
            CELocalDatasetRead = New DataSet
            CELocalDatasetAdapterRead = New SQLiteDataAdapter(CELocalCommand, CESqlite_ConnectionLocal)
            CELocalDatasetBuilder = New SQLiteCommandBuilder(CELocalDatasetAdapterRead)
            CELocalDatasetAdapterRead.Fill(CELocalDatasetRead, "Tmp_PRINT_DOCUMENT")
            xLocalMaxRows = CELocalDatasetRead.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1

            If xLocalMaxRows <> -1 Then
                ' Heading RIGHE
                Dim SubRep As C1.Win.FlexReport.SubreportField = CType(C1FlexReportLocal.Fields("Field100"), C1.Win.FlexReport.SubreportField)
                SubRep.Subreport.DataSource.Recordset = CELocalDatasetRead.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Interconnection Heading data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                Exit Sub
            End If

            CESqlite_ConnectionLocal.Close()
            CESqlite_ConnectionLocal.Dispose()

            ' HEADING Interconnection ULTIMA RIGA
            CESqlite_ConnectionLocal = New SQLiteConnection()
            CESqlite_ConnectionLocal.ConnectionString = "Data Source=" & CE_FilePrinting & ";" & "New=False; foreign keys=true" & ";Version=3;"
            CESqlite_ConnectionLocal.Open()

            ' LAST ROW
            CELocalCommand = "SELECT * FROM " & "HEADING_TABLE_CABLE_INSTALLATION" & " ORDER BY ID DESC LIMIT 1"
            CELocalDatasetRead = New DataSet
            CELocalDatasetAdapterRead = New SQLiteDataAdapter(CELocalCommand, CESqlite_ConnectionLocal)
            CELocalDatasetBuilder = New SQLiteCommandBuilder(CELocalDatasetAdapterRead)
            CELocalDatasetAdapterRead.Fill(CELocalDatasetRead, "Tmp_PRINT_DOCUMENT")
            xLocalMaxRows = CELocalDatasetRead.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1

            If xLocalMaxRows <> -1 Then

                Dim SubRep As C1.Win.FlexReport.SubreportField = CType(C1FlexReportLocal.Fields("Field101"), C1.Win.FlexReport.SubreportField)
                SubRep.Subreport.DataSource.Recordset = CELocalDatasetRead.Tables("Tmp_PRINT_DOCUMENT")

                ' Only the exact values "LogoDC" and "LogoDA" switch visibility; any other value
                ' leaves both logo fields as the report definition sets them.
                If CE_Logo = "LogoDC" Then
                    SubRep.Subreport.Fields("LogoDA_Pag1").Visible = False
                    SubRep.Subreport.Fields("LogoDC_Pag1").Visible = True
                Else
                    If CE_Logo = "LogoDA" Then
                        SubRep.Subreport.Fields("LogoDC_Pag1").Visible = False
                        SubRep.Subreport.Fields("LogoDA_Pag1").Visible = True
                    End If
                End If

                ' Field102 is bound to the same one-row DataTable as Field101, so the footer shows
                ' the same last heading row.
                Dim SubRep_Last As C1.Win.FlexReport.SubreportField = CType(C1FlexReportLocal.Fields("Field102"), C1.Win.FlexReport.SubreportField)
                SubRep_Last.Subreport.DataSource.Recordset = CELocalDatasetRead.Tables("Tmp_PRINT_DOCUMENT")

                ' This applies the same logo rule as above to the footer subreport's logo fields.
                If CE_Logo = "LogoDC" Then
                    SubRep_Last.Subreport.Fields("LogoDA_Footer").Visible = False
                    SubRep_Last.Subreport.Fields("LogoDC_Footer").Visible = True
                Else
                    If CE_Logo = "LogoDA" Then
                        SubRep_Last.Subreport.Fields("LogoDC_Footer").Visible = False
                        SubRep_Last.Subreport.Fields("LogoDA_Footer").Visible = True
                    End If
                End If

            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Interconnection Heading data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                Exit Sub
            End If

            CESqlite_ConnectionLocal.Close()
            CESqlite_ConnectionLocal.Dispose()


            ' REFERENCE DRAWING
            CESqlite_ConnectionLocal = New SQLiteConnection()
            CESqlite_ConnectionLocal.ConnectionString = "Data Source=" & CE_FilePrinting & ";" & "New=False; foreign keys=true" & ";Version=3;"
            CESqlite_ConnectionLocal.Open()

            CELocalCommand = "SELECT * FROM " & "HEADING_REFERENCE_DRAWINGS"
            CELocalDatasetRead = New DataSet
            CELocalDatasetAdapterRead = New SQLiteDataAdapter(CELocalCommand, CESqlite_ConnectionLocal)
            CELocalDatasetBuilder = New SQLiteCommandBuilder(CELocalDatasetAdapterRead)
            CELocalDatasetAdapterRead.Fill(CELocalDatasetRead, "Tmp_PRINT_DOCUMENT")
            xLocalMaxRows = CELocalDatasetRead.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1

            If xLocalMaxRows <> -1 Then
                ' The reference drawings table feeds Field200; an empty table stops the load in
                ' the same way as the earlier sections.
                Dim SubRep As C1.Win.FlexReport.SubreportField = CType(C1FlexReportLocal.Fields("Field200"), C1.Win.FlexReport.SubreportField)
                SubRep.Subreport.DataSource.Recordset = CELocalDatasetRead.Tables("Tmp_PRINT_DOCUMENT")

            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Reference drawings data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                Exit Sub
            End If

            CESqlite_ConnectionLocal.Close()
            CESqlite_ConnectionLocal.Dispose()

            ' CHAPTER
            CESqlite_ConnectionLocal = New SQLiteConnection()
            CESqlite_ConnectionLocal.ConnectionString = "Data Source=" & CE_FilePrinting & ";" & "New=False; foreign keys=true" & ";Version=3;"
            CESqlite_ConnectionLocal.Open()

            CELocalCommand = "SELECT * FROM " & "CHAPTER_TABLE_INTERCONNECTION"
            CELocalDatasetRead = New DataSet
            CELocalDatasetAdapterRead = New SQLiteDataAdapter(CELocalCommand, CESqlite_ConnectionLocal)
            CELocalDatasetBuilder = New SQLiteCommandBuilder(CELocalDatasetAdapterRead)
            CELocalDatasetAdapterRead.Fill(CELocalDatasetRead, "Tmp_PRINT_DOCUMENT")
            xLocalMaxRows = CELocalDatasetRead.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1

            If xLocalMaxRows <> -1 Then
                ' The chapter table feeds Field300, and this is the last database read before the
                ' note and viewer steps.
                Dim SubRep As C1.Win.FlexReport.SubreportField = CType(C1FlexReportLocal.Fields("Field300"), C1.Win.FlexReport.SubreportField)
                SubRep.Subreport.DataSource.Recordset = CELocalDatasetRead.Tables("Tmp_PRINT_DOCUMENT")

            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Chapter data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                Exit Sub
            End If

            CESqlite_ConnectionLocal.Close()
            CESqlite_ConnectionLocal.Dispose()


            ' The whole note file is placed into the FieldNOTE RTF field; a missing file makes
            ' ReadAllText throw, and the Catch block handles it.
            Dim CEfewQuery As RtfField = CType(C1FlexReportLocal.Fields("FieldNOTE"), C1.Win.FlexReport.RtfField)
            Dim CEfewQuery_NoteType As String = System.IO.File.ReadAllText(CE_NoteType)
            CEfewQuery.Text = CEfewQuery_NoteType

            ' The viewer gets the report only after every section has passed, and its ribbon
            ' starts minimized.
            C1FlexViewer1.Ribbon.Minimized = True
            C1FlexViewer1.DocumentSource = C1FlexReportLocal

        Catch ex As Exception
            ' The error message is shown, and then the message and stack trace replace whatever is
            ' on the clipboard.
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            ' Finally runs even after Exit Sub in Try or Catch, so the cursor is always reset
            ' and the last section's connection is always released.
            Me.Cursor = Cursors.Default
            If CESqlite_ConnectionLocal IsNot Nothing Then CESqlite_ConnectionLocal.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' When the form closes it is hidden; any exception is reported in the same way as in Load.
    ''' </summary>
    Private Sub PrintInterconnection_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try

            Dim i As Integer
            For i = 0 To (Application.OpenForms().Count - 1)
                If Application.OpenForms(i).Name.ToString() = "CavplusE" Then
                End If
            Next

            Me.Visible = False

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
End Namespace
