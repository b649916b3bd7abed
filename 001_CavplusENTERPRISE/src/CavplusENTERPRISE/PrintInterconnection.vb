' Builds a printable interconnection report and shows it in the form's C1FlexViewer1. The
' constructor stores the SQLite print-database path, a note-file path and a logo choice. The Load
' handler loads a FlexReport layout, then runs five queries, opening a fresh connection each time.
' Each result table becomes the recordset of the main report or of a named subreport field. The
' logo choice switches logo visibility, and the note file's text fills an RTF field. If any query
' returns no rows, a message appears and the viewer never receives a document.
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports C1.Win.FlexReport
Imports C1.Win.FlexViewer
Imports C1.Win.Localization
Imports C1.Win.C1Command
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports MiraZo.CE_File
Imports MiraZo.CE_Dates
Imports MiraZo.CE_Various

Imports System.Data.SQLite

Namespace CavplusENTERPRISE
Public Class PrintInterconnection

    Dim CE_TableName As String = Nothing
    Dim CE_FilePrinting As String = Nothing
    Dim CE_NoteType As String = Nothing
    Dim CE_Logo As String = Nothing

    Dim CE_VerifyNewRow As Boolean = False
    Dim CE_LastQuery As String = Nothing
    Dim CE_CheckFirstRow As Integer = 0
    Dim CE_ReloadData As Boolean = False
    Dim CE_CheckTimestamp As DateTime = Nothing

    Dim CE_DimW As Integer = 0
    Dim CE_DimH As Integer = 0

    Dim CESqlite_Connection As SQLiteConnection
    Dim CESqlite_Dataset As DataSet
    Dim CESqlite_DataAdapter As SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As SQLiteCommandBuilder
    Dim CESqlite_BindigSource As New BindingSource

    ''' <summary>
    ''' Stores the arguments for the Load handler. PrintFileDatabase is the SQLite file used as Data
    ''' Source, and PrintFileNote is a file path whose whole text becomes the report note. PrintLogo
    ''' only has an effect when it equals "LogoDC" or "LogoDA".
    ''' </summary>
    Public Sub New(ByVal PrintTableDatabase As String, ByVal PrintFileDatabase As String, ByVal PrintFileNote As String, ByVal PrintLogo As String)
        InitializeComponent()

        CE_TableName = PrintTableDatabase
        CE_FilePrinting = PrintFileDatabase
        CE_NoteType = PrintFileNote
        CE_Logo = PrintLogo
        'Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub PrintInterconnection_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' Declared outside the Try so the Finally block can dispose whichever connection is
        ' current. That includes a connection still open when an exception is thrown or an Exit
        ' Sub leaves early.
        Dim CESqlite_Connection As SQLiteConnection = Nothing

        Try
            ' The size is captured before Dock is cleared and then reapplied, so the form keeps
            ' its current dimensions while it is undocked and moved to (0,0).
            Dim TmpDimW As Integer = Me.Size.Width
            Dim TmpDimH As Integer = Me.Size.Height

            CE_DimW = TmpDimW
            CE_DimH = TmpDimH

            Me.Dock = DockStyle.None
            Me.Size = New Size(TmpDimW, TmpDimH)
            Me.Location = New Point(0, 0)

            Dim Rpt As New C1.Win.FlexReport.C1FlexReport

            Dim CESqlite_Dataset As DataSet
            Dim CESqlite_DataAdapter As SQLiteDataAdapter
            Dim CESqlite_CommandBuilder As SQLiteCommandBuilder

            '**************************************************************************
            Dim CE_SqlcommandStr As String
            '**************************************************************************
            CESqlite_Connection = New SQLiteConnection
            ' Each query block rebuilds this same connection string and opens its own connection,
            ' then closes and disposes it at the end of the block.
            CESqlite_Connection.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            CESqlite_Connection.Open()

            CE_SqlcommandStr = "SELECT * FROM TABLE_INTERCONNECTION_DOCUMENT"
            CESqlite_Dataset = New DataSet()
            CESqlite_DataAdapter = New SQLiteDataAdapter(CE_SqlcommandStr, CESqlite_Connection)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, "Tmp_PRINT_DOCUMENT")

            ' Rows.Count - 1 <> -1 holds whenever there is at least one row. With 0 rows the left
            ' side is -1, so the Else branch runs.
            If CESqlite_Dataset.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1 <> -1 Then

                ' The layout path combines the user's report folder with the current language
                ' setting. A language value of EN would give CEnterprise_Report_TI_EN.flxr. The
                ' second argument picks the report by name inside that file. The layout must load
                ' before Fields or DataSource are used below.
                Rpt.Load(My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\" & "CEnterprise_Report_TI_" & My.Settings.PRJ_CurrentFrameworkLanguage & ".flxr", "TABLE_INTERCONNECTION Report")
                ' The main report is driven by the document table. Later blocks only attach their
                ' data to subreports inside this layout.
                Rpt.DataSource.Recordset = CESqlite_Dataset.Tables("Tmp_PRINT_DOCUMENT")

            Else
                ' Leaving here skips assigning DocumentSource, so the viewer stays empty. The
                ' Finally block still runs and disposes the connection that is still open.
                MsgBox("Printing Database is Empty " & vbCrLf & "(Interconnection data) ... ", vbExclamation + vbOKOnly, "Pelrerio Info")
                Exit Sub
            End If

            CESqlite_Connection.Close()
            CESqlite_Connection.Dispose()

            '**************************************************************************
            '**************************************************************************
            CESqlite_Connection = New SQLiteConnection
            CESqlite_Connection.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            CESqlite_Connection.Open()

            CE_SqlcommandStr = "SELECT * FROM HEADING_TABLE_INTERCONNECTION"
            ' A new DataSet is created, so reusing the table name Tmp_PRINT_DOCUMENT does not
            ' disturb the table already bound to the main report.
            CESqlite_Dataset = New DataSet()
            CESqlite_DataAdapter = New SQLiteDataAdapter(CE_SqlcommandStr, CESqlite_Connection)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, "Tmp_PRINT_DOCUMENT")

            If CESqlite_Dataset.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1 <> -1 Then

                ' The Field100 subreport receives every heading row.
                CType(Rpt.Fields("Field100"), C1.Win.FlexReport.SubreportField).Subreport.DataSource.Recordset = CESqlite_Dataset.Tables("Tmp_PRINT_DOCUMENT")

            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Interconnection Heading data) ... ", vbExclamation + vbOKOnly, "Pelrerio Info")
                Exit Sub
            End If

            CESqlite_Connection.Close()
            CESqlite_Connection.Dispose()
            '**************************************************************************

            '**************************************************************************
            CESqlite_Connection = New SQLiteConnection
            CESqlite_Connection.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            CESqlite_Connection.Open()

            ' Only the heading row with the highest ID is fetched. For IDs 1, 2 and 5, only row 5
            ' comes back. That single-row table feeds both the Field101 and Field102 subreports.
            CE_SqlcommandStr = "SELECT * FROM HEADING_TABLE_INTERCONNECTION ORDER BY ID DESC LIMIT 1"
            CESqlite_Dataset = New DataSet()
            CESqlite_DataAdapter = New SQLiteDataAdapter(CE_SqlcommandStr, CESqlite_Connection)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, "Tmp_PRINT_DOCUMENT")

            If CESqlite_Dataset.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1 <> -1 Then

                Dim Tmp_Field101 As SubreportField
                Tmp_Field101 = CType(Rpt.Fields("Field101"), C1.Win.FlexReport.SubreportField)
                Tmp_Field101.Subreport.DataSource.Recordset = CESqlite_Dataset.Tables("Tmp_PRINT_DOCUMENT")

                ' Exactly one page-1 logo is made visible. Any other CE_Logo value leaves both
                ' logos as the layout defines them.
                If CE_Logo = "LogoDC" Then
                    Tmp_Field101.Subreport.Fields("LogoDA_Pag1").Visible = False
                    Tmp_Field101.Subreport.Fields("LogoDC_Pag1").Visible = True
                ElseIf CE_Logo = "LogoDA" Then
                    Tmp_Field101.Subreport.Fields("LogoDC_Pag1").Visible = False
                    Tmp_Field101.Subreport.Fields("LogoDA_Pag1").Visible = True
                End If


                ' Field102 is bound to the same one-row table as Field101, and its footer logos
                ' follow the same choice.
                Dim Tmp_Field102 As SubreportField
                Tmp_Field102 = CType(Rpt.Fields("Field102"), C1.Win.FlexReport.SubreportField)
                Tmp_Field102.Subreport.DataSource.Recordset = CESqlite_Dataset.Tables("Tmp_PRINT_DOCUMENT")

                If CE_Logo = "LogoDC" Then
                    Tmp_Field102.Subreport.Fields("LogoDA_Footer").Visible = False
                    Tmp_Field102.Subreport.Fields("LogoDC_Footer").Visible = True
                ElseIf CE_Logo = "LogoDA" Then
                    Tmp_Field102.Subreport.Fields("LogoDC_Footer").Visible = False
                    Tmp_Field102.Subreport.Fields("LogoDA_Footer").Visible = True
                End If

            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Interconnection Heading data) ... ", vbExclamation + vbOKOnly, "Pelrerio Info")
                Exit Sub
            End If

            CESqlite_Connection.Close()
            CESqlite_Connection.Dispose()
            '**************************************************************************

            CESqlite_Connection = New SQLiteConnection
            CESqlite_Connection.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            CESqlite_Connection.Open()

            CE_SqlcommandStr = "SELECT * FROM HEADING_REFERENCE_DRAWINGS"
            CESqlite_Dataset = New DataSet()
            CESqlite_DataAdapter = New SQLiteDataAdapter(CE_SqlcommandStr, CESqlite_Connection)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, "Tmp_PRINT_DOCUMENT")

            If CESqlite_Dataset.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1 <> -1 Then

                ' The Field200 subreport lists the reference drawings and, like the other
                ' sections, requires at least one row.
                CType(Rpt.Fields("Field200"), C1.Win.FlexReport.SubreportField).Subreport.DataSource.Recordset = CESqlite_Dataset.Tables("Tmp_PRINT_DOCUMENT")

            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Reference drawings data) ... ", vbExclamation + vbOKOnly, "Pelrerio Info")
                Exit Sub
            End If

            CESqlite_Connection.Close()
            CESqlite_Connection.Dispose()

            '**************************************************************************
            CESqlite_Connection = New SQLiteConnection
            CESqlite_Connection.ConnectionString = "Data Source=" & CE_FilePrinting & ";New=False; foreign keys=true;Version=3;"
            CESqlite_Connection.Open()

            CE_SqlcommandStr = "SELECT * FROM CHAPTER_TABLE_INTERCONNECTION"
            CESqlite_Dataset = New DataSet()
            CESqlite_DataAdapter = New SQLiteDataAdapter(CE_SqlcommandStr, CESqlite_Connection)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, "Tmp_PRINT_DOCUMENT")

            If CESqlite_Dataset.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1 <> -1 Then

                ' The Field300 subreport receives the chapter rows.
                CType(Rpt.Fields("Field300"), C1.Win.FlexReport.SubreportField).Subreport.DataSource.Recordset = CESqlite_Dataset.Tables("Tmp_PRINT_DOCUMENT")

            Else
                MsgBox("Printing Database is Empty " & vbCrLf & "(Chapter data) ... ", vbExclamation + vbOKOnly, "Pelrerio Info")
                Exit Sub
            End If

            CESqlite_Connection.Close()
            CESqlite_Connection.Dispose()
            '**************************************************************************

            Dim Note As C1.Win.FlexReport.RtfField
            ' Looked up by name in the loaded layout. If FieldNOTE is not an RtfField, CType
            ' throws and the Catch block reports it.
            Note = CType(Rpt.Fields("FieldNOTE"), C1.Win.FlexReport.RtfField)

            Dim TmpFileNote As String
            ' Reads the entire note file as text. A missing file throws, which skips the viewer
            ' assignment and ends in the Catch block.
            TmpFileNote = System.IO.File.ReadAllText(CE_NoteType)
            Note.Text = TmpFileNote

            C1FlexViewer1.Ribbon.Minimized = True

            ' Assigned last, so the viewer only shows the report after every recordset, logo and
            ' note has been set.
            Me.C1FlexViewer1.DocumentSource = Rpt

        Catch ex As Exception

            ' Every failure in Load is reported the same way. A message box appears, and the
            ' clipboard is overwritten with the message plus the stack trace.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            ' Runs on success, on exceptions and on the early Exit Sub paths alike.
            Me.Cursor = Cursors.Default
            If CESqlite_Connection IsNot Nothing Then CESqlite_Connection.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' Runs after the form closes. Errors are reported with the same message box and clipboard text
    ''' as in Load.
    ''' </summary>
    Private Sub PrintInterconnection_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            Dim Tmp_MiraZoIsOpen As Boolean = False

            ' Walks every open form by index and sets the flag when any of them is named
            ' "CavplusE".
            For CountPos As Integer = 0 To System.Windows.Forms.Application.OpenForms.Count - 1
                If System.Windows.Forms.Application.OpenForms.Item(CountPos).Name.ToString = "CavplusE" Then
                    Tmp_MiraZoIsOpen = True
                End If
            Next

            Visible = False

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "MiraZo error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub

End Class
End Namespace
