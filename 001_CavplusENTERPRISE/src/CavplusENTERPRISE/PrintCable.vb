' Builds a cable-table report from a SQLite printing database and shows it in the embedded
' C1FlexViewer. The constructor only stores the database path, note file path, logo choice and
' layout name. The Load handler then runs five queries, each on its own short-lived connection,
' and binds each result either to the main report or to a named subreport field. It stops with a
' message at the first query that returns no rows. Once all data is bound, it loads the RTF note
' text and hands the report to the viewer. Closing the form hides it.
Option Strict Off
Option Explicit On

Imports C1.Win.FlexReport
Imports C1.Win.C1Ribbon
Imports C1.Win.FlexViewer
Imports C1.Win.C1Document

Imports CavplusE_db.SQLite_Helper
Imports CavplusE_db.CavplusE_DS

Imports System.Data.SQLite
Imports System.IO

Namespace CavplusENTERPRISE
Public Class PrintCable

    Dim CE_TableName As String = Nothing
    ''' <summary>
    ''' Path of the SQLite file. Every connection string in the Load handler uses it as the Data
    ''' Source.
    ''' </summary>
    Dim CE_FilePrinting As String = Nothing
    ''' <summary>
    ''' Path of a file whose entire text is assigned to the report's RTF note field.
    ''' </summary>
    Dim CE_NoteType As String = Nothing
    ''' <summary>
    ''' Expected to be "LogoDC" or "LogoDA", and it chooses which logo fields are visible. Any other
    ''' value leaves the visibility as the report definition sets it.
    ''' </summary>
    Dim CE_Logo As String = Nothing
    ''' <summary>
    ''' Picks both the cable query and the .flxr layout file. Only "TabellaCAVI",
    ''' "TabellaCAVI&amp;QRCode1" and "TabellaCAVI&amp;QRCode2" are recognised.
    ''' </summary>
    Dim CE_LayoutStampa As String = Nothing

    Dim CE_VerifyNewRow As Boolean = False
    Dim CE_LastQuery As String = Nothing
    Dim CE_CheckFirstRow As Integer = 0
    Dim CE_ReloadData As Boolean = False
    Dim CE_CheckTimestamp As Date = Nothing
    Dim CE_DimW As Integer = 0
    Dim CE_DimH As Integer = 0


    ' SQLITE ------------------------------------------------------------------------
    Dim CESqlite_Connection As SQLiteConnection
    Dim CESqlite_Dataset As DataSet
    Dim CESqlite_DataAdapter As SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As SQLiteCommandBuilder
    Dim CESqlite_BindigSource As New System.Windows.Forms.BindingSource

    ''' <summary>
    ''' Only stores the arguments; nothing is read until the Load event fires. PrintTableDatabase
    ''' goes into CE_TableName.
    ''' </summary>
    Public Sub New(ByVal PrintTableDatabase As String, ByVal PrintFileDatabase As String, ByVal PrintFileNote As String, ByVal PrintLogo As String, ByVal LayoutStampa As String)

        ' This call is required by the designer.

        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CE_TableName = PrintTableDatabase
        CE_FilePrinting = PrintFileDatabase
        CE_NoteType = PrintFileNote
        CE_Logo = PrintLogo
        CE_LayoutStampa = LayoutStampa

    End Sub

    ''' <summary>
    ''' Order matters: the main report must be loaded from its .flxr file before any subreport field
    ''' can be looked up by name. The viewer receives the report only after every binding has
    ''' succeeded.
    ''' </summary>
    Private Sub PrintCable_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim myConnection As SQLiteConnection = Nothing

        Try

            ' The current size is saved in CE_DimW/CE_DimH and reapplied after undocking. The form
            ' therefore keeps its size and is placed at the top-left origin.
            Dim width As Integer = Me.Size.Width
            Dim height As Integer = Me.Size.Height
            CE_DimW = width
            CE_DimH = height

            Me.Dock = DockStyle.None
            Me.Size = New Size(width, height)
            Me.Location = New Point(0, 0)

            '''''' Caricamento Report
            Dim rpt As New C1FlexReport()


            '''''' PRIMO SUBREPORT 
            myConnection = New SQLiteConnection
            ' The same connection string is rebuilt for each of the five blocks. Each block opens,
            ' fills and closes its own connection, so no connection outlives its query.
            myConnection.ConnectionString = "Data Source=" + CE_FilePrinting + ";New=False; foreign keys=true;Version=3;"

            myConnection.Open()
            Dim sql As String = Nothing
            ' For any layout value other than the three recognised ones, sql stays Nothing.
            If CE_LayoutStampa = "TabellaCAVI" Then
                sql = "SELECT * FROM TABLE_CABLE_DOCUMENT"
            ElseIf CE_LayoutStampa = "TabellaCAVI&QRCode1" Then
                ' Both QR layouts use the same query, which skips rows whose CABLE_NAME is NULL.
                ' They differ only in the report file loaded below.
                sql = "Select * From TABLE_CABLE_DOCUMENT Where CABLE_NAME Not NULL"
            ElseIf CE_LayoutStampa = "TabellaCAVI&QRCode2" Then
                sql = "Select * From TABLE_CABLE_DOCUMENT Where CABLE_NAME Not NULL"
            End If
            Dim _SQLDataSet As New DataSet
            Dim _SQLDataAdapter As New SQLiteDataAdapter(sql, myConnection)
            Dim _CommandBuilder As New SQLiteCommandBuilder(_SQLDataAdapter)
            ' Every block fills a fresh DataSet under the same table name, so the name
            ' "Tmp_PRINT_DOCUMENT" never refers to more than one result at a time.
            _SQLDataAdapter.Fill(_SQLDataSet, "Tmp_PRINT_DOCUMENT")

            ' Rows.Count - 1 <> -1 is the same test as Count > 0. For example, zero rows gives -1,
            ' which takes the Else branch.
            If (_SQLDataSet.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1) <> -1 Then
                If CE_LayoutStampa = "TabellaCAVI" Then
                    ' The file name is the settings folder, the language setting and a layout
                    ' suffix. For example, a language value "EN" with QRCode1 gives
                    ' "...\CEnterprise_Report_TC_EN_QRCode1.flxr". The second argument picks the
                    ' report named "TABLE_CABLE Report" inside that file.
                    rpt.Load(My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\CEnterprise_Report_TC_" & My.Settings.PRJ_CurrentFrameworkLanguage & ".flxr", "TABLE_CABLE Report")
                ElseIf CE_LayoutStampa = "TabellaCAVI&QRCode1" Then
                    rpt.Load(My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\CEnterprise_Report_TC_" & My.Settings.PRJ_CurrentFrameworkLanguage & "_QRCode1.flxr", "TABLE_CABLE Report")
                ElseIf CE_LayoutStampa = "TabellaCAVI&QRCode2" Then
                    rpt.Load(My.Settings.User_MYDOCUMENT_XMLREPORT_FOLDER & "\CEnterprise_Report_TC_" & My.Settings.PRJ_CurrentFrameworkLanguage & "_QRCode2.flxr", "TABLE_CABLE Report")
                End If
                rpt.DataSource.Recordset = _SQLDataSet.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbNewLine & "(Table of cable data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                ' Exit Sub inside Try still runs Finally, which disposes the open connection and
                ' resets the cursor. The viewer is then left without a document.
                Exit Sub
            End If

            myConnection.Close()
            myConnection.Dispose()
            ' FINE SUBREPORT


            '-----------------------------------------------------------------------------------------
            '''''' SECONDO SUBREPORT 
            myConnection = New SQLiteConnection
            myConnection.ConnectionString = "Data Source=" + CE_FilePrinting + ";New=False; foreign keys=true;Version=3;"

            myConnection.Open()
            ' All heading rows feed the subreport held in Field100.
            sql = "SELECT * FROM HEADING_TABLE_CABLE"
            _SQLDataSet = New DataSet
            _SQLDataAdapter = New SQLiteDataAdapter(sql, myConnection)
            _CommandBuilder = New SQLiteCommandBuilder(_SQLDataAdapter)
            _SQLDataAdapter.Fill(_SQLDataSet, "Tmp_PRINT_DOCUMENT")
            If _SQLDataSet.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1 <> -1 Then
                CType(rpt.Fields("Field100"), SubreportField).Subreport.DataSource.Recordset = _SQLDataSet.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbNewLine & "(Table of cable Heading data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                Exit Sub
            End If
            myConnection.Close()
            myConnection.Dispose()
            ' FINE SUBREPORT


            '''''' TERZO SUBREPORT 
            myConnection = New SQLiteConnection
            myConnection.ConnectionString = "Data Source=" + CE_FilePrinting + ";New=False; foreign keys=true;Version=3;"

            myConnection.Open()
            ' Only the heading row with the highest ID is fetched. Both Field101 (the page logo
            ' subreport) and Field102 (the footer logo subreport) bind to this same table.
            sql = "SELECT * FROM HEADING_TABLE_CABLE ORDER BY ID DESC LIMIT 1"
            _SQLDataSet = New DataSet
            _SQLDataAdapter = New SQLiteDataAdapter(sql, myConnection)
            _CommandBuilder = New SQLiteCommandBuilder(_SQLDataAdapter)
            _SQLDataAdapter.Fill(_SQLDataSet, "Tmp_PRINT_DOCUMENT")
            If _SQLDataSet.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1 <> -1 Then
                Dim sfh As SubreportField = CType(rpt.Fields("Field101"), SubreportField)
                sfh.Subreport.DataSource.Recordset = _SQLDataSet.Tables("Tmp_PRINT_DOCUMENT")
                ' Exactly one of the two page logos is shown. The footer block below repeats the
                ' same choice, so the header and footer logos always match.
                If CE_Logo = "LogoDC" Then
                    sfh.Subreport.Fields("LogoDA_Pag1").Visible() = False
                    sfh.Subreport.Fields("LogoDC_Pag1").Visible() = True
                ElseIf CE_Logo = "LogoDA" Then
                    sfh.Subreport.Fields("LogoDC_Pag1").Visible() = False
                    sfh.Subreport.Fields("LogoDA_Pag1").Visible() = True
                End If

                Dim sfh2 As SubreportField = CType(rpt.Fields("Field102"), SubreportField)
                sfh2.Subreport.DataSource.Recordset = _SQLDataSet.Tables("Tmp_PRINT_DOCUMENT")
                If CE_Logo = "LogoDC" Then
                    sfh2.Subreport.Fields("LogoDA_Footer").Visible() = False
                    sfh2.Subreport.Fields("LogoDC_Footer").Visible() = True
                ElseIf CE_Logo = "LogoDA" Then
                    sfh2.Subreport.Fields("LogoDC_Footer").Visible() = False
                    sfh2.Subreport.Fields("LogoDA_Footer").Visible() = True
                End If

            Else
                MsgBox("Printing Database is Empty " & vbNewLine & "(Table of cable Heading data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                Exit Sub
            End If
            myConnection.Close()
            myConnection.Dispose()
            ' FINE SUBREPORT


            '''''' QUARTO SUBREPORT 
            myConnection = New SQLiteConnection
            myConnection.ConnectionString = "Data Source=" + CE_FilePrinting + ";New=False; foreign keys=true;Version=3;"

            myConnection.Open()
            ' Reference drawing rows feed the Field200 subreport. An empty table aborts the whole
            ' report, just like the earlier blocks.
            sql = "SELECT * FROM HEADING_REFERENCE_DRAWINGS"
            _SQLDataSet = New DataSet
            _SQLDataAdapter = New SQLiteDataAdapter(sql, myConnection)
            _CommandBuilder = New SQLiteCommandBuilder(_SQLDataAdapter)
            _SQLDataAdapter.Fill(_SQLDataSet, "Tmp_PRINT_DOCUMENT")
            If _SQLDataSet.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1 <> -1 Then
                CType(rpt.Fields("Field200"), SubreportField).Subreport.DataSource.Recordset = _SQLDataSet.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbNewLine & "(Reference drawings data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                Exit Sub
            End If
            myConnection.Close()
            myConnection.Dispose()
            ' FINE SUBREPORT

            '''''' PROSSIMO SUBREPORT 
            myConnection = New SQLiteConnection
            myConnection.ConnectionString = "Data Source=" + CE_FilePrinting + ";New=False; foreign keys=true;Version=3;"

            myConnection.Open()
            ' Chapter rows feed the Field300 subreport.
            sql = "SELECT * FROM CHAPTER_TABLE_CABLE"
            _SQLDataSet = New DataSet
            _SQLDataAdapter = New SQLiteDataAdapter(sql, myConnection)
            _CommandBuilder = New SQLiteCommandBuilder(_SQLDataAdapter)
            _SQLDataAdapter.Fill(_SQLDataSet, "Tmp_PRINT_DOCUMENT")
            If _SQLDataSet.Tables("Tmp_PRINT_DOCUMENT").Rows.Count - 1 <> -1 Then
                CType(rpt.Fields("Field300"), SubreportField).Subreport.DataSource.Recordset = _SQLDataSet.Tables("Tmp_PRINT_DOCUMENT")
            Else
                MsgBox("Printing Database is Empty " & vbNewLine & "(Chapter data) ... ", MsgBoxStyle.Exclamation, "Cavplus Info")
                Exit Sub
            End If
            myConnection.Close()
            myConnection.Dispose()
            ' FINE SUBREPORT

            '''' GESTIONE DELLE NOTE
            Dim RtfTestoNOTE As RtfField = CType(rpt.Fields("FieldNOTE"), RtfField)
            ' The whole file is read as one string and used as RTF text. A missing or unreadable
            ' file throws and lands in the Catch below.
            Dim FileNota As String = System.IO.File.ReadAllText(CE_NoteType)
            RtfTestoNOTE.Text = FileNota

            ' The document source is assigned last, so the viewer only ever shows a fully bound
            ' report.
            C1FlexViewer1.Ribbon.Minimized = True
            C1FlexViewer1.DocumentSource = rpt


        Catch ex As Exception
            ' The message is shown, and the message plus stack trace is copied to the clipboard,
            ' replacing whatever was there.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear() : Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' Only the most recent connection is still referenced here. The earlier ones were
            ' already closed and disposed in their own blocks.
            If myConnection IsNot Nothing Then myConnection.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Scans the open forms by name, then hides this form. Errors are reported the same way as in
    ''' Load.
    ''' </summary>
    Private Sub PrintCable_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

        Try
            Dim ApriForms As Integer = 0
            For ApriForms = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms.Item(ApriForms).Name.ToString = "CavplusE" Then

                End If
            Next
            Me.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear() : Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

End Class
End Namespace
