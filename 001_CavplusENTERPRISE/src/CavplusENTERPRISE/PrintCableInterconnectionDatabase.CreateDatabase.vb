' Builds the printable cable interconnection table in the print database through a chain of SQL
' passes run by one button click. The chosen mode appends one row per wire connection of each
' matching cable. The table is then rewritten in sorted order, each cable's rows take its stored
' connections, its installation routes are spread four per row, the table is sorted again,
' repeated cable names are blanked and a total length is written. Each later pass reads a fresh
' DataSet, writes through its own connection and groups consecutive rows of one cable, so each
' pass depends on the sort before it.
Imports C1.C1Excel
Imports System.Data.SQLite
Imports CavplusENTERPRISE.CavplusMemoryData

Namespace CavplusENTERPRISE
Partial Public Class PrintCableInterconnectionDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

    '#####################################################################################
    '###################### CREA DATABASE ################################################
    '#####################################################################################
    Private Sub CreateDatabase_Click(sender As Object, e As EventArgs) Handles CreateDatabase.Click
        Try
            ' Lets queued window messages run before the long synchronous work blocks the UI
            ' thread, then shows the wait cursor. The Finally block restores the default cursor
            ' whether or not a pass fails.
            Application.DoEvents()
            MyBase.Cursor = Cursors.WaitCursor
            Dim DB_Connection As SQLiteConnection
            Dim DB_Cmd As SQLiteCommand

            ' Every pass opens its connections from this same settings string, so all reads and
            ' writes go to one print database. Connections are opened and closed per pass rather
            ' than held for the whole method.
            DB_Connection = New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
            DB_Connection.Open()
            DB_Cmd = DB_Connection.CreateCommand

            '################ InterConnection ########################################
            Dim sql_cmd As String = Nothing

            ' The mode checks are separate Ifs, not an If/ElseIf chain, so each checked button
            ' adds its own rows. Nothing here empties TABLE_CABLE_INTERCONNECTION_DOCUMENT first,
            ' so the new rows are appended to whatever the table already holds.
            If IntTYPERadioButton0.Checked = True Then

                ' This fills TABLE_CABLE_INTERCONNECTION_DOCUMENT, matching chapters on
                ' CABLE_REFERENCE_BOARD rather than on the from board, and carries no noise level
                ' or lengths.
                sql_cmd = "INSERT INTO TABLE_CABLE_INTERCONNECTION_DOCUMENT ( PROJECT_FRAMEWORK, CHAPTER_NUMBER, CABLE_NAME, CABLE_CODE, " +
                                 "CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, CABLE_REFERENCE_BOARD, " +
                                 "CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, " +
                                 "CONNECTION_NOTE, CABLE_JET, CABLE_ELET_DIAG_PAGE )" + vbCrLf +
                                 "SELECT TABLE_CABLE.PROJECT_FRAMEWORK, CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, " +
                                 "TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_DIAMETER, " +
                                 "SYSTEM_WIRE_CONNECTION.CONNECTION_NAME, TABLE_CABLE.CABLE_REFERENCE_BOARD, TABLE_CABLE.CABLE_FROM_BOARD, " +
                                 "TABLE_CABLE.CABLE_FROM_TERMINAL, TABLE_CABLE.CABLE_TO_BOARD, TABLE_CABLE.CABLE_TO_TERMINAL, " +
                                 "'FROMinterconnection' AS Espr1, TABLE_CABLE.CABLE_JET, TABLE_CABLE.CABLE_ELET_DIAG_PAGE" + vbCrLf +
                                 "FROM CHAPTER_TABLE_INTERCONNECTION INNER JOIN ((SYSTEM_WIRE INNER JOIN (SYSTEM_CABLE INNER JOIN TABLE_CABLE ON " +
                                 "SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) ON SYSTEM_WIRE.WIRE_CODE = SYSTEM_CABLE.WIRE_CODE) INNER JOIN " +
                                 "SYSTEM_WIRE_CONNECTION ON SYSTEM_WIRE.WIRE_CODE = SYSTEM_WIRE_CONNECTION.WIRE_CODE) ON CHAPTER_TABLE_INTERCONNECTION.CABLE_REFERENCE_BOARD = " +
                                 "TABLE_CABLE.CABLE_REFERENCE_BOARD" + vbCrLf +
                                 "ORDER BY CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, SYSTEM_WIRE_CONNECTION.ID;"

                ' The whole INSERT ... SELECT runs inside SQLite, so no rows pass through .NET in
                ' this step.
                DB_Cmd.CommandText = sql_cmd
                DB_Cmd.ExecuteNonQuery()

            End If

            ' From Board mode. It produces one row per wire connection of each cable whose
            ' from board is a chapter's reference board, tagged 'FROMinterconnection' for the
            ' connection pass. The inner joins drop any cable with no SYSTEM_CABLE entry or no
            ' SYSTEM_WIRE_CONNECTION rows. A board listed in several chapters repeats its cables
            ' once per chapter. CABLE_LENGTH_TOTAL holds the preliminary length until the length
            ' pass.
            If IntTYPERadioButton1.Checked = True Then
            sql_cmd = "INSERT INTO TABLE_CABLE_INTERCONNECTION_DOCUMENT ( PROJECT_FRAMEWORK, CHAPTER_NUMBER, CABLE_NAME, CABLE_CODE, " +
                                 "CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, CABLE_REFERENCE_BOARD, " +
                                 "CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CABLE_NOISE_LEVEL, " +
                                 "CABLE_LENGTH_INITIAL, CABLE_LENGTH_FINAL, CABLE_LENGTH_TOTAL, CABLE_LENGTH_3D, " +
                                 "CONNECTION_NOTE, CABLE_JET, CABLE_ELET_DIAG_PAGE)" + vbCrLf +
                                 "Select TABLE_CABLE.PROJECT_FRAMEWORK, CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, " +
                                 "TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, " +
                                 "SYSTEM_CABLE.CABLE_DIAMETER, SYSTEM_WIRE_CONNECTION.CONNECTION_NAME, TABLE_CABLE.CABLE_REFERENCE_BOARD, " +
                                 "TABLE_CABLE.CABLE_FROM_BOARD, TABLE_CABLE.CABLE_FROM_TERMINAL, TABLE_CABLE.CABLE_TO_BOARD, " +
                                 "TABLE_CABLE.CABLE_TO_TERMINAL, TABLE_CABLE.CABLE_NOISE_LEVEL, TABLE_CABLE.CABLE_LENGTH_INITIAL, " +
                                 "TABLE_CABLE.CABLE_LENGTH_FINAL, TABLE_CABLE.CABLE_LENGTH_PRELIMINARY, TABLE_CABLE.CABLE_LENGTH_3D, " +
                                 "'FROMinterconnection', TABLE_CABLE.CABLE_JET, TABLE_CABLE.CABLE_ELET_DIAG_PAGE" + vbCrLf +
                                 "From CHAPTER_TABLE_INTERCONNECTION INNER Join ((SYSTEM_WIRE INNER Join (SYSTEM_CABLE INNER Join TABLE_CABLE On " +
                                 "SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) ON SYSTEM_WIRE.WIRE_CODE = SYSTEM_CABLE.WIRE_CODE) INNER Join " +
                                 "SYSTEM_WIRE_CONNECTION On SYSTEM_WIRE.WIRE_CODE = SYSTEM_WIRE_CONNECTION.WIRE_CODE) ON " +
                                 "CHAPTER_TABLE_INTERCONNECTION.CABLE_REFERENCE_BOARD = TABLE_CABLE.CABLE_FROM_BOARD" + vbCrLf +
                                 "Order By CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, SYSTEM_WIRE_CONNECTION.ID;"

            DB_Cmd.CommandText = sql_cmd
            DB_Cmd.ExecuteNonQuery()
            End If


            ' Both directions mode runs two inserts. The first gives the same from board rows as
            ' the mode above. The second adds the same cables again from the side of their to
            ' board, so a cable whose two ends sit on boards of listed chapters appears in both
            ' chapters.
            If IntTYPERadioButton2.Checked = True Then

                ' Identical statement to the from board mode, producing the rows tagged
                ' 'FROMinterconnection'.
                sql_cmd = "INSERT INTO TABLE_CABLE_INTERCONNECTION_DOCUMENT ( PROJECT_FRAMEWORK, CHAPTER_NUMBER, CABLE_NAME, CABLE_CODE, " +
                                 "CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, CABLE_REFERENCE_BOARD, " +
                                 "CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CABLE_NOISE_LEVEL, " +
                                 "CABLE_LENGTH_INITIAL, CABLE_LENGTH_FINAL, CABLE_LENGTH_TOTAL, CABLE_LENGTH_3D, " +
                                 "CONNECTION_NOTE, CABLE_JET, CABLE_ELET_DIAG_PAGE)" + vbCrLf +
                                 "Select TABLE_CABLE.PROJECT_FRAMEWORK, CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, " +
                                 "TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, " +
                                 "SYSTEM_CABLE.CABLE_DIAMETER, SYSTEM_WIRE_CONNECTION.CONNECTION_NAME, TABLE_CABLE.CABLE_REFERENCE_BOARD, " +
                                 "TABLE_CABLE.CABLE_FROM_BOARD, TABLE_CABLE.CABLE_FROM_TERMINAL, TABLE_CABLE.CABLE_TO_BOARD, " +
                                 "TABLE_CABLE.CABLE_TO_TERMINAL, TABLE_CABLE.CABLE_NOISE_LEVEL, TABLE_CABLE.CABLE_LENGTH_INITIAL, " +
                                 "TABLE_CABLE.CABLE_LENGTH_FINAL, TABLE_CABLE.CABLE_LENGTH_PRELIMINARY, TABLE_CABLE.CABLE_LENGTH_3D, " +
                                 "'FROMinterconnection', TABLE_CABLE.CABLE_JET, TABLE_CABLE.CABLE_ELET_DIAG_PAGE" + vbCrLf +
                                 "From CHAPTER_TABLE_INTERCONNECTION INNER Join ((SYSTEM_WIRE INNER Join (SYSTEM_CABLE INNER Join TABLE_CABLE On " +
                                 "SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) ON SYSTEM_WIRE.WIRE_CODE = SYSTEM_CABLE.WIRE_CODE) INNER Join " +
                                 "SYSTEM_WIRE_CONNECTION On SYSTEM_WIRE.WIRE_CODE = SYSTEM_WIRE_CONNECTION.WIRE_CODE) ON " +
                                 "CHAPTER_TABLE_INTERCONNECTION.CABLE_REFERENCE_BOARD = TABLE_CABLE.CABLE_FROM_BOARD" + vbCrLf +
                                 "Order By CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, SYSTEM_WIRE_CONNECTION.ID;"

                DB_Cmd.CommandText = sql_cmd
                DB_Cmd.ExecuteNonQuery()

                ' Columns are swapped here rather than copied. CABLE_REFERENCE_BOARD and
                ' CABLE_FROM_BOARD both take CABLE_TO_BOARD, CABLE_FROM_TERMINAL takes
                ' CABLE_TO_TERMINAL, and the to board and terminal take the cable's from values.
                ' For a cable running from board A terminal 1 to board B terminal 7, a chapter on
                ' B gets rows reading from B/7 to A/1. They are tagged 'TOinterconnection' so the
                ' connection pass also swaps CONNECTION_FROM and CONNECTION_TO for them.
                sql_cmd = "INSERT INTO TABLE_CABLE_INTERCONNECTION_DOCUMENT ( PROJECT_FRAMEWORK, CHAPTER_NUMBER, CABLE_NAME, CABLE_CODE, " +
                                 "CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, CABLE_REFERENCE_BOARD, " +
                                 "CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CABLE_NOISE_LEVEL, " +
                                 "CABLE_LENGTH_INITIAL, CABLE_LENGTH_FINAL, CABLE_LENGTH_TOTAL, CABLE_LENGTH_3D, " +
                                 "CONNECTION_NOTE, CABLE_JET, CABLE_ELET_DIAG_PAGE )" + vbCrLf +
                                 "SELECT TABLE_CABLE.PROJECT_FRAMEWORK, CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, " +
                                 "TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, SYSTEM_CABLE.CABLE_TYPE, SYSTEM_CABLE.CABLE_DIAMETER, " +
                                 "SYSTEM_WIRE_CONNECTION.CONNECTION_NAME, " +
                                 "TABLE_CABLE.CABLE_TO_BOARD, TABLE_CABLE.CABLE_TO_BOARD, TABLE_CABLE.CABLE_TO_TERMINAL, " +
                                 "TABLE_CABLE.CABLE_FROM_BOARD, TABLE_CABLE.CABLE_FROM_TERMINAL, TABLE_CABLE.CABLE_NOISE_LEVEL, " +
                                 "TABLE_CABLE.CABLE_LENGTH_INITIAL, TABLE_CABLE.CABLE_LENGTH_FINAL, " +
                                 "TABLE_CABLE.CABLE_LENGTH_PRELIMINARY, TABLE_CABLE.CABLE_LENGTH_3D, 'TOinterconnection', " +
                                 "TABLE_CABLE.CABLE_JET, TABLE_CABLE.CABLE_ELET_DIAG_PAGE" + vbCrLf +
                                 "FROM (SYSTEM_WIRE INNER JOIN (SYSTEM_CABLE INNER JOIN (CHAPTER_TABLE_INTERCONNECTION INNER JOIN TABLE_CABLE ON " +
                                 "CHAPTER_TABLE_INTERCONNECTION.CABLE_REFERENCE_BOARD = TABLE_CABLE.CABLE_TO_BOARD) ON SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) ON " +
                                 "SYSTEM_WIRE.WIRE_CODE = SYSTEM_CABLE.WIRE_CODE) INNER JOIN SYSTEM_WIRE_CONNECTION ON SYSTEM_WIRE.WIRE_CODE = SYSTEM_WIRE_CONNECTION.WIRE_CODE" + vbCrLf +
                                 "ORDER BY CHAPTER_TABLE_INTERCONNECTION.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NAME, SYSTEM_WIRE_CONNECTION.ID;"

                DB_Cmd.CommandText = sql_cmd
                DB_Cmd.ExecuteNonQuery()

            End If


            ' Copies the table into a clone sorted by chapter, from board and cable name, empties
            ' the original and reinserts the clone's rows, so they are written back in that order
            ' for the later passes, which read with no ORDER BY. ID is absent from both column
            ' lists, so the reinserted rows get their IDs from the table itself. Because the sort
            ' includes CABLE_FROM_BOARD, the from side rows and to side rows of one cable in a
            ' chapter can end up in separate runs.
            sql_cmd = "CREATE TABLE TABLE_CABLE_INTERCONNECTION_DOCUMENT_CLONE AS " +
                                    "SELECT * FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT " +
                                    "ORDER BY TABLE_CABLE_INTERCONNECTION_DOCUMENT.CHAPTER_NUMBER, " +
                                    "TABLE_CABLE_INTERCONNECTION_DOCUMENT.CABLE_FROM_BOARD, " +
                                    "TABLE_CABLE_INTERCONNECTION_DOCUMENT.CABLE_NAME;" + vbCrLf +
                                    "DELETE FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT;" + vbCrLf +
                                    "INSERT INTO TABLE_CABLE_INTERCONNECTION_DOCUMENT (PROJECT_FRAMEWORK, CHAPTER_NUMBER, CONNECTION_REVISION, " +
                                                    "CABLE_NAME, CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, " +
                                                    "CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CONNECTION_FROM, " +
                                                    "CABLE_TO_BOARD, CABLE_TO_TERMINAL, CONNECTION_TO, CONNECTION_NOTE, CABLE_NOISE_LEVEL, CABLE_LENGTH_INITIAL, " +
                                                    "CABLE_LENGTH_FINAL, CABLE_LENGTH_TOTAL, CABLE_LENGTH_3D, CABLE_JET, CABLE_ELET_DIAG_PAGE) " +
                                     "SELECT PROJECT_FRAMEWORK, CHAPTER_NUMBER, CONNECTION_REVISION, CABLE_NAME, CABLE_CODE, " +
                                            "CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, CABLE_REFERENCE_BOARD, " +
                                            "CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CONNECTION_FROM, CABLE_TO_BOARD, CABLE_TO_TERMINAL, " +
                                            "CONNECTION_TO, CONNECTION_NOTE, CABLE_NOISE_LEVEL, CABLE_LENGTH_INITIAL, " +
                                            "CABLE_LENGTH_FINAL, CABLE_LENGTH_TOTAL, CABLE_LENGTH_3D, CABLE_JET, CABLE_ELET_DIAG_PAGE " +
                                     "FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT_CLONE;" + vbCrLf +
                                     "DROP TABLE TABLE_CABLE_INTERCONNECTION_DOCUMENT_CLONE;" + vbCrLf +
                                     "VACUUM;"
            ' System.Data.SQLite runs the statements of a multi-statement CommandText one after
            ' another. The final VACUUM rebuilds the database file after the delete.
            DB_Cmd.CommandText = sql_cmd
            DB_Cmd.ExecuteNonQuery()

            If Not IsNothing(DB_Connection) Then
                DB_Connection.Close()
            End If

            '############# RIALLINEO LE CONNECTION DI BOARD ###########################################################
            Dim DB_Connection_1 As New SQLiteConnection
            DB_Connection_1.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
            DB_Connection_1.Open()

            ' Rows are read once into a DataSet and walked in stored order. Updates go through a
            ' second connection keyed by each row's ID, so the walk never sees its own writes.
            Dim DB_Command_1 As String = "Select * FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT;"

            Dim DATASET_1 As New DataSet
            Dim adapter As SQLiteDataAdapter = New SQLiteDataAdapter(DB_Command_1, DB_Connection_1)
            Dim builder As SQLiteCommandBuilder = New SQLiteCommandBuilder(adapter)
            adapter.Fill(DATASET_1, "Tmp_Printing_1")

            ' Rows.Count - 1 <> -1 is simply a non-empty test. With no rows the whole connection
            ' pass, including its write connection, is skipped.
            If (DATASET_1.Tables("Tmp_Printing_1").Rows.Count - 1) <> -1 Then

                DB_Connection = New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
                DB_Connection.Open()
                DB_Cmd = DB_Connection.CreateCommand

                sql_cmd = Nothing
                Dim cavo_attuale As String = Nothing
                Dim iri As Integer = 0
                ' Rows are grouped into runs of consecutive equal CABLE_NAME values. iri is the
                ' row's position inside its run and doubles as the index into the run's connection
                ' list. It resets whenever the name differs from the previous row, so the same
                ' cable met again later, for example in another chapter or on its to side, starts
                ' over at its first connection.
                For ri As Integer = 0 To DATASET_1.Tables("Tmp_Printing_1").Rows.Count - 1

                    If cavo_attuale <> DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CABLE_NAME").ToString Then

                        cavo_attuale = DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CABLE_NAME").ToString
                        iri = 0

                        ' The shared list is refilled for each new run from TABLE_INTERCONNECTION,
                        ' ordered by ID, through its own short-lived connection. The cable name is
                        ' passed as a parameter, not written into the SQL text.
                        CEtype_CableConnection.Clear()
                        Dim DB_Connection_2 As New SQLiteConnection
                        DB_Connection_2.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
                        DB_Connection_2.Open()

                        Dim DB_Command_2 As String

                        '############## LEGGE TUTTE LE CONNECTION #################################################
                        DB_Command_2 = "SELECT * FROM TABLE_INTERCONNECTION " + vbCrLf +
                                                   "WHERE CABLE_NAME = @CABLE_NAME" + vbCrLf +
                                                   "ORDER BY ID ASC;"
                        Dim DATASET_CableConnection As New DataSet
                        Dim adapter_1 As SQLiteDataAdapter = New SQLiteDataAdapter(DB_Command_2, DB_Connection_2)
                        ' The name is bound from the row that starts the run. Later rows of the
                        ' run reuse the loaded list without querying again.
                        adapter_1.SelectCommand.Parameters.AddWithValue("@CABLE_NAME", DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CABLE_NAME").ToString)
                        Dim builder_1 As SQLiteCommandBuilder = New SQLiteCommandBuilder(adapter_1)
                        adapter_1.Fill(DATASET_CableConnection, "Tmp_Printing_2")

                        If (DATASET_CableConnection.Tables("Tmp_Printing_2").Rows.Count - 1) <> -1 Then
                            For ncon As Integer = 0 To DATASET_CableConnection.Tables("Tmp_Printing_2").Rows.Count - 1
                                ' Each CE_CableConnection carries the ID, revision, cable name,
                                ' from, to and note of one stored connection. The ID goes through
                                ' ToString and CInt, so a non-numeric ID raises and control drops
                                ' to the Catch.
                                CEtype_CableConnection.Add(New CE_CableConnection(CInt(DATASET_CableConnection.Tables("Tmp_Printing_2").Rows(ncon)("ID").ToString),
                                                                               DATASET_CableConnection.Tables("Tmp_Printing_2").Rows(ncon)("CONNECTION_REVISION").ToString,
                                                                               DATASET_CableConnection.Tables("Tmp_Printing_2").Rows(ncon)("CABLE_NAME").ToString,
                                                                               DATASET_CableConnection.Tables("Tmp_Printing_2").Rows(ncon)("CONNECTION_FROM").ToString,
                                                                               DATASET_CableConnection.Tables("Tmp_Printing_2").Rows(ncon)("CONNECTION_TO").ToString,
                                                                               DATASET_CableConnection.Tables("Tmp_Printing_2").Rows(ncon)("CONNECTION_NOTE").ToString))

                            Next

                        End If

                        DB_Connection_2.Close()
                        DB_Connection_2.Dispose()

                    End If

                    ' sql_cmd is reset and the parameters are cleared for every row. If no branch
                    ' below fills sql_cmd, the row is left untouched.
                    sql_cmd = ""
                    DB_Cmd.Parameters.Clear()
                    DB_Cmd.Parameters.AddWithValue("@ID", DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("ID"))

                    ' Row iri of a run takes connection iri while the list still has one. For
                    ' example, a cable with five wire connections in SYSTEM_WIRE_CONNECTION but
                    ' three entries in TABLE_INTERCONNECTION gives a run of five rows. Rows 0 to 2
                    ' take connections 0 to 2, and rows 3 and 4 fall to the Else branch below.
                    If iri <= CEtype_CableConnection.Count - 1 Then

                        If iri = 0 Then
                            ' Like with a pattern holding no wildcard characters acts as a plain
                            ' match on the tag written by the insert pass. A row with any other
                            ' note gets no update here.
                            If DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CONNECTION_NOTE").ToString Like "FROMinterconnection" Then

                                sql_cmd = "UPDATE TABLE_CABLE_INTERCONNECTION_DOCUMENT SET" + vbCrLf +
                                                  "CONNECTION_REVISION = @CONNECTION_REVISION, " + vbCrLf +
                                                  "CONNECTION_FROM = @CONNECTION_FROM, " + vbCrLf +
                                                  "CONNECTION_TO = @CONNECTION_TO, " + vbCrLf +
                                                  "CONNECTION_NOTE = @CONNECTION_NOTE" + vbCrLf +
                                                  "WHERE TABLE_CABLE_INTERCONNECTION_DOCUMENT.ID = @ID;"
                                ' From side rows copy the stored from and to values as they are,
                                ' and the connection's own note replaces the tag.
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_REVISION", CEtype_CableConnection.Item(iri).CECableConnection_Rev.ToString)
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_FROM", CEtype_CableConnection.Item(iri).CECableConnection_From.ToString)
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_TO", CEtype_CableConnection.Item(iri).CECableConnection_To.ToString)
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_NOTE", CEtype_CableConnection.Item(iri).CECableConnection_Note.ToString)

                            ElseIf DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CONNECTION_NOTE").ToString Like "TOinterconnection" Then

                                sql_cmd = "UPDATE TABLE_CABLE_INTERCONNECTION_DOCUMENT SET" + vbCrLf +
                                                  "CONNECTION_REVISION = @CONNECTION_REVISION, " + vbCrLf +
                                                  "CONNECTION_FROM = @CONNECTION_FROM, " + vbCrLf +
                                                  "CONNECTION_TO = @CONNECTION_TO, " + vbCrLf +
                                                  "CONNECTION_NOTE = @CONNECTION_NOTE" + vbCrLf +
                                                  "WHERE TABLE_CABLE_INTERCONNECTION_DOCUMENT.ID = @ID;"
                                ' To side rows are seen from the cable's to board. The stored from
                                ' value therefore goes into CONNECTION_TO and the stored to value
                                ' into CONNECTION_FROM, matching the swapped board columns of the
                                ' second insert.
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_REVISION", CEtype_CableConnection.Item(iri).CECableConnection_Rev.ToString)
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_FROM", CEtype_CableConnection.Item(iri).CECableConnection_To.ToString)
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_TO", CEtype_CableConnection.Item(iri).CECableConnection_From.ToString)
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_NOTE", CEtype_CableConnection.Item(iri).CECableConnection_Note.ToString)

                            End If

                        Else
                            ' Rows after the first in a run also take their connection, but the
                            ' cable's code, section, type, diameter, from and to boards and
                            ' terminals, noise level, initial, final and total lengths, jet and
                            ' diagram page are nulled, so these details print once per run.
                            ' CABLE_NAME, CONNECTION_NAME, CABLE_REFERENCE_BOARD and
                            ' CABLE_LENGTH_3D are not touched, and CABLE_NAME keeps the run
                            ' together for the route pass.
                            If DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CONNECTION_NOTE").ToString Like "FROMinterconnection" Then

                                sql_cmd = "UPDATE TABLE_CABLE_INTERCONNECTION_DOCUMENT SET" + vbCrLf +
                                              "CONNECTION_REVISION = @CONNECTION_REVISION, " + vbCrLf +
                                              "CABLE_CODE = NULL, " + vbCrLf +
                                              "CABLE_SECTION = NULL, " + vbCrLf +
                                              "CABLE_TYPE = NULL, " + vbCrLf +
                                              "CABLE_DIAMETER = NULL, " + vbCrLf +
                                              "CABLE_FROM_BOARD = NULL, " + vbCrLf +
                                              "CABLE_FROM_TERMINAL = NULL, " + vbCrLf +
                                              "CABLE_TO_BOARD = NULL, " + vbCrLf +
                                              "CABLE_TO_TERMINAL = NULL, " + vbCrLf +
                                              "CABLE_NOISE_LEVEL = NULL," + vbCrLf +
                                              "CABLE_LENGTH_INITIAL = NULL," + vbCrLf +
                                              "CABLE_LENGTH_FINAL = NULL," + vbCrLf +
                                              "CABLE_LENGTH_TOTAL = NULL," + vbCrLf +
                                              "CABLE_JET = NULL," + vbCrLf +
                                              "CABLE_ELET_DIAG_PAGE = NULL," + vbCrLf +
                                              "CONNECTION_FROM = @CONNECTION_FROM, " + vbCrLf +
                                              "CONNECTION_TO = @CONNECTION_TO, " + vbCrLf +
                                              "CONNECTION_NOTE = @CONNECTION_NOTE" + vbCrLf +
                                              "WHERE TABLE_CABLE_INTERCONNECTION_DOCUMENT.ID = @ID;"
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_REVISION", CEtype_CableConnection.Item(iri).CECableConnection_Rev.ToString)
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_FROM", CEtype_CableConnection.Item(iri).CECableConnection_From.ToString)
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_TO", CEtype_CableConnection.Item(iri).CECableConnection_To.ToString)
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_NOTE", CEtype_CableConnection.Item(iri).CECableConnection_Note.ToString)

                            ElseIf DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CONNECTION_NOTE").ToString Like "TOinterconnection" Then

                                sql_cmd = "UPDATE TABLE_CABLE_INTERCONNECTION_DOCUMENT SET" + vbCrLf +
                                                  "CONNECTION_REVISION = @CONNECTION_REVISION, " + vbCrLf +
                                                  "CABLE_CODE = NULL, " + vbCrLf +
                                                  "CABLE_SECTION = NULL, " + vbCrLf +
                                                  "CABLE_TYPE = NULL, " + vbCrLf +
                                                  "CABLE_DIAMETER = NULL, " + vbCrLf +
                                                  "CABLE_FROM_BOARD = NULL, " + vbCrLf +
                                                  "CABLE_FROM_TERMINAL = NULL, " + vbCrLf +
                                                  "CABLE_TO_BOARD = NULL, " + vbCrLf +
                                                  "CABLE_TO_TERMINAL = NULL, " + vbCrLf +
                                                  "CABLE_NOISE_LEVEL = NULL," + vbCrLf +
                                                  "CABLE_LENGTH_INITIAL = NULL," + vbCrLf +
                                                  "CABLE_LENGTH_FINAL = NULL," + vbCrLf +
                                                  "CABLE_LENGTH_TOTAL = NULL," + vbCrLf +
                                                  "CABLE_JET = NULL," + vbCrLf +
                                                  "CABLE_ELET_DIAG_PAGE = NULL," + vbCrLf +
                                                  "CONNECTION_FROM = @CONNECTION_FROM, " + vbCrLf +
                                                  "CONNECTION_TO = @CONNECTION_TO, " + vbCrLf +
                                                  "CONNECTION_NOTE = @CONNECTION_NOTE" + vbCrLf +
                                                  "WHERE TABLE_CABLE_INTERCONNECTION_DOCUMENT.ID = @ID;"
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_REVISION", CEtype_CableConnection.Item(iri).CECableConnection_Rev.ToString)
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_FROM", CEtype_CableConnection.Item(iri).CECableConnection_To.ToString)
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_TO", CEtype_CableConnection.Item(iri).CECableConnection_From.ToString)
                                DB_Cmd.Parameters.AddWithValue("@CONNECTION_NOTE", CEtype_CableConnection.Item(iri).CECableConnection_Note.ToString)

                            End If

                        End If

                    Else
                        ' With iri at 0 and outside the list, the cable has no stored connections
                        ' at all. Only the tag is cleared, so no 'FROMinterconnection' or
                        ' 'TOinterconnection' text stays in the document.
                        If iri = 0 Then
                            sql_cmd = "UPDATE TABLE_CABLE_INTERCONNECTION_DOCUMENT SET" + vbCrLf +
                                          "CONNECTION_NOTE = NULL" + vbCrLf +
                                          "WHERE TABLE_CABLE_INTERCONNECTION_DOCUMENT.ID = @ID;"
                        End If
                        ' Surplus rows beyond the stored connections lose every cable and
                        ' connection field. They still keep CABLE_NAME, CONNECTION_NAME,
                        ' CABLE_REFERENCE_BOARD and CABLE_LENGTH_3D, and so remain part of the run
                        ' in later passes.
                        If iri > 0 Then

                            sql_cmd = "UPDATE TABLE_CABLE_INTERCONNECTION_DOCUMENT SET" + vbCrLf +
                                          "CONNECTION_REVISION = NULL, " + vbCrLf +
                                          "CABLE_CODE = NULL, " + vbCrLf +
                                          "CABLE_SECTION = NULL, " + vbCrLf +
                                          "CABLE_TYPE = NULL, " + vbCrLf +
                                          "CABLE_DIAMETER = NULL, " + vbCrLf +
                                          "CABLE_FROM_BOARD = NULL, " + vbCrLf +
                                          "CABLE_FROM_TERMINAL = NULL, " + vbCrLf +
                                          "CABLE_TO_BOARD = NULL, " + vbCrLf +
                                          "CABLE_TO_TERMINAL = NULL, " + vbCrLf +
                                          "CONNECTION_FROM = NULL, " + vbCrLf +
                                          "CONNECTION_TO = NULL, " + vbCrLf +
                                          "CONNECTION_NOTE = NULL," + vbCrLf +
                                          "CABLE_NOISE_LEVEL = NULL," + vbCrLf +
                                          "CABLE_LENGTH_INITIAL = NULL," + vbCrLf +
                                          "CABLE_LENGTH_FINAL = NULL," + vbCrLf +
                                          "CABLE_LENGTH_TOTAL = NULL, " + vbCrLf +
                                          "CABLE_JET = NULL," + vbCrLf +
                                          "CABLE_ELET_DIAG_PAGE = NULL" + vbCrLf +
                                          "WHERE TABLE_CABLE_INTERCONNECTION_DOCUMENT.ID = @ID;"

                        End If

                    End If

                    ' A row whose tag matched neither branch leaves sql_cmd empty and is skipped,
                    ' but iri still advances below.
                    If Not String.IsNullOrEmpty(sql_cmd) Then
                        DB_Cmd.CommandText = sql_cmd
                        DB_Cmd.ExecuteNonQuery()
                    End If

                    ' iri advances for every row, updated or not, so it always equals the row's
                    ' offset from the start of its run.
                    iri = iri + 1

                Next

                If Not IsNothing(DB_Connection) Then
                    DB_Connection.Close()
                End If

            End If

            DB_Connection_1.Close()

            '###################### INSERISCE LE ROUTE #####################################
            DB_Connection_1.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
            ' The same connection object is reopened to load a new snapshot, which now includes
            ' the connection values written by the previous pass.
            DB_Connection_1.Open()

            DB_Command_1 = "Select * FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT;"

            DATASET_1 = New DataSet
            adapter = New SQLiteDataAdapter(DB_Command_1, DB_Connection_1)
            builder = New SQLiteCommandBuilder(adapter)
            adapter.Fill(DATASET_1, "Tmp_Printing_1")

            If (DATASET_1.Tables("Tmp_Printing_1").Rows.Count - 1) <> -1 Then

                DB_Connection = New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
                DB_Connection.Open()
                DB_Cmd = DB_Connection.CreateCommand

                sql_cmd = Nothing
                Dim cavo_attuale As String = Nothing
                Dim serie_attuale As String = Nothing
                Dim chapter_attuale As String = Nothing
                Dim COMP_REF_attuale As String = Nothing
                Dim iri As Integer = 0

                ' CEtype_CableRoute holds the routes of the current run that are not yet written.
                ' It is cleared once here so the first run starts empty, and is then carried from
                ' row to row.
                CEtype_CableRoute.Clear()
                For ri As Integer = 0 To DATASET_1.Tables("Tmp_Printing_1").Rows.Count - 1

                    ' A new run begins. Routes the previous run could not place, because it had
                    ' fewer rows than groups of four routes, are first written as extra rows
                    ' before the list is reloaded for the new cable.
                    If cavo_attuale <> DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CABLE_NAME").ToString Then

                        ' Each loop turn writes one new row with up to four of the leftover routes
                        ' and removes them from the list. For example, a previous run of one row
                        ' and ten routes placed routes 1 to 4 in that row. Here one inserted row
                        ' gets routes 5 to 8, and a second gets routes 9 and 10 with NULL in slots
                        ' 3 and 4.
                        If (CEtype_CableRoute.Count - 1) >= 0 Then
                            While (CEtype_CableRoute.Count - 1) >= 0

                                sql_cmd = ""
                                DB_Cmd.Parameters.Clear()
                                If (CEtype_CableRoute.Count - 1) >= 0 Then
                                    ' The inserted row takes the project, chapter, cable name and
                                    ' reference board captured at the start of the previous run,
                                    ' because the current row already belongs to the next cable.
                                    ' No other column is given a value.
                                    sql_cmd = "INSERT INTO TABLE_CABLE_INTERCONNECTION_DOCUMENT (PROJECT_FRAMEWORK, CHAPTER_NUMBER, CABLE_NAME, CABLE_REFERENCE_BOARD, " +
                                                    "ROUTE_REVISION_1, ROUTE_NAME_1, ROUTE_REVISION_2, ROUTE_NAME_2, " +
                                                    "ROUTE_REVISION_3, ROUTE_NAME_3, ROUTE_REVISION_4, ROUTE_NAME_4) VALUES (@PROJECT_FRAMEWORK, @CHAPTER_NUMBER, @CABLE_NAME, @CABLE_REFERENCE_BOARD, "
                                    DB_Cmd.Parameters.AddWithValue("@PROJECT_FRAMEWORK", serie_attuale)
                                    DB_Cmd.Parameters.AddWithValue("@CHAPTER_NUMBER", chapter_attuale)
                                    DB_Cmd.Parameters.AddWithValue("@CABLE_NAME", cavo_attuale)
                                    DB_Cmd.Parameters.AddWithValue("@CABLE_REFERENCE_BOARD", COMP_REF_attuale)
                                End If

                                If (CEtype_CableRoute.Count - 1) >= 0 Then
                                    ' Slot 1 is always filled because the loop runs only while the
                                    ' list is non-empty. Slots 2 to 4 use parameters when a route
                                    ' exists at that index and literal NULLs otherwise, which
                                    ' keeps the VALUES list at twelve entries.
                                    sql_cmd += "@ROUTE_REVISION_1, @ROUTE_NAME_1, "
                                    DB_Cmd.Parameters.AddWithValue("@ROUTE_REVISION_1", CEtype_CableRoute.Item(0).CECableRoute_RouteRevision.ToString)
                                    DB_Cmd.Parameters.AddWithValue("@ROUTE_NAME_1", CEtype_CableRoute.Item(0).CECableRoute_RouteName.ToString)
                                End If
                                If (CEtype_CableRoute.Count - 1) >= 1 Then
                                    sql_cmd += "@ROUTE_REVISION_2, @ROUTE_NAME_2, "
                                    DB_Cmd.Parameters.AddWithValue("@ROUTE_REVISION_2", CEtype_CableRoute.Item(1).CECableRoute_RouteRevision.ToString)
                                    DB_Cmd.Parameters.AddWithValue("@ROUTE_NAME_2", CEtype_CableRoute.Item(1).CECableRoute_RouteName.ToString)
                                Else
                                    sql_cmd += "NULL, NULL, "
                                End If
                                If (CEtype_CableRoute.Count - 1) >= 2 Then
                                    sql_cmd += "@ROUTE_REVISION_3, @ROUTE_NAME_3, "
                                    DB_Cmd.Parameters.AddWithValue("@ROUTE_REVISION_3", CEtype_CableRoute.Item(2).CECableRoute_RouteRevision.ToString)
                                    DB_Cmd.Parameters.AddWithValue("@ROUTE_NAME_3", CEtype_CableRoute.Item(2).CECableRoute_RouteName.ToString)
                                Else
                                    sql_cmd += "NULL, NULL, "
                                End If
                                If (CEtype_CableRoute.Count - 1) >= 3 Then
                                    sql_cmd += "@ROUTE_REVISION_4, @ROUTE_NAME_4 "
                                    DB_Cmd.Parameters.AddWithValue("@ROUTE_REVISION_4", CEtype_CableRoute.Item(3).CECableRoute_RouteRevision.ToString)
                                    DB_Cmd.Parameters.AddWithValue("@ROUTE_NAME_4", CEtype_CableRoute.Item(3).CECableRoute_RouteName.ToString)
                                Else
                                    sql_cmd += "NULL, NULL "
                                End If
                                sql_cmd += ");"

                                ' The four checks run in sequence, and each tests the count left
                                ' by the earlier ones, so together they remove exactly min(count,
                                ' 4) routes from the front. With 6 routes only the last check
                                ' fires and 2 remain. With 2 routes the second check removes both,
                                ' and the later checks then see an empty list. Removal happens
                                ' after the parameters are bound, so the bound values are
                                ' unaffected.
                                If (CEtype_CableRoute.Count - 1) = 0 Then
                                    CEtype_CableRoute.RemoveRange(0, 1)
                                End If

                                If (CEtype_CableRoute.Count - 1) = 1 Then
                                    CEtype_CableRoute.RemoveRange(0, 2)
                                End If

                                If (CEtype_CableRoute.Count - 1) = 2 Then
                                    CEtype_CableRoute.RemoveRange(0, 3)
                                End If

                                If (CEtype_CableRoute.Count - 1) >= 3 Then
                                    CEtype_CableRoute.RemoveRange(0, 4)
                                End If

                                If Not String.IsNullOrEmpty(sql_cmd) Then
                                    DB_Cmd.CommandText = sql_cmd
                                    DB_Cmd.ExecuteNonQuery()
                                End If

                            End While
                        End If

                        ' These four values are kept for the flush above, which runs only when a
                        ' row of the next cable arrives.
                        cavo_attuale = DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CABLE_NAME").ToString
                        serie_attuale = DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("PROJECT_FRAMEWORK").ToString
                        chapter_attuale = DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CHAPTER_NUMBER").ToString
                        COMP_REF_attuale = DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CABLE_REFERENCE_BOARD").ToString
                        iri = 0

                        CEtype_CableRoute.Clear()
                        Dim DB_Connection_2 As New SQLiteConnection
                        DB_Connection_2.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
                        DB_Connection_2.Open()

                        Dim DB_Command_2 As String

                        '############## LEGGE TUTTE LE ROUTE #################################################
                        DB_Command_2 = "SELECT * FROM TABLE_CABLE_INSTALLATION" + vbCrLf +
                                                   "WHERE CABLE_NAME = @CABLE_NAME" + vbCrLf +
                                                   "ORDER BY ROUTE_SEQUENCE ASC;"
                        Dim DATASET_CableConnection As New DataSet
                        Dim adapter_1 As SQLiteDataAdapter = New SQLiteDataAdapter(DB_Command_2, DB_Connection_2)
                        ' Routes come from TABLE_CABLE_INSTALLATION in ROUTE_SEQUENCE order, so
                        ' slot 1 of the run's first row holds the first route of the cable's path.
                        ' Each CE_CableRoute keeps the installation row's ID, revision and route
                        ' name.
                        adapter_1.SelectCommand.Parameters.AddWithValue("@CABLE_NAME", DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CABLE_NAME").ToString)
                        Dim builder_1 As SQLiteCommandBuilder = New SQLiteCommandBuilder(adapter_1)
                        adapter_1.Fill(DATASET_CableConnection, "Tmp_Printing_2")

                        If (DATASET_CableConnection.Tables("Tmp_Printing_2").Rows.Count - 1) <> -1 Then
                            For ncon As Integer = 0 To DATASET_CableConnection.Tables("Tmp_Printing_2").Rows.Count - 1
                                CEtype_CableRoute.Add(New CE_CableRoute(CInt(DATASET_CableConnection.Tables("Tmp_Printing_2").Rows(ncon)("ID").ToString),
                                                                        DATASET_CableConnection.Tables("Tmp_Printing_2").Rows(ncon)("INSTALLATION_REVISION").ToString,
                                                                        DATASET_CableConnection.Tables("Tmp_Printing_2").Rows(ncon)("ROUTE_NAME").ToString))

                            Next

                        End If

                        DB_Connection_2.Close()
                        DB_Connection_2.Dispose()

                    End If

                    ' Every row of a run, not only the first, takes the next four or fewer pending
                    ' routes into its own ROUTE slots. Slots beyond the routes left are not named
                    ' in the SET list and keep their current values. For example, a run of three
                    ' rows and six routes gives rows holding routes 1 to 4 and 5 to 6, and the
                    ' third row gets no update. With an empty list sql_cmd stays empty and no
                    ' statement runs.
                    sql_cmd = ""
                    DB_Cmd.Parameters.Clear()
                    If (CEtype_CableRoute.Count - 1) >= 0 Then
                        sql_cmd = "UPDATE TABLE_CABLE_INTERCONNECTION_DOCUMENT SET "
                    End If

                    If (CEtype_CableRoute.Count - 1) >= 0 Then
                        sql_cmd += "ROUTE_REVISION_1 = @ROUTE_REVISION_1, " + vbCrLf +
                                                                    "ROUTE_NAME_1 = @ROUTE_NAME_1"
                        DB_Cmd.Parameters.AddWithValue("@ROUTE_REVISION_1", CEtype_CableRoute.Item(0).CECableRoute_RouteRevision.ToString)
                        DB_Cmd.Parameters.AddWithValue("@ROUTE_NAME_1", CEtype_CableRoute.Item(0).CECableRoute_RouteName.ToString)
                    End If

                    If (CEtype_CableRoute.Count - 1) >= 1 Then
                        ' Each extra pair starts with a comma because slot 1 has always been added
                        ' before it.
                        sql_cmd += ",ROUTE_REVISION_2 = @ROUTE_REVISION_2, " + vbCrLf +
                                                                    "ROUTE_NAME_2 = @ROUTE_NAME_2"
                        DB_Cmd.Parameters.AddWithValue("@ROUTE_REVISION_2", CEtype_CableRoute.Item(1).CECableRoute_RouteRevision.ToString)
                        DB_Cmd.Parameters.AddWithValue("@ROUTE_NAME_2", CEtype_CableRoute.Item(1).CECableRoute_RouteName.ToString)
                    End If

                    If (CEtype_CableRoute.Count - 1) >= 2 Then
                        sql_cmd += ",ROUTE_REVISION_3 = @ROUTE_REVISION_3, " + vbCrLf +
                                                                    "ROUTE_NAME_3 = @ROUTE_NAME_3"
                        DB_Cmd.Parameters.AddWithValue("@ROUTE_REVISION_3", CEtype_CableRoute.Item(2).CECableRoute_RouteRevision.ToString)
                        DB_Cmd.Parameters.AddWithValue("@ROUTE_NAME_3", CEtype_CableRoute.Item(2).CECableRoute_RouteName.ToString)
                    End If

                    If (CEtype_CableRoute.Count - 1) >= 3 Then
                        sql_cmd += ",ROUTE_REVISION_4 = @ROUTE_REVISION_4, " + vbCrLf +
                                                                    "ROUTE_NAME_4 = @ROUTE_NAME_4"
                        DB_Cmd.Parameters.AddWithValue("@ROUTE_REVISION_4", CEtype_CableRoute.Item(3).CECableRoute_RouteRevision.ToString)
                        DB_Cmd.Parameters.AddWithValue("@ROUTE_NAME_4", CEtype_CableRoute.Item(3).CECableRoute_RouteName.ToString)
                    End If

                    If (CEtype_CableRoute.Count - 1) >= 0 Then
                        sql_cmd += " WHERE TABLE_CABLE_INTERCONNECTION_DOCUMENT.ID = @ID;"
                        DB_Cmd.Parameters.AddWithValue("@ID", DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("ID"))
                    End If

                    ' The same min(count, 4) removal as in the flush, so the next row of the run
                    ' starts at the following group of routes.
                    If (CEtype_CableRoute.Count - 1) = 0 Then
                        CEtype_CableRoute.RemoveRange(0, 1)
                    End If

                    If (CEtype_CableRoute.Count - 1) = 1 Then
                        CEtype_CableRoute.RemoveRange(0, 2)
                    End If

                    If (CEtype_CableRoute.Count - 1) = 2 Then
                        CEtype_CableRoute.RemoveRange(0, 3)
                    End If

                    If (CEtype_CableRoute.Count - 1) >= 3 Then
                        CEtype_CableRoute.RemoveRange(0, 4)
                    End If

                    If Not String.IsNullOrEmpty(sql_cmd) Then
                        DB_Cmd.CommandText = sql_cmd
                        DB_Cmd.ExecuteNonQuery()
                    End If

                    iri = iri + 1

                Next

                If Not IsNothing(DB_Connection) Then
                    DB_Connection.Close()
                End If

            End If

            DB_Connection_1.Close()

            '############## RIMUOVE LE OCCORRENZE DEL NOME CAVO SUPERIORI ALLA PRIMA ########################################
            DB_Connection = New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
            ' Second sorting rewrite, now ordered by chapter, cable name and ID. Leaving
            ' CABLE_FROM_BOARD out of the key brings a cable's from side and to side rows within a
            ' chapter together. The extra rows inserted by the route pass move next to rows of the
            ' same cable and chapter. ID is again omitted, and the ROUTE columns are now part of
            ' the copy.
            DB_Connection.Open()
            DB_Cmd = DB_Connection.CreateCommand

            sql_cmd = Nothing

            '# DB Tmp_TABLE_CABLE_INTERCONNECTION_DOCUMENT # 
            sql_cmd = "CREATE TABLE TABLE_CABLE_INTERCONNECTION_DOCUMENT_CLONE AS " +
                                    "SELECT * FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT " +
                                    "ORDER BY TABLE_CABLE_INTERCONNECTION_DOCUMENT.CHAPTER_NUMBER, " +
                                    "TABLE_CABLE_INTERCONNECTION_DOCUMENT.CABLE_NAME, " +
                                    "TABLE_CABLE_INTERCONNECTION_DOCUMENT.ID;" + vbCrLf +
                                    "DELETE FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT;" + vbCrLf +
                                    "INSERT INTO TABLE_CABLE_INTERCONNECTION_DOCUMENT (PROJECT_FRAMEWORK, CHAPTER_NUMBER, CONNECTION_REVISION, " +
                                                    "CABLE_NAME, CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, " +
                                                    "CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CONNECTION_FROM, " +
                                                    "CABLE_TO_BOARD, CABLE_TO_TERMINAL, CONNECTION_TO, CONNECTION_NOTE, CABLE_NOISE_LEVEL, CABLE_LENGTH_INITIAL, " +
                                                    "CABLE_LENGTH_FINAL, CABLE_LENGTH_TOTAL, CABLE_LENGTH_3D, ROUTE_REVISION_1, ROUTE_NAME_1, " +
                                                    "ROUTE_REVISION_2, ROUTE_NAME_2, ROUTE_REVISION_3, ROUTE_NAME_3, ROUTE_REVISION_4, " +
                                                    "ROUTE_NAME_4, CABLE_JET, CABLE_ELET_DIAG_PAGE) " +
                                     "SELECT PROJECT_FRAMEWORK, CHAPTER_NUMBER, CONNECTION_REVISION, CABLE_NAME, CABLE_CODE, " +
                                            "CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CONNECTION_NAME, CABLE_REFERENCE_BOARD, " +
                                            "CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CONNECTION_FROM, CABLE_TO_BOARD, CABLE_TO_TERMINAL, " +
                                            "CONNECTION_TO, CONNECTION_NOTE, CABLE_NOISE_LEVEL, CABLE_LENGTH_INITIAL, " +
                                            "CABLE_LENGTH_FINAL, CABLE_LENGTH_TOTAL, CABLE_LENGTH_3D, ROUTE_REVISION_1, ROUTE_NAME_1, " +
                                            "ROUTE_REVISION_2, ROUTE_NAME_2, ROUTE_REVISION_3, ROUTE_NAME_3, ROUTE_REVISION_4, " +
                                            "ROUTE_NAME_4, CABLE_JET, CABLE_ELET_DIAG_PAGE " +
                                     "FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT_CLONE;" + vbCrLf +
                                     "DROP TABLE TABLE_CABLE_INTERCONNECTION_DOCUMENT_CLONE;" + vbCrLf +
                                     "VACUUM;"

            DB_Cmd.CommandText = sql_cmd
            DB_Cmd.ExecuteNonQuery()

            If Not IsNothing(DB_Connection) Then
                DB_Connection.Close()
            End If

            '###################### RIMUOVE TUTTO TRANNE IL PRIMO DEL CAVO #####################################
            DB_Connection_1 = New SQLiteConnection
            ' Name blanking pass: reads the re-sorted table and clears repeated cable names.
            DB_Connection_1.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
            DB_Connection_1.Open()

            DB_Command_1 = "Select * FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT;"

            DATASET_1 = New DataSet
            adapter = New SQLiteDataAdapter(DB_Command_1, DB_Connection_1)
            builder = New SQLiteCommandBuilder(adapter)
            adapter.Fill(DATASET_1, "Tmp_Printing_1")

            If (DATASET_1.Tables("Tmp_Printing_1").Rows.Count - 1) <> -1 Then

                DB_Connection = New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
                DB_Connection.Open()
                DB_Cmd = DB_Connection.CreateCommand

                Dim cavo_attuale As String = Nothing
                Dim iri As Integer = 0
                ' Each run of consecutive equal names keeps CABLE_NAME only on its first row, and
                ' every later row is set to NULL, so the name prints once per cable. Each row is
                ' compared only with the one before it, whatever its chapter. A cable that ends
                ' one chapter and starts the next therefore keeps a single name across both.
                For ri As Integer = 0 To DATASET_1.Tables("Tmp_Printing_1").Rows.Count - 1

                    sql_cmd = ""
                    If cavo_attuale <> DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CABLE_NAME").ToString Then

                        cavo_attuale = DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CABLE_NAME").ToString
                        iri = 0
                    Else

                        ' Only the name is cleared; the row keeps its connection and route
                        ' columns.
                        sql_cmd = "UPDATE TABLE_CABLE_INTERCONNECTION_DOCUMENT SET" + vbCrLf +
                                          "CABLE_NAME = NULL" + vbCrLf +
                                          "WHERE TABLE_CABLE_INTERCONNECTION_DOCUMENT.ID = @ID;"
                        DB_Cmd.Parameters.Clear()
                        DB_Cmd.Parameters.AddWithValue("@ID", DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("ID"))

                        If Not String.IsNullOrEmpty(sql_cmd) Then
                            DB_Cmd.CommandText = sql_cmd
                            DB_Cmd.ExecuteNonQuery()
                        End If

                        iri = iri + 1

                    End If

                Next

                If Not IsNothing(DB_Connection) Then
                    DB_Connection.Close()
                    DB_Connection.Dispose()
                End If

            End If

            DB_Connection_1.Close()
            DB_Connection_1.Dispose()

            '############## CALCOLA E AGGIORNA LA LUNGHEZZA TOTALE DEL CAVO ##########################################
            DB_Connection_1 = New SQLiteConnection
            ' Length pass: reads the finished table again and, for each row that still carries a
            ' cable name, which is the first row of each run, works out one total length for the
            ' cable.
            DB_Connection_1.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
            DB_Connection_1.Open()

            DB_Command_1 = "Select * FROM TABLE_CABLE_INTERCONNECTION_DOCUMENT;"

            DATASET_1 = New DataSet
            adapter = New SQLiteDataAdapter(DB_Command_1, DB_Connection_1)
            builder = New SQLiteCommandBuilder(adapter)
            adapter.Fill(DATASET_1, "Tmp_Printing_1")

            If (DATASET_1.Tables("Tmp_Printing_1").Rows.Count - 1) <> -1 Then

                DB_Connection = New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
                DB_Connection.Open()
                DB_Cmd = DB_Connection.CreateCommand

                For ri As Integer = 0 To DATASET_1.Tables("Tmp_Printing_1").Rows.Count - 1

                    sql_cmd = ""
                    DB_Cmd.Parameters.Clear()
                    DB_Cmd.Parameters.AddWithValue("@CABLE_NAME", DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CABLE_NAME").ToString)
                    ' Rows whose name was blanked in the previous pass are skipped, so the sum and
                    ' the update run once per run rather than once per row. @CABLE_NAME is bound
                    ' on DB_Cmd before this test and serves whichever UPDATE below is chosen.
                    If (Not String.IsNullOrEmpty(DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CABLE_NAME").ToString)) Then

                        Dim DB_Connection_3 As New SQLiteConnection
                        DB_Connection_3.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
                        DB_Connection_3.Open()

                        ' The query sums ROUTE_LENGTH over every TABLE_ROUTE row joined to the
                        ' cable's installations, so a route listed twice is counted twice. HAVING
                        ' on the grouped name leaves one row for this cable, or none when no
                        ' installation of the cable has its route in TABLE_ROUTE.
                        Dim DB_Command_3 As String
                        '################ LEGGE LA ROUTE #############################################################
                        DB_Command_3 = "SELECT TABLE_CABLE_INSTALLATION.CABLE_NAME, Sum(TABLE_ROUTE.ROUTE_LENGTH) AS SommaDiROUTE_LENGTH" + vbCrLf +
                                               "FROM TABLE_ROUTE INNER JOIN TABLE_CABLE_INSTALLATION ON TABLE_ROUTE.ROUTE_NAME = TABLE_CABLE_INSTALLATION.ROUTE_NAME" + vbCrLf +
                                               "GROUP BY TABLE_CABLE_INSTALLATION.CABLE_NAME" + vbCrLf +
                                               "HAVING (((TABLE_CABLE_INSTALLATION.CABLE_NAME)=@CABLE_NAME));"

                        ' A new DataSet and adapter are used for each named row. The query runs on
                        ' DB_Connection_3, which is closed and disposed after the row's update.
                        Dim DataSetROUTE As New DataSet
                        Dim adapter2 As New SQLiteDataAdapter(DB_Command_3, DB_Connection_3)
                        adapter2.SelectCommand.Parameters.AddWithValue("@CABLE_NAME", DATASET_1.Tables("Tmp_Printing_1").Rows(ri)("CABLE_NAME").ToString)
                        Dim builder2 As SQLiteCommandBuilder = New SQLiteCommandBuilder(adapter2)
                        adapter2.Fill(DataSetROUTE, "Tmp_Printing_2")

                        ' The route branch needs a summed row, but the 3D option works without
                        ' one. Rows(0) of the sum is read only when the 3D option is off, and in
                        ' that case the test on this line guarantees that the row exists.
                        If (DataSetROUTE.Tables("Tmp_Printing_2").Rows.Count - 1) <> -1 OrElse CableLengthfromE3D.Checked Then

                            Dim cable_length As Double = 0
                            ' Route total is the summed route length plus this row's
                            ' CABLE_LENGTH_INITIAL and CABLE_LENGTH_FINAL, skipping each one that
                            ' is NULL, rounded up below. For example, routes of 12.5 and 7.2 with
                            ' an initial length of 1.5 and a final length of 2 give 23.2, which is
                            ' written as 24.
                            If Not CableLengthfromE3D.Checked Then
                                If Not IsDBNull(DataSetROUTE.Tables("Tmp_Printing_2").Rows(0).Item("SommaDiROUTE_LENGTH")) Then
                                    cable_length = DataSetROUTE.Tables("Tmp_Printing_2").Rows(0).Item("SommaDiROUTE_LENGTH")
                                End If
                                If Not IsDBNull(DATASET_1.Tables("Tmp_Printing_1").Rows(ri).Item("CABLE_LENGTH_INITIAL")) Then
                                    cable_length = cable_length + DATASET_1.Tables("Tmp_Printing_1").Rows(ri).Item("CABLE_LENGTH_INITIAL")
                                End If
                                If Not IsDBNull(DATASET_1.Tables("Tmp_Printing_1").Rows(ri).Item("CABLE_LENGTH_FINAL")) Then
                                    cable_length = cable_length + DATASET_1.Tables("Tmp_Printing_1").Rows(ri).Item("CABLE_LENGTH_FINAL")
                                End If
                            Else
                                ' 3D option: the row's CABLE_LENGTH_3D rounded up, or 0 when it is
                                ' NULL, so 18.3 becomes 19. Route sums are ignored, and the UPDATE
                                ' below also sets both end lengths to 0.
                                If Not IsDBNull(DATASET_1.Tables("Tmp_Printing_1").Rows(ri).Item("CABLE_LENGTH_3D")) Then
                                    cable_length = Math.Ceiling(DATASET_1.Tables("Tmp_Printing_1").Rows(ri).Item("CABLE_LENGTH_3D"))
                                Else
                                    cable_length = 0
                                End If
                            End If
                            If Not CableLengthfromE3D.Checked Then
                                ' The rounded value is joined into the SQL text. After
                                ' Math.Ceiling it is a whole number, so CStr yields digits with no
                                ' decimal separator. The WHERE on CABLE_NAME updates every row
                                ' still carrying that name, which after the previous pass is the
                                ' first row of each run of the cable.
                                sql_cmd = "UPDATE TABLE_CABLE_INTERCONNECTION_DOCUMENT SET CABLE_LENGTH_TOTAL = " + CStr(Math.Ceiling(cable_length)) + " " + vbCrLf +
                                                  "WHERE TABLE_CABLE_INTERCONNECTION_DOCUMENT.CABLE_NAME = @CABLE_NAME;"
                            Else
                                sql_cmd = "UPDATE TABLE_CABLE_INTERCONNECTION_DOCUMENT SET CABLE_LENGTH_TOTAL = " + CStr(Math.Ceiling(cable_length)) + ", CABLE_LENGTH_INITIAL = 0, CABLE_LENGTH_FINAL = 0 " + vbCrLf +
                                                  "WHERE TABLE_CABLE_INTERCONNECTION_DOCUMENT.CABLE_NAME = @CABLE_NAME;"

                            End If

                            DB_Cmd.CommandText = sql_cmd
                            DB_Cmd.ExecuteNonQuery()

                        Else

                            '########### NON ESISTE ROUTE ######################################
                            sql_cmd = "UPDATE TABLE_CABLE_INTERCONNECTION_DOCUMENT SET CABLE_LENGTH_TOTAL = 0 " + vbCrLf +
                                              "WHERE TABLE_CABLE_INTERCONNECTION_DOCUMENT.CABLE_NAME = @CABLE_NAME;"
                            ' No installation route was found and the 3D option is off, so the
                            ' total is written as 0 rather than left as it was.
                            DB_Cmd.CommandText = sql_cmd
                            DB_Cmd.ExecuteNonQuery()

                        End If
                        DB_Connection_3.Close()
                        DB_Connection_3.Dispose()
                    End If

                Next

                If Not IsNothing(DB_Connection) Then
                    DB_Connection.Close()
                    DB_Connection.Dispose()
                End If

            End If

            DB_Connection_1.Close()
            DB_Connection_1.Dispose()

            ' Passes a SELECT over the table named in CE_TableName, along with that name, to
            ' Load_DataBASE once every pass has finished.
            DB_Command_1 = "Select * FROM " + CE_TableName + "; "
            CE_TableName = CE_TableName
            Load_DataBASE(DB_Command_1, CE_TableName)
            ' The button is disabled only after every pass has completed. An exception jumps to
            ' the Catch before this line and leaves it enabled.
            CreateDatabase.Enabled = False

            Application.DoEvents()
            MyBase.Cursor = Cursors.Default

        Catch ex As Exception
            ' A failure in any pass lands here. The message is shown, and the message plus stack
            ' trace replace the clipboard contents. Passes already run are not undone, because
            ' each statement commits on its own with no transaction around them.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            ' Runs on both success and failure, so the wait cursor never stays on after the click.
            MyBase.Cursor = Cursors.Default
        End Try

    End Sub

End Class
End Namespace
