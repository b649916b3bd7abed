' Imports the rows of a delimited text file into a table of the project's SQLite database through
' a Windows form. The constructor stores the destination table, source type, input file and
' separator, Load fills the combo boxes and preselects those values, and the file button can add
' another input file. The import button reads the file's first line as column names and every
' later line as one record, matched against the table by its first column. A matched record is
' changed through CsvUpdateExistingRecord and an unmatched one is added through
' CsvImportNewRecord, both running SQL text built with QuoteIdentifier and doubled single quotes.
' Each lookup and each write opens its own connection from My.Settings.CavplusE_PrjDB_StrConn.
Imports System.Math
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Util
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports C1.C1Excel.Util
Imports System.Drawing.Printing
'-- SQL library 
Imports System.Data.SQLite
Imports Microsoft.VisualBasic.FileIO

Namespace CavplusENTERPRISE
Public Class CavplusImport
    '-- internal variables used
    Private TableDestination As String = Nothing
    ''' <summary>
    ''' Set by the constructor: SourceDataType only preselects the source type combo, while
    ''' SourceInputFile and SourceFieldSeparator are used by the import when their combo text is
    ''' empty; TableDestination names the table in every SQL statement the import builds, whatever
    ''' is selected in TableDestinationCombo.
    ''' </summary>
    Private SourceDataType As String = Nothing
    Private SourceInputFile As String = Nothing
    Private SourceFieldSeparator As String = Nothing
    ''' <summary>
    ''' Form width and height as recorded when the form loads.
    ''' </summary>
    Private CE_DimW As Integer = 0
    Private CE_DimH As Integer = 0
    '-- Sqlite variables
    Private CESqlite_Connection As SQLiteConnection
    Private CESqlite_Dataset As DataSet
    Private CESqlite_DataAdapter As SQLiteDataAdapter
    Private CESqlite_CommandBuilder As SQLiteCommandBuilder
    Private CESqlite_BindigSource As New BindingSource

#Region " *** CavplusImport : Methods "
    '
    ' ------------
    ' CavplusImport( )
    ' ------------
    '
    Public Sub New(ImportTableDestination As String, ImportSourceDataType As String, ImportSourceInputFile As String, ImportSourceFieldSeparator As String)

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        '
        ' Aggiungere le opportune istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        TableDestination = ImportTableDestination
        SourceDataType = ImportSourceDataType
        SourceInputFile = ImportSourceInputFile
        SourceFieldSeparator = ImportSourceFieldSeparator

    End Sub

    ' ------------
    ' CavplusImport_Load
    ' ------------
    '
    Private Sub CavplusImport_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Dim CE_W As Integer = Size.Width
            Dim CE_H As Integer = Size.Height
            CE_DimW = CE_W
            CE_DimH = CE_H
            '-- populating Table destination combo
            TableDestinationCombo.Items.Add("CHAPTER_TABLE_CABLE")
            TableDestinationCombo.Items.Add("CHAPTER_TABLE_INTERCONNECTION")
            TableDestinationCombo.Items.Add("HEADING_REFERENCE_DRAWINGS")
            TableDestinationCombo.Items.Add("HEADING_TABLE_CABLE")
            TableDestinationCombo.Items.Add("HEADING_TABLE_INTERCONNECTION")
            TableDestinationCombo.Items.Add("HEADING_TABLE_REEL")
            TableDestinationCombo.Items.Add("HEADING_TABLE_ROUTE")
            TableDestinationCombo.Items.Add("NETWORK_EVENT")
            TableDestinationCombo.Items.Add("NETWORK_LOCKED")
            TableDestinationCombo.Items.Add("NETWORK_STATISTIC")
            TableDestinationCombo.Items.Add("NETWORK_VERSION")
            TableDestinationCombo.Items.Add("PROJECT_DOCUMENT")
            TableDestinationCombo.Items.Add("SYSTEM_CABLE")
            TableDestinationCombo.Items.Add("SYSTEM_REEL")
            TableDestinationCombo.Items.Add("SYSTEM_ROUTE")
            TableDestinationCombo.Items.Add("SYSTEM_WIRE")
            TableDestinationCombo.Items.Add("SYSTEM_WIRE_CONNECTION")
            TableDestinationCombo.Items.Add("TABLE_CABLE")
            TableDestinationCombo.Items.Add("TABLE_CABLE_WORKPROGRESS")
            TableDestinationCombo.Items.Add("TABLE_FILLING")
            TableDestinationCombo.Items.Add("TABLE_INTERCONNECTION")
            TableDestinationCombo.Items.Add("TABLE_PLANT_UNIT")
            TableDestinationCombo.Items.Add("TABLE_REEL")
            TableDestinationCombo.Items.Add("TABLE_ROUTE")
            TableDestinationCombo.Items.Add("TABLE_ROUTE_WORKPROGRESS")
            TableDestinationCombo.Items.Add("TABLE_WEB_WORKPROGRESS")
            ' FindString returns the index of the first item starting with the given text,
            ' ignoring case, or -1, which leaves no item selected; because of the order of the
            ' items, "TABLE_CABLE" finds TABLE_CABLE before TABLE_CABLE_WORKPROGRESS, and
            ' "SYSTEM_WIRE" finds SYSTEM_WIRE before SYSTEM_WIRE_CONNECTION, so adding a longer
            ' name ahead of its prefix would change which item gets chosen.
            Dim index1 = TableDestinationCombo.FindString(TableDestination)
            TableDestinationCombo.SelectedIndex = index1
            '-- populating Data Source Type combo
            DataSourceTypeCombo.Items.Add("TXT File Format")
            DataSourceTypeCombo.Items.Add("CSV File Format")
            Dim index2 = DataSourceTypeCombo.FindString(SourceDataType)
            DataSourceTypeCombo.SelectedIndex = index2
            '-- populating Input File
            InputFileCombo.Items.Add(SourceInputFile)
            Dim index3 = InputFileCombo.FindString(SourceInputFile)
            InputFileCombo.SelectedIndex = index3
            '-- populating Field Separator Combo
            FieldSeparatorCombo.Items.Add(";")
            FieldSeparatorCombo.Items.Add(",")
            FieldSeparatorCombo.Items.Add("|")
            FieldSeparatorCombo.Items.Add(".")
            FieldSeparatorCombo.SelectedValue = ";"
            ' When SourceFieldSeparator is not one of the four entries, the index is -1 and no
            ' separator is selected; the import then uses SourceFieldSeparator itself if the combo
            ' text is empty.
            Dim index4 = FieldSeparatorCombo.FindString(SourceFieldSeparator)
            FieldSeparatorCombo.SelectedIndex = index4
            '
            CancelBtn.Focus()
        Catch ex As System.Exception
            ' Errors go to a message box, and the message plus stack trace are placed on the
            ' clipboard; the other handlers and both SQL functions report errors the same way.
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ' ------------
    ' CavplusImport_FormClosed
    ' ------------
    '
    Private Sub CavplusImport_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            For CE_As_i As Integer = 0 To Application.OpenForms.Count - 1
                Select Case Application.OpenForms(CE_As_i).Name.ToString
                    Case "CavplusE"

                End Select
            Next
            '
            Visible = False
            '
        Catch ex As System.Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ' ------------
    ' ExitButton_Click
    ' ------------
    '
    Private Sub ExitButton_Click(sender As Object, e As EventArgs)
        ' Lets pending window messages run before the form closes.
        Application.DoEvents()
        Close()
    End Sub
#End Region

#Region " *** CavplusImport : Import procedure "
    '
    ' ------------
    ' FileButton_Click( ) : let selecting input file : to be imported)
    ' ------------
    '
    Private Sub FileButton_Click(sender As Object, e As EventArgs) Handles FileButton.Click
        Try
            '
            Cursor = Cursors.WaitCursor
            Application.DoEvents()
            '
            Dim CE_CV_OpenFileDialog As New OpenFileDialog
            '
            CE_CV_OpenFileDialog.Filter = "*.*|*.csv"
            If CE_CV_OpenFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The chosen file is appended and selected, so the import reads it through
                ' InputFileCombo.Text; SourceInputFile is updated too, so it also becomes the
                ' fallback path.
                InputFileCombo.Items.Add(CE_CV_OpenFileDialog.FileName)
                InputFileCombo.SelectedIndex = InputFileCombo.Items.Count - 1
                SourceInputFile = CE_CV_OpenFileDialog.FileName
            End If
            '
            Cursor = Cursors.Default
            Application.DoEvents()
            '
        Catch ex As System.Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    '
    ' ------------
    ' ImportButton_Click : imports the input file rows into the destination table
    ' ------------
    '
    Private Sub ImportButton_Click(sender As Object, e As EventArgs) Handles ImportButton.Click
        Try
            ' Only a cable import has a precondition: SYSTEM_WIRE_CONNECTION must already hold
            ' rows, otherwise the user is told to import wires first and nothing is read.
            If TableDestination = "SYSTEM_CABLE" Then
                Using CE_Sqlite_Conn As New SQLiteConnection()
                CE_Sqlite_Conn.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                CE_Sqlite_Conn.Open()
                Dim CE_Sqlite_SQL As String = "SELECT * FROM SYSTEM_WIRE_CONNECTION;"
                Dim CE_Sqlite_DS As New DataSet
                Dim CE_Sqlite_DA As New SQLiteDataAdapter(CE_Sqlite_SQL, CE_Sqlite_Conn)
                Dim CE_Sqlite_CB = New SQLiteCommandBuilder(CE_Sqlite_DA)
                CE_Sqlite_DA.Fill(CE_Sqlite_DS, "Tmp_SYSTEM_WIRE_CONNECTION")
                ' Count - 1 < 0 holds only for zero rows, so cable import goes on when
                ' SYSTEM_WIRE_CONNECTION has at least one row.
                Dim CE_Sqlite_Recount As Integer = CE_Sqlite_DS.Tables("Tmp_SYSTEM_WIRE_CONNECTION").Rows.Count - 1
                If CE_Sqlite_Recount < 0 Then
                    MsgBox("Imports Wire System database before importing System Cables ...", vbExclamation + vbOKOnly, "Cavplus Enterprise info ...")
                    Exit Sub
                End If
                CE_Sqlite_Conn.Close()
                CE_Sqlite_Conn.Dispose()
                End Using
            End If
            Cursor = Cursors.WaitCursor
            Application.DoEvents()
            '-- let's import data
            Dim CE_Import_FromFile As String = If(String.IsNullOrEmpty(InputFileCombo.Text), SourceInputFile, InputFileCombo.Text)
            Dim CE_Import_FromFieldSeparator As String = If(String.IsNullOrEmpty(FieldSeparatorCombo.Text), SourceFieldSeparator, FieldSeparatorCombo.Text)
            ' The file is read once in full just to count its lines; the count plus one becomes
            ' the progress bar maximum.
            Dim CE_Total_records As Integer = System.IO.File.ReadAllLines(CE_Import_FromFile).Length + 1
            Dim CE_Process_records As Integer = 0
            Label1.Visible = True
            ProgressBar1.Visible = True
            ProgressBar1.Maximum = CE_Total_records
            ProgressBar1.Minimum = 0
            '-- row reading procedure
            Using parser As New TextFieldParser(CE_Import_FromFile)
                parser.TextFieldType = FieldType.Delimited
                ' Each field is split on the chosen separator string, for example ";" or "|".
                parser.SetDelimiters(CE_Import_FromFieldSeparator)
                Dim CE_Sub_CsvColumns As New System.Collections.ArrayList
                Dim CE_Sub_CsvRow As New System.Collections.ArrayList
                While Not parser.EndOfData
                    Try
                        '-- field reading procedure
                        CE_Process_records = parser.LineNumber
                        '-- performing import writing data procedure
                        Label1.Text = "Record: " & CE_Process_records.ToString & "/" & CE_Total_records.ToString
                        ProgressBar1.Value = CE_Process_records
                        Application.DoEvents()
                        '--
                        '-- Process a CSV row
                        '--
                        Dim currentRow As String() = parser.ReadFields()
                        CE_Sub_CsvRow.Clear()
                        For Each CE_Sub_CsvField In currentRow
                            '
                            If CE_Process_records = 1 Then
                                CE_Sub_CsvColumns.Add(CE_Sub_CsvField)
                            Else
                                CE_Sub_CsvRow.Add(CE_Sub_CsvField)
                            End If
                        Next
                        '--
                        If CE_Process_records <> 1 Then
                            '
                            Dim CE_Sub_CsvRecordField As String = Nothing
                            Dim CE_Sub_CsvRecordValue As String = Nothing
                            Dim CE_Sub_CsvRecordUpdate As String = Nothing
                            Dim CE_Sub_CsvRecordSelect As String = Nothing
                            Dim CE_Sub_Counter As Integer = 0
                            '
                            For CE_Sub_i As Integer = 0 To Math.Min(CE_Sub_CsvRow.Count, CE_Sub_CsvColumns.Count) - 1
                                If CE_Sub_i = 0 Then
                                    ' The first column is the match key, compared for exact
                                    ' equality.
                                    CE_Sub_CsvRecordSelect = QuoteIdentifier(CE_Sub_CsvColumns(CE_Sub_i).ToString) + " = '" + CE_Sub_CsvRow(CE_Sub_i).ToString.Replace("'", "''") + "'"
                                End If
                                ' Example with header CODE;DESC;LEN and row C1;;10: the select
                                ' becomes "CODE" = 'C1', the insert lists "CODE", "LEN" with 'C1',
                                ' '10', and the update sets "DESC" = '', "LEN" = '10'; empty
                                ' fields are thus left out of an insert but written as empty
                                ' strings by an update.
                                If Not String.IsNullOrEmpty(CE_Sub_CsvRow(CE_Sub_i).ToString) Then
                                    CE_Sub_CsvRecordField = CE_Sub_CsvRecordField + QuoteIdentifier(CE_Sub_CsvColumns(CE_Sub_i).ToString) + ", "
                                    CE_Sub_CsvRecordValue = CE_Sub_CsvRecordValue + "'" + CE_Sub_CsvRow(CE_Sub_i).ToString.Replace("'", "''") + "', "
                                End If
                                If CE_Sub_i <> 0 Then
                                    CE_Sub_CsvRecordUpdate = CE_Sub_CsvRecordUpdate + QuoteIdentifier(CE_Sub_CsvColumns(CE_Sub_i).ToString) + " = '" + CE_Sub_CsvRow(CE_Sub_i).ToString.Replace("'", "''") + "', "
                                End If
                            Next
                            '-- manage the last part of the query
                            If CE_Sub_CsvRecordField Is Nothing Then Continue While
                            ' Strips the trailing ", " left by the loop; Count here is the
                            ' string's character count.
                            CE_Sub_CsvRecordField = CE_Sub_CsvRecordField.Remove(CE_Sub_CsvRecordField.Count - 2, 2)
                            CE_Sub_CsvRecordValue = CE_Sub_CsvRecordValue.Remove(CE_Sub_CsvRecordValue.Count - 2, 2)
                            ' With a single column there is nothing to SET, so the update text
                            ' stays Nothing and a matched record is left unchanged.
                            If CE_Sub_CsvRecordUpdate IsNot Nothing Then CE_Sub_CsvRecordUpdate = CE_Sub_CsvRecordUpdate.Remove(CE_Sub_CsvRecordUpdate.Count - 2, 2)
                            '-- let's check if record already exixts
                            Using CE_Sqlite_Conn As New SQLiteConnection()
                            CE_Sqlite_Conn.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                            CE_Sqlite_Conn.Open()
                            ' The table name goes into the SQL unquoted, unlike the column names,
                            ' so it must be a plain identifier such as the combo's entries.
                            Dim CE_Sqlite_SQL As String = "SELECT * FROM " + TableDestination + " WHERE " + CE_Sub_CsvRecordSelect + " ;"
                            Dim CE_Sqlite_DS As New DataSet
                            Dim CE_Sqlite_DA As New SQLiteDataAdapter(CE_Sqlite_SQL, CE_Sqlite_Conn)
                            Dim CE_Sqlite_CB = New SQLiteCommandBuilder(CE_Sqlite_DA)
                            CE_Sqlite_DA.Fill(CE_Sqlite_DS, "Tmp_" + TableDestination)
                            Dim CE_Sqlite_Recount As Integer = CE_Sqlite_DS.Tables("Tmp_" + TableDestination).Rows.Count - 1
                            ' A count of -1 means the select found no row; any other value means
                            ' at least one record already has this key.
                            If CE_Sqlite_Recount <> -1 Then                                             '-- record found
                                If CE_Sub_CsvRecordUpdate IsNot Nothing AndAlso CsvUpdateExistingRecord(TableDestination, CE_Sub_CsvRecordUpdate, CE_Sub_CsvRecordSelect) = False Then
                                    ' When CheckBox1 is ticked, the first failed write ends the
                                    ' whole import; otherwise the failure has already been
                                    ' reported and the next row is processed.
                                    If CheckBox1.Checked = True Then
                                        Exit Sub
                                    End If
                                End If
                            Else                                                                        '-- need to insert a new record
                                If CsvImportNewRecord(TableDestination, CE_Sub_CsvRecordField, CE_Sub_CsvRecordValue) = False Then
                                    If CheckBox1.Checked = True Then
                                        Exit Sub
                                    End If
                                End If
                            End If
                            ' Leaving the Using block also releases the connection on the early
                            ' exits above.
                            CE_Sqlite_Conn.Close()
                            CE_Sqlite_Conn.Dispose()
                            End Using
                        End If
                        '--
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        ' A line the parser cannot split is reported and skipped, unless CheckBox1
                        ' asks to stop the import.
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                        If CheckBox1.Checked = True Then
                            Exit Sub
                        End If
                    End Try
                End While
            End Using
            '
            Label1.Text = "Record: " & CE_Process_records + 1.ToString & "/" & CE_Total_records.ToString
            ProgressBar1.Value = CE_Total_records
            '
            Cursor = Cursors.Default
            Application.DoEvents()
            '--
            ImportButton.Enabled = False
            MsgBox("Import procedure completed successfully ...", vbInformation + vbOKOnly, "Cavplus Enterprise info ...")
            '--
            If TableDestination = "SYSTEM_WIRE" Then
                ' For wire, cable and route imports, the View All menu handler of the matching
                ' form is called with this click's arguments.
                SystemWire.ViewAllToolStripMenuItem_Click(sender, e)
            ElseIf TableDestination = "SYSTEM_CABLE" Then
                SystemCable.ViewAllToolStripMenuItem_Click(sender, e)
            ElseIf TableDestination = "SYSTEM_ROUTE" Then
                SystemRoute.ViewAllToolStripMenuItem_Click(sender, e)
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ' ------------
    ' QuoteIdentifier : quotes a column name for use in a SQLite statement
    ' ------------
    '
    Private Shared Function QuoteIdentifier(CE_Sub_Name As String) As String
        ' Wraps the name in double quotes and doubles any inner ones, so ab"c becomes "ab""c" and
        ' names with spaces or keywords stay valid column names.
        Return """" & CE_Sub_Name.Replace("""", """""") & """"
    End Function

    ' ------------
    ' CsvImportNewRecord : insert new record in db table
    ' ------------
    '
    Private Function CsvImportNewRecord(CE_Sub_TableName As String, CE_Sub_CavplusRowField As String, CE_Sub_CavplusRowValue As String)
        Try
            Using CE_Sub_Conn As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CE_Sub_Conn.Open()
            Dim CE_Sub_CmdSqlite As SQLiteCommand = CE_Sub_Conn.CreateCommand
            ' The field list and value list arrive already quoted and comma-joined from
            ' ImportButton_Click, in the same column order.
            Dim CE_Sub_InsertSqlQuery As String = "INSERT INTO " & CE_Sub_TableName & " (" & CE_Sub_CavplusRowField & ") VALUES (" & CE_Sub_CavplusRowValue & ");"
            CE_Sub_CmdSqlite.CommandText = CE_Sub_InsertSqlQuery
            CE_Sub_CmdSqlite.ExecuteNonQuery()
            ' Returns True only when the INSERT ran without an exception; any error yields False
            ' so the caller can decide whether to stop.
            If Not IsNothing(CE_Sub_Conn) Then CE_Sub_Conn.Close()
            End Using
            '
            Return True
            '
        Catch ex As System.Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
            '
            Return False
            '
        Finally
            Cursor = Cursors.Default
        End Try
    End Function

    ' ------------
    ' CsvUpdateExistingRecord : update existing record in db table
    ' ------------
    '
    Private Function CsvUpdateExistingRecord(CE_Sub_TableName As String, CE_Sub_CavplusRowUpdate As String, CE_Sub_CavplusRowSelect As String)
        Try
            ' Uses a separate connection from the lookup in ImportButton_Click; returns True when
            ' the UPDATE ran without an exception, False otherwise.
            Using CE_Sub_Conn As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            CE_Sub_Conn.Open()
            Dim CE_Sub_CmdSqlite As SQLiteCommand = CE_Sub_Conn.CreateCommand
            ' The WHERE clause is the same test used to find the record, so every record it
            ' matched gets updated.
            Dim CE_Sub_InsertSqlQuery As String = "UPDATE " & CE_Sub_TableName & " SET " & CE_Sub_CavplusRowUpdate & " WHERE " & CE_Sub_CavplusRowSelect & ";"
            CE_Sub_CmdSqlite.CommandText = CE_Sub_InsertSqlQuery
            CE_Sub_CmdSqlite.ExecuteNonQuery()
            If Not IsNothing(CE_Sub_Conn) Then CE_Sub_Conn.Close()
            End Using
            '
            Return True
            '
        Catch ex As System.Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " + vbCrLf + ex.StackTrace)
            '
            Return False
            '
        Finally
            Cursor = Cursors.Default
        End Try
    End Function

    ' ------------
    ' CancelBtn_Click
    ' ------------
    '
    Private Sub CancelBtn_Click(sender As Object, e As EventArgs) Handles CancelBtn.Click
        ' Exit form (dispose object)
        Close()
        ' Lets pending window messages run after the close request.
        Application.DoEvents()
    End Sub
#End Region

End Class
End Namespace
