' Keeps the cable grid's selected row reflected in application settings, ribbon labels and info
' controls, and deletes cable records together with their dependent rows. Aggiorna_Dati_Griglia
' drives the refresh. It first copies the current row into the PRJ_Current* settings, then calls
' the INFO_ lookups, and each lookup opens its own SQLite connection from the project connection
' string and fills a throwaway DataSet. The settings are the shared state: INFO_CableTotalLength
' reads the length settings the refresh has just written, and INFO_SystemCableCode overwrites
' several of them, so the call order matters. The delete handlers remove dependent rows by cable
' name before the main record by ID, and only then remove the grid row.
Imports System.Data.SqlTypes
Imports CavplusE_Cry
Imports System.Text.RegularExpressions
Imports PdfSharp
Imports System.Media
Imports CavplusEUSR = LorsaNor.LorsaNor
Imports CavplusEDB = CavplusE_db.CavplusE_DB

Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "TABLE DATA:"

#End Region

#Region "CONTROLS:"

#End Region

#Region "SUBs E FUNCTIONs:"

    ''' <summary>
    ''' Brings every panel that depends on the current grid row up to date; the delete-filtered
    ''' handler also calls it after its deletions. Each step reads settings or grid values set by
    ''' earlier steps, so reordering the blocks changes what later steps see.
    ''' </summary>
    Public Sub Aggiorna_Dati_Griglia()
        Try
            ' On tab 1, with alignment switched on, CableCode_Search supplies the row index in the
            ' second grid for this row's cable code, so that grid follows the selection.
            If C1DockingTab1.SelectedIndex = 1 Then
                If UI_CableCodeAlignmentMenuItem.Checked = True Then
                    C1TrueDBGrid2.Row = Me.CableCode_Search(CStr(C1TrueDBGrid1.Columns("CABLE_CODE").Value))
                End If
            End If

            If C1DockingTab1.SelectedIndex = 4 Then
                ' On tab 4 the caption of the grid's current column is shown for editing.
                UCD_ColumnCaption_Val.Text = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Caption.ToString
            End If

            ' "Count - 1 <> -1" is simply Count <> 0; with an empty binding source (Count 0,
            ' giving -1) the whole block is skipped.
            If BindingSource1.Count - 1 <> -1 Then
                ' While CE_VerifyNewRow is True a new row is being entered, so the settings are
                ' left alone and keep describing the last existing cable.
                If CE_VerifyNewRow = False Then
                    ' ID and ID_TIMESTAMP come from the bound DataRowView, while the other values
                    ' are read from the grid's current column values.
                    My.Settings.PRJ_CurrentCableId = CType(BindingSource1.Current, DataRowView).Item("ID").ToString
                    My.Settings.PRJ_CurrentCableIdTimestamp = CType(BindingSource1.Current, DataRowView).Item("ID_TIMESTAMP").ToString
                    My.Settings.PRJ_CurrentCable = C1TrueDBGrid1.Columns("CABLE_NAME").Value.ToString
                    My.Settings.PRJ_CurrentCableCode = C1TrueDBGrid1.Columns("CABLE_CODE").Value.ToString
                    My.Settings.PRJ_CurrentCableNoiseLevel = C1TrueDBGrid1.Columns("CABLE_NOISE_LEVEL").Value.ToString
                    My.Settings.PRJ_CurrentCableFromBoard = C1TrueDBGrid1.Columns("CABLE_FROM_BOARD").Value.ToString
                    My.Settings.PRJ_CurrentCableFromTerminal = C1TrueDBGrid1.Columns("CABLE_FROM_TERMINAL").Value.ToString
                    My.Settings.PRJ_CurrentCableToBoard = C1TrueDBGrid1.Columns("CABLE_TO_BOARD").Value.ToString
                    My.Settings.PRJ_CurrentCableToTerminal = C1TrueDBGrid1.Columns("CABLE_TO_TERMINAL").Value.ToString
                    My.Settings.PRJ_CurrentCableLengthInitial = C1TrueDBGrid1.Columns("CABLE_LENGTH_INITIAL").Value.ToString
                    My.Settings.PRJ_CurrentCableLengthFinal = C1TrueDBGrid1.Columns("CABLE_LENGTH_FINAL").Value.ToString
                End If

                ' RibbonButton1 mirrors the text of the grid's current cell.
                RibbonButton1.Text = C1TrueDBGrid1(C1TrueDBGrid1.Row, C1TrueDBGrid1.Col).ToString
            End If

            ' On tab 2, with linking on and the DV% line selection off, sizing is reloaded for
            ' PRJ_CurrentCable, which the block above has just written unless a new row is
            ' pending.
            If C1DockingTab1.SelectedIndex = 2 Then
                If SizeChkLinkCableSizing.Checked = True Then
                    If SizeChkSelectCableListDVpercLine.Checked = False Then
                        If BindingSource1.Count - 1 <> -1 Then
                            SizeValLinkedCable.Text = My.Settings.PRJ_CurrentCable
                            SizingLoadData(My.Settings.PRJ_CurrentCable)
                        End If
                    End If
                End If
            End If

            ' Grid Row and Col are zero-based and are shown one-based, so Row 0 appears as "Row
            ' 1".
            RibbonLabel1.Text = "Row " & CStr(C1TrueDBGrid1.Row + 1)
            RibbonLabel2.Text = "Col " & CStr(C1TrueDBGrid1.Col + 1)

            CE_CheckTimestamp = Date.UtcNow

            ' The data is reloaded only when the cursor is not on the grid's last row, no new row
            ' is pending and Rec_Timestamp is empty. FirstRow is saved before Load_DataBASE
            ' re-runs CE_LastQuery and is restored afterwards, so the visible scroll position
            ' survives the reload.
            If C1TrueDBGrid1.Row <> C1TrueDBGrid1.Splits(0).Rows.Count - 1 AndAlso CE_VerifyNewRow = False AndAlso String.IsNullOrEmpty(Rec_Timestamp.Text.ToString) = True Then
                CE_CheckFirstRow = C1TrueDBGrid1.FirstRow
                With Me
                    Dim ARG_sQuery As String = Nothing
                    ARG_sQuery = CE_LastQuery
                    .Load_DataBASE(ARG_sQuery, CE_TableName)
                    .C1TrueDBGrid1.FirstRow = CE_CheckFirstRow
                End With
            End If

            If CE_VerifyNewRow = False AndAlso BindingSource1.Count - 1 <> -1 Then
                ' INFO_SystemCableCode returns Nothing when the code is not in SYSTEM_CABLE or the
                ' lookup fails; in that case the wire labels and the connection form keep their
                ' previous contents.
                Dim RData As Tuple(Of String, String) = Me.INFO_SystemCableCode(C1TrueDBGrid1.Columns("CABLE_CODE").Value.ToString)
                If RData IsNot Nothing Then
                WireCodeButton.Text = RData.Item1.ToString
                CableCodeLabel.Text = RData.Item2.ToString

                Dim WireDescriptionFromSystemWireCode = Me.INFO_SystemWireCode(RData.Item1)
                ' The wire description is appended in brackets. Convert.ToString turns a Nothing
                ' result into an empty string, giving "[]".
                CableCodeLabel.Text = CableCodeLabel.Text & " - " & "[" & Convert.ToString(WireDescriptionFromSystemWireCode) & "]"

                ' The "wire number" is the count of SYSTEM_WIRE_CONNECTION rows for the wire code.
                ' It is queried again on the next statement for the setting.
                WireNumberLabel.Text = Me.INFO_SystemWireCode_WireNumber(RData.Item1)

                My.Settings.PRJ_CurrentCableCodeWireNumber = Me.INFO_SystemWireCode_WireNumber(RData.Item1)

                ' When the connection area is active, the connection form is loaded with this
                ' cable's interconnections and with the wire connections of its wire code, then
                ' refreshed. Single quotes are doubled so the values stay inside the SQL literals.
                If My.Settings.ActiveArea_Connection = True Then
                    Dim Str_Query = "SELECT * FROM TABLE_INTERCONNECTION WHERE CABLE_NAME Like '" & My.Settings.PRJ_CurrentCable.Replace("'", "''") & "' ORDER BY ID; "
                    Dim Str_Table_DB = "TABLE_INTERCONNECTION"
                    ProjectConnection.Load_DataBASE(Str_Query, Str_Table_DB)

                    Str_Query = "SELECT * FROM SYSTEM_WIRE_CONNECTION WHERE WIRE_CODE LIKE '" & WireCodeButton.Text.ToString.Replace("'", "''") & "' ORDER BY ID; "
                    Str_Table_DB = "SYSTEM_WIRE_CONNECTION"
                    ProjectConnection.Load_DataBASE_Linked(Str_Query, Str_Table_DB)

                    ProjectConnection.Aggiorna_Dati_Griglia()
                End If
                End If
            End If

            ' The total reads PRJ_CurrentCableLengthInitial and PRJ_CurrentCableLengthFinal, so it
            ' must run after the settings block above.
            CableTotalLength.Text = "[Cable Tot. Length: " & Me.INFO_CableTotalLength(My.Settings.PRJ_CurrentCable).ToString & "]"

            ProjectUsedSECTION()
            ProjectUsedTYPE()

            AggiornaPropertyGrid()

        Catch ex As Exception
            ' Every method here handles errors the same way: it shows the message, puts the
            ' message and stack trace on the clipboard, and the Finally block restores the default
            ' cursor.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Has no declared return type, so it returns Object: a Double total, or the string "0". The
    ''' total is the initial length setting plus the final length setting plus the summed lengths of
    ''' the routes linked to the cable. Example: initial "5", final "3" and two routes of 10 and
    ''' 12.5 give 5 + 3 + 22.5 = 30.5. A setting that does not parse as a Double adds nothing.
    ''' </summary>
    Private Function INFO_CableTotalLength(ByVal CurrentCable As String)
        Try
            Dim Value_CableLengthInitial As Double = 0
            Dim Value_CableLengthFinal As Double = 0
            Dim Value_RouteLenght As Double = 0
            Dim Value_CableTotalLength As Double = 0

            Using SQLite_DBConnection = New SQLite.SQLiteConnection()
            SQLite_DBConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            SQLite_DBConnection.Open()
            ' The inner join matches routes to installation rows by ROUTE_NAME, and HAVING keeps
            ' only the group for the requested cable, so at most one row returns.
            Dim Str_Query = "SELECT TABLE_CABLE_INSTALLATION.CABLE_NAME, Sum(TABLE_ROUTE.ROUTE_LENGTH) AS SommaDiROUTE_LENGTH
                                        FROM TABLE_ROUTE INNER JOIN TABLE_CABLE_INSTALLATION ON TABLE_ROUTE.ROUTE_NAME = TABLE_CABLE_INSTALLATION.ROUTE_NAME
                                        GROUP BY TABLE_CABLE_INSTALLATION.CABLE_NAME
                                        HAVING (((TABLE_CABLE_INSTALLATION.CABLE_NAME)=@CurrentCable));"
            Dim SQLite_DBDataSet = New DataSet()
            Dim SQLite_DBAdapter = New SQLite.SQLiteDataAdapter(Str_Query, SQLite_DBConnection)
            SQLite_DBAdapter.SelectCommand.Parameters.AddWithValue("@CurrentCable", CurrentCable)
            Dim SQLite_DBCommadBuilder = New SQLite.SQLiteCommandBuilder(SQLite_DBAdapter)
            SQLite_DBAdapter.Fill(SQLite_DBDataSet, "Tmp_Dataset")
            ' With no installation rows the result is "0", and the initial and final lengths are
            ' not added.
            If SQLite_DBDataSet.Tables("Tmp_Dataset").Rows.Count - 1 <> -1 Then
                If Double.TryParse(My.Settings.PRJ_CurrentCableLengthInitial, Value_CableLengthInitial) Then
                    Value_CableTotalLength = Value_CableLengthInitial
                End If
                If Double.TryParse(My.Settings.PRJ_CurrentCableLengthFinal, Value_CableLengthFinal) Then
                    Value_CableTotalLength += Value_CableLengthFinal
                End If
                ' The route sum is converted with Double.Parse before TryParse. A sum that
                ' Double.Parse cannot read raises an exception, which the Catch turns into "0".
                If Double.TryParse(Double.Parse(SQLite_DBDataSet.Tables("Tmp_Dataset").Rows(0).Item("SommaDiROUTE_LENGTH").ToString), Value_RouteLenght) Then
                    Value_CableTotalLength += Value_RouteLenght
                End If
                Return Value_CableTotalLength
            Else
                Return "0"
            End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Return "0"
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Looks up the catalogue row for a cable code and returns (wire code, display string), or
    ''' Nothing if there is no match or an error occurs. LIKE is used, so any % or _ in the code act
    ''' as wildcards, and only the first matching row is used. As side effects it sets the section
    ''' and type filter button texts and the PRJ_CurrentCableCode* settings.
    ''' </summary>
    Private Function INFO_SystemCableCode(ByVal SystemCableCode As String) As Tuple(Of String, String)
        Try
            Using SQLite_DBConnection = New SQLite.SQLiteConnection()
            SQLite_DBConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            SQLite_DBConnection.Open()
            Dim Str_Query = "SELECT * FROM SYSTEM_CABLE WHERE CABLE_CODE LIKE @SystemCableCode;"
            Dim SQLite_DBDataSet = New DataSet()
            Dim SQLite_DBAdapter = New SQLite.SQLiteDataAdapter(Str_Query, SQLite_DBConnection)
            SQLite_DBAdapter.SelectCommand.Parameters.AddWithValue("@SystemCableCode", SystemCableCode)
            Dim SQLite_DBCommadBuilder = New SQLite.SQLiteCommandBuilder(SQLite_DBAdapter)
            ' "Tmp_" & CE_TableName only names the table inside this local DataSet; the same name
            ' must be used when reading it back.
            SQLite_DBAdapter.Fill(SQLite_DBDataSet, "Tmp_" & CE_TableName)
            If SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1 Then
                Dim WireCode = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("WIRE_CODE").ToString
                ' Produces "[Cable Code: …] - [Section: …] - [Type: …] - [Diam.: …] - [Wire Code:
                ' …]" from the first matching row.
                Dim InfoString As String = "[Cable Code: " & SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("CABLE_CODE").ToString & "]" & " - " & "[Section: " & SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("CABLE_SECTION").ToString & "]" & " - " & "[Type: " & SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("CABLE_TYPE").ToString & "]" & " - " & "[Diam.: " & SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("CABLE_DIAMETER").ToString & "]" & " - " & "[Wire Code: " & SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("WIRE_CODE").ToString & "]"
                Dim EstraiDati = Tuple.Create(WireCode, InfoString)

                SectionFilterButton.Text = "Section filter: " & "[" & SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("CABLE_SECTION").ToString & "]"
                TypeFilterButton.Text = "Type filter: " & "[" & SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("CABLE_TYPE").ToString & "]"

                ' This overwrites PRJ_CurrentCableCode, which the refresh wrote from the grid,
                ' with the catalogue's value.
                My.Settings.PRJ_CurrentCableCode = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("CABLE_CODE").ToString
                My.Settings.PRJ_CurrentCableCodeSection = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("CABLE_SECTION").ToString
                My.Settings.PRJ_CurrentCableCodeType = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("CABLE_TYPE").ToString
                My.Settings.PRJ_CurrentCableCodeDiameter = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("CABLE_DIAMETER").ToString
                My.Settings.PRJ_CurrentCableCodeDescription1 = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("CABLE_DESCRIPTION_1").ToString
                My.Settings.PRJ_CurrentCableCodeDescription2 = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("CABLE_DESCRIPTION_2").ToString
                My.Settings.PRJ_CurrentCableCodeDescription3 = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("CABLE_DESCRIPTION_3").ToString
                My.Settings.PRJ_CurrentCableCodeWireCode = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("WIRE_CODE").ToString
                My.Settings.PRJ_CurrentCableCodeGroupCable = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("GROUP_CABLE").ToString
                My.Settings.PRJ_CurrentCableCodeGroupFavourite = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("GROUP_FAVOURITE").ToString
                My.Settings.PRJ_CurrentCableCodeWpCableType = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("WP_CABLE_TYPE").ToString
                My.Settings.PRJ_CurrentCableCodeWpCableTypology = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("WP_CABLE_TYPOLOGY").ToString
                My.Settings.PRJ_CurrentCableCodeWpSectionGroup = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("WP_SECTION_GROUP").ToString
                My.Settings.PRJ_CurrentCableCodeWpCableWires = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("WP_CABLE_WIRES").ToString

                Return EstraiDati
            Else
                Return Nothing
            End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of TABLE_INTERCONNECTION rows for the cable, or Nothing when there are
    ''' none or the query fails. Because the return type is Object, callers get Nothing rather than
    ''' 0 in those cases.
    ''' </summary>
    Private Function INFO_CableNumberInterconnection(ByVal CurrentCable As String)
        Try
            Using SQLite_DBConnection = New SQLite.SQLiteConnection()
            SQLite_DBConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            SQLite_DBConnection.Open()
            Dim Str_Query = "SELECT * FROM TABLE_INTERCONNECTION WHERE CABLE_NAME LIKE @CurrentCable ORDER BY ID; "
            Dim SQLite_DBDataSet = New DataSet()
            Dim SQLite_DBAdapter = New SQLite.SQLiteDataAdapter(Str_Query, SQLite_DBConnection)
            SQLite_DBAdapter.SelectCommand.Parameters.AddWithValue("@CurrentCable", CurrentCable)
            Dim SQLite_DBCommadBuilder = New SQLite.SQLiteCommandBuilder(SQLite_DBAdapter)
            SQLite_DBAdapter.Fill(SQLite_DBDataSet, "Tmp_Dataset")
            If SQLite_DBDataSet.Tables("Tmp_Dataset").Rows.Count - 1 <> -1 Then
                Return SQLite_DBDataSet.Tables("Tmp_Dataset").Rows.Count
            Else
                Return Nothing
            End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Returns WIRE_DESCRIPTION of the first SYSTEM_WIRE row matching the wire code by LIKE, and
    ''' stores it in PRJ_CurrentCableCodeWireCodeDescription. When no row matches it returns Nothing
    ''' and leaves the setting unchanged.
    ''' </summary>
    Private Function INFO_SystemWireCode(ByVal SystemWireCode As String)
        Try
            Using SQLite_DBConnection = New SQLite.SQLiteConnection()
            SQLite_DBConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            SQLite_DBConnection.Open()
            Dim Str_Query = "SELECT * FROM SYSTEM_WIRE WHERE WIRE_CODE LIKE @SystemWireCode;"
            Dim SQLite_DBDataSet = New DataSet()
            Dim SQLite_DBAdapter = New SQLite.SQLiteDataAdapter(Str_Query, SQLite_DBConnection)
            SQLite_DBAdapter.SelectCommand.Parameters.AddWithValue("@SystemWireCode", SystemWireCode)
            Dim SQLite_DBCommadBuilder = New SQLite.SQLiteCommandBuilder(SQLite_DBAdapter)
            SQLite_DBAdapter.Fill(SQLite_DBDataSet, "Tmp_" & CE_TableName)
            If SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1 Then
                Dim WireDescription = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("WIRE_DESCRIPTION").ToString
                My.Settings.PRJ_CurrentCableCodeWireCodeDescription = SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows(0).Item("WIRE_DESCRIPTION").ToString
                Return WireDescription
            Else
                Return Nothing
            End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

    ''' <summary>
    ''' Counts the SYSTEM_WIRE_CONNECTION rows for the wire code, for example 7 rows give 7. It
    ''' returns Nothing instead of 0 when none match or the query fails.
    ''' </summary>
    Private Function INFO_SystemWireCode_WireNumber(ByVal SystemWireCode As String)
        Try
            Using SQLite_DBConnection = New SQLite.SQLiteConnection()
            SQLite_DBConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            SQLite_DBConnection.Open()
            Dim Str_Query = "SELECT * FROM SYSTEM_WIRE_CONNECTION WHERE WIRE_CODE LIKE @SystemWireCode;"
            Dim SQLite_DBDataSet = New DataSet()
            Dim SQLite_DBAdapter = New SQLite.SQLiteDataAdapter(Str_Query, SQLite_DBConnection)
            SQLite_DBAdapter.SelectCommand.Parameters.AddWithValue("@SystemWireCode", SystemWireCode)
            Dim SQLite_DBCommadBuilder = New SQLite.SQLiteCommandBuilder(SQLite_DBAdapter)
            SQLite_DBAdapter.Fill(SQLite_DBDataSet, "Tmp_" & CE_TableName)
            If SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows.Count - 1 <> -1 Then
                Return SQLite_DBDataSet.Tables("Tmp_" & CE_TableName).Rows.Count
            Else
                Return Nothing
            End If
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Function

#End Region

#Region "ADD / DELETE BUTTON:"

    ''' <summary>
    ''' Moves to the last record and then one row past it, so the cursor lands after all existing
    ''' rows. It then focuses the grid so typing can begin there.
    ''' </summary>
    Private Sub AddNewButton_Click(sender As Object, e As EventArgs) Handles AddNewButton.Click
        Try
            Me.C1TrueDBGrid1.MoveLast()
            Me.C1TrueDBGrid1.Row = Me.C1TrueDBGrid1.Row + 1
            Me.C1TrueDBGrid1.Select()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Try
            ' Button2 makes "No" the default answer, so pressing Enter does not delete.
            If MessageBox.Show("Do you want to delete the current record (including all related table data) ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ' One command object and one @CableName parameter are reused for the five
                ' dependent tables. Each DELETE runs as its own statement, so any that complete
                ' before a failure stay applied.
                Using SqlConnection_Temp As New SQLite.SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                SqlConnection_Temp.Open()

                Dim objCmd As SQLite.SQLiteCommand = SqlConnection_Temp.CreateCommand
                objCmd.Parameters.AddWithValue("@CableName", C1TrueDBGrid1.Columns("CABLE_NAME").Value.ToString)
                Dim Str_Query As String = "DELETE FROM TABLE_CABLE_INSTALLATION WHERE CABLE_NAME = @CableName;"
                objCmd.CommandText = Str_Query
                objCmd.ExecuteNonQuery()

                Str_Query = "DELETE FROM TABLE_CABLE_SIZING WHERE CABLE_NAME = @CableName;"
                objCmd.CommandText = Str_Query
                objCmd.ExecuteNonQuery()

                Str_Query = "DELETE FROM TABLE_CABLE_WORKPROGRESS WHERE CABLE_NAME = @CableName;"
                objCmd.CommandText = Str_Query
                objCmd.ExecuteNonQuery()

                Str_Query = "DELETE FROM TABLE_INTERCONNECTION WHERE CABLE_NAME = @CableName;"
                objCmd.CommandText = Str_Query
                objCmd.ExecuteNonQuery()

                Str_Query = "DELETE FROM TABLE_WEB_WORKPROGRESS WHERE CABLE_NAME = @CableName;"
                objCmd.CommandText = Str_Query
                objCmd.ExecuteNonQuery()

                ' The parameters are cleared so that only @ID is bound for the final statement.
                objCmd.Parameters.Clear()
                objCmd.Parameters.AddWithValue("@ID", Rec_ID.Text)
                ' CE_TableName is concatenated because a table name cannot be passed as a
                ' parameter; the ID is read from Rec_ID.
                Str_Query = "DELETE FROM " & CE_TableName & " WHERE ID = @ID;"
                objCmd.CommandText = Str_Query
                objCmd.ExecuteNonQuery()

                If Not IsNothing(SqlConnection_Temp) = True Then
                    SqlConnection_Temp.Close()
                End If
                End Using

                ' The grid row is removed only after every database delete has succeeded. If one
                ' throws, the Catch runs and the row stays in the grid.
                Me.C1TrueDBGrid1.Delete(Me.C1TrueDBGrid1.Row)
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
    ''' Deletes the filtered records one at a time. Each pass returns to row 0, deletes that
    ''' record's dependent rows and its main record, then removes it from the grid so the next
    ''' record moves up to row 0. The loop runs Count - 1 times, so 5 grid rows give 4 passes.
    ''' </summary>
    Private Sub DeleteFilterdDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteFilterdDataToolStripMenuItem.Click
        Try
            ' DoEvents lets the form repaint before and after the dialog. The wait cursor is set
            ' whatever the answer, and the Finally block resets it.
            Application.DoEvents()
            Dim Res As DialogResult = MessageBox.Show("Do you want delete filtered data permanently (including all related table data) ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            Application.DoEvents()

            If Res = DialogResult.Yes Then
                For nRow As Integer = 1 To Me.C1TrueDBGrid1.Splits(0).Rows.Count - 1
                    Me.C1TrueDBGrid1.Row = 0

                    ' Each pass opens its own connection and closes it at the end of that pass.
                    Dim SqlConnection_Temp As New SQLite.SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                    SqlConnection_Temp.Open()

                    Dim objCmd As SQLite.SQLiteCommand = SqlConnection_Temp.CreateCommand
                    objCmd.Parameters.AddWithValue("@CableName", C1TrueDBGrid1.Columns("CABLE_NAME").Value.ToString)
                    Dim Str_Query As String = "DELETE FROM TABLE_CABLE_INSTALLATION WHERE CABLE_NAME = @CableName;"
                    objCmd.CommandText = Str_Query
                    objCmd.ExecuteNonQuery()

                    Str_Query = "DELETE FROM TABLE_CABLE_SIZING WHERE CABLE_NAME = @CableName;"
                    objCmd.CommandText = Str_Query
                    objCmd.ExecuteNonQuery()

                    Str_Query = "DELETE FROM TABLE_CABLE_WORKPROGRESS WHERE CABLE_NAME = @CableName;"
                    objCmd.CommandText = Str_Query
                    objCmd.ExecuteNonQuery()

                    Str_Query = "DELETE FROM TABLE_INTERCONNECTION WHERE CABLE_NAME = @CableName;"
                    objCmd.CommandText = Str_Query
                    objCmd.ExecuteNonQuery()

                    Str_Query = "DELETE FROM TABLE_WEB_WORKPROGRESS WHERE CABLE_NAME = @CableName;"
                    objCmd.CommandText = Str_Query
                    objCmd.ExecuteNonQuery()

                    objCmd.Parameters.Clear()
                    ' The ID is taken from Rec_ID.Text, so that control must reflect the record
                    ' now at row 0.
                    objCmd.Parameters.AddWithValue("@ID", Rec_ID.Text)
                    Str_Query = "DELETE FROM " & CE_TableName & " WHERE ID = @ID;"
                    objCmd.CommandText = Str_Query
                    objCmd.ExecuteNonQuery()

                    If Not IsNothing(SqlConnection_Temp) = True Then
                        SqlConnection_Temp.Close()
                    End If

                    Me.C1TrueDBGrid1.Delete(Me.C1TrueDBGrid1.Row)
                Next

                ' After the deletions, the settings and panels are refreshed for whichever row is
                ' now current.
                Me.Aggiorna_Dati_Griglia()

                Me.Cursor = Windows.Forms.Cursors.Default
                Application.DoEvents()

                MsgBox("Data deleted permanently ... ", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

End Class
End Namespace
