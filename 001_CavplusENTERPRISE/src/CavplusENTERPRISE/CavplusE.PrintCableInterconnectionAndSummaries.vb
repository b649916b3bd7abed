' Ribbon handlers on the main form that turn the open project into printable output. Each handler
' first stops with a message when no project database is named, when the framework setting is
' "**", or when Verify_User_Logged returns False. The cable-and-interconnection handler reads the
' newest SOLVANEX code for the framework from the project database and names a .cavdb file after
' it. It refills that file from a temporary copy of the project database through an attached
' schema, stores its connection string in settings and opens the print window on it. The other
' four handlers ask for an output path and pass it to a report method.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Math
Imports System.IO
Imports System.Drawing.Printing
Imports System.Net.Mail
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Imports C1.Win.FlexReport
Imports C1.Win.FlexViewer
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1TrueDBGrid

Imports CavplusE_db
Imports LorsaNor



Imports System.Data.Common
Imports System.Data.SQLite

Imports CavplusE_Lic

Imports CavplusE_Cry

Namespace CavplusENTERPRISE
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Builds or reuses the print database of cable and interconnection tables for the current
    ''' framework. The file is named after the newest SOLVANEX document code. The print window is
    ''' then opened as an MDI child.
    ''' </summary>
    Private Sub PrintTCIRibbonButton_Click(sender As Object, e As EventArgs) Handles PrintTCIRibbonButton.Click


        Try
            ' The same three guards open every handler in this class. No project name, a framework
            ' of "**", or a failed login check each end the click before any file or database is
            ' touched.
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            Else
                If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                    MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                    Exit Sub
                Else
                    'Check user data for license
                    If Verify_User_Logged() = False Then Exit Sub


                    ' This connection is opened on the live project database only to read the
                    ' SOLVANEX document code. The copy work further down uses a separate
                    ' connection to the print file.
                    Dim conn As New SQLiteConnection
                    Dim mySQLText As String
                    conn.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                    conn.Open()

                    ' Ordering by ID descending puts the most recently inserted heading row first,
                    ' so row 0 below is the newest one. LIKE lets SQLite wildcards in the
                    ' framework value match several frameworks, and it compares ASCII letters
                    ' without regard to case.
                    mySQLText = "SELECT " & _
                                        "DOCUMENT_CODE_SOLVANEX " & _
                                        "FROM HEADING_TABLE_CABLE_INSTALLATION " & _
                                        "WHERE PROJECT_FRAMEWORK LIKE @Framework ORDER BY ID DESC; "

                    Dim MyTmp_Rev As New DataSet
                    Dim adapterTmp_Rev As New SQLiteDataAdapter(mySQLText, conn)
                    ' The framework is bound as a parameter rather than concatenated into the SQL
                    ' text.
                    adapterTmp_Rev.SelectCommand.Parameters.AddWithValue("@Framework", My.Settings.CavplusE_PrjDB_Framework)
                    Dim cmdbuildTmp_Rev As New SQLiteCommandBuilder(adapterTmp_Rev)
                    adapterTmp_Rev.Fill(MyTmp_Rev, "Tmp_PROJECT_DOCUMENT")

                    Dim mySQLresult As String = Nothing
                    ' Count - 1 <> -1 is simply "at least one row". For example, three rows give 2
                    ' <> -1, so row 0, the highest ID, is read. Zero rows give -1 = -1, so
                    ' mySQLresult stays Nothing.
                    If MyTmp_Rev.Tables("Tmp_PROJECT_DOCUMENT").Rows.Count - 1 <> -1 Then
                        mySQLresult = MyTmp_Rev.Tables("Tmp_PROJECT_DOCUMENT").Rows(0).Item("DOCUMENT_CODE_SOLVANEX").ToString
                    End If

                    ' This catches both the no-row case and a row whose code is NULL, because
                    ' DBNull.ToString returns an empty string. The code becomes part of a file
                    ' name, so an empty one cannot be used.
                    If String.IsNullOrEmpty(mySQLresult) Then
                        MsgBox("Enter the SOLVANEX Document Name in the 'Revision Management' for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                        Exit Sub
                    End If

                    conn.Close()
                    conn.Dispose()
                    ' The wait cursor covers the file copy and the bulk SQL below. The Finally
                    ' block resets it on every exit path, including Exit Sub.
                    Me.Cursor = Cursors.WaitCursor
                    Dim bCreateDB As Boolean = False
                    ' The print file lives in the user's document folder and is named from the
                    ' code. For example, a code ABC-123 gives "ABC-123 (Table of Cable &
                    ' Interconnection).cavdb". That same path is rebuilt below for the connection,
                    ' the settings and the child window, so all of them must stay in step.
                    If System.IO.File.Exists(My.Settings.User_MYDOCUMENT_FOLDER & "\" & mySQLresult & " (Table of Cable & Interconnection).cavdb") Then
                        ' Button2 (No) is the default, so pressing Enter keeps the existing print
                        ' file and skips the refill.
                        Dim result = MessageBox.Show("The print database exists already." & vbNewLine & "Do you want to recreate ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

                        If result = DialogResult.Yes Then
                            bCreateDB = True
                        Else
                            bCreateDB = False
                        End If
                    Else
                        ' The file is missing, so Db_Management.CreateDB_PrintTCI is given the
                        ' folder and file name. bCreateDB is forced True so a newly created file
                        ' is always filled.
                        Db_Management.CreateDB_PrintTCI(My.Settings.User_MYDOCUMENT_FOLDER, mySQLresult & " (Table of Cable & Interconnection).cavdb")
                        bCreateDB = True
                    End If
                    If bCreateDB = True Then
                        'copia su file temporaneo il DB del progetto attivo
                        System.IO.File.Delete(System.IO.Path.GetTempPath & "\Tmpdoc_tci_ce.tmp")
                        ' The project database is copied to a temporary file, and that copy, not
                        ' the project file in use, is attached as the source below.
                        System.IO.File.Copy(My.Settings.CavplusE_PrjDB_Path & "\" & My.Settings.CavplusE_PrjDB_Name, System.IO.Path.GetTempPath & "\Tmpdoc_tci_ce.tmp")
                    End If

                    If bCreateDB = True Then
                        ' Foreign keys are off on this connection so the clear-and-refill steps
                        ' are not rejected by key checks, whatever order they run in. The
                        ' connection string saved later turns them back on for normal use.
                        Dim connectDbPrint As SQLiteConnection = New SQLiteConnection("Data Source=" & My.Settings.User_MYDOCUMENT_FOLDER & "\" & mySQLresult & " (Table of Cable & Interconnection).cavdb" & ";New=False; Foreign Keys=False; Version=3;")
                        connectDbPrint.Open()
                        Dim Tmp_cmd As SQLiteCommand = connectDbPrint.CreateCommand
                        ' The @Framework parameter is added once and stays on Tmp_cmd while its
                        ' CommandText is swapped for each statement below.
                        Tmp_cmd.Parameters.AddWithValue("@Framework", My.Settings.CavplusE_PrjDB_Framework)
                        Dim myTmpSql As String = Nothing
                        ' Backslashes are turned into forward slashes for the ATTACH path.
                        ' PRINT_DB is the alias of the temporary project copy, so every
                        ' PRINT_DB.table below is the source and every unqualified table is in the
                        ' print file.
                        myTmpSql = "ATTACH DATABASE [" & Replace(System.IO.Path.GetTempPath & "\Tmpdoc_tci_ce.tmp", "\", "/") & "] AS PRINT_DB;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()

                        ' Each table follows the same pattern: delete all rows in the print file,
                        ' then insert from the attached copy. Recreating therefore replaces the
                        ' contents rather than appending to them.
                        myTmpSql = "DELETE FROM CHAPTER_TABLE_INTERCONNECTION;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()
                        ' Chapters, reference drawings, headings and cables are filtered to the
                        ' current framework. The SYSTEM_* catalogue tables, cable installations,
                        ' routes and interconnections further down are copied with no framework
                        ' filter.
                        myTmpSql = "INSERT INTO CHAPTER_TABLE_INTERCONNECTION (PROJECT_FRAMEWORK, CABLE_REFERENCE_BOARD, CHAPTER_NUMBER) " &
                                          "SELECT PROJECT_FRAMEWORK, CABLE_REFERENCE_BOARD, CHAPTER_NUMBER From PRINT_DB.CHAPTER_TABLE_INTERCONNECTION WHERE PROJECT_FRAMEWORK Like @Framework;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()

                        myTmpSql = "DELETE FROM HEADING_REFERENCE_DRAWINGS;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()
                        myTmpSql = "INSERT INTO HEADING_REFERENCE_DRAWINGS (PROJECT_FRAMEWORK, DRAWING_NUMBER, DRAWING_TITLE, DRAWING_NOTE, DRAWING_REV) " &
                                          "SELECT PROJECT_FRAMEWORK, DRAWING_NUMBER, DRAWING_TITLE, DRAWING_NOTE, DRAWING_REV From PRINT_DB.HEADING_REFERENCE_DRAWINGS  WHERE PROJECT_FRAMEWORK Like @Framework;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()

                        myTmpSql = "DELETE FROM HEADING_TABLE_CABLE_INSTALLATION;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()
                        ' The column lists on both sides must match in count and order, because
                        ' INSERT ... SELECT maps them by position, not by name.
                        myTmpSql = "INSERT INTO HEADING_TABLE_CABLE_INSTALLATION (PROJECT_FRAMEWORK, REVISION_NUMBER, REVISION_DESCRIPTION, REVISION_DATE, REVISION_DRAWN, REVISION_CHECKED, REVISION_APPROVED, REFERENCE_DATE, REFERENCE_DRAWN, REFERENCE_CHECKED, CLIENT_NAME, CLIENT_LOCATION, DOCUMENT_CODE_SOLVANEX, DOCUMENT_CODE_CLIENT, DOCUMENT_TITLE_1, DOCUMENT_TITLE_2, DOCUMENT_TITLE_3, CODE_EQUAL, OBTEINED_FROM, SUBSTITUITE_FOR, REPLACED_BY, REVISION_CURRENT, PAGE1_NUMBER, REPLACES, SCALE_DOC, Format, SHEETS, CLIENT_NAME_EXTENDED, PROJECT_CONTRACT)  " &
                                          "SELECT PROJECT_FRAMEWORK, REVISION_NUMBER, REVISION_DESCRIPTION, REVISION_DATE, REVISION_DRAWN, REVISION_CHECKED, REVISION_APPROVED, REFERENCE_DATE, REFERENCE_DRAWN, REFERENCE_CHECKED, CLIENT_NAME, CLIENT_LOCATION, DOCUMENT_CODE_SOLVANEX, DOCUMENT_CODE_CLIENT, DOCUMENT_TITLE_1, DOCUMENT_TITLE_2, DOCUMENT_TITLE_3, CODE_EQUAL, OBTEINED_FROM, SUBSTITUITE_FOR, REPLACED_BY, REVISION_CURRENT, PAGE1_NUMBER, REPLACES, SCALE_DOC, Format, SHEETS, CLIENT_NAME_EXTENDED, PROJECT_CONTRACT From PRINT_DB.HEADING_TABLE_CABLE_INSTALLATION WHERE PROJECT_FRAMEWORK Like @Framework;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()

                        myTmpSql = "DELETE FROM SYSTEM_CABLE;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()
                        ' The whole cable catalogue is copied. This keeps every CABLE_CODE
                        ' referenced by the copied cables resolvable in the print file.
                        myTmpSql = "INSERT INTO SYSTEM_CABLE (CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_DESCRIPTION_1, CABLE_DESCRIPTION_2, CABLE_DESCRIPTION_3, WIRE_CODE, GROUP_CABLE, GROUP_FAVOURITE, WP_CABLE_TYPE, WP_CABLE_TYPOLOGY, WP_SECTION_GROUP, WP_CABLE_WIRES) " &
                                          "SELECT CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_DESCRIPTION_1, CABLE_DESCRIPTION_2, CABLE_DESCRIPTION_3, WIRE_CODE, GROUP_CABLE, GROUP_FAVOURITE, WP_CABLE_TYPE, WP_CABLE_TYPOLOGY, WP_SECTION_GROUP, WP_CABLE_WIRES From PRINT_DB.SYSTEM_CABLE;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()

                        myTmpSql = "DELETE FROM SYSTEM_WIRE;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()
                        myTmpSql = "INSERT INTO SYSTEM_WIRE (WIRE_CODE, WIRE_DESCRIPTION) " &
                                          "SELECT WIRE_CODE, WIRE_DESCRIPTION From PRINT_DB.SYSTEM_WIRE;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()

                        myTmpSql = "DELETE FROM SYSTEM_WIRE_CONNECTION;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()
                        myTmpSql = "INSERT INTO SYSTEM_WIRE_CONNECTION (WIRE_CODE, CONNECTION_NAME) " &
                                          "SELECT WIRE_CODE, CONNECTION_NAME From PRINT_DB.SYSTEM_WIRE_CONNECTION;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()

                        myTmpSql = "DELETE FROM SYSTEM_ROUTE;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()
                        myTmpSql = "INSERT INTO SYSTEM_ROUTE (ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE, ROUTE_DESCRIPTION_1, ROUTE_DESCRIPTION_2, ROUTE_DESCRIPTION_3, GROUP_ROUTE, GROUP_FAVOURITE) " &
                                          "SELECT ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE, ROUTE_DESCRIPTION_1, ROUTE_DESCRIPTION_2, ROUTE_DESCRIPTION_3, GROUP_ROUTE, GROUP_FAVOURITE FROM PRINT_DB.SYSTEM_ROUTE;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()

                        myTmpSql = "DELETE FROM TABLE_CABLE;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()
                        ' Section, type and diameter come from SYSTEM_CABLE through the join on
                        ' CABLE_CODE, not from TABLE_CABLE itself. Because the join is INNER, a
                        ' cable whose code has no catalogue row is left out of the print file.
                        myTmpSql = "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CABLE_NOISE_LEVEL, CABLE_LENGTH_INITIAL, CABLE_LENGTH_FINAL, CABLE_LENGTH_PRELIMINARY, CABLE_LENGTH_3D, CABLE_CHECK, CABLE_NOTE, CABLE_3D_IMPORT, REEL_REVISION, REEL_NAME, WP_CABLE_AREA, CABLE_JET, CABLE_ELET_DIAG_PAGE) " &
                                          "SELECT TABLE_CABLE.PROJECT_FRAMEWORK, TABLE_CABLE.CABLE_REVISION, TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_DIAMETER, TABLE_CABLE.CABLE_REFERENCE_BOARD, TABLE_CABLE.CABLE_FROM_BOARD, TABLE_CABLE.CABLE_FROM_TERMINAL, TABLE_CABLE.CABLE_TO_BOARD, TABLE_CABLE.CABLE_TO_TERMINAL, TABLE_CABLE.CABLE_NOISE_LEVEL, TABLE_CABLE.CABLE_LENGTH_INITIAL, TABLE_CABLE.CABLE_LENGTH_FINAL, TABLE_CABLE.CABLE_LENGTH_PRELIMINARY, TABLE_CABLE.CABLE_LENGTH_3D, TABLE_CABLE.CABLE_CHECK, TABLE_CABLE.CABLE_NOTE, TABLE_CABLE.CABLE_3D_IMPORT, TABLE_CABLE.REEL_REVISION, TABLE_CABLE.REEL_NAME, TABLE_CABLE.WP_CABLE_AREA, TABLE_CABLE.CABLE_JET, TABLE_CABLE.CABLE_ELET_DIAG_PAGE " &
                                          "From PRINT_DB.SYSTEM_CABLE INNER Join PRINT_DB.TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE  WHERE PROJECT_FRAMEWORK Like @Framework;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()

                        myTmpSql = "DELETE FROM TABLE_CABLE_INSTALLATION;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()
                        myTmpSql = "INSERT INTO TABLE_CABLE_INSTALLATION (CABLE_NAME, INSTALLATION_REVISION, ROUTE_NAME, ROUTE_SEQUENCE, INSTALLATION_3D_IMPORT) " &
                                          "SELECT CABLE_NAME, INSTALLATION_REVISION, ROUTE_NAME, ROUTE_SEQUENCE, INSTALLATION_3D_IMPORT FROM PRINT_DB.TABLE_CABLE_INSTALLATION;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()

                        myTmpSql = "DELETE FROM TABLE_ROUTE;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()
                        myTmpSql = "INSERT INTO TABLE_ROUTE (PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_LENGTH, ROUTE_NOISE_LEVEL, ROUTE_3D_IMPORT) " &
                                          "SELECT PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_LENGTH, ROUTE_NOISE_LEVEL, ROUTE_3D_IMPORT FROM PRINT_DB.TABLE_ROUTE;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()

                        ' The interconnection rows are cleared here. The next statement also
                        ' empties the document table that the print window is opened on, so a
                        ' refilled file starts with no document rows.
                        myTmpSql = "DELETE FROM TABLE_INTERCONNECTION;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()

                        myTmpSql = "DELETE FROM [TABLE_CABLE_INTERCONNECTION_DOCUMENT];"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()
                        ' Interconnections for every cable in the copy are inserted, whatever
                        ' their framework.
                        myTmpSql = "INSERT INTO [TABLE_INTERCONNECTION] (CABLE_NAME, CONNECTION_REVISION, CONNECTION_FROM, CONNECTION_TO, CONNECTION_NOTE, CONNECTION_MEMO) " &
                                          "SELECT CABLE_NAME, CONNECTION_REVISION, CONNECTION_FROM, CONNECTION_TO, CONNECTION_NOTE, CONNECTION_MEMO From PRINT_DB.TABLE_INTERCONNECTION;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()

                        ' The copy is detached before the connection closes so the temp file is no
                        ' longer held by this connection.
                        myTmpSql = "DETACH DATABASE PRINT_DB;"
                        Tmp_cmd.CommandText = myTmpSql
                        Tmp_cmd.ExecuteNonQuery()
                        If Not IsNothing(connectDbPrint) Then
                            connectDbPrint.Close()
                            connectDbPrint.Dispose()
                        End If
                    End If
                    Me.Cursor = Cursors.WaitCursor
                    ' The stored connection string points at the print file with foreign keys
                    ' enabled. Other code can read it from CavplusE_PrintDB_StrConn after this
                    ' point.
                    My.Settings.CavplusE_PrintDB_StrConn = "Data Source=" & My.Settings.User_MYDOCUMENT_FOLDER & "\" & mySQLresult & " (Table of Cable & Interconnection).cavdb" & ";New=False; foreign keys=true;Version=3;"
                    Dim MyNewDB_TCIdoc As String = "TABLE_CABLE_INTERCONNECTION_DOCUMENT"
                    ' The child window receives the document table name and the print file path
                    ' written with forward slashes.
                    Dim TableCableInterconnection_frmMDI = New PrintCableInterconnectionDatabase(MyNewDB_TCIdoc, Replace((My.Settings.User_MYDOCUMENT_FOLDER & "\" & mySQLresult & " (Table of Cable & Interconnection).cavdb"), "\", "/"))
                    ' Width and Height are integers, so half the client size is rounded by VB's
                    ' conversion. For example, a client width of 1001 gives 500.5, which rounds to
                    ' the even value 500.
                    TableCableInterconnection_frmMDI.Width = Me.ClientSize.Width / 2
                    TableCableInterconnection_frmMDI.Height = Me.ClientSize.Height / 2
                    TableCableInterconnection_frmMDI.MdiParent = Me
                    ' When the user kept the existing file, the CreateDatabase control on the
                    ' child is disabled.
                    If bCreateDB = False Then
                        TableCableInterconnection_frmMDI.CreateDatabase.Enabled = False
                    End If
                    TableCableInterconnection_frmMDI.Show()

                    ' The theme named in the ribbon style combo is applied to the new child's
                    ' controls. Painting is suspended around this step, and if the name finds no
                    ' theme, none is applied.
                    Dim theme As C1.Win.C1Themes.C1Theme = Nothing
                    theme = C1.Win.C1Themes.C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
                    Me.SuspendPainting()
                    If Not theme Is Nothing Then
                        C1.Win.C1Themes.C1ThemeController.ApplyThemeToControlTree(TableCableInterconnection_frmMDI, theme, Nothing, False)
                    End If
                    Me.ResumePainting()
                    ' Focus returns to the main form once the child is shown.
                    Me.Activate()

                End If

            End If

        Catch ex As Exception
            ' Any failure along the way is shown to the user. The message and stack trace are also
            ' placed on the clipboard, replacing whatever was there.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a PDF path and passes it with True to ReportPDF_CABLETRAY_Quantity. The suggested
    ''' file name is the project database name plus "_CabletrayCodeQt".
    ''' </summary>
    Private Sub SumCableTrayRibbonButton_Click(sender As Object, e As EventArgs) Handles SumCableTrayRibbonButton.Click
        Try
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            Else
                If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                    MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                    Exit Sub
                Else
                    'Check user data for license
                    If Verify_User_Logged() = False Then Exit Sub

                    ' OverwritePrompt makes the dialog confirm before an existing file is chosen,
                    ' and RestoreDirectory puts the working directory back afterwards. The dialog
                    ' starts on the Desktop.
                    Dim saveDlg As New SaveFileDialog With {
                        .RestoreDirectory = True,
                        .AddExtension = True,
                        .CreatePrompt = False,
                        .OverwritePrompt = True,
                        .ValidateNames = True,
                        .ShowHelp = True,
                        .DefaultExt = "pdf",
                        .FileName = My.Settings.CavplusE_PrjDB_Name & "_CabletrayCodeQt",
                        .Title = "Cavplus project",
                        .Filter = My.Settings.CavplusE_PrjDB_Name & "_CabletrayCodeQt (*.pdf)|*.pdf",
                        .FilterIndex = 1,
                        .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                    }
                    ' Cancelling the dialog ends the click without calling the report.
                    If saveDlg.ShowDialog(Me) = DialogResult.OK Then
                        ReportPDF_CABLETRAY_Quantity(saveDlg.FileName, True)
                    End If

                End If

            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' The cursor is reset here even though this handler never changes it, so a cursor left
            ' by the report call does not stay.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Produces the cable-code quantity PDF with the scope string "Project". The handler that
    ''' follows calls the same report method with "Framework".
    ''' </summary>
    Private Sub SumCableCodeProject_Click(sender As Object, e As EventArgs) Handles SumCableCodeProject.Click
        Try

            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            Else
                If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                    MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                    Exit Sub
                Else
                    'Check user data for license
                    If Verify_User_Logged() = False Then Exit Sub

                    Dim saveDlg As New SaveFileDialog With {
                        .RestoreDirectory = True,
                        .AddExtension = True,
                        .CreatePrompt = False,
                        .OverwritePrompt = True,
                        .ValidateNames = True,
                        .ShowHelp = True,
                        .DefaultExt = "pdf",
                        .FileName = My.Settings.CavplusE_PrjDB_Name & "_CableCodePreliminaryQt",
                        .Title = "Cavplus project",
                        .Filter = My.Settings.CavplusE_PrjDB_Name & "_CableCodePrelPreliminaryQt (*.pdf)|*.pdf",
                        .FilterIndex = 1,
                        .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                    }
                    If saveDlg.ShowDialog(Me) = DialogResult.OK Then
                        ' The third argument selects the scope passed to ReportPDF_CABLE_Quantity,
                        ' here "Project".
                        ReportPDF_CABLE_Quantity(saveDlg.FileName, True, "Project")
                    End If

                End If

            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the project-wide cable-code report, but the scope is "Framework" and the
    ''' framework is written into the suggested file name.
    ''' </summary>
    Private Sub SumCableCodeFramework_Click(sender As Object, e As EventArgs) Handles SumCableCodeFramework.Click
        Try
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            Else
                If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                    MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                    Exit Sub
                Else
                    'Check user data for license
                    If Verify_User_Logged() = False Then Exit Sub

                    Dim saveDlg As New SaveFileDialog With {
                        .RestoreDirectory = True,
                        .AddExtension = True,
                        .CreatePrompt = False,
                        .OverwritePrompt = True,
                        .ValidateNames = True,
                        .ShowHelp = True,
                        .DefaultExt = "pdf",
                        .FileName = My.Settings.CavplusE_PrjDB_Name & "_CableCodePreliminaryQt_Framework(" & My.Settings.CavplusE_PrjDB_Framework & ")",
                        .Title = "Cavplus project",
                        .Filter = My.Settings.CavplusE_PrjDB_Name & "_CableCodePreliminaryQt (*.pdf)|*.pdf",
                        .FilterIndex = 1,
                        .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                    }
                    If saveDlg.ShowDialog(Me) = DialogResult.OK Then
                        ' The same report method as the project-wide variant, called with the
                        ' scope string "Framework".
                        ReportPDF_CABLE_Quantity(saveDlg.FileName, True, "Framework")
                    End If

                End If

            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a CSV path and passes it to Report_PLANNING.
    ''' </summary>
    Private Sub CSVReportPLANNINGButton_Click(sender As Object, e As EventArgs) Handles CSVReportPLANNINGButton.Click
        Try
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            Else
                If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                    MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                    Exit Sub
                Else
                    'Check user data for license
                    If Verify_User_Logged() = False Then Exit Sub

                    Dim saveDlg As New SaveFileDialog With {
                        .RestoreDirectory = True,
                        .AddExtension = True,
                        .CreatePrompt = False,
                        .OverwritePrompt = True,
                        .ValidateNames = True,
                        .ShowHelp = True,
                        .DefaultExt = "pdf",
                        .FileName = System.IO.Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & "_Planning",
                        .Title = "Cavplus project",
                        .Filter = System.IO.Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & "_Planning (*.csv)|*.csv",
                        .FilterIndex = 1,
                        .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                    }
                    If saveDlg.ShowDialog(Me) = DialogResult.OK Then
                        ' Report_PLANNING receives the full path exactly as the dialog returned
                        ' it.
                        Report_PLANNING(saveDlg.FileName)
                    End If

                End If

            End If


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' The Finally block restores the default cursor whatever path the handler took.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
