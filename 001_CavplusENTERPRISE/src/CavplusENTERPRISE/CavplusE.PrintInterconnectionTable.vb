' Builds a separate print database for the interconnection table of the current project framework
' and opens it in a child window. The click handler checks that a project, a framework and a
' logged-in user exist, then reads the newest SOLVANEX document code from the project's heading
' table and uses it to name a .cavdb file in the user's documents folder. When that file is new,
' or the user agrees to recreate it, the project database is copied to a temp file and attached to
' a connection on the print file, and each print table is emptied and refilled from that copy. The
' print connection string is then stored in settings, and the print form is shown and themed.
Imports System.Data.OleDb
Imports System.IO
Imports System.Data.SQLite
Imports System.Runtime.InteropServices
Imports CavplusE_Cry.Cry_Utility
Imports CavplusE_Cry.Cry_DataExchange
Imports CavplusE_db.Db_Management
Imports CavplusE_db.Db_DataExchange
Imports LorsaNor.Users_Management
Imports CavplusE_Lic.License_Management


Imports C1.C1Excel
Imports C1.Win.FlexViewer

Namespace CavplusENTERPRISE
Partial Public Class CavplusE
  Inherits C1.Win.Ribbon.C1RibbonForm

  Private Sub PrintTIRibbonButton_Click(sender As Object, e As EventArgs) Handles PrintTIRibbonButton.Click

    Try

      ' With no project database name in settings there is no file to read, so the handler stops
      ' before opening any connection.
      If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) = True Then
        MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
        Return
      End If

      ' The value "**" is treated as no framework chosen, since every query below filters on the
      ' framework and the message asks the user to pick one.
      If My.Settings.CavplusE_PrjDB_Framework = "**" Then
        MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
        Return
      End If

      ' Verify_User_Logged returning False ends the handler here, before any database work starts.
      If Verify_User_Logged() = False Then Return

      Dim CavplusE_PrjDB_Conn As New SQLiteConnection

      CavplusE_PrjDB_Conn.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
      CavplusE_PrjDB_Conn.Open()

      ' The framework setting is passed to LIKE as a pattern, so any % or _ in it would match more
      ' than one framework. ORDER BY ID DESC puts the highest ID first, and only that row is read
      ' below.
      Dim Tmp_SQL As String = "SELECT DOCUMENT_CODE_SOLVANEX FROM HEADING_TABLE_INTERCONNECTION WHERE PROJECT_FRAMEWORK LIKE @Framework ORDER BY ID DESC; "
      Dim Da As New SQLiteDataAdapter(Tmp_SQL, CavplusE_PrjDB_Conn)
      Da.SelectCommand.Parameters.AddWithValue("@Framework", My.Settings.CavplusE_PrjDB_Framework)

      Dim Ds As New DataSet

      Dim cb As New SQLiteCommandBuilder(Da)
      Da.Fill(Ds, "Tmp_PROJECT_DOCUMENT")

      Dim DOCUMENT_CODE_SOLVANEX As String = Nothing

      ' Rows.Count - 1 = -1 means zero rows were returned, so the code stays Nothing and the check
      ' below reports it. Otherwise Rows(0) is the newest heading row.
      If Ds.Tables("Tmp_PROJECT_DOCUMENT").Rows.Count - 1 = -1 Then
      Else
        DOCUMENT_CODE_SOLVANEX = Ds.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("DOCUMENT_CODE_SOLVANEX").ToString
      End If

      ' This also catches a row whose DOCUMENT_CODE_SOLVANEX is DBNull, because ToString turns it
      ' into an empty string.
      If String.IsNullOrEmpty(DOCUMENT_CODE_SOLVANEX) = True Then
        MsgBox("Enter the SOLVANEX Document Name in the 'Revision Management' for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
        Return
      End If

      CavplusE_PrjDB_Conn.Close()
      CavplusE_PrjDB_Conn.Dispose()

      Cursor = Cursors.WaitCursor

      '--------------------------
      '--- VERIFICATION PATH ----
      '--------------------------
      Dim Is_Exist As Boolean = False

      ' The print file name is the document code plus " (Interconnection Table).cavdb". For
      ' example, code ABC-001 gives "ABC-001 (Interconnection Table).cavdb" in the documents
      ' folder.
      If File.Exists(My.Settings.User_MYDOCUMENT_FOLDER & "\" & DOCUMENT_CODE_SOLVANEX & " " & "(Interconnection Table)" & ".cavdb") Then

        ' Button2, No, is the default, so pressing Enter keeps the existing print database
        ' unchanged.
        Dim _YesNo As System.Windows.Forms.DialogResult = System.Windows.Forms.MessageBox.Show("The print database exists already." & vbCrLf &
                    "Do you want to recreate ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2)

        If _YesNo = System.Windows.Forms.DialogResult.Yes Then
          Is_Exist = True
        Else
          ' Answering No skips the snapshot and refill below. The existing file is opened as it
          ' is, and its CreateDatabase control is disabled further down.
          Is_Exist = False
        End If
      Else
        ' CreateDB_PrintTI gets the folder and the file name. Is_Exist is then set to True, so a
        ' fresh file always goes through the copy and refill steps.
        CreateDB_PrintTI(My.Settings.User_MYDOCUMENT_FOLDER, DOCUMENT_CODE_SOLVANEX & " " & "(Interconnection Table)" & ".cavdb")
        Is_Exist = True
      End If

      '----------------------------------
      '--- DATABASE PROJECT BACK UP   ---
      '----------------------------------
      If Is_Exist = True Then
        ' File.Copy without overwrite throws if the target already exists, so any earlier temp
        ' copy is removed first. File.Delete does not throw when the file is absent.
        File.Delete(Path.GetTempPath() & "\Tmpdoc_ti_ce.tmp")
        ' The print tables are filled from this copy, not from the live project file, so the print
        ' data reflects the project as it was when the button was clicked.
        File.Copy(My.Settings.CavplusE_PrjDB_Path & "\" & My.Settings.CavplusE_PrjDB_Name, Path.GetTempPath() & "\Tmpdoc_ti_ce.tmp")
      End If

      If Is_Exist = True Then
        ' The print database is the main database of this connection, and the project snapshot is
        ' attached as PRINT_DB. Unqualified table names resolve to main first, so every DELETE and
        ' INSERT target below hits the print database. This connection string turns foreign key
        ' checks off (Foreign Keys=False).
        Dim CavplusE_ConstraintConnection As New SQLiteConnection("Data Source=" & My.Settings.User_MYDOCUMENT_FOLDER & "\" & DOCUMENT_CODE_SOLVANEX & " " & "(Interconnection Table)" & ".cavdb" & ";New=False; Foreign Keys=False; Version=3;")
        CavplusE_ConstraintConnection.Open()

        '----------------------
        '--- SQL STATEMENTS ---
        '----------------------
        Dim CmdConstraint As SQLiteCommand = CavplusE_ConstraintConnection.CreateCommand
        ' The @Framework parameter is added once and reused by every statement below, because only
        ' CommandText changes between executions.
        CmdConstraint.Parameters.AddWithValue("@Framework", My.Settings.CavplusE_PrjDB_Framework)
        Dim CmdText As String = Nothing

        '-----------------------------------------
        '--- ATTACH  DATABASE TO DB CONNECTION ---
        '-----------------------------------------
        CmdText = "ATTACH DATABASE [" & Replace(Path.GetTempPath() & "\Tmpdoc_ti_ce.tmp", "\", "/") & "] AS PRINT_DB;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        ' Each print table is emptied before it is refilled, so running this again replaces the
        ' rows instead of adding duplicates. With foreign key checks off, child and parent tables
        ' can be cleared and filled in any order.
        CmdText = "DELETE FROM CHAPTER_TABLE_INTERCONNECTION;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        ' Only chapters of the current framework are copied, and ORDER BY CHAPTER_NUMBER makes
        ' them arrive in chapter order.
        CmdText = "INSERT INTO CHAPTER_TABLE_INTERCONNECTION (PROJECT_FRAMEWORK, CABLE_REFERENCE_BOARD, CHAPTER_NUMBER) 
                                      SELECT PROJECT_FRAMEWORK, CABLE_REFERENCE_BOARD, CHAPTER_NUMBER From PRINT_DB.CHAPTER_TABLE_INTERCONNECTION WHERE PROJECT_FRAMEWORK Like @Framework ORDER BY CHAPTER_NUMBER;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        '-----------------------------------------------
        '---- MOVE REFERENCE DRAWINGS FROM HEADING   ---
        '-----------------------------------------------
        CmdText = "DELETE FROM HEADING_REFERENCE_DRAWINGS;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        ' Reference drawings are filtered by the framework pattern in the same way as the
        ' chapters.
        CmdText = "INSERT INTO HEADING_REFERENCE_DRAWINGS (PROJECT_FRAMEWORK, DRAWING_NUMBER, DRAWING_TITLE, DRAWING_NOTE, DRAWING_REV) 
                                      SELECT PROJECT_FRAMEWORK, DRAWING_NUMBER, DRAWING_TITLE, DRAWING_NOTE, DRAWING_REV From PRINT_DB.HEADING_REFERENCE_DRAWINGS  WHERE PROJECT_FRAMEWORK Like @Framework;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        '-----------------------------------------------------------
        '---- DELETE HEADING PROJECT FRAMEWORK                  ----
        '-----------------------------------------------------------
        CmdText = "DELETE FROM HEADING_TABLE_INTERCONNECTION;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        '--------------------------------------------------------------
        '---- MOVE PROJECT TRANSMITTANCE REVISION FROM HEADING     ----
        '--------------------------------------------------------------
        CmdText = "INSERT INTO HEADING_TABLE_INTERCONNECTION (PROJECT_FRAMEWORK, REVISION_NUMBER, REVISION_DESCRIPTION, REVISION_DATE, REVISION_DRAWN, REVISION_CHECKED, REVISION_APPROVED, REFERENCE_DATE, REFERENCE_DRAWN, REFERENCE_CHECKED, CLIENT_NAME, CLIENT_LOCATION, DOCUMENT_CODE_SOLVANEX, DOCUMENT_CODE_CLIENT, DOCUMENT_TITLE_1, DOCUMENT_TITLE_2, DOCUMENT_TITLE_3, CODE_EQUAL, OBTEINED_FROM, SUBSTITUITE_FOR, REPLACED_BY, REVISION_CURRENT, PAGE1_NUMBER, REPLACES, SCALE_DOC, Format, SHEETS, CLIENT_NAME_EXTENDED, PROJECT_CONTRACT)  
                                      SELECT PROJECT_FRAMEWORK, REVISION_NUMBER, REVISION_DESCRIPTION, REVISION_DATE, REVISION_DRAWN, REVISION_CHECKED, REVISION_APPROVED, REFERENCE_DATE, REFERENCE_DRAWN, REFERENCE_CHECKED, CLIENT_NAME, CLIENT_LOCATION, DOCUMENT_CODE_SOLVANEX, DOCUMENT_CODE_CLIENT, DOCUMENT_TITLE_1, DOCUMENT_TITLE_2, DOCUMENT_TITLE_3, CODE_EQUAL, OBTEINED_FROM, SUBSTITUITE_FOR, REPLACED_BY, REVISION_CURRENT, PAGE1_NUMBER, REPLACES, SCALE_DOC, Format, SHEETS, CLIENT_NAME_EXTENDED, PROJECT_CONTRACT From PRINT_DB.HEADING_TABLE_INTERCONNECTION WHERE PROJECT_FRAMEWORK Like @Framework;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        '-----------------------------------------------------------
        '---- DELETE TABLE SYSTEM_CABLE                   ----
        '-----------------------------------------------------------
        CmdText = "DELETE FROM SYSTEM_CABLE;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        '----------------------------------------------------------
        '---- MOVE SYSTEM CABLES FROM SYS DATA MANAGEMENT  ---
        '-----------------------------------------------------------
        CmdText = "INSERT INTO SYSTEM_CABLE (CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_DESCRIPTION_1, CABLE_DESCRIPTION_2, CABLE_DESCRIPTION_3, WIRE_CODE, GROUP_CABLE, GROUP_FAVOURITE, WP_CABLE_TYPE, WP_CABLE_TYPOLOGY, WP_SECTION_GROUP, WP_CABLE_WIRES) 
                                      SELECT CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_DESCRIPTION_1, CABLE_DESCRIPTION_2, CABLE_DESCRIPTION_3, WIRE_CODE, GROUP_CABLE, GROUP_FAVOURITE, WP_CABLE_TYPE, WP_CABLE_TYPOLOGY, WP_SECTION_GROUP, WP_CABLE_WIRES From PRINT_DB.SYSTEM_CABLE;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        '-----------------------------------------------------------
        '---- DELETE SYSTEM WIRE                   ----
        '-----------------------------------------------------------
        CmdText = "DELETE FROM SYSTEM_WIRE;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        '----------------------------------------------------------
        '---- MOVE SYSTEM WIRE FROM SYS DATA MANAGEMENT  ---
        '-----------------------------------------------------------
        CmdText = "INSERT INTO SYSTEM_WIRE (WIRE_CODE, WIRE_DESCRIPTION) 
                                      SELECT WIRE_CODE, WIRE_DESCRIPTION From PRINT_DB.SYSTEM_WIRE;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        '-----------------------------------------------------------
        '---- DELETE SYSTEM WIRE CONNECTION                 ----
        '-----------------------------------------------------------
        CmdText = "DELETE FROM SYSTEM_WIRE_CONNECTION;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        '----------------------------------------------------------
        '---- MOVE SYSTEM WIRE CONNECTION FROM SYS DATA MANAGEMENT  ---
        '-----------------------------------------------------------
        CmdText = "INSERT INTO SYSTEM_WIRE_CONNECTION (WIRE_CODE, CONNECTION_NAME) 
                                      SELECT WIRE_CODE, CONNECTION_NAME From PRINT_DB.SYSTEM_WIRE_CONNECTION;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        '-----------------------------------------------------------
        '---- DELETE TABLE CABLE                   ----
        '-----------------------------------------------------------
        CmdText = "DELETE FROM TABLE_CABLE;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        '----------------------------------------------------------
        '---- MOVE SYSTEM CABLES FROM SYS DATA MANAGEMENT  ---
        '-----------------------------------------------------------
        CmdText = "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CABLE_NOISE_LEVEL, CABLE_LENGTH_INITIAL, CABLE_LENGTH_FINAL, CABLE_LENGTH_3D, CABLE_CHECK, CABLE_NOTE, CABLE_3D_IMPORT, REEL_REVISION, REEL_NAME, WP_CABLE_AREA, CABLE_JET, CABLE_ELET_DIAG_PAGE) 
                                      SELECT TABLE_CABLE.PROJECT_FRAMEWORK, TABLE_CABLE.CABLE_REVISION, TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_DIAMETER, TABLE_CABLE.CABLE_REFERENCE_BOARD, TABLE_CABLE.CABLE_FROM_BOARD, TABLE_CABLE.CABLE_FROM_TERMINAL, TABLE_CABLE.CABLE_TO_BOARD, TABLE_CABLE.CABLE_TO_TERMINAL, TABLE_CABLE.CABLE_NOISE_LEVEL, TABLE_CABLE.CABLE_LENGTH_INITIAL, TABLE_CABLE.CABLE_LENGTH_FINAL, TABLE_CABLE.CABLE_LENGTH_3D, TABLE_CABLE.CABLE_CHECK, TABLE_CABLE.CABLE_NOTE, TABLE_CABLE.CABLE_3D_IMPORT, TABLE_CABLE.REEL_REVISION, TABLE_CABLE.REEL_NAME, TABLE_CABLE.WP_CABLE_AREA, TABLE_CABLE.CABLE_JET, TABLE_CABLE.CABLE_ELET_DIAG_PAGE From PRINT_DB.SYSTEM_CABLE INNER Join PRINT_DB.TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE  WHERE PROJECT_FRAMEWORK Like @Framework;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        CmdText = "DELETE FROM TABLE_INTERCONNECTION;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()
        ' TABLE_INTERCONNECTION_DOCUMENT is emptied but not refilled in this handler. Its name is
        ' the table handed to the print form below.
        CmdText = "DELETE FROM TABLE_INTERCONNECTION_DOCUMENT;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        ' Interconnection rows are copied without a framework filter, unlike cables and chapters.
        CmdText = "INSERT INTO TABLE_INTERCONNECTION (CABLE_NAME, CONNECTION_REVISION, CONNECTION_FROM, CONNECTION_TO, CONNECTION_NOTE, CONNECTION_MEMO) 
                                      SELECT CABLE_NAME, CONNECTION_REVISION, CONNECTION_FROM, CONNECTION_TO, CONNECTION_NOTE, CONNECTION_MEMO From PRINT_DB.TABLE_INTERCONNECTION;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        '----------------------------
        '---- DETACH DATABASE TO ----
        '----------------------------
        CmdText = "DETACH DATABASE PRINT_DB;"
        CmdConstraint.CommandText = CmdText
        CmdConstraint.ExecuteNonQuery()

        If Not IsNothing(CavplusE_ConstraintConnection) Then
          CavplusE_ConstraintConnection.Close()
          CavplusE_ConstraintConnection.Dispose()
        End If
      End If

      Cursor = Cursors.WaitCursor

      '--------------------------------------------------------
      '--- SET TI PRINTOUT DATABASE CONNECTION    ---
      '--------------------------------------------------------
      My.Settings.CavplusE_PrintDB_StrConn = "Data Source=" & My.Settings.User_MYDOCUMENT_FOLDER & "\" & DOCUMENT_CODE_SOLVANEX & " " & "(Interconnection Table)" & ".cavdb" & ";New=False; foreign keys=true;" & "Version=3;"

      '--- OPEN MDI CHILDREN ON MDI PARENT ---
      Dim _LastRecordSQL As String = "TABLE_INTERCONNECTION_DOCUMENT"
      ' The form gets the table name and the print file path with its backslashes turned into
      ' forward slashes.
      Dim _PrintInterconnectionDatabase = New PrintInterconnectionDatabase(_LastRecordSQL, Replace(My.Settings.User_MYDOCUMENT_FOLDER & "\" & DOCUMENT_CODE_SOLVANEX & " " & "(Interconnection Table)" & ".cavdb", "\", "/"))
      ' Dividing by / gives a Double, which is rounded when assigned to the Integer size. For
      ' example, a client width of 1367 gives 683.5, which rounds to 684.
      _PrintInterconnectionDatabase.Width = Me.ClientSize.Width / 2
      _PrintInterconnectionDatabase.Height = Me.ClientSize.Height / 2
      _PrintInterconnectionDatabase.MdiParent = Me
      ' Is_Exist is False only when the user declined to recreate an existing file.
      If Is_Exist = False Then
        _PrintInterconnectionDatabase.CreateDatabase.Enabled = False
      End If
      _PrintInterconnectionDatabase.Show()

      Dim _Theme1 As C1.Win.C1Themes.C1Theme = Nothing
      ' The theme is looked up by the ribbon style combo's text. When no theme has that name the
      ' result is Nothing and theming is skipped.
      _Theme1 = C1.Win.C1Themes.C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
      Me.SuspendPainting()
      If _Theme1 IsNot Nothing Then
        C1.Win.C1Themes.C1ThemeController.ApplyThemeToControlTree(_PrintInterconnectionDatabase, _Theme1)
      End If
      Me.ResumePainting()

      ' The main form is activated again after the child window is shown.
      Me.Activate()

    Catch ex As Exception
      ' The message is also placed on the clipboard together with the stack trace, replacing
      ' whatever the clipboard held before.
      MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
      Clipboard.Clear()
      Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
    Finally
      ' Finally also runs for the early Returns inside the Try block, so the cursor is reset on
      ' every exit path.
      Cursor = Cursors.Default
    End Try

  End Sub

End Class
End Namespace
