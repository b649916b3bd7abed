' Handles keyboard and mouse input on the cable grid of the ProjectCable form, plus the menu items
' that switch its view options. Navigation keys and clicks call Aggiorna_Dati_Griglia. Key-up can
' also check a cable name against its noise level. Function keys build SQL searches for
' Load_DataBASE, duplicate or delete a row, or copy and paste a cell. The view toggles write
' My.MySettings flags and save them at once. Those flags are shared state: the key-up check reads
' the noise-level flag, and the cell-tip handler builds its text from the PRJ_CurrentCableCode
' settings. Every handler catches its exceptions, shows the message, puts message and stack trace
' on the clipboard, and restores the default cursor.
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1List
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1Document
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports C1.Win

Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm


#Region "                                                                  "
#Region "                          OBJECT EVENTs                           "
#Region "                                                                  "
#Region "USERs <TrueDBGRID>"

    ''' <summary>
    ''' Runs after a key is released, so the grid's current row already reflects the move; both
    ''' blocks act only on navigation keys.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles C1TrueDBGrid1.KeyUp
        Try
            ' While a cell is being edited the arrow, Home and End keys move the caret inside the
            ' cell, so neither the noise check nor the refresh should run.
            If C1TrueDBGrid1.EditActive Then Exit Sub

            ' The noise check ignores Left/Right and skips the last row index: Row must be below
            ' Rows.Count - 1.
            If (e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp _
                           Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End) AndAlso C1TrueDBGrid1.Row < C1TrueDBGrid1.Splits(0).Rows.Count - 1 Then
                If My.MySettings.Default.UI_ProjectCable_VerifyNoiseLevel = True Then
                    ' The character right after "-W" in the cable name must match
                    ' CABLE_NOISE_LEVEL. Example: name "P01-W3012" with noise level "3" passes,
                    ' while noise level "2" shows the error. Names without "-W" are not checked.
                    If C1TrueDBGrid1.Columns.Item("CABLE_NAME").Value.ToString.IndexOf("-W") <> -1 Then
                        If Not C1TrueDBGrid1.Columns.Item("CABLE_NAME").Value.ToString.Substring(C1TrueDBGrid1.Columns.Item("CABLE_NAME").Value.ToString.IndexOf("-W") + 2, 1) = C1TrueDBGrid1.Columns.Item("CABLE_NOISE_LEVEL").Value.ToString Then
                            MsgBox("Noise Level not correct ...", MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
                        End If
                    End If
                End If
            End If

            ' Unlike the noise check, the refresh also runs on Left/Right and on the last row.
            If e.KeyCode = Keys.Down Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.PageDown Or e.KeyCode = Keys.PageUp _
                Or e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right _
                Or e.KeyCode = Keys.Home Or e.KeyCode = Keys.End Then
                Aggiorna_Dati_Griglia()
            End If

        Catch ex As Exception
            ' The error text plus stack trace is put on the clipboard so the user can paste it
            ' into a report.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Any cursor change made before the failure is undone here on every path.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Every click in the grid, on any cell, calls Aggiorna_Dati_Griglia so it follows the
    ''' selection just as key navigation does.
    ''' </summary>
    Private Sub C1TrueDBGrid1_MouseClick(sender As Object, e As MouseEventArgs) Handles C1TrueDBGrid1.MouseClick
        Try

            Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches function keys: F3 and F4 search, F7 duplicates, F8 deletes, Shift+F1 copies a
    ''' cell and F1 pastes. The key tests are separate If blocks, not ElseIf, and each is tested in
    ''' turn.
    ''' </summary>
    Private Sub C1TrueDBGrid1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles C1TrueDBGrid1.KeyDown
        Try
            Dim Search As String = Nothing
            Dim StrSQL As String = Nothing
            Dim DisplayColumText As String = Nothing
            Dim DisplayColumData As String = Nothing
            Dim DisplayColumNumb As Integer = 0
            ' Captured before any branch: the current cell's text becomes the default search text,
            ' and its DataField names the SQL column for WHERE and ORDER BY.
            DisplayColumText = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString
            DisplayColumData = C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).DataField.ToString
            DisplayColumNumb = C1TrueDBGrid1.Col

            '               digit F3 code commandig
            If e.Alt = False And e.KeyCode = Keys.F3 Then
                ' Timestamp stored in CE_CheckTimestamp before the search reloads the table.
                CE_CheckTimestamp = Date.UtcNow()
                Search = InputBox("Enter text to search for in the current field." + vbCrLf + _
                    vbCrLf + _
                    "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." + vbCrLf + _
                    vbCrLf + _
                    "Digit a single asterisk to reorder the entire table according to the current field." + vbCrLf + _
                    vbCrLf, "Cavplus Enterprise info ...", DisplayColumText, -1, -1)
                ' '*' becomes the SQL LIKE wildcard '%'. A lone "*" turns into "%", which matches
                ' every row, so the table is only re-sorted by the current column.
                Search = Replace(Search, "*", "%")
                ' InputBox returns an empty string on Cancel or empty input, and in VB an empty
                ' string equals Nothing, so both cases stop the search here.
                If Search = Nothing Then Exit Sub
                ' Single quotes are doubled so the text stays inside the SQL string literal.
                Search = Replace(Search, "'", "''")
                Me.Cursor = Cursors.WaitCursor
                ' The search text is matched against the current column, limited to rows whose
                ' PROJECT_FRAMEWORK matches the framework setting, and sorted by the searched
                ' column. If the default text is kept unchanged, it matches that exact value.
                StrSQL = "SELECT * FROM " & CE_TableName & " WHERE " + DisplayColumData + " LIKE '" & Search & "' AND PROJECT_FRAMEWORK LIKE '" & My.MySettings.Default.CavplusE_PrjDB_Framework & "' ORDER BY " + DisplayColumData + ";"
                ' The grid is reloaded from the query result, then Aggiorna_Dati_Griglia runs so
                ' the new current row is shown.
                Load_DataBASE(StrSQL, CE_TableName)
                Aggiorna_Dati_Griglia()
            End If

            '               digit F4 code commandig
            If e.Alt = False And e.KeyCode = Keys.F4 Then
                CE_CheckTimestamp = Date.UtcNow()
                ' F4 uses the same prompt, wildcard and quoting rules as F3, but searches every
                ' column at once.
                Search = InputBox("Enter text to search for all in the fields of table current ." + vbCrLf + _
                    vbCrLf + _
                    "Note: the use of the character '*' is allowed for partial selections: it allows all the characters between one or two parts of a searched text string to be omitted." + vbCrLf + _
                    vbCrLf + _
                    "Digit a single asterisk to reorder the entire table according to the current field." + vbCrLf + _
                    vbCrLf, "Cavplus Enterprise info ...", DisplayColumText, -1, -1)
                Search = Replace(Search, "*", "%")
                If Search = Nothing Then Exit Sub
                Search = Replace(Search, "'", "''")
                ' Builds one parenthesised clause per column, joined by OR; each clause repeats
                ' the framework filter so no other framework's rows can match. PROJECT_FRAMEWORK
                ' itself is not searched.
                StrSQL = "SELECT * FROM " & CE_TableName & " WHERE "
                For I = 0 To C1TrueDBGrid1.Columns.Count - 1
                    If C1TrueDBGrid1.Columns(I).DataField.ToString <> "PROJECT_FRAMEWORK" Then
                        StrSQL += " (PROJECT_FRAMEWORK LIKE '" & My.MySettings.Default.CavplusE_PrjDB_Framework & "' AND " & C1TrueDBGrid1.Columns(I).DataField.ToString & " LIKE '" & Search & "') "
                        If I <> C1TrueDBGrid1.Columns.Count - 1 Then
                            StrSQL += " OR"
                        End If
                    End If
                Next
                ' No space is needed before ORDER BY because each clause ends with ") ". Sorting
                ' stays on the column that was current when F4 was pressed.
                StrSQL = StrSQL + "ORDER BY " & DisplayColumData & ";"
                Load_DataBASE(StrSQL, CE_TableName)
                Aggiorna_Dati_Griglia()
            End If

            '               digit F7 code commandig
            If e.Alt = False And e.KeyCode = Keys.F7 Then
                ' F7 and F8 call the same handlers as the duplicate menu item and the delete
                ' button, passing the key event as the event args.
                DuplicateCableToolStripMenuItem_Click(sender, e)
            End If


            '               digit F8 code commandig
            If e.Alt = False And e.KeyCode = Keys.F8 Then
                DeleteButton_Click(sender, e)
            End If


            '               digit SHIFT+F1 code commandig
            If e.Shift = True And e.KeyCode = Keys.F1 Then
                ' Shift+F1 clears the clipboard first, so a DBNull cell leaves it empty rather
                ' than holding older text.
                Clipboard.Clear()
                If Not IsDBNull(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value) Then
                    Clipboard.SetText(C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value.ToString)
                End If
            End If

            '               digit F1 code commandig
            If e.Shift = False And e.KeyCode = Keys.F1 Then
                ' F1 without Shift writes the clipboard text into the current cell and enters edit
                ' mode, so the user can confirm or change it before it is committed.
                C1TrueDBGrid1.Columns(C1TrueDBGrid1.Col).Value = Clipboard.GetText()
                C1TrueDBGrid1.EditActive = True
            End If

            ' The cursor is reset here as well because F3 set the wait cursor; DoEvents then lets
            ' pending repaints run before the handler returns.
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current row's cable fields into a new row after the last one, giving it a
    ''' generated cable name that Cable_Exist does not report.
    ''' </summary>
    Private Sub DuplicateCableToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DuplicateCableToolStripMenuItem.Click
        Try
            ' All source values are read before the row moves, because Columns(...).Value always
            ' refers to the current row.
            Dim CpyCVcod_N As String = C1TrueDBGrid1.Columns.Item("CABLE_NAME").Value.ToString
            Dim CpyCVcod_P As String = C1TrueDBGrid1.Columns.Item("CABLE_CODE").Value.ToString
            Dim CpyCVcod_RB As String = C1TrueDBGrid1.Columns.Item("CABLE_REFERENCE_BOARD").Value.ToString
            Dim CpyCVPBC_VA As String = C1TrueDBGrid1.Columns.Item("CABLE_FROM_BOARD").Value.ToString
            Dim CpyCVPBC_MA As String = C1TrueDBGrid1.Columns.Item("CABLE_FROM_TERMINAL").Value.ToString
            Dim CpyCVPBC_VP As String = C1TrueDBGrid1.Columns.Item("CABLE_TO_BOARD").Value.ToString
            Dim CpyCVPBC_MP As String = C1TrueDBGrid1.Columns.Item("CABLE_TO_TERMINAL").Value.ToString
            Dim CpyCVcod_L As String = C1TrueDBGrid1.Columns.Item("CABLE_NOISE_LEVEL").Value.ToString
            Dim CpyCVmis_Li As String = C1TrueDBGrid1.Columns.Item("CABLE_LENGTH_INITIAL").Value.ToString
            Dim CpyCVmis_Lf As String = C1TrueDBGrid1.Columns.Item("CABLE_LENGTH_FINAL").Value.ToString


            ' Moving to the last row and one step beyond lands on the new row, which the
            ' assignments at the end fill in.
            C1TrueDBGrid1.MoveLast()
            C1TrueDBGrid1.Row = C1TrueDBGrid1.Row + 1
            C1TrueDBGrid1.Select()

            Dim Name_Cable As String = Nothing
            Dim SName_Cable As String = Nothing


            ' FIND NEW CABLE NAME
            Dim Numb As Integer = 0
            ' Names containing "-W" keep a four-digit counter right after it; other names
            ' increment their trailing digits or their last character.
            If CpyCVcod_N.IndexOf("-W") <> -1 Then
                If Char.IsNumber(CpyCVcod_N.Substring(CpyCVcod_N.Length - 1, 1)) Then
                    SName_Cable = CpyCVcod_N.Remove(CpyCVcod_N.IndexOf("-W"))
                    ' Reads exactly four characters after "-W" as the number. Example: "P01-W0012"
                    ' gives prefix "P01" and 12, and the first candidate is "P01-W0013".
                    Numb = Integer.Parse(CpyCVcod_N.Substring(CpyCVcod_N.IndexOf("-W") + 2, 4))
                    ' Candidates are padded to four digits (13 becomes "0013"); from 1000 upward
                    ' no padding is added. The loop ends at the first name for which Cable_Exist
                    ' returns Nothing.
                    Do
                        If Numb + 1 < 10 Then
                            Name_Cable = SName_Cable & "-W000" & (Numb + 1).ToString
                        ElseIf Numb + 1 < 100 Then
                            Name_Cable = SName_Cable & "-W00" & (Numb + 1).ToString
                        ElseIf Numb + 1 < 1000 Then
                            Name_Cable = SName_Cable & "-W0" & (Numb + 1).ToString
                        ElseIf Numb + 1 >= 1000 Then
                            Name_Cable = SName_Cable & "-W" & (Numb + 1).ToString
                        End If
                        Numb = Numb + 1
                    Loop Until Cable_Exist(Name_Cable) = Nothing
                Else
                    ' When the name ends in a non-digit, only that character advances.
                    ' Convert.ToByte of a Char gives its character code, so a name ending in "A"
                    ' tries "B", then "C", and so on.
                    SName_Cable = CpyCVcod_N.Substring(0, CpyCVcod_N.Length - 1)
                    Dim Numb3 As Integer = Convert.ToByte(CChar(CpyCVcod_N.Substring(CpyCVcod_N.Length - 1, 1)))
                    Do
                        Name_Cable = SName_Cable & Chr(Numb3 + 1)
                        Numb3 = Numb3 + 1
                    Loop Until Cable_Exist(Name_Cable) = Nothing
                End If
            Else
                Dim MyNUM As String = Nothing
                ' Scans from the end, collecting trailing digits into MyNUM; the first non-digit
                ' ends the scan, and SName_Cable becomes everything up to and including it.
                For I = CpyCVcod_N.Length - 1 To 0 Step -1
                    If Char.IsNumber(CpyCVcod_N.Substring(I, 1)) Then
                        MyNUM = CpyCVcod_N.Substring(I, 1) & MyNUM
                    Else
                        SName_Cable = CpyCVcod_N.Substring(0, I + 1)
                        Exit For
                    End If
                Next I
                If MyNUM <> Nothing Then
                    ' In VB, adding an Integer to a String gives a numeric sum, so this is the
                    ' trailing number plus one: "007" gives 8.
                    Numb = CInt(Integer.Parse(MyNUM) + 1.ToString)
                    ' If the incremented number has fewer digits than the original, zero padding
                    ' is kept with a "D<n>" format. Example: "CAB007" gives "CAB008". If the
                    ' lengths match, as in "CAB9" to "CAB10", no padding is applied.
                    If Numb.ToString.Length < MyNUM.Length Then
                        Dim MyFORMAT As String = "D" & MyNUM.Length.ToString
                        Do
                            Name_Cable = SName_Cable & Numb.ToString(MyFORMAT)
                            Numb = Numb + 1
                        Loop Until Cable_Exist(Name_Cable) = Nothing
                    Else
                        Do
                            Name_Cable = SName_Cable & Numb.ToString
                            Numb = Numb + 1
                        Loop Until Cable_Exist(Name_Cable) = Nothing
                    End If
                Else
                    ' With no trailing digits, the last character is advanced by 1, 2, 3 and so on
                    ' until the name is free. Example: "CABA" tries "CABB", then "CABC".
                    Numb = 1
                    Do
                        Name_Cable = SName_Cable.Substring(0, Len(SName_Cable) - 1) & Chr(Asc(SName_Cable.Substring(Len(SName_Cable) - 1, 1)) + Numb)
                        Numb = Numb + 1
                    Loop Until Cable_Exist(Name_Cable) = Nothing
                End If
            End If

            ' The new row takes the current cable revision setting and a fixed cable code; the
            ' remaining fields are copied unchanged from the source row.
            C1TrueDBGrid1.Columns.Item("CABLE_REVISION").Value = My.MySettings.Default.REV_Cable
            C1TrueDBGrid1.Columns.Item("CABLE_NAME").Value = Name_Cable
            C1TrueDBGrid1.Columns.Item("CABLE_CODE").Value = "CE.Sys.Cable"
            C1TrueDBGrid1.Columns.Item("CABLE_REFERENCE_BOARD").Value = CpyCVcod_RB
            C1TrueDBGrid1.Columns.Item("CABLE_FROM_BOARD").Value = CpyCVPBC_VA
            C1TrueDBGrid1.Columns.Item("CABLE_FROM_TERMINAL").Value = CpyCVPBC_MA
            C1TrueDBGrid1.Columns.Item("CABLE_TO_BOARD").Value = CpyCVPBC_VP
            C1TrueDBGrid1.Columns.Item("CABLE_TO_TERMINAL").Value = CpyCVPBC_MP
            C1TrueDBGrid1.Columns.Item("CABLE_NOISE_LEVEL").Value = CpyCVcod_L
            C1TrueDBGrid1.Columns.Item("CABLE_LENGTH_INITIAL").Value = CpyCVmis_Li
            C1TrueDBGrid1.Columns.Item("CABLE_LENGTH_FINAL").Value = CpyCVmis_Lf

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' This toggle and the ones below flip the menu check mark and the matching setting together,
    ''' then save the settings so the choice persists. This one controls the noise-level check run
    ''' on key-up.
    ''' </summary>
    Private Sub UI_VerifyNoiseLevelMenuItem_Click(sender As Object, e As EventArgs) Handles UI_VerifyNoiseLevelMenuItem.Click
        Try
            If UI_VerifyNoiseLevelMenuItem.Checked = False Then
                UI_VerifyNoiseLevelMenuItem.Checked = True
                My.MySettings.Default.UI_ProjectCable_VerifyNoiseLevel = True
            Else
                UI_VerifyNoiseLevelMenuItem.Checked = False
                My.MySettings.Default.UI_ProjectCable_VerifyNoiseLevel = False
            End If
            My.MySettings.Default.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Only the check mark and the CableCodeAlignment setting change here; the grid itself is not
    ''' altered.
    ''' </summary>
    Private Sub UI_CableCodeAlignmentMenuItem_Click(sender As Object, e As EventArgs) Handles UI_CableCodeAlignmentMenuItem.Click
        Try
            If UI_CableCodeAlignmentMenuItem.Checked = False Then
                UI_CableCodeAlignmentMenuItem.Checked = True
                My.MySettings.Default.UI_ProjectCable_CableCodeAlignment = True
            Else
                UI_CableCodeAlignmentMenuItem.Checked = False
                My.MySettings.Default.UI_ProjectCable_CableCodeAlignment = False
            End If
            My.MySettings.Default.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Both length columns are shown or hidden together, looked up by their display captions, so
    ''' renaming a caption breaks this lookup.
    ''' </summary>
    Private Sub UI_ViewIniFinlengthToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UI_ViewIniFinlengthToolStripMenuItem.Click
        Try
            If UI_ViewIniFinlengthToolStripMenuItem.Checked = False Then
                UI_ViewIniFinlengthToolStripMenuItem.Checked = True
                My.MySettings.Default.UI_ProjectCable_ViewIniFinLength = True
                C1TrueDBGrid1.Splits(0).DisplayColumns("Initial Len.").Visible = True
                C1TrueDBGrid1.Splits(0).DisplayColumns("Final Len.").Visible = True
            Else
                UI_ViewIniFinlengthToolStripMenuItem.Checked = False
                My.MySettings.Default.UI_ProjectCable_ViewIniFinLength = False
                C1TrueDBGrid1.Splits(0).DisplayColumns("Initial Len.").Visible = False
                C1TrueDBGrid1.Splits(0).DisplayColumns("Final Len.").Visible = False
            End If
            My.MySettings.Default.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the "JET" display column of the first split, matching the saved setting.
    ''' </summary>
    Private Sub UI_ViewCableJETToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UI_ViewCableJETToolStripMenuItem.Click
        Try
            If UI_ViewCableJETToolStripMenuItem.Checked = False Then
                UI_ViewCableJETToolStripMenuItem.Checked = True
                My.MySettings.Default.UI_ProjectCable_ViewCableJET = True
                C1TrueDBGrid1.Splits(0).DisplayColumns("JET").Visible = True
            Else
                UI_ViewCableJETToolStripMenuItem.Checked = False
                My.MySettings.Default.UI_ProjectCable_ViewCableJET = False
                C1TrueDBGrid1.Splits(0).DisplayColumns("JET").Visible = False
            End If
            My.MySettings.Default.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the "Elet.Diag.Page" display column of the first split, matching the saved
    ''' setting.
    ''' </summary>
    Private Sub UI_ViewCableElectDiagPageToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UI_ViewCableElectDiagPageToolStripMenuItem.Click
        Try
            If UI_ViewCableElectDiagPageToolStripMenuItem.Checked = False Then
                UI_ViewCableElectDiagPageToolStripMenuItem.Checked = True
                My.MySettings.Default.UI_ProjectCable_ViewElectricalDiagramPage = True
                C1TrueDBGrid1.Splits(0).DisplayColumns("Elet.Diag.Page").Visible = True
            Else
                UI_ViewCableElectDiagPageToolStripMenuItem.Checked = False
                My.MySettings.Default.UI_ProjectCable_ViewElectricalDiagramPage = False
                C1TrueDBGrid1.Splits(0).DisplayColumns("Elet.Diag.Page").Visible = False
            End If
            My.MySettings.Default.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides the "WP Area" display column of the first split, matching the saved setting.
    ''' </summary>
    Private Sub UI_ViewWPCableAreaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UI_ViewWPCableAreaToolStripMenuItem.Click
        Try
            If UI_ViewWPCableAreaToolStripMenuItem.Checked = False Then
                UI_ViewWPCableAreaToolStripMenuItem.Checked = True
                My.MySettings.Default.UI_ProjectCable_ViewWPCableArea = True
                C1TrueDBGrid1.Splits(0).DisplayColumns("WP Area").Visible = True
            Else
                UI_ViewWPCableAreaToolStripMenuItem.Checked = False
                My.MySettings.Default.UI_ProjectCable_ViewWPCableArea = False
                C1TrueDBGrid1.Splits(0).DisplayColumns("WP Area").Visible = False
            End If
            My.MySettings.Default.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Floating cell tips make the grid raise FetchCellTips; setting None stops those events, so
    ''' the tip handler below stays idle.
    ''' </summary>
    Private Sub UI_TipsCableCodeMenuItem_Click(sender As Object, e As EventArgs) Handles UI_TipsCableCodeMenuItem.Click
        Try
            If UI_TipsCableCodeMenuItem.Checked = False Then
                UI_TipsCableCodeMenuItem.Checked = True
                My.MySettings.Default.UI_ProjectCable_TipsCableCode = True
                C1TrueDBGrid1.CellTips = C1.Win.C1TrueDBGrid.CellTipEnum.Floating
            Else
                UI_TipsCableCodeMenuItem.Checked = False
                My.MySettings.Default.UI_ProjectCable_TipsCableCode = False
                C1TrueDBGrid1.CellTips = C1.Win.C1TrueDBGrid.CellTipEnum.None
            End If
            My.MySettings.Default.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Created once and shared by every tip fetch, so no new Font is allocated each time the grid
    ''' asks for a tip.
    ''' </summary>
    Private Shared ReadOnly CellTipFont As New Font("Calibri", 8, FontStyle.Bold)

    ''' <summary>
    ''' Styles each tip in orange with black bold text.
    ''' </summary>
    Private Sub C1TrueDBGrid1_FetchCellTips(sender As Object, e As C1.Win.C1TrueDBGrid.FetchCellTipsEventArgs) Handles C1TrueDBGrid1.FetchCellTips
        Try
            e.TipStyle.BackColor = Color.Orange
            e.TipStyle.ForeColor = Color.Black
            e.TipStyle.Font = CellTipFont
            ' The tip text comes entirely from the PRJ_CurrentCableCode settings, so every cell
            ' shows the same text, whatever those settings hold when the tip is fetched.
            e.CellTip = My.MySettings.Default.PRJ_CurrentCableCode & " [Section: " & My.MySettings.Default.PRJ_CurrentCableCodeSection & "] - [Type: " & My.MySettings.Default.PRJ_CurrentCableCodeType & "] - [Diam.: " & My.MySettings.Default.PRJ_CurrentCableCodeDiameter & "]"

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region
#End Region
#End Region
#End Region


End Class
End Namespace
