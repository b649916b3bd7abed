' Builds a printable cable document in the print database, then prints or exports it. The create
' handler reads chapter rows joined to their cables and copies each cable into
' TABLE_CABLE_DOCUMENT. It then replaces the cable's length total with a routed or 3D figure, or
' keeps the preliminary length, and sets a note naming the source. It also writes the cable's
' ordered routes four per row, inserting extra rows for any further routes, and afterwards reloads
' the grid and disables itself. The three print handlers open the same PrintCable form and differ
' only in the type string they pass; the export handler copies the grid into an Excel sheet, saves
' it under the user profile and opens it.
Imports System.Data.SQLite
Imports C1.C1Excel
Imports C1.Win.C1TrueDBGrid
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.Drawing.Printing
Imports C1.Win.C1FlexGrid
Imports System.IO

Namespace CavplusENTERPRISE
Partial Public Class PrintCableDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

    Private Sub CreateDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateDatabase.Click

        Dim MySQLiteConnection_CABLE_DataBase_PRINTING As SQLiteConnection = Nothing
        Dim MyMySQLiteConnection_PRINTING As SQLiteConnection = Nothing
        Dim MySQLiteConnection_CABLE_DataBase_INSTALLATION As SQLiteConnection = Nothing

        Try
            Application.DoEvents()
            Cursor = Cursors.WaitCursor

            Dim StrSqlCreateTable As String

            MySQLiteConnection_CABLE_DataBase_PRINTING = New SQLiteConnection
            MySQLiteConnection_CABLE_DataBase_PRINTING.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
            MySQLiteConnection_CABLE_DataBase_PRINTING.Open()


            ' The LEFT JOIN keeps chapter rows that have no matching cable. Their cable columns
            ' are DBNull, so the name parameter becomes an empty string for them. The ORDER BY
            ' sets the order in which cables are inserted into the document.
            Dim Strsql As String = "SELECT CHAPTER_TABLE_CABLE.*, TABLE_CABLE.* 
                                     FROM CHAPTER_TABLE_CABLE LEFT JOIN TABLE_CABLE ON CHAPTER_TABLE_CABLE.CABLE_REFERENCE_BOARD = TABLE_CABLE.CABLE_REFERENCE_BOARD 
                                     ORDER BY CHAPTER_TABLE_CABLE.CHAPTER_NUMBER, TABLE_CABLE.CABLE_NOISE_LEVEL, TABLE_CABLE.CABLE_NAME;"
            Dim MyDataSet_ALL_CABLE_PRINTING As New DataSet
            Dim mySQLiteDataAdapter_PRINTING As New SQLiteDataAdapter(Strsql, MySQLiteConnection_CABLE_DataBase_PRINTING)
            Dim cb_PRINTING As New SQLiteCommandBuilder(mySQLiteDataAdapter_PRINTING)
            mySQLiteDataAdapter_PRINTING.Fill(MyDataSet_ALL_CABLE_PRINTING, "Tmp_Printing_1")


            ' Count - 1 <> -1 is a non-empty test. If the query returns no rows, nothing is
            ' written, but the grid is still reloaded and the button is still disabled below.
            If MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows.Count - 1 <> -1 Then

                MyMySQLiteConnection_PRINTING = New SQLiteConnection(My.Settings.CavplusE_PrintDB_StrConn)
                MyMySQLiteConnection_PRINTING.Open()

                ' This one command serves every INSERT and UPDATE for every cable. Only its
                ' CommandText and parameters change between statements.
                Dim MysqliteCommand As SQLiteCommand = MyMySQLiteConnection_PRINTING.CreateCommand
                For i As Integer = 0 To MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows.Count - 1

                    ' Parameters are cleared at the start of each cable so that no values from the
                    ' previous cable reach its statements. SetRouteParameters adds the route slots
                    ' again later.
                    MysqliteCommand.Parameters.Clear()
                    MysqliteCommand.Parameters.AddWithValue("@PROJECT_FRAMEWORK", MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows(i).Item("PROJECT_FRAMEWORK").ToString)
                    ' The chapter number is passed as the raw column value, so it keeps its type.
                    ' The other four values go through ToString, which turns DBNull into an empty
                    ' string.
                    MysqliteCommand.Parameters.AddWithValue("@CHAPTER_NUMBER", MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows(i).Item("CHAPTER_NUMBER"))
                    MysqliteCommand.Parameters.AddWithValue("@CABLE_NOISE_LEVEL", MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows(i).Item("CABLE_NOISE_LEVEL").ToString)
                    MysqliteCommand.Parameters.AddWithValue("@CABLE_REFERENCE_BOARD", MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows(i).Item("CABLE_REFERENCE_BOARD").ToString)
                    MysqliteCommand.Parameters.AddWithValue("@CABLE_NAME", MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows(i).Item("CABLE_NAME").ToString)

                    ' Copies every TABLE_CABLE row whose name matches into the document. The
                    ' chapter number comes from the chapter row, and CABLE_LENGTH_PRELIMINARY goes
                    ' into CABLE_LENGTH_TOTAL as the starting total. The name must match exactly.
                    StrSqlCreateTable = "INSERT INTO TABLE_CABLE_DOCUMENT (PROJECT_FRAMEWORK , CHAPTER_NUMBER, CABLE_REVISION, CABLE_NAME, CABLE_CODE , CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CABLE_NOISE_LEVEL, CABLE_LENGTH_INITIAL, CABLE_LENGTH_FINAL, CABLE_LENGTH_TOTAL, CABLE_LENGTH_3D, CABLE_JET, CABLE_ELET_DIAG_PAGE, CABLE_NOTE) 
                                                        SELECT PROJECT_FRAMEWORK , @CHAPTER_NUMBER , CABLE_REVISION, CABLE_NAME, CABLE_CODE , CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, CABLE_REFERENCE_BOARD, CABLE_FROM_BOARD, CABLE_FROM_TERMINAL, CABLE_TO_BOARD, CABLE_TO_TERMINAL, CABLE_NOISE_LEVEL, CABLE_LENGTH_INITIAL, CABLE_LENGTH_FINAL, CABLE_LENGTH_PRELIMINARY, CABLE_LENGTH_3D, CABLE_JET, CABLE_ELET_DIAG_PAGE, CABLE_NOTE FROM TABLE_CABLE 
                                                        WHERE CABLE_NAME = @CABLE_NAME;"

                    MysqliteCommand.CommandText = StrSqlCreateTable
                    MysqliteCommand.ExecuteNonQuery()

                    'FACCIO IL TOTALE DEL CAVO: MyDataSet_ALL_CABLE_INSTALLATION sono i percorsi del cavo
                    MySQLiteConnection_CABLE_DataBase_INSTALLATION = New SQLiteConnection
                    ' A new connection is opened for this cable's length query. It is closed at
                    ' the end of the branch and reopened for the route query.
                    MySQLiteConnection_CABLE_DataBase_INSTALLATION.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
                    MySQLiteConnection_CABLE_DataBase_INSTALLATION.Open()
                    ' GROUP BY with HAVING on the name returns at most one row: the sum of
                    ' ROUTE_LENGTH over all routes installed for this cable. If the cable has no
                    ' installation rows, the result is empty and the Else branch below runs.
                    Strsql = "SELECT TABLE_CABLE_INSTALLATION.CABLE_NAME, Sum(TABLE_ROUTE.ROUTE_LENGTH) AS SommaDiROUTE_LENGTH
                                               FROM TABLE_ROUTE INNER JOIN TABLE_CABLE_INSTALLATION ON TABLE_ROUTE.ROUTE_NAME = TABLE_CABLE_INSTALLATION.ROUTE_NAME
                                               GROUP BY TABLE_CABLE_INSTALLATION.CABLE_NAME
                                               HAVING (((TABLE_CABLE_INSTALLATION.CABLE_NAME)=@CABLE_NAME));"

                    Dim MyDataSet_ALL_CABLE_INSTALLATION As New DataSet
                    Dim myOleDbDataAdapter_INSTALLATION As New SQLiteDataAdapter(Strsql, MySQLiteConnection_CABLE_DataBase_INSTALLATION)
                    myOleDbDataAdapter_INSTALLATION.SelectCommand.Parameters.AddWithValue("@CABLE_NAME", MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows(i).Item("CABLE_NAME").ToString)
                    Dim cb_INSTALLATION As New SQLiteCommandBuilder(myOleDbDataAdapter_INSTALLATION)
                    myOleDbDataAdapter_INSTALLATION.Fill(MyDataSet_ALL_CABLE_INSTALLATION, "Tmp_Printing_2")

                    If MyDataSet_ALL_CABLE_INSTALLATION.Tables("Tmp_Printing_2").Rows.Count - 1 <> -1 Then

                        Dim TotalCableLength As Double = 0

                        ' Routed mode: total = route sum + CABLE_LENGTH_INITIAL +
                        ' CABLE_LENGTH_FINAL, and any DBNull part is skipped. For example, route
                        ' sum 12.3 + initial 2 + final 1.5 = 15.8.
                        If Not CableLengthfromE3D.Checked = True Then
                            '---------------trova la lunghezza totale--------------
                            If Not IsDBNull(MyDataSet_ALL_CABLE_INSTALLATION.Tables("Tmp_Printing_2").Rows(0).Item("SommaDiROUTE_LENGTH")) Then TotalCableLength = MyDataSet_ALL_CABLE_INSTALLATION.Tables("Tmp_Printing_2").Rows(0).Item("SommaDiROUTE_LENGTH")
                            If Not IsDBNull(MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows(i).Item("CABLE_LENGTH_INITIAL")) Then TotalCableLength += MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows(i).Item("CABLE_LENGTH_INITIAL")
                            If Not IsDBNull(MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows(i).Item("CABLE_LENGTH_FINAL")) Then TotalCableLength += MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows(i).Item("CABLE_LENGTH_FINAL")

                        Else
                            ' E3D mode: the total is the 3D length rounded up, or 0 when that
                            ' length is DBNull. The route sum is not used, although an
                            ' installation row still had to exist to reach this branch.
                            If Not IsDBNull(MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows(i).Item("CABLE_LENGTH_3D")) Then TotalCableLength = Math.Ceiling(MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows(i).Item("CABLE_LENGTH_3D")) Else TotalCableLength = 0
                        End If

                        If Not CableLengthfromE3D.Checked = True Then
                            ' The total is rounded up before it is put into the SQL text. In the
                            ' example above, 15.8 becomes 16, so the text never holds a fractional
                            ' value. The UPDATE changes every document row that has this cable
                            ' name.
                            StrSqlCreateTable = "UPDATE TABLE_CABLE_DOCUMENT SET CABLE_LENGTH_TOTAL = " & Math.Ceiling(TotalCableLength) & " 
                                                  WHERE TABLE_CABLE_DOCUMENT.CABLE_NAME = @CABLE_NAME;"
                        Else
                            ' In E3D mode the stored initial and final lengths are also set to 0.
                            ' Only the 3D figure remains in the row.
                            StrSqlCreateTable = "UPDATE TABLE_CABLE_DOCUMENT SET CABLE_LENGTH_TOTAL = " & Math.Ceiling(TotalCableLength) & ", CABLE_LENGTH_INITIAL = 0, CABLE_LENGTH_FINAL = 0 
                                                  WHERE TABLE_CABLE_DOCUMENT.CABLE_NAME = @CABLE_NAME;"
                        End If


                        MysqliteCommand.CommandText = StrSqlCreateTable
                        MysqliteCommand.ExecuteNonQuery()

                        ' The note records which source produced CABLE_LENGTH_TOTAL. The value is
                        ' a literal and takes no parameter.
                        If Not CableLengthfromE3D.Checked = True Then
                            StrSqlCreateTable = "UPDATE TABLE_CABLE_DOCUMENT SET CABLE_NOTE = 'Routing Length' WHERE TABLE_CABLE_DOCUMENT.CABLE_NAME = @CABLE_NAME;"
                        Else
                            StrSqlCreateTable = "UPDATE TABLE_CABLE_DOCUMENT SET CABLE_NOTE = 'E3D Length' WHERE TABLE_CABLE_DOCUMENT.CABLE_NAME = @CABLE_NAME;"
                        End If

                        MysqliteCommand.CommandText = StrSqlCreateTable
                        MysqliteCommand.ExecuteNonQuery()
                    Else

                        ' With no installation rows, CABLE_LENGTH_TOTAL keeps the
                        ' CABLE_LENGTH_PRELIMINARY value copied by the INSERT above. This holds
                        ' even when E3D mode is selected.
                        StrSqlCreateTable = "UPDATE TABLE_CABLE_DOCUMENT SET CABLE_NOTE = 'Preliminary Length' WHERE TABLE_CABLE_DOCUMENT.CABLE_NAME = @CABLE_NAME;"

                        MysqliteCommand.CommandText = StrSqlCreateTable
                        MysqliteCommand.ExecuteNonQuery()
                    End If
                    MySQLiteConnection_CABLE_DataBase_INSTALLATION.Close()
                    MySQLiteConnection_CABLE_DataBase_INSTALLATION.Dispose()

                    MySQLiteConnection_CABLE_DataBase_INSTALLATION = New SQLiteConnection
                    MySQLiteConnection_CABLE_DataBase_INSTALLATION.ConnectionString = My.Settings.CavplusE_PrintDB_StrConn
                    MySQLiteConnection_CABLE_DataBase_INSTALLATION.Open()
                    ' Rows are ordered by ROUTE_SEQUENCE, so slots 1 to 4, and any continuation
                    ' rows after them, follow the installation sequence.
                    Strsql = "SELECT TABLE_CABLE_INSTALLATION.INSTALLATION_REVISION, TABLE_CABLE_INSTALLATION.ROUTE_NAME
                                 FROM TABLE_CABLE_INSTALLATION
                                 WHERE (((TABLE_CABLE_INSTALLATION.CABLE_NAME)=@CABLE_NAME))
                                 ORDER BY TABLE_CABLE_INSTALLATION.ROUTE_SEQUENCE;"

                    Dim myDataSet_TempPrinting As New DataSet
                    myOleDbDataAdapter_INSTALLATION = New SQLiteDataAdapter(Strsql, MySQLiteConnection_CABLE_DataBase_INSTALLATION)
                    myOleDbDataAdapter_INSTALLATION.SelectCommand.Parameters.AddWithValue("@CABLE_NAME", MyDataSet_ALL_CABLE_PRINTING.Tables("Tmp_Printing_1").Rows(i).Item("CABLE_NAME").ToString)
                    Dim cb_PRINTING_2 As New SQLiteCommandBuilder(myOleDbDataAdapter_INSTALLATION)
                    myOleDbDataAdapter_INSTALLATION.Fill(myDataSet_TempPrinting, "Tmp_Printing_2")

                    If myDataSet_TempPrinting.Tables("Tmp_Printing_2").Rows.Count - 1 <> -1 Then

                        ' NumInstallation counts the routes in the current group of four. It runs
                        ' from 1 to 4 and returns to 0 after each full group is written.
                        Dim NumInstallation As Integer = 0
                        Dim ROUTE_REVISION_1 As String = Nothing
                        Dim ROUTE_NAME_1 As String = Nothing
                        Dim ROUTE_REVISION_2 As String = Nothing
                        Dim ROUTE_NAME_2 As String = Nothing
                        Dim ROUTE_REVISION_3 As String = Nothing
                        Dim ROUTE_NAME_3 As String = Nothing
                        Dim ROUTE_REVISION_4 As String = Nothing
                        Dim ROUTE_NAME_4 As String = Nothing

                        Dim j As Integer
                        For j = 0 To myDataSet_TempPrinting.Tables("Tmp_Printing_2").Rows.Count - 1

                            NumInstallation = NumInstallation + 1
                            If NumInstallation = 1 Then
                                ROUTE_REVISION_1 = myDataSet_TempPrinting.Tables("Tmp_Printing_2").Rows(j).Item("INSTALLATION_REVISION").ToString
                                ROUTE_NAME_1 = myDataSet_TempPrinting.Tables("Tmp_Printing_2").Rows(j).Item("ROUTE_NAME").ToString
                            End If

                            If NumInstallation = 2 Then
                                ROUTE_REVISION_2 = myDataSet_TempPrinting.Tables("Tmp_Printing_2").Rows(j).Item("INSTALLATION_REVISION").ToString
                                ROUTE_NAME_2 = myDataSet_TempPrinting.Tables("Tmp_Printing_2").Rows(j).Item("ROUTE_NAME").ToString
                            End If

                            If NumInstallation = 3 Then
                                ROUTE_REVISION_3 = myDataSet_TempPrinting.Tables("Tmp_Printing_2").Rows(j).Item("INSTALLATION_REVISION").ToString
                                ROUTE_NAME_3 = myDataSet_TempPrinting.Tables("Tmp_Printing_2").Rows(j).Item("ROUTE_NAME").ToString
                            End If

                            If NumInstallation = 4 Then
                                ROUTE_REVISION_4 = myDataSet_TempPrinting.Tables("Tmp_Printing_2").Rows(j).Item("INSTALLATION_REVISION").ToString
                                ROUTE_NAME_4 = myDataSet_TempPrinting.Tables("Tmp_Printing_2").Rows(j).Item("ROUTE_NAME").ToString
                            End If

                            ' A group of four is full and is written now. The leftover group, if
                            ' any, is handled after the loop.
                            If NumInstallation = 4 Then

                                SetRouteParameters(MysqliteCommand, ROUTE_REVISION_1, ROUTE_NAME_1, ROUTE_REVISION_2, ROUTE_NAME_2, ROUTE_REVISION_3, ROUTE_NAME_3, ROUTE_REVISION_4, ROUTE_NAME_4)

                                ' A group fills at j = 3, 7, 11 and so on, so j <= 3 is true only
                                ' for the first group. That group UPDATEs the cable's own document
                                ' row, and each later group INSERTs a continuation row.
                                If j <= 3 Then
                                    StrSqlCreateTable = "UPDATE TABLE_CABLE_DOCUMENT Set 
                                                          CHAPTER_NUMBER = @CHAPTER_NUMBER,
                                                          ROUTE_REVISION_1 = @ROUTE_REVISION_1,
                                                          ROUTE_NAME_1 = @ROUTE_NAME_1,
                                                          ROUTE_REVISION_2 = @ROUTE_REVISION_2,
                                                          ROUTE_NAME_2 = @ROUTE_NAME_2,
                                                          ROUTE_REVISION_3 = @ROUTE_REVISION_3,
                                                          ROUTE_NAME_3 = @ROUTE_NAME_3,
                                                          ROUTE_REVISION_4 = @ROUTE_REVISION_4,
                                                          ROUTE_NAME_4 = @ROUTE_NAME_4
                                                          WHERE TABLE_CABLE_DOCUMENT.CABLE_NAME = @CABLE_NAME;"

                                    MysqliteCommand.CommandText = StrSqlCreateTable
                                    MysqliteCommand.ExecuteNonQuery()
                                Else

                                    ' The continuation row carries framework, chapter, noise level
                                    ' and board from this chapter row but no CABLE_NAME. UPDATEs
                                    ' keyed by name therefore never reach it.
                                    StrSqlCreateTable = "INSERT INTO TABLE_CABLE_DOCUMENT (PROJECT_FRAMEWORK, CHAPTER_NUMBER, CABLE_NOISE_LEVEL, CABLE_REFERENCE_BOARD, ROUTE_REVISION_1, ROUTE_NAME_1, ROUTE_REVISION_2, ROUTE_NAME_2, ROUTE_REVISION_3, ROUTE_NAME_3, ROUTE_REVISION_4, ROUTE_NAME_4)
                                                          VALUES (@PROJECT_FRAMEWORK, @CHAPTER_NUMBER, @CABLE_NOISE_LEVEL, @CABLE_REFERENCE_BOARD, @ROUTE_REVISION_1, @ROUTE_NAME_1, @ROUTE_REVISION_2, @ROUTE_NAME_2, @ROUTE_REVISION_3, @ROUTE_NAME_3, @ROUTE_REVISION_4, @ROUTE_NAME_4);"

                                    MysqliteCommand.CommandText = StrSqlCreateTable
                                    MysqliteCommand.ExecuteNonQuery()
                                End If

                                ' The slots are reset so that a shorter final group sends DBNull
                                ' in its unused slots. For example, with 6 routes the second group
                                ' holds routes 5 and 6 in slots 1 and 2; without the reset, slots
                                ' 3 and 4 would still hold routes 3 and 4.
                                NumInstallation = 0
                                ROUTE_REVISION_1 = Nothing
                                ROUTE_NAME_1 = Nothing
                                ROUTE_REVISION_2 = Nothing
                                ROUTE_NAME_2 = Nothing
                                ROUTE_REVISION_3 = Nothing
                                ROUTE_NAME_3 = Nothing
                                ROUTE_REVISION_4 = Nothing
                                ROUTE_NAME_4 = Nothing
                            End If
                        Next

                        ' A non-zero count here means 1 to 3 routes are left over after the last
                        ' full group.
                        If NumInstallation <> 0 Then

                            SetRouteParameters(MysqliteCommand, ROUTE_REVISION_1, ROUTE_NAME_1, ROUTE_REVISION_2, ROUTE_NAME_2, ROUTE_REVISION_3, ROUTE_NAME_3, ROUTE_REVISION_4, ROUTE_NAME_4)

                            ' After a VB For loop, j equals the row count. So j <= 3 means the
                            ' cable has only 1 to 3 routes, all in the first group, and its own
                            ' row is updated. For example, with 6 routes j is 6, and the leftover
                            ' routes 5 and 6 go into a new continuation row.
                            If j <= 3 Then

                                StrSqlCreateTable = "UPDATE TABLE_CABLE_DOCUMENT Set 
                                                        CHAPTER_NUMBER = @CHAPTER_NUMBER,
                                                        ROUTE_REVISION_1 = @ROUTE_REVISION_1,
                                                        ROUTE_NAME_1 = @ROUTE_NAME_1,
                                                        ROUTE_REVISION_2 = @ROUTE_REVISION_2,
                                                        ROUTE_NAME_2 = @ROUTE_NAME_2,
                                                        ROUTE_REVISION_3 = @ROUTE_REVISION_3,
                                                        ROUTE_NAME_3 = @ROUTE_NAME_3,
                                                        ROUTE_REVISION_4 = @ROUTE_REVISION_4,
                                                        ROUTE_NAME_4 = @ROUTE_NAME_4
                                                        WHERE TABLE_CABLE_DOCUMENT.CABLE_NAME = @CABLE_NAME;"

                                MysqliteCommand.CommandText = StrSqlCreateTable
                                MysqliteCommand.ExecuteNonQuery()
                            Else

                                StrSqlCreateTable = "INSERT INTO TABLE_CABLE_DOCUMENT (PROJECT_FRAMEWORK, CHAPTER_NUMBER, CABLE_NOISE_LEVEL, CABLE_REFERENCE_BOARD, ROUTE_REVISION_1, ROUTE_NAME_1, ROUTE_REVISION_2, ROUTE_NAME_2, ROUTE_REVISION_3, ROUTE_NAME_3, ROUTE_REVISION_4, ROUTE_NAME_4)
                                                      VALUES(@PROJECT_FRAMEWORK, @CHAPTER_NUMBER, @CABLE_NOISE_LEVEL, @CABLE_REFERENCE_BOARD, @ROUTE_REVISION_1, @ROUTE_NAME_1, @ROUTE_REVISION_2, @ROUTE_NAME_2, @ROUTE_REVISION_3, @ROUTE_NAME_3, @ROUTE_REVISION_4, @ROUTE_NAME_4);"

                                MysqliteCommand.CommandText = StrSqlCreateTable
                                MysqliteCommand.ExecuteNonQuery()

                            End If
                        End If
                    End If

                    ' This closes the per-cable connection opened for the route query. A new one
                    ' is opened on the next pass.
                    MySQLiteConnection_CABLE_DataBase_INSTALLATION.Close()
                    MySQLiteConnection_CABLE_DataBase_INSTALLATION.Dispose()
                Next

                ' Closes the connection that carried every write.
                If Not IsNothing(MyMySQLiteConnection_PRINTING) Then
                    MyMySQLiteConnection_PRINTING.Close()
                End If
            End If

            MySQLiteConnection_CABLE_DataBase_PRINTING.Close()
            MySQLiteConnection_CABLE_DataBase_PRINTING.Dispose()

            ' Reloads the grid from CE_TableName so the rows just written are shown.
            Dim StrSqlTable As String = "SELECT * FROM " & CE_TableName & "; "
            Call Load_DataBASE(StrSqlTable, CE_TableName)

            ' The INSERT does not check for existing rows, so running it a second time would copy
            ' every cable into the document again.
            CreateDatabase.Enabled = False

            Application.DoEvents()
            Cursor = Cursors.Default

        Catch ex As Exception
            ' The error is shown, and the message with its stack trace is placed on the clipboard.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Runs on both success and error. It disposes any connection that was created,
            ' including one left open by an exception partway through the loop.
            Cursor = Cursors.Default
            If MySQLiteConnection_CABLE_DataBase_INSTALLATION IsNot Nothing Then MySQLiteConnection_CABLE_DataBase_INSTALLATION.Dispose()
            If MyMySQLiteConnection_PRINTING IsNot Nothing Then MyMySQLiteConnection_PRINTING.Dispose()
            If MySQLiteConnection_CABLE_DataBase_PRINTING IsNot Nothing Then MySQLiteConnection_CABLE_DataBase_PRINTING.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Takes revision and name values as alternating pairs and binds them to the numbered route
    ''' parameters used by the route UPDATE and INSERT statements.
    ''' </summary>
    Private Sub SetRouteParameters(ByVal Command As SQLiteCommand, ByVal ParamArray RouteValues() As String)
        For Idx As Integer = 0 To RouteValues.Length - 1
            ' Even indexes map to revisions and odd indexes to names, and the slot number is Idx \
            ' 2 + 1. For example, Idx 5 gives @ROUTE_NAME_3.
            Dim ParamName As String = If(Idx Mod 2 = 0, "@ROUTE_REVISION_", "@ROUTE_NAME_") & CStr(Idx \ 2 + 1)
            ' The command keeps its parameters from one group to the next within a cable, so an
            ' existing parameter is removed before it is added again.
            If Command.Parameters.Contains(ParamName) Then Command.Parameters.RemoveAt(ParamName)
            ' A value that is Nothing or empty is bound as DBNull, so unused slots are stored as
            ' NULL. CObj gives both branches of If the type Object.
            Command.Parameters.AddWithValue(ParamName, If(String.IsNullOrEmpty(RouteValues(Idx)), CObj(DBNull.Value), RouteValues(Idx)))
        Next
    End Sub

    Private Sub PrintDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintDocument.Click

        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Dim QrCodeType As String = "TabellaCAVI"
            ' The QR code type string is the only argument that differs among this handler and the
            ' two QR code handlers below.
            Dim StampaLista As New PrintCable(CE_TableName, CE_FilePrinting, CE_NoteType, CE_Logo, QrCodeType)
            ' The form opens as a child of CavplusE and fills its client area.
            StampaLista.MdiParent = CavplusE
            StampaLista.Dock = DockStyle.Fill
            StampaLista.Show()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub PrintQRCode1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintQRCode1.Click

        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' This handler matches PrintDocument_Click except for this type string.
            Dim QrCodeType As String = "TabellaCAVI&QRCode1"

            Dim StampaLista As New PrintCable(CE_TableName, CE_FilePrinting, CE_NoteType, CE_Logo, QrCodeType)
            StampaLista.MdiParent = CavplusE
            StampaLista.Dock = DockStyle.Fill
            StampaLista.Show()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub PrintQRCode2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintQRCode2.Click

        Try
            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' This handler matches PrintDocument_Click except for this type string.
            Dim QrCodeType As String = "TabellaCAVI&QRCode2"

            Dim StampaLista As New PrintCable(CE_TableName, CE_FilePrinting, CE_NoteType, CE_Logo, QrCodeType)
            StampaLista.MdiParent = CavplusE
            StampaLista.Dock = DockStyle.Fill
            StampaLista.Show()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ExportDocumentXLS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportDocumentXLS.Click

        Try
            ' Both values are last indexes, not counts, so the loops below include them. An empty
            ' grid gives -1 and writes only the header row.
            Dim TotRighe As Integer = C1TrueDBGrid1.Splits(0).Rows.Count - 1
            Dim TotCols As Integer = C1TrueDBGrid1.Columns.Count - 1
            Dim RigaCorrente As Integer = 0 'iniziare da 0
            Dim ColCorrente As Integer = 0
            Dim XLRow As Integer = 0 'iniziare da 0

            ' Clearing the book removes any earlier export before the sheet is filled.
            C1XLBook1.Clear()

            Dim HeaderStyle As XLStyle = New XLStyle(C1XLBook1)
            Dim ItemStyle As XLStyle = New XLStyle(C1XLBook1)
            Dim NoteStyle As XLStyle = New XLStyle(C1XLBook1)

            HeaderStyle.Font = New Font("Arial", 12, FontStyle.Bold)
            ItemStyle.Font = New Font("Courier New", 10)

            Dim MySheet As XLSheet = C1XLBook1.Sheets(0)

            'stampa le colonne
            For ColCorrente = 0 To TotCols
                ' Row 0 holds the column captions in the bold header style. Data starts at row 1.
                MySheet(XLRow, ColCorrente).Value = C1TrueDBGrid1.Columns(ColCorrente).Caption.ToString
                MySheet(XLRow, ColCorrente).Style = HeaderStyle
            Next
            XLRow += 1

            'stampa le righe
            While RigaCorrente <= TotRighe
                'Seleziona la Row da stampare
                C1TrueDBGrid1.Row = 0
                'mette nella cella Excel il valore della cella TDBGrid
                For ColCorrente = 0 To TotCols
                    ' Each cell is written as its ToString text, so numbers arrive in the sheet as
                    ' text.
                    MySheet(XLRow, ColCorrente).Value = C1TrueDBGrid1(RigaCorrente, ColCorrente).ToString
                    MySheet(XLRow, ColCorrente).Style = ItemStyle
                Next
                'incrementa le Rows
                RigaCorrente += 1
                XLRow += 1
            End While

            ' Called only after every cell and style has been written.
            ExportDocumentAutoSizeColumns(MySheet)

            ' The file goes to a Cavplus Enterprise folder in the user profile, with backslashes
            ' turned into forward slashes. It is named after CE_FilePrinting without its
            ' extension, plus .xls; for example, CableList.pdf becomes CableList.xls.
            C1XLBook1.Save(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\", "\", "/") & System.IO.Path.GetFileNameWithoutExtension(CE_FilePrinting) & ".xls")

            ' Opens the saved workbook with its associated program, then opens the folder that
            ' contains it.
            System.Diagnostics.Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\", "\", "/") & System.IO.Path.GetFileNameWithoutExtension(CE_FilePrinting) & ".xls")
            System.Diagnostics.Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) + "\Cavplus Enterprise\", "\", "/"))

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace:  " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub
End Class
End Namespace
