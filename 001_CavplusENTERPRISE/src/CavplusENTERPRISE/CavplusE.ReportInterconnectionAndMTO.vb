' Exports cable reports for the open project database in two ways. The interconnection button asks
' the user for a target file name and passes it to Report_QT_INTERCONNECTION, which builds the
' file. The MTO button reads the selected framework's cables from SQLite and fills the form's
' shared C1XLBook1 three times in turn, clearing it between passes, to save a JOB, a MACRO and an
' OFFER workbook in the user's documents folder. Totals gathered while the JOB rows are written
' feed the other two workbooks, so the JOB pass must run first. Before doing any work, both
' handlers require a project name, a framework other than "**" and a logged-in user, and they
' report failures in a message box and on the clipboard.
Imports System.Data.SQLite
Imports System.Math

Imports System.Security.Principal

Imports System.Collections
Imports System.ComponentModel
Imports System.IO
Imports System.Drawing.Printing
Imports System.DateTime
Imports System.Type
Imports System.Globalization.CultureInfo
Imports System.Data.OleDb


Imports C1.Win.C1Command

Imports C1.C1Excel
Imports C1.C1Excel.FileFormat

Imports C1.Win.FlexReport
Imports C1.Win.FlexViewer


Imports PdfSharp.Pdf
Imports PdfSharp.Drawing

Namespace CavplusENTERPRISE
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Runs only when a project is loaded, a framework other than "**" is chosen and
    ''' Verify_User_Logged returns True. If any check fails, the handler stops after a message box
    ''' or exits silently, and nothing is written.
    ''' </summary>
    Private Sub CSVReportQTInterconnectionButton_Click(sender As Object, e As EventArgs) Handles CSVReportQTInterconnectionButton.Click
        Try
            ' An empty or missing project name means no project is open, and every default file
            ' name below is built from that name.
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) = True Then
                MsgBox("Create a new project, load or open last one ...", vbExclamation + vbOKOnly, "Cavplus Enterprise info ...")
            Else
                ' The code treats "**" as "no framework selected". The reports filter cables by
                ' framework, so the user must pick one first.
                If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                    MsgBox("Select Project Framework for continue ...", vbExclamation + vbOKOnly, "Cavplus Enterprise info ...")
                Else
                    '
                    If Verify_User_Logged() = False Then Exit Sub
                    '
                    Dim __FileName_QT_INTERCONNECTION As String

                    ' The dialog proposes "<project name>_InterconnectionQt" on the Desktop, asks
                    ' before overwriting an existing file, and restores the working directory when
                    ' it closes.
                    Dim SaveFileDialog_Report_QT_INTERCONNECTION As New SaveFileDialog
                    SaveFileDialog_Report_QT_INTERCONNECTION.RestoreDirectory = True
                    SaveFileDialog_Report_QT_INTERCONNECTION.AddExtension = True
                    SaveFileDialog_Report_QT_INTERCONNECTION.CreatePrompt = False
                    SaveFileDialog_Report_QT_INTERCONNECTION.OverwritePrompt = True
                    SaveFileDialog_Report_QT_INTERCONNECTION.ValidateNames = True
                    SaveFileDialog_Report_QT_INTERCONNECTION.ShowHelp = True
                    SaveFileDialog_Report_QT_INTERCONNECTION.DefaultExt = "pdf"
                    SaveFileDialog_Report_QT_INTERCONNECTION.FileName = Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & "_InterconnectionQt"
                    SaveFileDialog_Report_QT_INTERCONNECTION.Title = "Cavplus project"
                    ' The filter lists only .csv files, and its description also carries the
                    ' project name.
                    SaveFileDialog_Report_QT_INTERCONNECTION.Filter = Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & "_InterconnectionQt (*.csv)|*.csv"
                    SaveFileDialog_Report_QT_INTERCONNECTION.FilterIndex = 1
                    SaveFileDialog_Report_QT_INTERCONNECTION.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.Desktop
                    '
                    If SaveFileDialog_Report_QT_INTERCONNECTION.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        ' Cancelling the dialog skips the report entirely, so only a confirmed
                        ' path reaches Report_QT_INTERCONNECTION.
                        __FileName_QT_INTERCONNECTION = SaveFileDialog_Report_QT_INTERCONNECTION.FileName
                        '
                        Report_QT_INTERCONNECTION(__FileName_QT_INTERCONNECTION)
                        '
                    End If
                    '
                End If
            End If
        Catch ex As Exception
            ' Any exception from the checks, the dialog or the report builder ends up here, and
            ' the message box shows only the message text.
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            '
            Clipboard.Clear()
            ' The clipboard gets both the message and the stack trace, so the user can paste the
            ' full details elsewhere.
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' Resets the cursor on every exit path, including the early message-box returns and
            ' exceptions.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds three workbooks from the selected framework's cables. For each cable it writes a JOB
    ''' row and adds the cable's MTO length to one category total and to one noise-level total and
    ''' count. After the query connection closes, the MACRO sheet shows the four category totals,
    ''' and the OFFER sheet shows the per-level totals, counts and averages.
    ''' </summary>
    Private Sub XLSReportMTOButton_Click(sender As Object, e As EventArgs) Handles XLSReportMTOButton.Click
        Try
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) = True Then
                MsgBox("Create a new project, load or open last one ...", vbExclamation + vbOKOnly, "Cavplus Enterprise info ...")
            Else
                If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                    MsgBox("Select Project Framework for continue ...", vbExclamation + vbOKOnly, "Cavplus Enterprise info ...")
                Else
                    '
                    If Verify_User_Logged() = False Then Exit Sub
                    '
                    Me.Cursor = Cursors.WaitCursor
                    ' DoEvents lets the form repaint with the wait cursor before the long database
                    ' and file work starts.
                    Application.DoEvents()
                    '
                    Dim __FolderName As String
                    Dim __FileName_JOB As String
                    Dim __FileName_MACRO As String
                    Dim __FileName_OFFER As String
                    '
                    '
                    __FolderName = My.Settings.User_MYDOCUMENT_FOLDER
                    '
                    __FileName_JOB = My.Settings.User_MYDOCUMENT_FOLDER & "\" & Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & " - Framework [" & My.Settings.CavplusE_PrjDB_Framework & "] (JOB Report).xls"
                    __FileName_MACRO = My.Settings.User_MYDOCUMENT_FOLDER & "\" & Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & " - Framework [" & My.Settings.CavplusE_PrjDB_Framework & "] (MACRO Report).xls"
                    __FileName_OFFER = My.Settings.User_MYDOCUMENT_FOLDER & "\" & Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) & " - Framework [" & My.Settings.CavplusE_PrjDB_Framework & "] (OFFER Report).xls"
                    '
                    '
                    Dim myXLStyle As XLStyle
                    Dim myXLStyle_Bold10 As XLStyle
                    Dim myXLStyle_Normal8 As XLStyle
                    Dim myXLStyle_Bold8 As XLStyle
                    '
                    C1XLBook1.Clear()
                    '
                    myXLStyle = New XLStyle(C1XLBook1)
                    myXLStyle_Bold10 = New XLStyle(C1XLBook1)
                    myXLStyle_Normal8 = New XLStyle(C1XLBook1)
                    myXLStyle_Bold8 = New XLStyle(C1XLBook1)
                    '
                    myXLStyle_Bold10.Font = New Font("Courier New", 10, FontStyle.Bold)
                    myXLStyle_Normal8.Font = New Font("Courier New", 8, FontStyle.Regular)
                    myXLStyle_Bold8.Font = New Font("Courier New", 8, FontStyle.Bold)
                    '
                    Dim __XLSheet As XLSheet = C1XLBook1.Sheets(0)
                    Dim __iX As Integer = 0
                    '
                    '
                    '
                    __XLSheet(__iX, 0).Value = "Cable"
                    __XLSheet(__iX, 0).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 1).Value = "Revision"
                    __XLSheet(__iX, 1).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 2).Value = "Cable Code"
                    __XLSheet(__iX, 2).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 3).Value = "Section"
                    __XLSheet(__iX, 3).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 4).Value = "Noise Level"
                    __XLSheet(__iX, 4).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 5).Value = "Preliminary Length (m)"
                    __XLSheet(__iX, 5).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 6).Value = "Length (m)"
                    __XLSheet(__iX, 6).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 7).Value = "MTO (m)"
                    __XLSheet(__iX, 7).Style = myXLStyle_Bold10
                    __iX += 1
                    '
                    '
                    '
                    Dim SQLite_DBProjectConnection As New SQLiteConnection
                    ' The connection is opened only for the single query and is closed once every
                    ' row has been read, or as soon as reading fails.
                    SQLite_DBProjectConnection.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                    ' If Open throws, for example because the connection string in settings is
                    ' invalid, the exception goes straight to the outer Catch.
                    SQLite_DBProjectConnection.Open()
                    '
                    Dim SQLSelect_CABLE_MTO As String = "SELECT TABLE_CABLE.PROJECT_FRAMEWORK, TABLE_CABLE.CABLE_NAME, TABLE_CABLE.CABLE_REVISION, TABLE_CABLE.CABLE_CODE, SYSTEM_CABLE.CABLE_SECTION, 
                                                TABLE_CABLE.CABLE_NOISE_LEVEL, TABLE_CABLE.CABLE_LENGTH_INITIAL, TABLE_CABLE.CABLE_LENGTH_FINAL, TABLE_CABLE.CABLE_LENGTH_PRELIMINARY 
                                                FROM SYSTEM_CABLE INNER JOIN TABLE_CABLE ON SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE
                                                WHERE (((TABLE_CABLE.PROJECT_FRAMEWORK)=@PROJECT_FRAMEWORK))
                                                ORDER BY TABLE_CABLE.CABLE_CODE, TABLE_CABLE.CABLE_NOISE_LEVEL, TABLE_CABLE.CABLE_NAME;"
                    '
                    Dim Cable_MTO_Rows As Integer
                    Dim Cable_MTO_Length As Integer
                    ' These are the category totals for the MACRO workbook. Each noise level from
                    ' 0 to 8 feeds exactly one of the four, so their sum equals the sum of the
                    ' per-level totals.
                    Dim Cable_MTO_Length_MV As Double = 0
                    Dim Cable_MTO_Length_LV As Double = 0
                    Dim Cable_MTO_Length_Control As Double = 0
                    Dim Cable_MTO_Length_Network As Double = 0
                    '
                    Dim Cable_MTO_Length_NL0 As Double = 0
                    Dim Cable_MTO_Length_NL1 As Double = 0
                    Dim Cable_MTO_Length_NL2 As Double = 0
                    Dim Cable_MTO_Length_NL3 As Double = 0
                    Dim Cable_MTO_Length_NL4 As Double = 0
                    Dim Cable_MTO_Length_NL5 As Double = 0
                    Dim Cable_MTO_Length_NL6 As Double = 0
                    Dim Cable_MTO_Length_NL7 As Double = 0
                    Dim Cable_MTO_Length_NL8 As Double = 0
                    '
                    Dim Cable_MTO_Number_NL0 As Double = 0
                    Dim Cable_MTO_Number_NL1 As Double = 0
                    Dim Cable_MTO_Number_NL2 As Double = 0
                    Dim Cable_MTO_Number_NL3 As Double = 0
                    Dim Cable_MTO_Number_NL4 As Double = 0
                    Dim Cable_MTO_Number_NL5 As Double = 0
                    Dim Cable_MTO_Number_NL6 As Double = 0
                    Dim Cable_MTO_Number_NL7 As Double = 0
                    Dim Cable_MTO_Number_NL8 As Double = 0
                    '
                    Try
                    ' The inner join keeps only cables whose CABLE_CODE exists in SYSTEM_CABLE,
                    ' which supplies CABLE_SECTION, and each matching SYSTEM_CABLE row yields its
                    ' own result row. Rows come ordered by code, then noise level, then name, and
                    ' the JOB sheet keeps that order.
                    Dim DataSet_SELECT_CABLE_MTO As New DataSet
                    Using SQLite_DBSelect_Command As New SQLiteCommand(SQLSelect_CABLE_MTO, SQLite_DBProjectConnection)
                    ' The framework is bound as a parameter, so its text never becomes part of the
                    ' SQL string.
                    SQLite_DBSelect_Command.Parameters.AddWithValue("@PROJECT_FRAMEWORK", My.Settings.CavplusE_PrjDB_Framework)
                    Using SQLite_DBSelect_DataAdapter As New SQLiteDataAdapter(SQLite_DBSelect_Command)
                    Using SQLite_DBSelect_Builder As New SQLiteCommandBuilder(SQLite_DBSelect_DataAdapter)
                    ' The whole result set is loaded into the table "CABLE_CODE_MTO" before any
                    ' cell is written. With zero rows, the loop never runs and every total stays
                    ' 0.
                    SQLite_DBSelect_DataAdapter.Fill(DataSet_SELECT_CABLE_MTO, "CABLE_CODE_MTO")
                    '
                    If DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows.Count - 1 = -1 Then
                        '
                    ElseIf DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows.Count - 1 <> -1 Then
                        '
                        For Cable_MTO_Rows = 0 To DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows.Count - 1
                            '
                            Dim __Length_Cable As Integer = 0
                            Dim __Length_MTO As Integer = 0
                            Dim __Length_INI As Integer = 0
                            Dim __Length_FIN As Integer = 0
                            '
                            __XLSheet(__iX, 0).Value = DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_NAME")
                            __XLSheet(__iX, 0).Style = myXLStyle_Normal8
                            '
                            __XLSheet(__iX, 1).Value = DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_REVISION")
                            __XLSheet(__iX, 1).Style = myXLStyle_Normal8
                            '
                            __XLSheet(__iX, 2).Value = DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_CODE")
                            __XLSheet(__iX, 2).Style = myXLStyle_Normal8
                            '
                            __XLSheet(__iX, 3).Value = DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_SECTION")
                            __XLSheet(__iX, 3).Style = myXLStyle_Normal8
                            '
                            __XLSheet(__iX, 4).Value = DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_NOISE_LEVEL")
                            ' The noise level is written as fetched, and the same value decides
                            ' further down which totals the cable joins.
                            __XLSheet(__iX, 4).Style = myXLStyle_Normal8
                            '
                            __XLSheet(__iX, 5).Value = DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_LENGTH_PRELIMINARY")
                            __XLSheet(__iX, 5).Style = myXLStyle_Normal8
                            '
                            If Not String.IsNullOrEmpty(DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_LENGTH_INITIAL").ToString()) Then __Length_INI = CInt(DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_LENGTH_INITIAL"))
                            If Not String.IsNullOrEmpty(DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_LENGTH_FINAL").ToString()) Then __Length_FIN = CInt(DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_LENGTH_FINAL"))
                            ' Length is the INFO_CableTotalLength value for the cable name plus
                            ' the initial and final lengths, rounded by CInt. For example, 120 + 5
                            ' + 3 gives 128, which becomes both Length and MTO.
                            __Length_Cable = CInt(INFO_CableTotalLength(DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_NAME")) + __Length_INI + __Length_FIN)
                            __XLSheet(__iX, 6).Value = __Length_Cable
                            __XLSheet(__iX, 6).Style = myXLStyle_Normal8
                            '
                            If __Length_Cable = 0 Then
                                If Not String.IsNullOrEmpty(DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_LENGTH_PRELIMINARY").ToString()) Then
                                    __Length_MTO = CInt(DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_LENGTH_PRELIMINARY"))
                                Else
                                    __Length_MTO = 0
                                End If
                            Else
                                __Length_MTO = __Length_Cable
                            End If
                            ' Every total below accumulates column 7, the MTO value, and never the
                            ' Length column.
                            __XLSheet(__iX, 7).Value = __Length_MTO
                            __XLSheet(__iX, 7).Style = myXLStyle_Normal8
                            ' __iX advances once per result row, so the JOB sheet holds exactly
                            ' one row for each row the query returned.
                            __iX += 1
                            '
                            If DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_NOISE_LEVEL") = "0" Then
                                Cable_MTO_Length_Network += __Length_MTO
                                Cable_MTO_Length_NL0 += __Length_MTO
                                Cable_MTO_Number_NL0 += 1
                            ElseIf DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_NOISE_LEVEL") = "1" Then
                                Cable_MTO_Length_Control += __Length_MTO
                                Cable_MTO_Length_NL1 += __Length_MTO
                                Cable_MTO_Number_NL1 += 1
                            ElseIf DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_NOISE_LEVEL") = "2" Then
                                Cable_MTO_Length_Control += __Length_MTO
                                Cable_MTO_Length_NL2 += __Length_MTO
                                Cable_MTO_Number_NL2 += 1
                            ElseIf DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_NOISE_LEVEL") = "3" Then
                                Cable_MTO_Length_LV += __Length_MTO
                                Cable_MTO_Length_NL3 += __Length_MTO
                                Cable_MTO_Number_NL3 += 1
                            ElseIf DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_NOISE_LEVEL") = "4" Then
                                Cable_MTO_Length_LV += __Length_MTO
                                Cable_MTO_Length_NL4 += __Length_MTO
                                Cable_MTO_Number_NL4 += 1
                            ElseIf DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_NOISE_LEVEL") = "5" Then
                                Cable_MTO_Length_LV += __Length_MTO
                                Cable_MTO_Length_NL5 += __Length_MTO
                                Cable_MTO_Number_NL5 += 1
                            ElseIf DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_NOISE_LEVEL") = "6" Then
                                Cable_MTO_Length_MV += __Length_MTO
                                Cable_MTO_Length_NL6 += __Length_MTO
                                Cable_MTO_Number_NL6 += 1
                            ElseIf DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_NOISE_LEVEL") = "7" Then
                                Cable_MTO_Length_MV += __Length_MTO
                                Cable_MTO_Length_NL7 += __Length_MTO
                                Cable_MTO_Number_NL7 += 1
                            ElseIf DataSet_SELECT_CABLE_MTO.Tables("CABLE_CODE_MTO").Rows(Cable_MTO_Rows).Item("CABLE_NOISE_LEVEL") = "8" Then
                                Cable_MTO_Length_LV += __Length_MTO
                                Cable_MTO_Length_NL8 += __Length_MTO
                                Cable_MTO_Number_NL8 += 1
                            End If
                            '
                        Next
                        '
                    End If
                    End Using
                    End Using
                    End Using
                    '
                    Finally
                    ' Closing here, before the MACRO and OFFER passes, means those later passes
                    ' work only from the totals already held in memory.
                    SQLite_DBProjectConnection.Close()
                    SQLite_DBProjectConnection.Dispose()
                    End Try
                    '
                    ' AUTOSIZE ColumnAutoSize !!
                    '
                    C1ExcelAutoSizeColumns(__XLSheet)
                    '
                    C1XLBook1.Save(Replace(__FileName_JOB, "\", "/"))
                    '
                    '
                    C1XLBook1.Clear()
                    '
                    '
                    __XLSheet = C1XLBook1.Sheets(0)
                    ' After Clear, sheet 0 is taken from the book again rather than reusing the
                    ' earlier reference, and the row index restarts at 0 for the MACRO layout.
                    __iX = 0
                    '
                    __XLSheet(__iX, 0).Value = "From Table of Cables"
                    __XLSheet(__iX, 0).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 1).Value = "MTO (m)"
                    __XLSheet(__iX, 1).Style = myXLStyle_Bold10
                    __iX += 1
                    '
                    __XLSheet(__iX, 0).Value = "MV Power Cables"
                    __XLSheet(__iX, 0).Style = myXLStyle_Bold8
                    ' Totals are written as numbers, so a framework with no cables still produces
                    ' this file, with every value 0.
                    __XLSheet(__iX, 1).Value = Cable_MTO_Length_MV
                    __XLSheet(__iX, 1).Style = myXLStyle_Normal8
                    __iX += 1
                    '
                    __XLSheet(__iX, 0).Value = "LV Power Cables"
                    __XLSheet(__iX, 0).Style = myXLStyle_Bold8
                    __XLSheet(__iX, 1).Value = Cable_MTO_Length_LV
                    __XLSheet(__iX, 1).Style = myXLStyle_Normal8
                    __iX += 1
                    '
                    __XLSheet(__iX, 0).Value = "Control Cables"
                    __XLSheet(__iX, 0).Style = myXLStyle_Bold8
                    __XLSheet(__iX, 1).Value = Cable_MTO_Length_Control
                    __XLSheet(__iX, 1).Style = myXLStyle_Normal8
                    __iX += 1
                    '
                    __XLSheet(__iX, 0).Value = "Network Cables"
                    __XLSheet(__iX, 0).Style = myXLStyle_Bold8
                    __XLSheet(__iX, 1).Value = Cable_MTO_Length_Network
                    __XLSheet(__iX, 1).Style = myXLStyle_Normal8
                    __iX += 1
                    '
                    __XLSheet(__iX, 0).Value = "Total"
                    __XLSheet(__iX, 0).Style = myXLStyle_Bold8
                    ' The total is the sum of the four categories, so it leaves out cables whose
                    ' noise level lies outside 0 to 8.
                    __XLSheet(__iX, 1).Value = Cable_MTO_Length_MV + Cable_MTO_Length_LV + Cable_MTO_Length_Control + Cable_MTO_Length_Network
                    __XLSheet(__iX, 1).Style = myXLStyle_Normal8
                    __iX += 1
                    '
                    ' AUTOSIZE ColumnAutoSize !!
                    '
                    C1ExcelAutoSizeColumns(__XLSheet)
                    '
                    C1XLBook1.Save(Replace(__FileName_MACRO, "\", "/"))
                    '
                    '
                    C1XLBook1.Clear()
                    '
                    '
                    __XLSheet = C1XLBook1.Sheets(0)
                    ' The OFFER sheet is laid out by columns, with noise levels 0 to 8 in columns
                    ' 1 to 9 and one row per measure.
                    __iX = 0
                    '
                    __XLSheet(__iX, 0).Value = "Noise Level"
                    __XLSheet(__iX, 0).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 1).Value = "0"
                    __XLSheet(__iX, 1).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 2).Value = "1"
                    __XLSheet(__iX, 2).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 3).Value = "2"
                    __XLSheet(__iX, 3).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 4).Value = "3"
                    __XLSheet(__iX, 4).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 5).Value = "4"
                    __XLSheet(__iX, 5).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 6).Value = "5"
                    __XLSheet(__iX, 6).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 7).Value = "6"
                    __XLSheet(__iX, 7).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 8).Value = "7"
                    __XLSheet(__iX, 8).Style = myXLStyle_Bold10
                    __XLSheet(__iX, 9).Value = "8"
                    __XLSheet(__iX, 9).Style = myXLStyle_Bold10
                    __iX += 1
                    '
                    __XLSheet(__iX, 0).Value = "MTO (m)"
                    __XLSheet(__iX, 0).Style = myXLStyle_Bold8
                    __XLSheet(__iX, 1).Value = Cable_MTO_Length_NL0
                    __XLSheet(__iX, 1).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 2).Value = Cable_MTO_Length_NL1
                    __XLSheet(__iX, 2).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 3).Value = Cable_MTO_Length_NL2
                    __XLSheet(__iX, 3).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 4).Value = Cable_MTO_Length_NL3
                    __XLSheet(__iX, 4).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 5).Value = Cable_MTO_Length_NL4
                    __XLSheet(__iX, 5).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 6).Value = Cable_MTO_Length_NL5
                    __XLSheet(__iX, 6).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 7).Value = Cable_MTO_Length_NL6
                    __XLSheet(__iX, 7).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 8).Value = Cable_MTO_Length_NL7
                    __XLSheet(__iX, 8).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 9).Value = Cable_MTO_Length_NL8
                    __XLSheet(__iX, 9).Style = myXLStyle_Normal8
                    __iX += 1
                    '
                    __XLSheet(__iX, 0).Value = "Nr. of cables"
                    __XLSheet(__iX, 0).Style = myXLStyle_Bold8
                    __XLSheet(__iX, 1).Value = Cable_MTO_Number_NL0
                    __XLSheet(__iX, 1).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 2).Value = Cable_MTO_Number_NL1
                    __XLSheet(__iX, 2).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 3).Value = Cable_MTO_Number_NL2
                    __XLSheet(__iX, 3).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 4).Value = Cable_MTO_Number_NL3
                    __XLSheet(__iX, 4).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 5).Value = Cable_MTO_Number_NL4
                    __XLSheet(__iX, 5).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 6).Value = Cable_MTO_Number_NL5
                    __XLSheet(__iX, 6).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 7).Value = Cable_MTO_Number_NL6
                    __XLSheet(__iX, 7).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 8).Value = Cable_MTO_Number_NL7
                    __XLSheet(__iX, 8).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 9).Value = Cable_MTO_Number_NL8
                    __XLSheet(__iX, 9).Style = myXLStyle_Normal8
                    __iX += 1
                    '
                    __XLSheet(__iX, 0).Value = "Average Length (m)"
                    __XLSheet(__iX, 0).Style = myXLStyle_Bold8
                    ' The average is rounded up to whole metres. For example, 250 m over 3 cables
                    ' gives 83.33, written as 84. When a level has no cables, the divisor is
                    ' taken as 1, so the average is written as 0.
                    __XLSheet(__iX, 1).Value = Ceiling(Cable_MTO_Length_NL0 / Max(Cable_MTO_Number_NL0, 1))
                    __XLSheet(__iX, 1).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 2).Value = Ceiling(Cable_MTO_Length_NL1 / Max(Cable_MTO_Number_NL1, 1))
                    __XLSheet(__iX, 2).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 3).Value = Ceiling(Cable_MTO_Length_NL2 / Max(Cable_MTO_Number_NL2, 1))
                    __XLSheet(__iX, 3).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 4).Value = Ceiling(Cable_MTO_Length_NL3 / Max(Cable_MTO_Number_NL3, 1))
                    __XLSheet(__iX, 4).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 5).Value = Ceiling(Cable_MTO_Length_NL4 / Max(Cable_MTO_Number_NL4, 1))
                    __XLSheet(__iX, 5).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 6).Value = Ceiling(Cable_MTO_Length_NL5 / Max(Cable_MTO_Number_NL5, 1))
                    __XLSheet(__iX, 6).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 7).Value = Ceiling(Cable_MTO_Length_NL6 / Max(Cable_MTO_Number_NL6, 1))
                    __XLSheet(__iX, 7).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 8).Value = Ceiling(Cable_MTO_Length_NL7 / Max(Cable_MTO_Number_NL7, 1))
                    __XLSheet(__iX, 8).Style = myXLStyle_Normal8
                    __XLSheet(__iX, 9).Value = Ceiling(Cable_MTO_Length_NL8 / Max(Cable_MTO_Number_NL8, 1))
                    __XLSheet(__iX, 9).Style = myXLStyle_Normal8
                    __iX += 1
                    '
                    ' AUTOSIZE ColumnAutoSize !!
                    '
                    C1ExcelAutoSizeColumns(__XLSheet)
                    '
                    C1XLBook1.Save(Replace(__FileName_OFFER, "\", "/"))
                    '
                    ' CALL EXCEL EDITOR
                    '
                    Process.Start(Replace(__FolderName, "\", "/"))
                    '
                    Process.Start(Replace(__FileName_JOB, "\", "/"))
                    '
                    Me.Cursor = Cursors.Default
                    ' By this point the documents folder and the JOB workbook have been passed to
                    ' the shell to open; the MACRO and OFFER files are saved in that folder but
                    ' are not opened.
                    Application.DoEvents()
                    '
                End If
            End If
        Catch ex As Exception
            ' Any failure in the query, the saves or the shell calls lands here, and files saved
            ' before the failure stay on disk.
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise Error ...")
            '
            Clipboard.Clear()
            ' This is the same clipboard report as in the interconnection handler, with the
            ' message followed by the stack trace.
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' Restores the cursor also when an exception skips the reset at the end of the Try
            ' block.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
