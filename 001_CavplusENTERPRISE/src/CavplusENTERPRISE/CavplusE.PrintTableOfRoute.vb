' Builds a separate print database for the table of route and opens a viewer form on it. After
' checking the project settings and the login, it reads the newest document code for the current
' framework from the project database. That code names a .cavdb file in the user's documents
' folder, which is created, or rebuilt if the user agrees. To rebuild it, the project database is
' copied to a temp file, attached and used to refill the print tables. The print connection string
' is then saved in settings and a PrintRouteDatabase form is shown as an MDI child with the
' ribbon's theme applied.
Imports System
Imports System.IO
Imports System.Data
Imports System.IO.Directory
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Diagnostics
Imports System.Windows.Forms.ListView
Imports System.Threading.Thread
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1TrueDBGrid
Imports C1.C1Excel
Imports System.Runtime.InteropServices.Marshal
Imports CavplusE_db
Imports CavplusE_Cry
Imports CavplusE_Lic
Imports LorsaNor
Imports C1.Win.FlexViewer
Imports C1.Win.FlexReport
Imports C1.Data
Imports C1.C1Excel.XlsxDoc

Namespace CavplusENTERPRISE
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm


#Region "##### Themes  #####"
#End Region


#Region "Print Table of Route"
    ''' <summary>
    ''' Steps run in a fixed order: settings and login checks, document code lookup, file creation
    ''' or rebuild prompt, table refill, then the viewer form. Any exception stops the chain at the
    ''' outer Catch.
    ''' </summary>
    Private Sub PrintTRORibbonButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintTRORibbonButton.Click

        Try

            ' A loaded project is required, because its connection string, path and file name all
            ' come from these settings.
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' The value "**" is treated as no framework selected, so nothing framework-filtered
            ' can be queried.
            If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' Returns without a message of its own when the login check fails.
            If Verify_User_Logged() = False Then
                Exit Sub
            End If

            Dim MyConnection As System.Data.SQLite.SQLiteConnection
            MyConnection = New System.Data.SQLite.SQLiteConnection

            MyConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn

            MyConnection.Open()

            ' ORDER BY ID DESC puts the row with the highest ID first, and row 0 is the only one
            ' read. Because LIKE is used, a framework value containing % or _ matches other
            ' frameworks too.
            Dim myTableTmp As String = "SELECT DOCUMENT_CODE_SOLVANEX FROM HEADING_TABLE_ROUTE WHERE PROJECT_FRAMEWORK LIKE @framework ORDER BY ID DESC; "
            Dim Ds_PROJECT_DOC As New DataSet
            Dim Da_PROJECT_DOC As New System.Data.SQLite.SQLiteDataAdapter(myTableTmp, MyConnection)
            Da_PROJECT_DOC.SelectCommand.Parameters.AddWithValue("@framework", My.Settings.CavplusE_PrjDB_Framework)
            Dim Cb_PROJECT_DOC As New System.Data.SQLite.SQLiteCommandBuilder(Da_PROJECT_DOC)
            Da_PROJECT_DOC.Fill(Ds_PROJECT_DOC, "Tmp_PROJECT_DOCUMENT")
            Dim MyDocumentName As String = Nothing
            ' Rows.Count - 1 <> -1 is just Rows.Count > 0. With 0 rows the left side is -1, so
            ' MyDocumentName stays Nothing.
            If Ds_PROJECT_DOC.Tables("Tmp_PROJECT_DOCUMENT").Rows.Count - 1 <> -1 Then
                MyDocumentName = Ds_PROJECT_DOC.Tables("Tmp_PROJECT_DOCUMENT").Rows(0).Item("DOCUMENT_CODE_SOLVANEX").ToString
            End If

            ' A NULL code also ends here, since DBNull.ToString gives an empty string. The
            ' connection is closed on this path because the outer Finally only resets the cursor.
            If String.IsNullOrEmpty(MyDocumentName) Then
                MsgBox("Enter the SOLVANEX Document Name in the 'Revision Management' for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                MyConnection.Close()
                MyConnection.Dispose()
                Exit Sub
            End If

            MyConnection.Close()
            MyConnection.Dispose()

            Me.Cursor = Cursors.WaitCursor

            ' Decides both whether the tables below are refilled and whether the form's
            ' CreateDatabase control stays enabled.
            Dim Conversion_Esito As Boolean = False
            ' The file name is built from the document code. For example, code ABC gives
            ' "<documents folder>\ABC (Table of Route).cavdb". The default button is No, so
            ' pressing Enter keeps the existing file untouched.
            If File.Exists(My.Settings.User_MYDOCUMENT_FOLDER & "\" & MyDocumentName & " (Table of Route).cavdb") Then
                If MessageBox.Show("The print database exists already." & vbCrLf & "Do you want to recreate ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                    Conversion_Esito = True
                Else
                    Conversion_Esito = False
                End If
            Else
                ' A newly created file is always filled, with no prompt.
                Call CavplusE_db.Db_Management.CreateDB_PrintTRo(My.Settings.User_MYDOCUMENT_FOLDER, MyDocumentName & " (Table of Route).cavdb")
                Conversion_Esito = True
            End If

            If Conversion_Esito Then
                ' File.Copy fails if the target exists, so the previous temp copy is deleted
                ' first; File.Delete does not throw when the file is missing. The copy, not the
                ' live project file, is what gets attached.
                File.Delete(IO.Path.GetTempPath & "\Tmpdoc_tro_ce.tmp")
                File.Copy(My.Settings.CavplusE_PrjDB_Path & "\" & My.Settings.CavplusE_PrjDB_Name, IO.Path.GetTempPath & "\Tmpdoc_tro_ce.tmp")
            End If

            If Conversion_Esito Then

                ' This connection is opened only for the refill and is closed in the inner Finally
                ' even if a statement fails. The exception then reaches the outer Catch.
                Dim Conn_PrintTRo As New SQLiteConnection("Data Source=" & My.Settings.User_MYDOCUMENT_FOLDER & "\" & MyDocumentName & " (Table of Route).cavdb;New=False; Foreign Keys=False; Version=3;")

                Try
                Conn_PrintTRo.Open()

                Dim cmdVerify As SQLiteCommand = Conn_PrintTRo.CreateCommand
                Dim stlVerify As String = Nothing

                ' Backslashes in the temp path are turned into forward slashes before the path
                ' goes into the ATTACH statement.
                stlVerify = "ATTACH DATABASE [" & Replace(IO.Path.GetTempPath & "\Tmpdoc_tro_ce.tmp", "\", "/") & "] AS PRINT_DB;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                ' Each table is emptied before its INSERT, so rebuilding replaces rows rather than
                ' appending them. The statements run without a transaction, so a failure partway
                ' leaves some tables refilled and others not.
                stlVerify = "DELETE FROM HEADING_REFERENCE_DRAWINGS;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                ' Only the heading rows of the current framework are copied, matched with = here
                ' rather than LIKE.
                stlVerify = "INSERT INTO HEADING_REFERENCE_DRAWINGS (PROJECT_FRAMEWORK, DRAWING_NUMBER, DRAWING_TITLE, DRAWING_NOTE, DRAWING_REV) 
                                      SELECT PROJECT_FRAMEWORK, DRAWING_NUMBER, DRAWING_TITLE, DRAWING_NOTE, DRAWING_REV FROM PRINT_DB.HEADING_REFERENCE_DRAWINGS WHERE PROJECT_FRAMEWORK = @framework;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.Parameters.AddWithValue("@framework", My.Settings.CavplusE_PrjDB_Framework)
                cmdVerify.ExecuteNonQuery()
                ' Parameters are cleared after each filtered statement so the following unfiltered
                ' statements run without a leftover @framework.
                cmdVerify.Parameters.Clear()

                stlVerify = "DELETE FROM HEADING_TABLE_ROUTE;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                stlVerify = "INSERT INTO HEADING_TABLE_ROUTE (PROJECT_FRAMEWORK, REVISION_NUMBER, REVISION_DESCRIPTION, REVISION_DATE, REVISION_DRAWN, REVISION_CHECKED, REVISION_APPROVED, REFERENCE_DATE, REFERENCE_DRAWN, REFERENCE_CHECKED, CLIENT_NAME, CLIENT_LOCATION, DOCUMENT_CODE_SOLVANEX, DOCUMENT_CODE_CLIENT, DOCUMENT_TITLE_1, DOCUMENT_TITLE_2, DOCUMENT_TITLE_3, CODE_EQUAL, OBTEINED_FROM, SUBSTITUITE_FOR, REPLACED_BY, REVISION_CURRENT, PAGE1_NUMBER, REPLACES, SCALE_DOC, Format, SHEETS, CLIENT_NAME_EXTENDED, PROJECT_CONTRACT) 
                                      SELECT PROJECT_FRAMEWORK, REVISION_NUMBER, REVISION_DESCRIPTION, REVISION_DATE, REVISION_DRAWN, REVISION_CHECKED, REVISION_APPROVED, REFERENCE_DATE, REFERENCE_DRAWN, REFERENCE_CHECKED, CLIENT_NAME, CLIENT_LOCATION, DOCUMENT_CODE_SOLVANEX, DOCUMENT_CODE_CLIENT, DOCUMENT_TITLE_1, DOCUMENT_TITLE_2, DOCUMENT_TITLE_3, CODE_EQUAL, OBTEINED_FROM, SUBSTITUITE_FOR, REPLACED_BY, REVISION_CURRENT, PAGE1_NUMBER, REPLACES, SCALE_DOC, Format, SHEETS, CLIENT_NAME_EXTENDED, PROJECT_CONTRACT FROM PRINT_DB.HEADING_TABLE_ROUTE WHERE PROJECT_FRAMEWORK = @framework;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.Parameters.AddWithValue("@framework", My.Settings.CavplusE_PrjDB_Framework)
                cmdVerify.ExecuteNonQuery()
                cmdVerify.Parameters.Clear()

                stlVerify = "DELETE FROM SYSTEM_CABLE;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                ' The cable catalogue is copied whole, with no framework filter.
                stlVerify = "INSERT INTO SYSTEM_CABLE (CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_DESCRIPTION_1, CABLE_DESCRIPTION_2, CABLE_DESCRIPTION_3, WIRE_CODE, GROUP_CABLE, GROUP_FAVOURITE, WP_CABLE_TYPE, WP_CABLE_TYPOLOGY, WP_SECTION_GROUP, WP_CABLE_WIRES) 
                                      SELECT CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_DESCRIPTION_1, CABLE_DESCRIPTION_2, CABLE_DESCRIPTION_3, WIRE_CODE, GROUP_CABLE, GROUP_FAVOURITE, WP_CABLE_TYPE, WP_CABLE_TYPOLOGY, WP_SECTION_GROUP, WP_CABLE_WIRES FROM PRINT_DB.SYSTEM_CABLE;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                stlVerify = "DELETE FROM SYSTEM_ROUTE;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                stlVerify = "INSERT INTO SYSTEM_ROUTE (ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE, ROUTE_DESCRIPTION_1, ROUTE_DESCRIPTION_2, ROUTE_DESCRIPTION_3, GROUP_ROUTE, GROUP_FAVOURITE) 
                                      SELECT ROUTE_CODE, ROUTE_DIMENSION, ROUTE_TYPE, ROUTE_DESCRIPTION_1, ROUTE_DESCRIPTION_2, ROUTE_DESCRIPTION_3, GROUP_ROUTE, GROUP_FAVOURITE FROM PRINT_DB.SYSTEM_ROUTE;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                stlVerify = "DELETE FROM TABLE_CABLE;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                ' Section, type and diameter are taken from SYSTEM_CABLE, not from TABLE_CABLE.
                ' Because of the INNER JOIN, a cable whose CABLE_CODE has no catalogue entry is
                ' not copied.
                stlVerify = "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL ,CABLE_NOISE_LEVEL, CABLE_LENGTH_INITIAL, CABLE_LENGTH_FINAL, CABLE_LENGTH_3D, CABLE_CHECK, CABLE_NOTE, CABLE_3D_IMPORT, REEL_REVISION, REEL_NAME, WP_CABLE_AREA, CABLE_JET, CABLE_ELET_DIAG_PAGE) 
                                      SELECT TABLE_CABLE.PROJECT_FRAMEWORK, TABLE_CABLE.CABLE_REVISION, TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_DIAMETER, TABLE_CABLE.CABLE_REFERENCE_BOARD, TABLE_CABLE.CABLE_FROM_BOARD, TABLE_CABLE.CABLE_FROM_TERMINAL, TABLE_CABLE.CABLE_TO_BOARD, TABLE_CABLE.CABLE_TO_TERMINAL, TABLE_CABLE.CABLE_NOISE_LEVEL, TABLE_CABLE.CABLE_LENGTH_INITIAL, TABLE_CABLE.CABLE_LENGTH_FINAL, TABLE_CABLE.CABLE_LENGTH_3D, TABLE_CABLE.CABLE_CHECK, TABLE_CABLE.CABLE_NOTE, TABLE_CABLE.CABLE_3D_IMPORT, TABLE_CABLE.REEL_REVISION, TABLE_CABLE.REEL_NAME, TABLE_CABLE.WP_CABLE_AREA, TABLE_CABLE.CABLE_JET, TABLE_CABLE.CABLE_ELET_DIAG_PAGE FROM PRINT_DB.SYSTEM_CABLE INNER JOIN PRINT_DB.TABLE_CABLE ON SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                stlVerify = "DELETE FROM TABLE_CABLE_INSTALLATION;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                stlVerify = "INSERT INTO TABLE_CABLE_INSTALLATION (CABLE_NAME, INSTALLATION_REVISION, ROUTE_NAME, ROUTE_SEQUENCE, INSTALLATION_3D_IMPORT) 
                                      SELECT CABLE_NAME, INSTALLATION_REVISION, ROUTE_NAME, ROUTE_SEQUENCE, INSTALLATION_3D_IMPORT FROM PRINT_DB.TABLE_CABLE_INSTALLATION;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                stlVerify = "DELETE FROM TABLE_ROUTE;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                ' TABLE_ROUTE_DOCUMENT is only emptied here; it is the table name handed to
                ' PrintRouteDatabase below.
                stlVerify = "DELETE FROM TABLE_ROUTE_DOCUMENT;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                stlVerify = "INSERT INTO TABLE_ROUTE (PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_LENGTH, ROUTE_NOISE_LEVEL, ROUTE_3D_IMPORT) 
                                      SELECT PROJECT_FRAMEWORK, ROUTE_REVISION, ROUTE_NAME, ROUTE_CODE, ROUTE_LENGTH, ROUTE_NOISE_LEVEL, ROUTE_3D_IMPORT FROM PRINT_DB.TABLE_ROUTE;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                ' The temp copy is detached before the connection is closed; it is deleted only at
                ' the start of the next rebuild.
                stlVerify = "DETACH DATABASE PRINT_DB;"
                cmdVerify.CommandText = stlVerify
                cmdVerify.ExecuteNonQuery()

                Finally
                If Not IsNothing(Conn_PrintTRo) Then
                    Conn_PrintTRo.Close()
                    Conn_PrintTRo.Dispose()
                End If
                End Try

            End If

            Me.Cursor = Cursors.WaitCursor

            ' Unlike the copy connection, this one enables foreign keys. The copy connection turns them
            ' off, so the delete and insert order above is not checked against foreign keys.
            My.Settings.CavplusE_PrintDB_StrConn = "Data Source=" & My.Settings.User_MYDOCUMENT_FOLDER & "\" & MyDocumentName & " (Table of Route).cavdb;New=False; foreign keys=true;Version=3;"

            Dim PrintTROTableName As String = "TABLE_ROUTE_DOCUMENT"
            Dim PrintTROForm As New PrintRouteDatabase(PrintTROTableName, Replace(My.Settings.User_MYDOCUMENT_FOLDER & "\" & MyDocumentName & " (Table of Route).cavdb", "\", "/"))

            ' Integer division is not used, so the Double result is rounded on assignment. For
            ' example, a width of 1001 gives 500.5, which rounds to 500.
            PrintTROForm.Width = Me.ClientSize.Width / 2
            PrintTROForm.Height = Me.ClientSize.Height / 2
            PrintTROForm.MdiParent = Me

            ' If the user declined to rebuild, the existing file is shown as it is and
            ' CreateDatabase is disabled.
            If Conversion_Esito = False Then
                PrintTROForm.CreateDatabase.Enabled = False
            End If

            PrintTROForm.Show()

            Dim theme1 As C1.Win.C1Themes.C1Theme = Nothing
            ' The theme is looked up by the ribbon combo's text; when no theme matches, Nothing is
            ' returned and theming is skipped.
            theme1 = C1.Win.C1Themes.C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
            Me.SuspendPainting()
            If Not theme1 Is Nothing Then C1.Win.C1Themes.C1ThemeController.ApplyThemeToControlTree(PrintTROForm, theme1, Nothing, False)
            Me.ResumePainting()


            ' Focus returns to the main form after the child form is shown and themed.
            Me.Activate()

        Catch ex As Exception
            ' The clipboard is overwritten with the message and stack trace so the error can be
            ' pasted elsewhere.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Runs on every path, including the early exits inside the Try, so the wait cursor
            ' never sticks.
            Me.Cursor = Cursors.Default
        End Try

    End Sub


#End Region


End Class
End Namespace
