' Runs the interconnection print screen's query, build and export actions against the print SQLite
' database named by My.Settings.CavplusE_PrintDB_StrConn. Query text moves between the clipboard,
' QueryComboBox and Load_DataBASE, which loads it against CE_TableName. CreateDatabase_Click fills
' TABLE_INTERCONNECTION_DOCUMENT from cable, wire and chapter joins chosen by the IntTYPE radio
' buttons. It then rewrites the table in a fixed sort order and walks it cable by cable, pairing
' each row with a stored connection from TABLE_INTERCONNECTION, which it stages in the shared
' CavplusMemoryData.CEtype_CableConnection list. Every handler reports an exception in a message
' box and copies the message and stack trace to the clipboard.
Imports System.Data.SQLite
Imports C1.C1Excel
Imports C1.Win.C1TrueDBGrid

Namespace CavplusENTERPRISE
Partial Public Class PrintInterconnectionDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Copies the selected query text to the clipboard. Clipboard.SetText rejects an empty string,
    ''' so an empty combo only leaves the clipboard cleared.
    ''' </summary>
    Private Sub QueryComboBox_Click(sender As Object, e As EventArgs) Handles QueryComboBox.Click
        Try
            Clipboard.Clear()
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
            Exit Sub
        Finally
            ' Restores the cursor on every exit path, including the error path, even though this
            ' handler never sets a wait cursor.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Appends the clipboard text as a new query and selects it, so it becomes QueryComboBox.Text
    ''' and is what QueryButton_Click will run. Duplicates are not checked, and a clipboard holding
    ''' no text adds an empty item.
    ''' </summary>
    Private Sub NewQueryButton_Click(sender As Object, e As EventArgs) Handles NewQueryButton.Click
        Try
            QueryComboBox.Items.Add(Clipboard.GetText())
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Passes the combo text unchanged as SQL to Load_DataBASE for CE_TableName, then calls
    ''' Aggiorna_Dati_Griglia to refresh the grid from the loaded data.
    ''' </summary>
    Private Sub QueryButton_Click(sender As Object, e As EventArgs) Handles QueryButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor

            Dim SQL_Text As String = QueryComboBox.Text
            CE_TableName = CE_TableName
            Load_DataBASE(SQL_Text, CE_TableName)
            Aggiorna_Dati_Griglia()
            Me.Cursor = Cursors.Default
            ' Lets the form repaint with the normal cursor before the handler returns.
            Application.DoEvents()
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
            Exit Sub
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds the interconnection document in three phases: insert joined rows, re-sort the table,
    ''' then fill or blank each row's connection columns by position within its cable.
    ''' </summary>
    Private Sub CreateDatabase_Click(sender As Object, e As EventArgs) Handles CreateDatabase.Click
        ' The three connections are declared outside Try so the Finally block can dispose
        ' whichever ones were created, whatever step failed.
        Dim ConnessioneDatabase As SQLiteConnection = Nothing
        Dim Dbc4 As SQLiteConnection = Nothing
        Dim CableconnectionDatabase As SQLiteConnection = Nothing
        Try
            Application.DoEvents()
            Me.Cursor = Cursors.WaitCursor

            ' CREAZIONE DEL QUERY PER VISUALIZZARE I DATI SECONDO LA INDICAZIONE DEL UTENTE
            ConnessioneDatabase = New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
            ConnessioneDatabase.Open()

            Dim SQLite_CMD As SQLiteCommand
            SQLite_CMD = ConnessioneDatabase.CreateCommand

            Dim Query_Text As String = Nothing

            ' Inserts one row per connection of each cable whose reference board equals a
            ' chapter's board. The joins go TABLE_CABLE to SYSTEM_CABLE by CABLE_CODE, then to
            ' SYSTEM_WIRE and SYSTEM_WIRE_CONNECTION by WIRE_CODE, so a cable whose wire code has
            ' three connection rows yields three rows. Cables with no match in any joined table
            ' are dropped by the inner joins. CONNECTION_NOTE is filled with the tag
            ' 'FROMinterconnection', which the update pass reads later.
            If IntTYPERadioButton0.Checked = True Then
                Query_Text = "INSERT INTO TABLE_INTERCONNECTION_DOCUMENT ( PROJECT_FRAMEWORK, CHAPTER_NUMBER, CABLE_NAME, CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CONNECTION_NOTE, CABLE_JET, CABLE_ELET_DIAG_PAGE )
                                     SELECT TABLE_CABLE.PROJECT_FRAMEWORK, CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_DIAMETER, SYSTEM_WIRE_CONNECTION.CONNECTION_NAME, TABLE_CABLE.CABLE_REFERENCE_BOARD, TABLE_CABLE.CABLE_FROM_BOARD, TABLE_CABLE.CABLE_FROM_TERMINAL, TABLE_CABLE.CABLE_TO_BOARD, TABLE_CABLE.CABLE_TO_TERMINAL, 'FROMinterconnection' AS Espr1, TABLE_CABLE.CABLE_JET, TABLE_CABLE.CABLE_ELET_DIAG_PAGE
                                     FROM CHAPTER_TABLE_INTERCONNECTION INNER JOIN ((SYSTEM_WIRE INNER JOIN (SYSTEM_CABLE INNER JOIN TABLE_CABLE ON SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) ON SYSTEM_WIRE.WIRE_CODE = SYSTEM_CABLE.WIRE_CODE) INNER JOIN SYSTEM_WIRE_CONNECTION ON SYSTEM_WIRE.WIRE_CODE = SYSTEM_WIRE_CONNECTION.WIRE_CODE) ON CHAPTER_TABLE_INTERCONNECTION.CABLE_REFERENCE_BOARD = TABLE_CABLE.CABLE_REFERENCE_BOARD
                                     ORDER BY CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, SYSTEM_WIRE_CONNECTION.ID;"
                SQLite_CMD.CommandText = Query_Text
                SQLite_CMD.ExecuteNonQuery()
            End If

            ' Same insert as above, except that the chapter board is matched against the cable's
            ' FROM board instead of its reference board.
            If IntTYPERadioButton1.Checked = True Then
                Query_Text = "INSERT INTO TABLE_INTERCONNECTION_DOCUMENT ( PROJECT_FRAMEWORK, CHAPTER_NUMBER, CABLE_NAME, CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CONNECTION_NOTE, CABLE_JET, CABLE_ELET_DIAG_PAGE)
                                    Select TABLE_CABLE.PROJECT_FRAMEWORK, CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_DIAMETER, SYSTEM_WIRE_CONNECTION.CONNECTION_NAME, TABLE_CABLE.CABLE_REFERENCE_BOARD, TABLE_CABLE.CABLE_FROM_BOARD, TABLE_CABLE.CABLE_FROM_TERMINAL, TABLE_CABLE.CABLE_TO_BOARD, TABLE_CABLE.CABLE_TO_TERMINAL, 'FROMinterconnection', TABLE_CABLE.CABLE_JET, TABLE_CABLE.CABLE_ELET_DIAG_PAGE
                                    From CHAPTER_TABLE_INTERCONNECTION INNER Join ((SYSTEM_WIRE INNER Join (SYSTEM_CABLE INNER Join TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) ON SYSTEM_WIRE.WIRE_CODE = SYSTEM_CABLE.WIRE_CODE) INNER Join SYSTEM_WIRE_CONNECTION On SYSTEM_WIRE.WIRE_CODE = SYSTEM_WIRE_CONNECTION.WIRE_CODE) ON CHAPTER_TABLE_INTERCONNECTION.CABLE_REFERENCE_BOARD = TABLE_CABLE.CABLE_FROM_BOARD
                                    Order By CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, SYSTEM_WIRE_CONNECTION.ID;"
                SQLite_CMD.CommandText = Query_Text
                SQLite_CMD.ExecuteNonQuery()
            End If

            ' Inserts the FROM-board rows, like the previous option, and then the TO-board rows.
            If IntTYPERadioButton2.Checked = True Then
                Query_Text = "INSERT INTO TABLE_INTERCONNECTION_DOCUMENT ( PROJECT_FRAMEWORK, CHAPTER_NUMBER, CABLE_NAME, CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CONNECTION_NOTE, CABLE_JET, CABLE_ELET_DIAG_PAGE)
                                    Select TABLE_CABLE.PROJECT_FRAMEWORK, CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_DIAMETER, SYSTEM_WIRE_CONNECTION.CONNECTION_NAME, TABLE_CABLE.CABLE_REFERENCE_BOARD, TABLE_CABLE.CABLE_FROM_BOARD, TABLE_CABLE.CABLE_FROM_TERMINAL, TABLE_CABLE.CABLE_TO_BOARD, TABLE_CABLE.CABLE_TO_TERMINAL, 'FROMinterconnection', TABLE_CABLE.CABLE_JET, TABLE_CABLE.CABLE_ELET_DIAG_PAGE
                                    From CHAPTER_TABLE_INTERCONNECTION INNER Join ((SYSTEM_WIRE INNER Join (SYSTEM_CABLE INNER Join TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) ON SYSTEM_WIRE.WIRE_CODE = SYSTEM_CABLE.WIRE_CODE) INNER Join SYSTEM_WIRE_CONNECTION On SYSTEM_WIRE.WIRE_CODE = SYSTEM_WIRE_CONNECTION.WIRE_CODE) ON CHAPTER_TABLE_INTERCONNECTION.CABLE_REFERENCE_BOARD = TABLE_CABLE.CABLE_FROM_BOARD
                                    Order By CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, SYSTEM_WIRE_CONNECTION.ID;"
                SQLite_CMD.CommandText = Query_Text
                SQLite_CMD.ExecuteNonQuery()

                ' Matches the chapter board against CABLE_TO_BOARD and swaps the FROM and TO
                ' board/terminal columns in the select list, so the chapter's board always lands
                ' in CABLE_FROM_BOARD. These rows are tagged 'TOinterconnection' so the update
                ' pass can swap the connection ends the same way.
                Query_Text = "INSERT INTO TABLE_INTERCONNECTION_DOCUMENT ( PROJECT_FRAMEWORK, CHAPTER_NUMBER, CABLE_NAME, CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CONNECTION_NOTE, CABLE_JET, CABLE_ELET_DIAG_PAGE )
                                    SELECT TABLE_CABLE.PROJECT_FRAMEWORK, CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_DIAMETER, SYSTEM_WIRE_CONNECTION.CONNECTION_NAME, TABLE_CABLE.CABLE_REFERENCE_BOARD, TABLE_CABLE.CABLE_TO_BOARD, TABLE_CABLE.CABLE_TO_TERMINAL, TABLE_CABLE.CABLE_FROM_BOARD, TABLE_CABLE.CABLE_FROM_TERMINAL, 'TOinterconnection', TABLE_CABLE.CABLE_JET, TABLE_CABLE.CABLE_ELET_DIAG_PAGE
                                    FROM (SYSTEM_WIRE INNER JOIN (SYSTEM_CABLE INNER JOIN (CHAPTER_TABLE_INTERCONNECTION INNER JOIN TABLE_CABLE ON CHAPTER_TABLE_INTERCONNECTION.CABLE_REFERENCE_BOARD = TABLE_CABLE.CABLE_TO_BOARD) ON SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) ON SYSTEM_WIRE.WIRE_CODE = SYSTEM_CABLE.WIRE_CODE) INNER JOIN SYSTEM_WIRE_CONNECTION ON SYSTEM_WIRE.WIRE_CODE = SYSTEM_WIRE_CONNECTION.WIRE_CODE
                                    ORDER BY CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, SYSTEM_WIRE_CONNECTION.ID;"
                SQLite_CMD.CommandText = Query_Text
                SQLite_CMD.ExecuteNonQuery()
            End If

            ' Re-sorts the table by copying it into a clone ordered by chapter, FROM board and
            ' cable name, emptying it, and reinserting from the clone. This groups each cable's
            ' rows together, which the run-detection loop below depends on. ID is left out of the
            ' reinsert column list, so it is not carried over from the clone. CREATE TABLE fails
            ' if the clone table already exists.
            Query_Text = "CREATE TABLE TABLE_INTERCONNECTION_DOCUMENT_CLONE AS SELECT * FROM TABLE_INTERCONNECTION_DOCUMENT ORDER BY TABLE_INTERCONNECTION_DOCUMENT.CHAPTER_NUMBER, TABLE_INTERCONNECTION_DOCUMENT.CABLE_FROM_BOARD, TABLE_INTERCONNECTION_DOCUMENT.CABLE_NAME;
                                  DELETE FROM TABLE_INTERCONNECTION_DOCUMENT;
                                  INSERT INTO TABLE_INTERCONNECTION_DOCUMENT (PROJECT_FRAMEWORK, CHAPTER_NUMBER, CONNECTION_REVISION, CABLE_NAME, CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CONNECTION_FROM, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CONNECTION_TO, CONNECTION_NOTE, CABLE_JET, CABLE_ELET_DIAG_PAGE) SELECT PROJECT_FRAMEWORK, CHAPTER_NUMBER, CONNECTION_REVISION, CABLE_NAME, CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CONNECTION_FROM, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CONNECTION_TO, CONNECTION_NOTE, CABLE_JET, CABLE_ELET_DIAG_PAGE FROM TABLE_INTERCONNECTION_DOCUMENT_CLONE;
                                  DROP TABLE TABLE_INTERCONNECTION_DOCUMENT_CLONE;
                                  VACUUM;"
            SQLite_CMD.CommandText = Query_Text
            SQLite_CMD.ExecuteNonQuery()

            ' Closed here because the rows are read back on a separate connection below.
            If IsNothing(ConnessioneDatabase) = False Then
                ConnessioneDatabase.Close()
            End If

            ' CREAZIONE DEL VINCOLO DELLE FUNZIONI CONNESSE
            Dbc4 = New SQLiteConnection
            Dbc4.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
            Dbc4.Open()
            Dim sql4 As String = "Select * FROM " + "TABLE_INTERCONNECTION_DOCUMENT" + ";"
            Dim apl4 As New DataSet
            Dim dad4 As SQLiteDataAdapter = New SQLiteDataAdapter(sql4, Dbc4)
            Dim cb4 As SQLiteCommandBuilder = New SQLiteCommandBuilder(dad4)
            dad4.Fill(apl4, "Tmp_Printing_1")
            ' Equivalent to Rows.Count > 0. An empty document skips the whole update pass.
            If apl4.Tables("Tmp_Printing_1").Rows.Count - 1 <> -1 Then
                ' Reopens the first connection and gets a fresh command from it for the per-row
                ' UPDATE statements.
                ConnessioneDatabase = New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
                ConnessioneDatabase.Open()

                SQLite_CMD = ConnessioneDatabase.CreateCommand

                Query_Text = Nothing

                ' A run is a stretch of consecutive rows with the same CABLE_NAME, and CABLEcount
                ' is the row's position inside its run. In VB string comparison Nothing equals "",
                ' so if the first row's CABLE_NAME is empty or NULL, no load happens and that row
                ' uses whatever the shared list already holds.
                Dim cablename As String = Nothing
                Dim CABLEcount As Integer
                CABLEcount = 0
                For EE_AAA = 0 To apl4.Tables("Tmp_Printing_1").Rows.Count - 1
                    ' At the start of each run, reloads the shared list with that cable's stored
                    ' connections. A cable that appears in two separate runs, for example under
                    ' two chapters, is reloaded and restarts at position 0 each time.
                    If cablename <> apl4.Tables("Tmp_Printing_1").Rows(EE_AAA).Item("CABLE_NAME").ToString Then
                        cablename = apl4.Tables("Tmp_Printing_1").Rows(EE_AAA).Item("CABLE_NAME").ToString
                        CABLEcount = 0
                        CavplusMemoryData.CEtype_CableConnection.Clear()
                        CableconnectionDatabase = New SQLiteConnection
                        CableconnectionDatabase.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
                        CableconnectionDatabase.Open()
                        ' The name is matched exactly. ORDER BY ID fixes the order that
                        ' CABLEcount indexes into.
                        Dim CableQuery_Text As String = "SELECT * FROM " + "TABLE_INTERCONNECTION" + " 
                                                   WHERE CABLE_NAME" + " = @CableName
                                                   ORDER BY ID ASC;"
                        Dim CableData As New DataSet
                        Dim CableData_Adapter As SQLiteDataAdapter = New SQLiteDataAdapter(CableQuery_Text, CableconnectionDatabase)
                        ' The cable name is bound as a parameter, so quotes in a name do not break
                        ' the statement.
                        CableData_Adapter.SelectCommand.Parameters.AddWithValue("@CableName", apl4.Tables("Tmp_Printing_1").Rows(EE_AAA).Item("CABLE_NAME").ToString)
                        Dim CableData_builder As SQLiteCommandBuilder = New SQLiteCommandBuilder(CableData_Adapter)
                        CableData_Adapter.Fill(CableData, "Tmp_Printing_2")
                        'sceglierà con un IF lo statement "FROM" oppure "TO"

                        If CableData.Tables("Tmp_Printing_2").Rows.Count - 1 <> -1 Then
                            For CableRow = 0 To CableData.Tables("Tmp_Printing_2").Rows.Count - 1
                                ' Converts ID through its string form with CType, so a non-numeric
                                ' ID throws and the outer handler ends the whole build.
                                CavplusMemoryData.CEtype_CableConnection.Add(New CavplusMemoryData.CE_CableConnection(CType(CableData.Tables("Tmp_Printing_2").Rows(CableRow).Item("ID").ToString, Integer), CableData.Tables("Tmp_Printing_2").Rows(CableRow).Item("CONNECTION_REVISION").ToString,
                                                     CableData.Tables("Tmp_Printing_2").Rows(CableRow).Item("CABLE_NAME").ToString, CableData.Tables("Tmp_Printing_2").Rows(CableRow).Item("CONNECTION_FROM").ToString,
                                                     CableData.Tables("Tmp_Printing_2").Rows(CableRow).Item("CONNECTION_TO").ToString, CableData.Tables("Tmp_Printing_2").Rows(CableRow).Item("CONNECTION_NOTE").ToString))
                            Next
                        End If
                        ' Each run's lookup connection is closed and disposed before the next row
                        ' is handled.
                        CableconnectionDatabase.Close()
                        CableconnectionDatabase.Dispose()
                    End If

                    ' Resetting the text lets a row that matches no branch skip execution at the
                    ' check below. Clearing the parameters stops the previous row's values from
                    ' carrying over.
                    Query_Text = ""
                    SQLite_CMD.Parameters.Clear()
                    ' Pairs the row with the stored connection at the same position. Example: a
                    ' cable has three document rows but two stored connections. Position 0 takes
                    ' item 0 and keeps the cable columns. Position 1 takes item 1 with the cable
                    ' columns nulled. Position 2 is past the list's end and is blanked by the Else
                    ' branch.
                    If CABLEcount <= CavplusMemoryData.CEtype_CableConnection.Count - 1 Then
                        SQLite_CMD.Parameters.AddWithValue("@Rev", CavplusMemoryData.CEtype_CableConnection.Item(CABLEcount).CECableConnection_Rev.ToString)
                        SQLite_CMD.Parameters.AddWithValue("@From", CavplusMemoryData.CEtype_CableConnection.Item(CABLEcount).CECableConnection_From.ToString)
                        SQLite_CMD.Parameters.AddWithValue("@To", CavplusMemoryData.CEtype_CableConnection.Item(CABLEcount).CECableConnection_To.ToString)
                        SQLite_CMD.Parameters.AddWithValue("@Note", CavplusMemoryData.CEtype_CableConnection.Item(CABLEcount).CECableConnection_Note.ToString)
                        ' Only the first row of a run keeps the cable name, code and board
                        ' columns, so each cable's details appear once at the top of its group.
                        If CABLEcount = 0 Then
                            ' Like with a pattern containing no wildcard characters is an exact
                            ' match. Writing @Note into CONNECTION_NOTE replaces the tag. A row
                            ' whose tag is neither value gets no update.
                            If apl4.Tables("Tmp_Printing_1").Rows(EE_AAA).Item("CONNECTION_NOTE").ToString Like "FROMinterconnection" Then
                                Query_Text = "UPDATE TABLE_INTERCONNECTION_DOCUMENT SET
                                                  CONNECTION_REVISION = @Rev, 
                                                  CONNECTION_FROM = @From, 
                                                  CONNECTION_TO = @To, 
                                                  CONNECTION_NOTE = @Note
                                                  WHERE TABLE_INTERCONNECTION_DOCUMENT.ID = " + apl4.Tables("Tmp_Printing_1").Rows(EE_AAA).Item("ID").ToString + ";"
                            ElseIf apl4.Tables("Tmp_Printing_1").Rows(EE_AAA).Item("CONNECTION_NOTE").ToString Like "TOinterconnection" Then
                                ' TO-tagged rows had their board columns swapped at insert, so the
                                ' stored FROM and TO values are swapped here to stay on the
                                ' matching sides.
                                Query_Text = "UPDATE TABLE_INTERCONNECTION_DOCUMENT SET
                                                  CONNECTION_REVISION = @Rev, 
                                                  CONNECTION_FROM = @To, 
                                                  CONNECTION_TO = @From, 
                                                  CONNECTION_NOTE = @Note
                                                  WHERE TABLE_INTERCONNECTION_DOCUMENT.ID = " + apl4.Tables("Tmp_Printing_1").Rows(EE_AAA).Item("ID").ToString + ";"
                            End If
                        Else
                            ' Later rows in the run keep only the connection data and the shared
                            ' chapter/reference columns; the cable-specific columns are set to
                            ' NULL.
                            If apl4.Tables("Tmp_Printing_1").Rows(EE_AAA).Item("CONNECTION_NOTE").ToString Like "FROMinterconnection" Then
                                Query_Text = "UPDATE TABLE_INTERCONNECTION_DOCUMENT SET
                                                  CONNECTION_REVISION = @Rev, 
                                                  CABLE_NAME = NULL,                                         
                                                  CABLE_CODE = NULL, 
                                                  CABLE_SECTION = NULL, 
                                                  CABLE_TYPE = NULL, 
                                                  CABLE_DIAMETER = NULL, 
                                                  CABLE_FROM_BOARD = NULL, 
                                                  CABLE_FROM_TERMINAL = NULL, 
                                                  CABLE_TO_BOARD = NULL, 
                                                  CABLE_TO_TERMINAL = NULL, 
                                                  CONNECTION_FROM = @From, 
                                                  CONNECTION_TO = @To, 
                                                  CONNECTION_NOTE = @Note
                                                  WHERE TABLE_INTERCONNECTION_DOCUMENT.ID = " + apl4.Tables("Tmp_Printing_1").Rows(EE_AAA).Item("ID").ToString + ";"
                            ElseIf apl4.Tables("Tmp_Printing_1").Rows(EE_AAA).Item("CONNECTION_NOTE").ToString Like "TOinterconnection" Then
                                Query_Text = "UPDATE TABLE_INTERCONNECTION_DOCUMENT SET
                                                  CONNECTION_REVISION = @Rev, 
                                                  CABLE_NAME = NULL,                                         
                                                  CABLE_CODE = NULL, 
                                                  CABLE_SECTION = NULL, 
                                                  CABLE_TYPE = NULL, 
                                                  CABLE_DIAMETER = NULL, 
                                                  CABLE_FROM_BOARD = NULL, 
                                                  CABLE_FROM_TERMINAL = NULL, 
                                                  CABLE_TO_BOARD = NULL, 
                                                  CABLE_TO_TERMINAL = NULL, 
                                                  CONNECTION_FROM = @To, 
                                                  CONNECTION_TO = @From, 
                                                  CONNECTION_NOTE = @Note
                                                  WHERE TABLE_INTERCONNECTION_DOCUMENT.ID = " + apl4.Tables("Tmp_Printing_1").Rows(EE_AAA).Item("ID").ToString + ";"
                            End If
                        End If
                    Else
                        ' The cable has no stored connection for this position. At position 0,
                        ' only the tag is cleared and the cable details stay. Later positions are
                        ' blanked except for the chapter and reference board columns.
                        If CABLEcount = 0 Then
                            Query_Text = "UPDATE TABLE_INTERCONNECTION_DOCUMENT SET
                                                  CONNECTION_NOTE = NULL
                                                  WHERE TABLE_INTERCONNECTION_DOCUMENT.ID = " + apl4.Tables("Tmp_Printing_1").Rows(EE_AAA).Item("ID").ToString + ";"
                        End If
                        If CABLEcount > 0 Then
                            Query_Text = "UPDATE TABLE_INTERCONNECTION_DOCUMENT SET
                                                  CONNECTION_REVISION = NULL, 
                                                  CABLE_NAME = NULL,                                         
                                                  CABLE_CODE = NULL, 
                                                  CABLE_SECTION = NULL, 
                                                  CABLE_TYPE = NULL, 
                                                  CABLE_DIAMETER = NULL, 
                                                  CABLE_FROM_BOARD = NULL, 
                                                  CABLE_FROM_TERMINAL = NULL, 
                                                  CABLE_TO_BOARD = NULL, 
                                                  CABLE_TO_TERMINAL = NULL, 
                                                  CONNECTION_FROM = NULL, 
                                                  CONNECTION_TO = NULL, 
                                                  CONNECTION_NOTE = NULL
                                                  WHERE TABLE_INTERCONNECTION_DOCUMENT.ID = " + apl4.Tables("Tmp_Printing_1").Rows(EE_AAA).Item("ID").ToString + ";"
                        End If
                    End If

                    ' Skips rows for which no branch above built a statement.
                    If String.IsNullOrEmpty(Query_Text) = False Then
                        SQLite_CMD.CommandText = Query_Text
                        SQLite_CMD.ExecuteNonQuery()
                    End If

                    ' Advances on every row, updated or not, so the position always counts rows
                    ' within the run rather than successful updates.
                    CABLEcount = CABLEcount + 1
                Next

                If IsNothing(ConnessioneDatabase) = False Then
                    ConnessioneDatabase.Close()
                    ConnessioneDatabase.Dispose()
                End If

            End If

            ' Dbc4 is no longer needed, since apl4 was filled before the loop began.
            Dbc4.Close()
            Dbc4.Dispose()

            ' Reloads the whole CE_TableName table through Load_DataBASE. Unlike
            ' QueryButton_Click, this does not call Aggiorna_Dati_Griglia afterwards.
            Dim SQL_Text As String = "SELECT * FROM " + CE_TableName + "; "
            CE_TableName = CE_TableName
            Load_DataBASE(SQL_Text, CE_TableName)

            ' Nothing above clears TABLE_INTERCONNECTION_DOCUMENT before inserting, so disabling
            ' the button after a successful build stops a second click from appending the same
            ' rows again. The error path exits before this line, so the button stays enabled after
            ' a failure.
            CreateDatabase.Enabled = False

            Application.DoEvents()
            Me.Cursor = Cursors.Default
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
            Exit Sub
        Finally
            ' Disposes each connection that was created, on success and on failure, including a
            ' lookup connection left open by an exception mid-loop.
            If IsNothing(CableconnectionDatabase) = False Then
                CableconnectionDatabase.Dispose()
            End If
            If IsNothing(ConnessioneDatabase) = False Then
                ConnessioneDatabase.Dispose()
            End If
            If IsNothing(Dbc4) = False Then
                Dbc4.Dispose()
            End If
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid's column captions and then every row of its first split into the first sheet
    ''' of C1XLBook1. It saves the sheet as an .xls named after CE_FilePrinting, then opens the file
    ''' and its folder.
    ''' </summary>
    Private Sub ExportDocumentXLS_Click(sender As Object, e As EventArgs) Handles ExportDocumentXLS.Click
        Try
            ' With no grid rows, maxrow is -1 and the row loop below never runs, so only the
            ' header row is written.
            Dim maxrow As Integer = C1TrueDBGrid1.Splits(0).Rows.Count - 1       'Ultima riga della griglia
            Dim maxcol As Integer = C1TrueDBGrid1.Columns.Count - 1       'ultima colonna della griglia
            Dim linea As Integer = 0
            Dim colonna As Integer = 0
            Dim riga As Integer = 0

            ' Riazzeramento foglio di lavoro
            C1XLBook1.Clear()
            Dim stylebold As XLStyle = New XLStyle(C1XLBook1)
            Dim stylenormal As XLStyle = New XLStyle(C1XLBook1)
            Dim stylenull As XLStyle = New XLStyle(C1XLBook1)
            stylebold.Font = New Drawing.Font("Arial", 12, FontStyle.Bold)
            stylenormal.Font = New Drawing.Font("Courier New", 10)


            'definisce primo  foglio come attivo
            Dim sheet As XLSheet = C1XLBook1.Sheets(0)
            ' Inserimento riga titoli
            For colonna = 0 To maxcol
                ' Sheet row 0 receives the captions in bold Arial. Grid rows start at sheet row 1,
                ' which is why riga is kept separately from linea.
                sheet(riga, colonna).Value = C1TrueDBGrid1.Columns(colonna).Caption.ToString
                sheet(riga, colonna).Style = stylebold                   'rende i titoli in grassetto
            Next
            riga = riga + 1
            ' Inserimento intero file 
            Do While linea <= maxrow
                C1TrueDBGrid1.Row = 0
                For colonna = 0 To maxcol
                    ' Every value is written as a string, so numbers and dates land in the sheet
                    ' as text. ToString on a null cell value throws and ends the export in the
                    ' handler.
                    sheet(riga, colonna).Value = C1TrueDBGrid1.Item(linea, colonna).ToString
                    sheet(riga, colonna).Style = stylenormal
                Next
                linea = linea + 1
                riga = riga + 1
            Loop
            ' Builds "<user profile>/Cavplus Enterprise/<name>.xls" with backslashes turned into
            ' forward slashes. For example, a CE_FilePrinting of Report.pdf gives Report.xls in
            ' that folder. The Save call fails if the folder is missing.
            C1XLBook1.Save(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/") & IO.Path.GetFileNameWithoutExtension(CE_FilePrinting) + ".xls")
            ' Hands the saved workbook to the shell, which opens it with whatever program is
            ' registered for .xls files.
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/") & IO.Path.GetFileNameWithoutExtension(CE_FilePrinting) + ".xls")
            ' Opens the export folder through the shell as well.
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/"))
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
            Exit Sub
        Finally
            ' Resets the cursor on every exit path, matching the other handlers.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
