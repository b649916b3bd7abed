' Builds a per-document SQLite print database for the cable table and opens it in a child window.
' The handler checks the project settings and the user login, then reads the latest SOLVANEX
' document code for the current framework from the project database. That code names a ".cavdb"
' file in the user's documents folder, which is created when missing or rebuilt when the user
' agrees. A rebuild snapshots the project database to a temp file and attaches it to the print
' database. It then empties and refills the print tables, some of them filtered by framework. In
' every successful case the connection string is stored in settings and a themed
' PrintCableDatabase MDI child is opened on the file.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Imports SD = System.Drawing
Imports SW = System.Windows
Imports SWF = System.Windows.Forms
Imports C1

Imports C1.Win.Ribbon
Imports C1.Util
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports System.IO

Imports CavplusE_db.Db_Management
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Common

Imports System.Math
Imports Microsoft.Win32
Imports System.Security.Principal

Imports CavplusE_Lic
Imports System.Data.SQLite
Imports PdfSharp.Pdf
Imports PdfSharp
Imports LorsaNor
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts


Imports CavplusE_Cry.Cry
Imports System.Resources
Imports C1.Win

Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1Input
Imports C1.Win.C1List
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1Themes

Imports System.Globalization.CultureInfo
Imports SAH = System.Windows.Forms.AxHost

Namespace CavplusENTERPRISE
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Runs in a fixed order: validation, document-code lookup, the create-or-reuse decision, the
    ''' temp snapshot, the attach-and-refill pass, and finally the viewer window. Each later step
    ''' depends on Tmp_DOCUMENT_CODE_SOLVANEX and CreateDB from the earlier ones.
    ''' </summary>
    Private Sub PrintTCRibbonButton_Click(sender As Object, e As EventArgs) Handles PrintTCRibbonButton.Click

        ' Both connections are disposed in Finally, so every early Exit Sub and every exception
        ' still releases them. DB_conn stays Nothing unless a rebuild happens.
        Dim ConDB_TABLE_CABLE As New SQLiteConnection
        Dim DB_conn As SQLiteConnection = Nothing

        Try

            ' Without a project database name nothing else can run, so the handler stops before
            ' opening any connection.
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation,
                                                            "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' When the framework setting holds "**", the user is asked to pick a framework and the
            ' handler stops.
            If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation,
                                                            "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' A False result ends the handler silently here; any message has to come from
            ' Verify_User_Logged itself.
            If Verify_User_Logged() = False Then Exit Sub

            ConDB_TABLE_CABLE.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            ConDB_TABLE_CABLE.Open()

            'DOWNLOAD DAL DB IL SOLVANEX DOCUMENT NAME
            Dim SqlString_TABLE_DOCUMENT As String =
              "SELECT DOCUMENT_CODE_SOLVANEX FROM HEADING_TABLE_CABLE WHERE PROJECT_FRAMEWORK LIKE @Framework" &
                  " ORDER BY ID DESC; "
            Dim DsT_TABLE_DOCUMENT As New DataSet
            Dim DaT_TABLE_DOCUMENT As New SQLiteDataAdapter(SqlString_TABLE_DOCUMENT, ConDB_TABLE_CABLE)
            ' LIKE treats % and _ in the framework value as wildcards, and SQLite's LIKE ignores
            ' ASCII case. The later copy statements instead compare with = and are case-sensitive,
            ' so the two can match different rows.
            DaT_TABLE_DOCUMENT.SelectCommand.Parameters.AddWithValue("@Framework", My.Settings.CavplusE_PrjDB_Framework)
            Dim DbCmd_TABLE_DOCUMENT As SQLiteCommandBuilder = New SQLiteCommandBuilder(DaT_TABLE_DOCUMENT)

            DaT_TABLE_DOCUMENT.Fill(DsT_TABLE_DOCUMENT, "Tmp_PROJECT_DOCUMENT")
            Dim Tmp_DOCUMENT_CODE_SOLVANEX As String = Nothing
            Dim RowCount_PROJECT_DOCUMENT As Integer
            ' Subtracting one makes -1 mean an empty result. With three matching rows the count is
            ' 2, and row 0 is read; because of ORDER BY ID DESC that is the row with the highest
            ' ID.
            RowCount_PROJECT_DOCUMENT = DsT_TABLE_DOCUMENT.Tables("Tmp_PROJECT_DOCUMENT").Rows.Count - 1
            If RowCount_PROJECT_DOCUMENT <> -1 Then
                Tmp_DOCUMENT_CODE_SOLVANEX =
            DsT_TABLE_DOCUMENT.Tables("Tmp_PROJECT_DOCUMENT").Rows(0).Item("DOCUMENT_CODE_SOLVANEX").ToString
            End If
            ' A NULL column also ends up here, since DBNull.ToString returns an empty string.
            ' Exiting at this point leaves the lookup connection open, but the Finally block
            ' disposes it.
            If String.IsNullOrEmpty(Tmp_DOCUMENT_CODE_SOLVANEX) Then
                MsgBox("Enter the SOLVANEX Document Name in the 'Revision Management' for continue ...",
                       MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            'CLOSE CONNECTION
            ConDB_TABLE_CABLE.Close()
            ConDB_TABLE_CABLE.Dispose()

            'IN CASO DI PRINT DATABASE GIA' ESISTENTE
            Me.Cursor = Cursors.WaitCursor

            Dim CreateDB As Boolean
            CreateDB = False

            ' The print file name is the document code followed by " (Table of Cable).cavdb". A
            ' code of ABC, for example, gives ABC (Table of Cable).cavdb in
            ' User_MYDOCUMENT_FOLDER. The confirmation box defaults to No, so pressing Enter keeps
            ' the existing file and skips the rebuild.
            If System.IO.File.Exists(My.Settings.User_MYDOCUMENT_FOLDER & "\" & Tmp_DOCUMENT_CODE_SOLVANEX &
                                     " (Table of Cable).cavdb") = True Then
                If MessageBox.Show("The print database exists already." & vbCrLf & "Do you want to recreate ?",
                           "Cavplus Enterprise info ...",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Information,
                           MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    CreateDB = True
                Else
                    CreateDB = False
                End If
            Else
                ' A missing file is created here, and the new file always goes through the refill
                ' pass. The code does not depend on what CreateDB_PrintTC leaves in the tables,
                ' because every refilled table is emptied first.
                Call CavplusE_db.Db_Management.CreateDB_PrintTC(My.Settings.User_MYDOCUMENT_FOLDER, Tmp_DOCUMENT_CODE_SOLVANEX &
                        " (Table of Cable).cavdb")
                CreateDB = True
            End If

            'COPY DATABASE IN TEMP COLLEGATI CON TEMP EXTERNAL TABLE
            If CreateDB = True Then
                ' File.Copy below does not overwrite, so any earlier snapshot must be deleted
                ' first; File.Delete does not fail when the file is absent. The copy freezes the
                ' project data at this moment as the source for the attach.
                System.IO.File.Delete(System.IO.Path.GetTempPath & "\Tmpdoc_tc_ce.tmp")
                System.IO.File.Copy(My.Settings.CavplusE_PrjDB_Path & "\" & My.Settings.CavplusE_PrjDB_Name,
                        System.IO.Path.GetTempPath & "\Tmpdoc_tc_ce.tmp")
            End If

            'ESEGUE LE QUERY DI AGGIORNAMENTO DB DI STAMPA?
            If CreateDB = True Then

                'ESEGUE L'ATTACH DI DETTAGLIO TABELLE A DATABASE STAMPA
                DB_conn = New SQLiteConnection(
                    "Data Source=" & My.Settings.User_MYDOCUMENT_FOLDER & "\" & Tmp_DOCUMENT_CODE_SOLVANEX &
                    " (Table of Cable).cavdb" & ";New=False; Foreign Keys=False; Version=3;")
                ' New=False opens the existing file. Foreign Keys=False lets the
                ' delete-then-insert sequence run in any table order without constraint checks;
                ' the connection string stored later turns them back on.
                DB_conn.Open()
                Dim DB_Comm As SQLiteCommand = DB_conn.CreateCommand()
                ' The parameter is added once and reused by every statement below that names
                ' @Framework. The framework is compared exactly, including letter case.
                DB_Comm.Parameters.AddWithValue("@Framework", My.Settings.CavplusE_PrjDB_Framework)
                Dim SqlQuery As String = Nothing

                ' The temp path is rewritten with forward slashes and bracket-quoted as the file
                ' name. After this, PRINT_DB names the project snapshot, while unqualified table
                ' names refer to the print database being filled.
                SqlQuery = "ATTACH DATABASE [" & Replace(System.IO.Path.GetTempPath & "\Tmpdoc_tc_ce.tmp", "\", "/") & "] AS PRINT_DB;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'DELETE FROM CHAPTER_TABLE_CABLE
                SqlQuery = "DELETE FROM CHAPTER_TABLE_CABLE;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'INSERT INTO CHAPTER_TABLE_CABLE
                SqlQuery = "INSERT INTO CHAPTER_TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REFERENCE_BOARD, " &
                       "CHAPTER_NUMBER) " &
                      "SELECT PROJECT_FRAMEWORK, CABLE_REFERENCE_BOARD, CHAPTER_NUMBER FROM PRINT_DB." &
                      "CHAPTER_TABLE_CABLE WHERE PROJECT_FRAMEWORK = @Framework" &
                      " ORDER BY CHAPTER_NUMBER;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'DELETE FROM HEADING_REFERENCE_DRAWINGS
                SqlQuery = "DELETE FROM HEADING_REFERENCE_DRAWINGS;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'INSERT INTO HEADING_REFERENCE_DRAWINGS
                SqlQuery = "INSERT INTO HEADING_REFERENCE_DRAWINGS (PROJECT_FRAMEWORK, DRAWING_NUMBER, " &
                       "DRAWING_TITLE, DRAWING_NOTE, DRAWING_REV) " &
                      "SELECT PROJECT_FRAMEWORK, DRAWING_NUMBER, DRAWING_TITLE, DRAWING_NOTE, DRAWING_REV FROM " &
                      "PRINT_DB.HEADING_REFERENCE_DRAWINGS WHERE PROJECT_FRAMEWORK = @Framework" &
                      ";"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'DELETE FROM HEADING_TABLE_CABLE
                SqlQuery = "DELETE FROM HEADING_TABLE_CABLE;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'INSERT INTO HEADING_TABLE_CABLE
                SqlQuery = "INSERT INTO HEADING_TABLE_CABLE (PROJECT_FRAMEWORK, REVISION_NUMBER, " &
                       "REVISION_DESCRIPTION, REVISION_DATE, REVISION_DRAWN, REVISION_CHECKED, " &
                       "REVISION_APPROVED, REFERENCE_DATE, REFERENCE_DRAWN, REFERENCE_CHECKED, " &
                       "CLIENT_NAME, CLIENT_LOCATION, DOCUMENT_CODE_SOLVANEX, DOCUMENT_CODE_CLIENT, " &
                       "DOCUMENT_TITLE_1, DOCUMENT_TITLE_2, DOCUMENT_TITLE_3, CODE_EQUAL, OBTEINED_FROM, " &
                       "SUBSTITUITE_FOR, REPLACED_BY, REVISION_CURRENT, PAGE1_NUMBER, REPLACES, SCALE_DOC, " &
                       "Format, SHEETS, NOT_FOR_CONSTRUCTION, CLIENT_NAME_EXTENDED, PROJECT_CONTRACT) " &
                      "SELECT PROJECT_FRAMEWORK, REVISION_NUMBER, REVISION_DESCRIPTION, REVISION_DATE, " &
                      "REVISION_DRAWN, REVISION_CHECKED, REVISION_APPROVED, REFERENCE_DATE, REFERENCE_DRAWN, " &
                      "REFERENCE_CHECKED, CLIENT_NAME, CLIENT_LOCATION, DOCUMENT_CODE_SOLVANEX, " &
                      "DOCUMENT_CODE_CLIENT, DOCUMENT_TITLE_1, DOCUMENT_TITLE_2, DOCUMENT_TITLE_3, " &
                      "CODE_EQUAL, OBTEINED_FROM, SUBSTITUITE_FOR, REPLACED_BY, REVISION_CURRENT, " &
                      "PAGE1_NUMBER, REPLACES, SCALE_DOC, Format, SHEETS, NOT_FOR_CONSTRUCTION, " &
                      "CLIENT_NAME_EXTENDED, PROJECT_CONTRACT FROM PRINT_DB.HEADING_TABLE_CABLE WHERE " &
                      "PROJECT_FRAMEWORK = @Framework" & ";"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'DELETE FROM SYSTEM_CABLE
                SqlQuery = "DELETE FROM SYSTEM_CABLE;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'INSERT INTO SYSTEM_CABLE
                SqlQuery = "INSERT INTO SYSTEM_CABLE (CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, " &
                       "CABLE_DESCRIPTION_1, CABLE_DESCRIPTION_2, CABLE_DESCRIPTION_3, WIRE_CODE, GROUP_CABLE, " &
                       "GROUP_FAVOURITE, WP_CABLE_TYPE, WP_CABLE_TYPOLOGY, WP_SECTION_GROUP, " &
                       "WP_CABLE_WIRES) " &
                      "SELECT CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, " &
                      "CABLE_DESCRIPTION_1, CABLE_DESCRIPTION_2, CABLE_DESCRIPTION_3, WIRE_CODE, GROUP_CABLE, " &
                      "GROUP_FAVOURITE, WP_CABLE_TYPE, WP_CABLE_TYPOLOGY, WP_SECTION_GROUP, " &
                      "WP_CABLE_WIRES FROM PRINT_DB.SYSTEM_CABLE;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'DELETE FROM SYSTEM_ROUTE
                SqlQuery = "DELETE FROM SYSTEM_ROUTE;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'INSERT INTO SYSTEM_ROUTE
                SqlQuery = "INSERT INTO SYSTEM_ROUTE (ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE, " &
                       "ROUTE_DESCRIPTION_1, ROUTE_DESCRIPTION_2, ROUTE_DESCRIPTION_3, GROUP_ROUTE, " &
                       "GROUP_FAVOURITE) " &
                      "SELECT ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE, " &
                      "ROUTE_DESCRIPTION_1, ROUTE_DESCRIPTION_2, ROUTE_DESCRIPTION_3, GROUP_ROUTE, " &
                      "GROUP_FAVOURITE FROM PRINT_DB.SYSTEM_ROUTE;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'DELETE FROM TABLE_CABLE
                SqlQuery = "DELETE FROM TABLE_CABLE;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'DELETE FROM TABLE_CABLE_DOCUMENT
                SqlQuery = "DELETE FROM TABLE_CABLE_DOCUMENT;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'INSERT INTO TABLE_CABLE
                SqlQuery = "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, " &
                       "CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, " &
                       "CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL ,CABLE_NOISE_LEVEL, " &
                       "CABLE_LENGTH_INITIAL, CABLE_LENGTH_FINAL, CABLE_LENGTH_PRELIMINARY, CABLE_LENGTH_3D, " &
                       "CABLE_CHECK, CABLE_NOTE, CABLE_3D_IMPORT, REEL_REVISION, REEL_NAME, WP_CABLE_AREA, " &
                       "CABLE_JET, CABLE_ELET_DIAG_PAGE) " &
                      "SELECT TABLE_CABLE.PROJECT_FRAMEWORK, " &
                       "TABLE_CABLE.CABLE_REVISION, TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_CODE, " &
                       "SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_DIAMETER, " &
                      "TABLE_CABLE.CABLE_REFERENCE_BOARD, TABLE_CABLE.CABLE_FROM_BOARD, " &
                      "TABLE_CABLE.CABLE_FROM_TERMINAL, TABLE_CABLE.CABLE_TO_BOARD, " &
                      "TABLE_CABLE.CABLE_TO_TERMINAL, " &
                      "TABLE_CABLE.CABLE_NOISE_LEVEL, TABLE_CABLE.CABLE_LENGTH_INITIAL, " &
                      "TABLE_CABLE.CABLE_LENGTH_FINAL, TABLE_CABLE.CABLE_LENGTH_PRELIMINARY, " &
                      "TABLE_CABLE.CABLE_LENGTH_3D, " &
                      "TABLE_CABLE.CABLE_CHECK, TABLE_CABLE.CABLE_NOTE, TABLE_CABLE.CABLE_3D_IMPORT, " &
                      "TABLE_CABLE.REEL_REVISION, TABLE_CABLE.REEL_NAME, TABLE_CABLE.WP_CABLE_AREA, " &
                      "TABLE_CABLE.CABLE_JET, TABLE_CABLE.CABLE_ELET_DIAG_PAGE " &
                      "FROM PRINT_DB.SYSTEM_CABLE " &
                      "INNER JOIN PRINT_DB.TABLE_CABLE ON SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE " &
                      "WHERE PROJECT_FRAMEWORK = @Framework" & ";"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'DELETE FROM TABLE_CABLE_INSTALLATION
                SqlQuery = "DELETE FROM TABLE_CABLE_INSTALLATION;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'INSERT INTO TABLE_CABLE_INSTALLATION
                SqlQuery = "INSERT INTO TABLE_CABLE_INSTALLATION (CABLE_NAME, INSTALLATION_REVISION, " &
                       "ROUTE_NAME, ROUTE_SEQUENCE, " &
                       "INSTALLATION_3D_IMPORT) " &
                      "SELECT CABLE_NAME, INSTALLATION_REVISION, ROUTE_NAME, ROUTE_SEQUENCE, " &
                      "INSTALLATION_3D_IMPORT FROM PRINT_DB.TABLE_CABLE_INSTALLATION;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'DELETE FROM TABLE_ROUTE
                SqlQuery = "DELETE FROM TABLE_ROUTE;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'INSERT INTO TABLE_ROUTE
                SqlQuery = "INSERT INTO TABLE_ROUTE (PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, " &
                       "ROUTE_LENGTH, ROUTE_NOISE_LEVEL, ROUTE_3D_IMPORT) " &
                      "SELECT PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_LENGTH, " &
                      "ROUTE_NOISE_LEVEL, ROUTE_3D_IMPORT FROM PRINT_DB.TABLE_ROUTE;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'DETACH DATABASE PRINT_DB
                SqlQuery = "DETACH DATABASE PRINT_DB;"
                DB_Comm.CommandText = SqlQuery
                DB_Comm.ExecuteNonQuery()

                'CLOSE CONNECTION
                If Not IsNothing(DB_conn) Then
                    DB_conn.Close()
                    DB_conn.Dispose()
                End If

            End If

            'NEL CASO SIA CREATO NUOVO DATABASE O ESISTENTE, IMPOSTA LA STRINGA DI CONNESSIONE
            Me.Cursor = Cursors.WaitCursor
            Dim tableName As String

            'IMPOSTA LA STRINGA DI CONNESSIONE A DB PRINT
            My.Settings.CavplusE_PrintDB_StrConn = "Data Source=" & My.Settings.User_MYDOCUMENT_FOLDER & "\" &
                                               Tmp_DOCUMENT_CODE_SOLVANEX &
                                               " (Table of Cable).cavdb" & ";New=False; foreign keys=true;" & "Version=3;"
            tableName = "TABLE_CABLE_DOCUMENT"
            Dim PrintDatabase As PrintCableDatabase

            'AGGIUNGE L'ATTACH DEL DATABASE PRINCIPALE SUL DB DI STAMPA
            PrintDatabase = New PrintCableDatabase(tableName,
        Replace(My.Settings.User_MYDOCUMENT_FOLDER & "\" & Tmp_DOCUMENT_CODE_SOLVANEX &
                " (Table of Cable).cavdb", "\", "/"))

            ' Halving the client size gives a Double that is rounded when stored as an integer. A
            ' width of 1001 gives 500.5, which becomes 500 by round-half-to-even.
            PrintDatabase.Width = Me.ClientSize.Width / 2
            PrintDatabase.Height = Me.ClientSize.Height / 2
            PrintDatabase.MdiParent = Me
            ' When the user declined to recreate, the viewer's CreateDatabase control is disabled
            ' for this window.
            If CreateDB = False Then
                PrintDatabase.CreateDatabase.Enabled = False
            End If
            PrintDatabase.Show()

            'APPLY COLOR THEME
            Dim theme1 As C1Theme = Nothing
            ' The theme is looked up by the text shown in the ribbon style combo. An unknown name
            ' returns Nothing and the window keeps its default look.
            theme1 = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
            ' Painting is suspended around the theme application and resumed right after it.
            Me.SuspendPainting()

            If theme1 IsNot Nothing Then
                C1.Win.C1Themes.C1ThemeController.ApplyThemeToControlTree(PrintDatabase,
                    theme1, Nothing, False)
            End If

            Me.ResumePainting()
            Me.Activate()

        Catch ex As Exception

            ' The user sees only the message, while the clipboard receives the message and the
            ' stack trace so they can be pasted into a report. Any earlier clipboard content is
            ' cleared.
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")

            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(
       ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally

            ' This runs on every path, including early exits, and restores the cursor and releases
            ' both connections.
            Me.Cursor = Cursors.Default
            ConDB_TABLE_CABLE.Dispose()
            If DB_conn IsNot Nothing Then DB_conn.Dispose()

        End Try

    End Sub

End Class
End Namespace
