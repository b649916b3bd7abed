Imports System.Xml
Imports System.IO
Imports System.Text
Imports System.Data.OleDb
''' <summary>
''' Single form for the whole tool. It opens a project's .DAN description file, shows its fields,
''' upgrades the project's Access database schema and exports selected tables to XML. Project name,
''' folder and connection data are kept in My.Settings between these steps.
''' </summary>
Public Class CevoXML

    ''' <summary>
    ''' The status label starts blank and Export stays disabled until Button1_Click has loaded a
    ''' project.
    ''' </summary>
    Private Sub CevoXML_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Cleared at start so the status label shows text only while Button2_Click runs an export.
        ' That handler sets the processing message before calling Report_XML and blanks the label
        ' again afterwards.
        XMLLabel.Text = ""
        ' Export stays off until a project has been picked. Button1_Click turns it on once the
        ' dialog has returned a file name, and nothing in this class turns it off again.
        Button2.Enabled = False
        Me.Text = "Cavplus EVO to Cavplus.Enterprise XML std. format - " & String.Format("Version {0}", My.Application.Info.Version.ToString) & "_VS2022"
    End Sub

    ''' <summary>
    ''' Opens a .DAN project file. It stores name, folder and connection string in My.Settings,
    ''' reads the project fields twice (first by label, then by position for the form), and runs the
    ''' schema upgrade in between. Any failure restores the cursor and reports through the Catch.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' One Try covers the whole open sequence: dialog, both reads of the .DAN file, the schema
        ' upgrade and the form fill. Any exception not handled further down ends in the Catch at
        ' the bottom of this handler, which also frees file number 1.
        Try
            ' A new dialog is built on every click, so its behaviour comes only from the With
            ' block below and not from an earlier use.
            Dim OpenFileDialog1 As New System.Windows.Forms.OpenFileDialog
            With OpenFileDialog1
                ' RestoreDirectory puts the process's current directory back after the dialog
                ' closes, so browsing to another folder does not change how relative paths resolve
                ' elsewhere in the program.
                .RestoreDirectory = True
                ' ValidateNames makes the dialog accept only valid file names. ShowHelp adds a
                ' Help button to the dialog.
                .AddExtension = True
                .ValidateNames = True
                .ShowHelp = True
                ' With AddExtension on, a name typed without an extension gets this default
                ' appended. For example, typing "plant" returns "plant.dan", which the name
                ' arithmetic below then turns into "PLANT".
                .DefaultExt = "dan"
                .FileName = ""
                .Title = "Open Cavplus project"
                ' The filter is a list of description|pattern pairs separated by "|". FilterIndex
                ' is one-based, so 1 selects the "*.dan" entry when the dialog opens.
                .Filter = "Cavplus (*.dan)|*.dan|All Files (*.*)|*.*"
                .FilterIndex = 1
                ' The dialog starts in the folder that holds the running executable, not in the
                ' folder of the previously opened project.
                .InitialDirectory = My.Application.Info.DirectoryPath
            End With
            ' Passing Me makes the form the dialog's owner, so the dialog stays modal to it. Any
            ' other result, such as Cancel, skips the assignments below.
            If OpenFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Drops the last four characters on the assumption of a dot and a three-letter
                ' extension. For example, "plant.dan" becomes "PLANT". A file picked through "All
                ' Files" with a longer or shorter extension gives a wrong name.
                My.Settings.ProjectNAME = UCase(Mid(OpenFileDialog1.SafeFileName, 1, Len(OpenFileDialog1.SafeFileName) - 4))
                ' The database is looked for in the same folder, under the same upper-cased base
                ' name with ".ACCDB" added. For example, "plant.dan" gives "PLANT.ACCDB".
                ' AggiornaDB_Cavplus and Report_XML both build their database path from this
                ' setting and the folder setting below.
                My.Settings.ProjectNAME_ACCDB = UCase(Mid(OpenFileDialog1.SafeFileName, 1, Len(OpenFileDialog1.SafeFileName) - 4)) & ".ACCDB"
                ' Full path minus the file name minus one more character for the separating
                ' backslash. For example, "C:\Prj\plant.dan" gives "C:\PRJ".
                My.Settings.ProjectNAME_FOLDER = UCase(Mid(OpenFileDialog1.FileName, 1, Len(OpenFileDialog1.FileName) - Len(OpenFileDialog1.SafeFileName) - 1))
                ' The password setting is appended as it stands. Report_XML and AggiornaDB_Cavplus
                ' build their own connection strings from the same three settings rather than
                ' reading this one.
                My.Settings.BGA_PRJ_strConn = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & My.Settings.ProjectNAME_FOLDER & "\" & My.Settings.ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & My.Settings.ProjectNAME_ACCDB_PASS
            End If
            ' FileName was set to "" above, so a cancelled dialog leaves it empty and nothing else
            ' in this handler runs; the settings from the previous project stay as they were.
            If String.IsNullOrEmpty(OpenFileDialog1.FileName) Then Exit Sub

            ' The text box shows only the upper-cased base name held in ProjectNAME, without path
            ' or extension.
            ProjectTextBox.Text = My.Settings.ProjectNAME
            ' Enabled before the .DAN file is read and before the schema upgrade runs. The button
            ' therefore stays enabled even when one of the steps below ends in the Catch.
            Button2.Enabled = True

            ' Wait cursor from here on. It is restored at the end of the Try on success, or in the
            ' Catch on failure.
            Me.Cursor = Cursors.WaitCursor

            ' Cleared first so that a field absent from the new .DAN file does not keep the value
            ' of the previously opened project.
            My.Settings.Project_Info_CUSTOMER = Nothing
            My.Settings.Project_Info_JOB = Nothing
            My.Settings.Project_Info_DESCRIPTION = Nothing
            My.Settings.Project_Info_DAOFFICE = Nothing
            My.Settings.Project_Info_FIRMS = Nothing
            My.Settings.Project_Info_DATE = Nothing
            My.Settings.Project_Info_DAREFERENCE = Nothing
            My.Settings.Project_Info_LANGUAGE = Nothing
            My.Settings.Project_Info_CABLELISTN = Nothing
            My.Settings.Project_Info_SYSTEMS = Nothing
            My.Settings.Project_Info_MACROAREA = Nothing
            My.Settings.Project_Info_REVCHECKED = Nothing
            My.Settings.Project_Info_REVAPPROVED = Nothing

            ' Holds the current line in the first pass. Value lines that follow a matched label
            ' are read straight into the settings and never pass through this variable.
            Dim Line As String
            ' The path is rebuilt from the upper-cased name with ".DAN" appended, so the file
            ' opened is always the .DAN next to the chosen file, whatever extension was picked.
            ' File number 1 must be closed before it is reused below.
            FileOpen(1, My.Settings.ProjectNAME_FOLDER & "\" & My.Settings.ProjectNAME & ".DAN", OpenMode.Input)
            ' First pass: label-driven and independent of line order. Each label line is followed
            ' by its value, and LineInput on a match consumes that value so the next loop reads
            ' the next label. A matching label on the very last line makes LineInput read past the
            ' end and raise.
            While Not EOF(1)
                ' LineInput returns one line without its line ending. Each read lands either on a
                ' label or, after a line that matched nothing, on a line that is compared as if it
                ' were a label.
                Line = LineInput(1)

                ' Each test is a separate If and not an ElseIf. After a match, Line itself is
                ' unchanged, so only one label can match per iteration and no value is read twice.
                ' The whole line must equal the label, so a label with a trailing space, or with
                ' its value on the same line, is not recognised and is skipped.
                If Line = "Customer:" Then My.Settings.Project_Info_CUSTOMER = LineInput(1)
                ' For example, the lines "Job:" and "J-100" give Project_Info_JOB = "J-100", and
                ' the next iteration starts at the line after "J-100".
                If Line = "Job:" Then My.Settings.Project_Info_JOB = LineInput(1)
                If Line = "Description:" Then My.Settings.Project_Info_DESCRIPTION = LineInput(1)
                If Line = "Solvanex Office:" Then My.Settings.Project_Info_DAOFFICE = LineInput(1)
                If Line = "Suppling firms:" Then My.Settings.Project_Info_FIRMS = LineInput(1)
                ' The date is kept as the raw text of its value line. No parsing takes place here,
                ' so any format in the file passes through unchanged.
                If Line = "Date:" Then My.Settings.Project_Info_DATE = LineInput(1)
                If Line = "Solvanex Automation reference:" Then My.Settings.Project_Info_DAREFERENCE = LineInput(1)
                ' The first pass finds this label wherever it sits in the file. The second pass
                ' below looks only at the eighth label/value pair and can replace the value stored
                ' here.
                If Line = "Language documentation:" Then My.Settings.Project_Info_LANGUAGE = LineInput(1)
                If Line = "Cable List N.:" Then My.Settings.Project_Info_CABLELISTN = LineInput(1)
                If Line = "Systems:" Then My.Settings.Project_Info_SYSTEMS = LineInput(1)
                If Line = "Macro Area:" Then My.Settings.Project_Info_MACROAREA = LineInput(1)
                If Line = "Revision Checked:" Then My.Settings.Project_Info_REVCHECKED = LineInput(1)
                If Line = "Revision Approved:" Then My.Settings.Project_Info_REVAPPROVED = LineInput(1)
            End While
            ' File number 1 must be closed here because FileOpen raises on a number that is still
            ' open. The second pass below reopens the same file under number 1.
            FileClose(1)

            ' The schema upgrade runs on every project open and before the export can be started,
            ' so Report_XML always sees the upgraded tables.
            Call AggiornaDB_Cavplus(My.Settings.ProjectNAME_FOLDER, My.Settings.ProjectNAME_ACCDB, My.Settings.ProjectNAME_ACCDB_PASS)

            ' The order of these items must match the SelectedIndex values set below, and the
            ' texts must match the strings compared against the .DAN file exactly.
            ComboBox1.Items.Clear()
            ' The index of each entry is fixed by this order: 0 English, 1 Russian, 2 Spanish, 3
            ' Italian, 4 English no Logo, 5 French, 6 Turkish. Inserting an entry in the middle
            ' shifts every SelectedIndex value used below.
            ComboBox1.Items.Add("E - English")
            ComboBox1.Items.Add("R - Russian")
            ComboBox1.Items.Add("S - Spanish")
            ComboBox1.Items.Add("I - Italian")
            ComboBox1.Items.Add("X - English no Logo")
            ComboBox1.Items.Add("F - French")
            ComboBox1.Items.Add("K - Turkish")

            ' Receives every line of the second pass. Label lines are overwritten at once by the
            ' value that follows them.
            Dim str As String = Nothing

            ' Second pass: positional, unlike the first. The file is read as label/value pairs in
            ' a fixed order and every second line is kept. Seven mandatory pairs come first,
            ' followed by the optional groups below.
            FileOpen(1, My.Settings.ProjectNAME_FOLDER & "\" & My.Settings.ProjectNAME & ".DAN", OpenMode.Input)
            ' Reading starts again at the top of the file. Each pair takes two LineInput calls,
            ' and only the second result, the value, is kept. For example, a file beginning
            ' "Customer:", "C1", "Job:", "J-100" puts "C1" in TextBox1 and "J-100" in TextBox2.
            str = LineInput(1)
            str = LineInput(1)
            ' TextBox1 to TextBox7 receive the first seven values in file order, whatever their
            ' labels say. A file whose pairs are in another order shows them in the wrong boxes.
            ' The first pass, which matched by label, still stored them under the right settings.
            TextBox1.Text = str
            str = LineInput(1)
            str = LineInput(1)
            TextBox2.Text = str
            str = LineInput(1)
            str = LineInput(1)
            TextBox3.Text = str
            str = LineInput(1)
            str = LineInput(1)
            TextBox4.Text = str
            str = LineInput(1)
            str = LineInput(1)
            TextBox5.Text = str
            str = LineInput(1)
            str = LineInput(1)
            TextBox6.Text = str
            str = LineInput(1)
            str = LineInput(1)
            ' The seven mandatory pairs take fourteen lines. A shorter file makes LineInput read
            ' past the end and raise. By then the schema upgrade has already run, and the boxes
            ' filled from the earlier pairs keep their new text.
            TextBox7.Text = str
            ' Files without the language pair default to English. A value matching none of the
            ' seven entries leaves the combo with no selection (Clear reset it to -1) and keeps
            ' the language found in the first pass.
            If Not EOF(1) Then
                ' The eighth pair holds the language. Its label is discarded and its value is
                ' compared against the combo texts below.
                str = LineInput(1)
                str = LineInput(1)
                ' Exact, case-sensitive comparison against the combo texts added above.
                If str = "E - English" Then
                    ' The setting is written with the same text as the selected combo entry, so
                    ' My.Settings and the combo agree after a match.
                    ComboBox1.SelectedIndex = 0
                    My.Settings.Project_Info_LANGUAGE = "E - English"
                ElseIf str = "R - Russian" Then
                    ComboBox1.SelectedIndex = 1
                    My.Settings.Project_Info_LANGUAGE = "R - Russian"
                ElseIf str = "S - Spanish" Then
                    ComboBox1.SelectedIndex = 2
                    My.Settings.Project_Info_LANGUAGE = "S - Spanish"
                ElseIf str = "I - Italian" Then
                    ComboBox1.SelectedIndex = 3
                    My.Settings.Project_Info_LANGUAGE = "I - Italian"
                ElseIf str = "X - English no Logo" Then
                    ComboBox1.SelectedIndex = 4
                    My.Settings.Project_Info_LANGUAGE = "X - English no Logo"
                ElseIf str = "F - French" Then
                    ComboBox1.SelectedIndex = 5
                    My.Settings.Project_Info_LANGUAGE = "F - French"
                ElseIf str = "K - Turkish" Then
                    ComboBox1.SelectedIndex = 6
                    My.Settings.Project_Info_LANGUAGE = "K - Turkish"
                End If
            Else
                ' When the file ends right after the seven mandatory pairs, English is set in both
                ' the combo and the setting. This replaces any language the first pass found
                ' elsewhere in the file.
                ComboBox1.SelectedIndex = 0
                My.Settings.Project_Info_LANGUAGE = "E - English"
            End If
            ' Each optional group is guarded by a single EOF check and then read in full. A file
            ' ending partway through a group raises in LineInput and ends in the Catch below.
            If Not EOF(1) Then
                ' First optional group: three pairs whose values go to TextBox10, TextBox11 and
                ' TextBox12.
                str = LineInput(1)
                str = LineInput(1)
                TextBox10.Text = str
                str = LineInput(1)
                str = LineInput(1)
                TextBox11.Text = str
                str = LineInput(1)
                str = LineInput(1)
                TextBox12.Text = str
            End If
            ' Second optional group: two pairs for TextBox20 and TextBox21. Lines after this group
            ' are not read by this pass, although Report_XML still writes every pair in the file
            ' as a root attribute.
            If Not EOF(1) Then
                str = LineInput(1)
                str = LineInput(1)
                TextBox20.Text = str
                str = LineInput(1)
                str = LineInput(1)
                TextBox21.Text = str
            End If
            ' Releases file number 1 so the next project open can use the same number.
            FileClose(1)

            ' Reached only when every read succeeded; on failure the Catch restores the cursor
            ' instead.
            Me.Cursor = Cursors.Default

        Catch Ex As Exception
            ' Runs whether or not file number 1 was open when the failure happened, so the number
            ' is free for the next attempt.
            FileClose(1)
            Me.Cursor = Cursors.Default
            ' The error text is put on the clipboard as well as shown, so it can be pasted as it
            ' is. The method name comes from the current stack frame, which here is this handler.
            Clipboard.Clear()
            ' With no arguments the StackFrame describes the frame that creates it. So sm is this
            ' handler and sm.Name is "Button1_Click", even when the exception started inside
            ' LineInput or another library call.
            Dim sm As System.Reflection.MethodBase = New System.Diagnostics.StackFrame().GetMethod()
            ' For example, an end-of-file error while reading gives the exception text, a new
            ' line, and then "(" followed by the form's Name, " - Button1_Click" and ")".
            Dim sError As String = Ex.Message & vbNewLine & "(" & Me.Name & " - " & sm.Name & ")"
            ' Clipboard.SetText raises on an empty string. sError always contains at least the
            ' parentheses and separator added above, so it is never empty here.
            Clipboard.SetText(sError)
            MsgBox(sError, MsgBoxStyle.Critical, "CavplusEVO error information ...")
        End Try
    End Sub

    ''' <summary>
    ''' Button2 is enabled only after a project has been opened. The ProjectNAME test below
    ''' additionally guards against an empty name in My.Settings.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The wait cursor is set before the name check, so the early exit below has to restore it
        ' itself.
        Me.Cursor = Cursors.WaitCursor
        ' Nothing and an empty string both stop here. ProjectNAME is written only after a file has
        ' been chosen in Button1_Click.
        If String.IsNullOrEmpty(My.Settings.ProjectNAME) Then
            MsgBox("Select a project to continue ...", MsgBoxStyle.Exclamation, "Cavplus Info")
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Refresh forces the label to repaint now; the export runs on the UI thread, so without it
        ' the text would appear only after the work is finished.
        XMLLabel.Text = "   Processing data: XML Report , please wait ..."
        XMLLabel.Refresh()
        ' Set again after the label repaint. Report_XML restores the default cursor on its success
        ' and error paths, but not when the version check refuses or the save dialog is cancelled.
        ' The reset at the end of this handler covers those returns.
        Me.Cursor = Cursors.WaitCursor
        ' The return value is ignored here; Report_XML returns False on every path anyway.
        Report_XML(My.Settings.ProjectNAME_FOLDER, My.Settings.ProjectNAME_ACCDB, My.Settings.ProjectNAME_ACCDB_PASS, My.Settings.ProjectNAME)

        ' Reached after every outcome of Report_XML, because that function handles its own
        ' exceptions in its Catch and never lets one through to this handler.
        XMLLabel.Text = ""
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' End stops the whole process at once, without the usual form-closing sequence.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK.Click
        End
    End Sub

    ''' <summary>
    ''' Exports the project tables to one XML file. There is a root CavplusEVO element whose
    ''' attributes carry the application, the project, the export time and the .DAN fields; below it
    ''' sits one element per non-empty table with a RECORD child per row and one attribute per
    ''' column. The project must pass the version check first. No return type is declared, so the
    ''' result is an Object, and every path returns False.
    ''' </summary>
    Public Function Report_XML(ByVal ProjectNAME_FOLDER As String, ByVal ProjectNAME_ACCDB As String, ByVal ProjectNAME_ACCDB_PASS As String, ByVal ProjectNAME As String)
        ' Declared outside the Try so that the Catch can still reach and close it. It stays
        ' Nothing until the save dialog has been confirmed.
        Dim writer As XmlTextWriter = Nothing
        Try

            ' Built from the parameters in the same format as the string Button1_Click stores.
            ' Button2_Click passes the current My.Settings values in.
            Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
            ' ORDER BY ID DESC puts the most recently inserted version row at Rows(0), and only
            ' that row is read.
            Dim DBQuery As String = "SELECT * FROM CAVPLUS_VERSION ORDER BY ID DESC; "

            ' The same connection, dataset and adapter variables are used first for the version
            ' read and are then reassigned for each exported table.
            Dim objODBConnect As System.Data.OleDb.OleDbConnection
            Dim objODBDataset As DataSet
            Dim objODBDataAdapter As System.Data.OleDb.OleDbDataAdapter
            objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
            ' Opened explicitly and closed right after Fill. The version data stays available in
            ' the DataSet once the connection is closed.
            objODBConnect.Open()
            objODBDataset = New DataSet
            objODBDataAdapter = New System.Data.OleDb.OleDbDataAdapter(DBQuery, objODBConnect)
            ' Creating the command builder attaches it to the adapter; Fill itself only reads.
            Dim cb As New OleDbCommandBuilder(objODBDataAdapter)
            ' Fill creates a DataTable named CAVPLUS_VERSION in the dataset and loads every row,
            ' although only the first is used. If the table is missing from the database, Fill
            ' raises and the Catch shows the provider message. AggiornaDB_Cavplus creates the
            ' table when a project is opened, unless that upgrade stopped before reaching its
            ' creation step.
            objODBDataAdapter.Fill(objODBDataset, "CAVPLUS_VERSION")
            objODBConnect.Close()
            ' Both parts start at 0, so a missing row or a DBNull part counts as version 0.
            Dim VER_1 As Double = 0
            Dim VER_2 As Double = 0
            ' True when at least one row came back. An empty CAVPLUS_VERSION table leaves both
            ' parts at 0, so the check below refuses the export for any application version above
            ' 0.0.
            If objODBDataset.Tables("CAVPLUS_VERSION").Rows.Count - 1 <> -1 Then
                ' The VER_ columns are text (see the CAVPLUS_VERSION table created in
                ' AggiornaDB_Cavplus), so CDbl parses the stored string with the current culture.
                ' A non-numeric value raises here and ends in the Catch at the bottom, which
                ' returns False without any message.
                If Not IsDBNull(objODBDataset.Tables("CAVPLUS_VERSION").Rows(0).Item("VER_1")) Then VER_1 = CDbl(objODBDataset.Tables("CAVPLUS_VERSION").Rows(0).Item("VER_1")) Else VER_1 = 0
                ' VER_2 is divided by 1000 so that major and minor fold into one Double that
                ' compares in the right order. For example, VER_1 "6" and VER_2 "8" give 6.008,
                ' while an application version 6.10 gives 6.010, so the project counts as older.
                ' Minor numbers up to 999 keep this ordering; build and revision are not compared.
                If Not IsDBNull(objODBDataset.Tables("CAVPLUS_VERSION").Rows(0).Item("VER_2")) Then VER_2 = CDbl(objODBDataset.Tables("CAVPLUS_VERSION").Rows(0).Item("VER_2")) / 1000 Else VER_2 = 0
            End If

            Dim MajorA As Double = My.Application.Info.Version.Major
            ' Minor is an Integer and "/" in VB always yields a Double, so 10 / 1000 is 0.01 and
            ' not 0.
            Dim MinorA As Double = My.Application.Info.Version.Minor / 1000
            Dim BuildA As Double = My.Application.Info.Version.Build
            Dim revisionA As Double = My.Application.Info.Version.Revision
            ' The project must be at least as new as the running application's major.minor. An
            ' older project is refused here rather than exported with columns the target may
            ' expect.
            If VER_1 + VER_2 < MajorA + MinorA Then
                ' The export is refused before any dialog opens, so no file is created. The wait
                ' cursor set by the caller is reset by Button2_Click after the return.
                MsgBox("Project Version not correct for export to XML file ...", MsgBoxStyle.Critical, "Cavplus Info")
                Return False
            End If

            ' The list order is the element order in the XML. The first two entries are not table
            ' names: they pick the two ANAGRAFICA_FILI queries below. Every other entry is used
            ' directly as a table name in the SELECT, so it must exist in the database.
            Dim Table_List As New System.Collections.ArrayList

            ' Table_List entries double as XML element names. The output therefore carries
            ' ANAGRAFICA_FILI_1 and ANAGRAFICA_FILI_2 elements rather than a single
            ' ANAGRAFICA_FILI element.
            Table_List.Add("ANAGRAFICA_FILI_1")
            Table_List.Add("ANAGRAFICA_FILI_2")
            Table_List.Add("ANAGRAFICA_CAVI")
            Table_List.Add("ANAGRAFICA_PERCORSI")
            ' AggiornaDB_Cavplus creates ANAGRAFICA_BOBINE only in the same run that creates
            ' PRINT_RM_001. If the table is absent, the SELECT for this entry raises and the
            ' export stops in the Catch with the file partly written.
            Table_List.Add("ANAGRAFICA_BOBINE")
            Table_List.Add("CARTIGLIO_TABELLA_CAVI")
            Table_List.Add("CARTIGLIO_TABELLA_INTERCONNESSIONI")
            Table_List.Add("CARTIGLIO_TABELLA_PASSERELLE")
            Table_List.Add("TABELLA_CAVI")
            Table_List.Add("TABELLA_INTERCONNESSIONI")
            Table_List.Add("TABELLA_PERCORSI")
            Table_List.Add("TABELLA_RIEMPIMENTI")
            ' REFERENCE_DRAWINGS is one of the tables AggiornaDB_Cavplus creates when it is
            ' missing. It is exported with whatever columns it has, including DRAWING_REV once
            ' that step has run.
            Table_List.Add("REFERENCE_DRAWINGS")
            Table_List.Add("CAPITOLI_TABELLA_CAVI")
            Table_List.Add("CAPITOLI_TABELLA_INTERCONNESSIONI")


            Dim saveFileDialog As New System.Windows.Forms.SaveFileDialog
            With saveFileDialog
                .RestoreDirectory = True
                .AddExtension = True
                ' CreatePrompt off means a new file name is accepted without asking.
                ' OverwritePrompt asks before an existing file is chosen, and the writer below
                ' then replaces that file.
                .CreatePrompt = False
                .OverwritePrompt = True
                .ValidateNames = True
                .ShowHelp = True
                .DefaultExt = "xml"
                ' For example, project "PLANT" proposes "PLANT.xml".
                .FileName = ProjectNAME & ".xml"
                .Title = "Create export file (*.xml)"
                .Filter = "XML file (*.xml)|*.xml|All Files (*.*)|*.*"
                .FilterIndex = 1
                ' Starts in the project folder, which is also the folder opened after a successful
                ' export.
                .InitialDirectory = ProjectNAME_FOLDER
            End With
            ' A cancelled dialog writes nothing and returns before the message and the opening of
            ' the folder after End If.
            If saveFileDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The wait cursor is set only on this branch, so a cancel returns without this
                ' method having changed the cursor.
                Me.Cursor = Cursors.WaitCursor
                ' Lets the form repaint after the dialog closes, before the write holds the UI
                ' thread.
                Application.DoEvents()
                ' The constructor creates the file at the chosen path and replaces any existing
                ' one. Encoding.UTF8 writes a byte-order mark, and the declaration written by
                ' WriteStartDocument names utf-8.
                writer = New XmlTextWriter(saveFileDialog.FileName, System.Text.Encoding.UTF8)
                ' Indented output with one tab per nesting level: the root element has no indent,
                ' each table element has one tab and each RECORD has two. A record's attributes
                ' stay on the RECORD element's own line.
                writer.Formatting = Formatting.Indented
                writer.Indentation = 1
                writer.IndentChar = vbTab
                'Scrive l' inizio del documento XML.
                writer.WriteStartDocument()

                ' Scrive un elemento di Avvio.
                writer.WriteStartElement("CavplusEVO")
                ' All root attributes must be written here, before the first table element is
                ' started. XmlTextWriter accepts no attributes on an element once it has child
                ' content.
                writer.WriteAttributeString("Application", My.Application.Info.ProductName & " - " & String.Format("Version {0}", My.Application.Info.Version.ToString))
                ' The upper-cased project name as stored by Button1_Click, not the file name
                ' chosen in the save dialog.
                writer.WriteAttributeString("Project", ProjectNAME)
                ' Date.Now is converted to text with the current culture, so the format of this
                ' attribute depends on the machine's regional settings.
                writer.WriteAttributeString("Data_Esportazione", Date.Now)
                ' The .DAN file is read a third time here, from the project folder and base name.
                ' The Using block closes the reader even if an attribute write raises. Unlike the
                ' form's second pass, which stops after the known groups, every pair in the file
                ' becomes a root attribute.
                Using sr As New StreamReader(ProjectNAME_FOLDER & "\" & ProjectNAME & ".DAN")
                    ' Each iteration consumes two lines. With an odd number of lines, the second
                    ' ReadLine on the last pass returns Nothing as the value.
                    While Not sr.EndOfStream
                        ' VB evaluates arguments left to right, so the first ReadLine gives the
                        ' attribute name and the second gives its value. The name is the label
                        ' with ":" removed and spaces turned into "_"; for example, "Cable List
                        ' N.:" becomes "Cable_List_N.". Each label must therefore yield a valid
                        ' XML name.
                        writer.WriteAttributeString(sr.ReadLine.Replace(":", "").Replace(" ", "_"), sr.ReadLine)
                    End While
                End Using


                ' Tables are fetched and written one at a time in list order, so the element order
                ' in the XML follows Table_List exactly.
                For i As Integer = 0 To Table_List.Count - 1
                    ' Only the two ANAGRAFICA_FILI entries are matched by name here. Every other
                    ' entry falls to the generic SELECT in the Else branch.
                    If Table_List(i) = "ANAGRAFICA_FILI_1" Then
                        ' ANAGRAFICA_FILI is exported twice: once as a DISTINCT, sorted list of
                        ' code and description, and once in full with FILO. The second query has
                        ' no ORDER BY, so its row order is whatever the provider returns.
                        DBQuery = "SELECT DISTINCT ANAGRAFICA_FILI.CODICE_FILO, ANAGRAFICA_FILI.DESCRIZIONE FROM ANAGRAFICA_FILI
                                          ORDER BY ANAGRAFICA_FILI.CODICE_FILO, ANAGRAFICA_FILI.DESCRIZIONE;"
                    ElseIf Table_List(i) = "ANAGRAFICA_FILI_2" Then
                        ' Unlike the first query, this one has no DISTINCT, so duplicate
                        ' code/description pairs appear once per row, each with its own FILO
                        ' value.
                        DBQuery = "SELECT ANAGRAFICA_FILI.CODICE_FILO, ANAGRAFICA_FILI.DESCRIZIONE, ANAGRAFICA_FILI.FILO FROM ANAGRAFICA_FILI;"
                    Else
                        ' The table name is concatenated into the SQL. This is acceptable only
                        ' because every name comes from the fixed list above.
                        DBQuery = "select * from " & Table_List(i) & " ; "
                    End If

                    ' A new connection is opened for each table and closed right after Fill, so
                    ' the database file is not held open while the XML is being written.
                    objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                    ' Each table gets its own open and close, so a single table's failure leaves
                    ' no connection from an earlier table open.
                    objODBConnect.Open()
                    objODBDataset = New DataSet
                    ' The adapter is built on the query chosen above, and Fill runs that query on
                    ' the connection that has just been opened.
                    objODBDataAdapter = New System.Data.OleDb.OleDbDataAdapter(DBQuery, objODBConnect)
                    Dim cb1 As New OleDbCommandBuilder(objODBDataAdapter)
                    ' A fresh DataSet is created for each table, so the "REPORT_XML" DataTable
                    ' never carries over rows or columns from the previous table.
                    objODBDataAdapter.Fill(objODBDataset, "REPORT_XML")
                    ' If Fill raises, for example for a list entry that does not exist as a table,
                    ' this Close is skipped. The Catch then ends the export with the XML file only
                    ' partly written on disk.
                    objODBConnect.Close()

                    ' A table with no rows produces no element at all, so the reader of the file
                    ' must treat a missing element as an empty table.
                    If objODBDataset.Tables("REPORT_XML").Rows.Count - 1 <> -1 Then

                        ' Scrive un elemento tabella.
                        writer.WriteStartElement(Table_List(i))

                        ' One RECORD element per DataRow, in the order the query returned the
                        ' rows. Only the DISTINCT query fixes that order.
                        For i1 As Integer = 0 To objODBDataset.Tables("REPORT_XML").Rows.Count - 1

                            ' Scrive un elemento Record.
                            writer.WriteStartElement("RECORD")

                            ' One attribute per column. Caption defaults to the column name when
                            ' nothing sets it, so attribute names are the database column names.
                            ' ToString turns DBNull into an empty string, so a null field and an
                            ' empty text field look the same in the output. Numbers and dates are
                            ' formatted with the current culture: on a machine with a comma
                            ' decimal separator, 1.5 is written as "1,5".
                            For i2 As Integer = 0 To objODBDataset.Tables("REPORT_XML").Columns.Count - 1
                                ' Scrive un Field.
                                writer.WriteAttributeString(objODBDataset.Tables("REPORT_XML").Columns(i2).Caption, objODBDataset.Tables("REPORT_XML").Rows(i1)(i2).ToString)
                            Next

                            ' Chiude il Record.
                            writer.WriteEndElement()

                        Next

                        ' Chiude la Tabella.
                        writer.WriteEndElement()

                    End If
                Next

                ' Chiude il Documento.
                writer.WriteEndElement()

                ' Chiude lo scrittore XML.
                writer.WriteEndDocument()
                ' Close flushes the buffered output and releases the file; without it the file
                ' could be left incomplete and locked.
                writer.Close()
                ' Set to Nothing after closing, so the Catch further down does not close it a
                ' second time if the message box or the folder launch raises.
                writer = Nothing
            Else
                ' A cancelled save dialog returns here without any message, without a file and
                ' without opening the folder.
                Return False
            End If
            Me.Cursor = Cursors.Default
            ' Lets the form repaint with the normal cursor before the modal message box takes over
            ' the UI thread.
            Application.DoEvents()
            MsgBox("Database Successfully exportes to XML file ...", MsgBoxStyle.Information, "Cavplus Info")
            ' Opens My.Settings.ProjectNAME_FOLDER and not the folder chosen in the save dialog.
            ' The two are the same only when the XML was saved in the project folder.
            System.Diagnostics.Process.Start(Replace(My.Settings.ProjectNAME_FOLDER, "\", "/"))

            ' Success returns False like every failure path, so the value cannot tell the caller
            ' whether the export happened.
            Return False

        Catch ex As Exception

            ' Any exception in the export ends here, closes the writer if open, shows the error
            ' and returns False.
            If writer IsNot Nothing Then writer.Close()
            ' The cursor is restored before the message, so the error box is not shown under a
            ' wait cursor.
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Info")
            Return False

        End Try
    End Function
    ''' <summary>
    ''' Brings the project database up to the current schema through a chain of steps, one per
    ''' schema version. Each step looks in the catalog for a marker table or column and applies its
    ''' change only when that marker is missing, so running it again on an up-to-date file changes
    ''' nothing. Steps run in version order and later steps may rely on objects created by earlier
    ''' ones. The ALTERs are not wrapped in a transaction, so a failure keeps the steps already done
    ''' and skips the rest. The next open of the project detects the missing markers again and
    ''' retries from there.
    ''' </summary>
    Private Sub AggiornaDB_Cavplus(ByVal ProjectNAME_FOLDER As String, ByVal ProjectNAME_ACCDB As String, ByVal ProjectNAME_ACCDB_PASS As String)
        ' Everything runs under one Try, so the first exception from any step ends the whole
        ' upgrade, including all steps after it in the method.
        Try


            ' These ADOX and ADODB objects are shared by every step. table and col also serve as
            ' the loop variables of each catalog scan, so the instances created here are replaced
            ' on the first scan.
            Dim catalog As New ADOX.Catalog
            Dim cnDatabase As New ADODB.Connection
            ' Holds the DDL text of whichever ALTER step is running. It is reassigned at the start
            ' of each step.
            Dim DBQuery As String
            Dim table As New ADOX.Table
            Dim key As New ADOX.Key
            Dim col As New ADOX.Column
            Dim index As New ADOX.Index


            ' ADODB connection to the same file and password as the System.Data.OleDb connections
            ' used by the ALTER steps. The catalog reads the schema through this connection.
            cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
            ' Setting ActiveConnection binds the catalog to this database, so catalog.Tables and
            ' each table's Columns list the schema that the scans compare against.
            catalog.ActiveConnection = cnDatabase


            ' Each flag starts True, meaning "apply this step", and is cleared when its marker is
            ' found in the scan below.
            Dim AggiornaDB_Cavplus_Update_TO_Ver1_4_0_0_Ver1 As Boolean = True
            Dim AggiornaDB_Cavplus_Update_TO_Ver1_4_0_0_Ver2 As Boolean = True
            Dim AggiornaDB_Cavplus_Update_TO_Ver1_4_0_0_Ver3 As Boolean = True
            ' Scans every table and every column of each table. Markers are compared by exact
            ' whole name, so a table named REFERENCE_DRAWINGS_OLD does not count as
            ' REFERENCE_DRAWINGS.
            For Each table In catalog.Tables
                ' The presence of REFERENCE_DRAWINGS alone marks this step as done, whatever
                ' columns the table has.
                If table.Name.ToString = "REFERENCE_DRAWINGS" Then AggiornaDB_Cavplus_Update_TO_Ver1_4_0_0_Ver1 = False

                For Each col In table.Columns
                    ' Only CARTIGLIO_TABELLA_CAVI is tested, but the step alters four CARTIGLIO
                    ' tables. If any of the other three already has one of the columns, its ALTER
                    ' raises and the remaining steps are skipped.
                    If table.Name.ToString = "CARTIGLIO_TABELLA_CAVI" And col.Name.ToString = "TITOLO_3" Then AggiornaDB_Cavplus_Update_TO_Ver1_4_0_0_Ver2 = False
                    ' Only the first of the two columns added by step 3 is checked.
                    ' QUANTITA_WORK_PROGRESS_4 is not looked for.
                    If table.Name.ToString = "TABELLA_BILL_OF_MATERIAL" And col.Name.ToString = "QUANTITA_WORK_PROGRESS_3" Then AggiornaDB_Cavplus_Update_TO_Ver1_4_0_0_Ver3 = False
                Next
            Next

            ' Runs only when no table named REFERENCE_DRAWINGS was found by the scan.
            If AggiornaDB_Cavplus_Update_TO_Ver1_4_0_0_Ver1 = True Then
                cnDatabase = New ADODB.Connection
                ' A second connection and catalog are used to create the table. The same pattern
                ' repeats for every table created below.
                catalog = New ADOX.Catalog
                ' Fresh Table, Key, Column and Index objects are created, so nothing from an
                ' earlier definition carries into this table. Every creation step below starts the
                ' same way.
                table = New ADOX.Table
                key = New ADOX.Key
                col = New ADOX.Column
                index = New ADOX.Index
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase
                ' The name must be set before the table is appended to the catalog, because the
                ' table is created under this name.
                table.Name = "REFERENCE_DRAWINGS"
                ' ParentCatalog must be set before the columns are appended. Provider-specific
                ' column properties such as Autoincrement and Nullable are reachable only once the
                ' table knows its provider.
                table.ParentCatalog = catalog

                col.Name = "DRAWING_ID"
                ' Append takes the name, type and size. col only carries the name into this call
                ' and into the property lookups below, where the column is addressed by name.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                ' Autoincrement on an adInteger column gives an Access AutoNumber. The size
                ' argument of 0 is ignored for fixed-length types.
                table.Columns(col.Name).Properties("Autoincrement").Value = True
                ' The AutoNumber column is not nullable, in keeping with its role as the primary
                ' key column.
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "DRAWING_NUMBER"
                ' adVarWChar with size 255 gives a Unicode short-text column of up to 255
                ' characters.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                ' All three text fields are nullable, so a drawing row can be inserted with any of
                ' them left empty.
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DRAWING_TITLE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DRAWING_NOTE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                ' The primary key is on the AutoNumber column, so every row gets a distinct,
                ' provider-generated identifier.
                key.Name = "PrimaryKey"
                key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                ' The key's column must name a column already appended to this table.
                key.Columns.Append("DRAWING_ID", ADOX.DataTypeEnum.adVarWChar)
                ' The Key object carries its own name, type and column. The second argument
                ' repeats adKeyPrimary.
                table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)

                ' Up to this call the table and its key exist only in memory. Appending to the
                ' catalog is what creates them in the .ACCDB file.
                catalog.Tables.Append(table)

                key = Nothing
                table = Nothing
                index = Nothing
                catalog = Nothing
                ' Closes the connection used for the creation. A new connection and catalog are
                ' then opened, so the scans that follow use a catalog that already lists
                ' REFERENCE_DRAWINGS.
                cnDatabase.Close()
                cnDatabase = Nothing
                cnDatabase = New ADODB.Connection
                catalog = New ADOX.Catalog
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase

                ' One message box appears for each step actually applied, so a long-unopened
                ' project can show many of them in sequence.
                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver1_4_0_0_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            If AggiornaDB_Cavplus_Update_TO_Ver1_4_0_0_Ver2 = True Then
                ' In Jet SQL, TEXT(255) creates a short-text column. Several columns can be added
                ' in one ALTER TABLE ... ADD COLUMN list, and the statement either adds all of
                ' them or fails.
                DBQuery = "ALTER TABLE CARTIGLIO_TABELLA_CAVI ADD COLUMN  TITOLO_3 TEXT(255) NULL,  REPLACES TEXT(255) NULL,  SCALE_DOC TEXT(255) NULL,  FORMAT TEXT(255) NULL,  SHEETS TEXT(255) NULL "
                ' The ALTER steps use a System.Data.OleDb connection rather than the ADODB
                ' connection held by the catalog. Both point at the same file with the same
                ' password.
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                ' This step alone closes its connection in a Finally, so a failed ALTER still
                ' releases the connection before the outer Catch reports the error.
                Try
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                ' ExecuteNonQuery runs the DDL, which returns no result. The four ALTERs are
                ' separate statements, so one that succeeded stays applied even if a later one
                ' fails. The marker sits on the first table altered, so a failure on one of the
                ' other three leaves the marker in place and the step is not run again on the next
                ' open.
                objODBCommand.ExecuteNonQuery()

                DBQuery = "ALTER TABLE CARTIGLIO_TABELLA_INTERCONNESSIONI ADD COLUMN  TITOLO_3 TEXT(255) NULL,  REPLACES TEXT(255) NULL,  SCALE_DOC TEXT(255) NULL,  FORMAT TEXT(255) NULL,  SHEETS TEXT(255) NULL "
                objODBCommand = New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()

                DBQuery = "ALTER TABLE CARTIGLIO_TABELLA_PASSERELLE ADD COLUMN  TITOLO_3 TEXT(255) NULL,  REPLACES TEXT(255) NULL,  SCALE_DOC TEXT(255) NULL,  FORMAT TEXT(255) NULL,  SHEETS TEXT(255) NULL "
                objODBCommand = New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()

                ' CARTIGLIO_TABELLA_TUBI is not created anywhere in this method, so it must
                ' already be in the database. If it is missing, this ALTER raises after the first
                ' three have been applied.
                DBQuery = "ALTER TABLE CARTIGLIO_TABELLA_TUBI ADD COLUMN  TITOLO_3 TEXT(255) NULL,  REPLACES TEXT(255) NULL,  SCALE_DOC TEXT(255) NULL,  FORMAT TEXT(255) NULL,  SHEETS TEXT(255) NULL "
                objODBCommand = New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()

                Finally
                    objODBConnect.Close()
                End Try

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver1_4_0_0_Ver2", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            If AggiornaDB_Cavplus_Update_TO_Ver1_4_0_0_Ver3 = True Then
                ' In Jet SQL, NUMBER creates a Double column.
                DBQuery = "ALTER TABLE TABELLA_BILL_OF_MATERIAL ADD COLUMN  QUANTITA_WORK_PROGRESS_3 NUMBER NULL,  QUANTITA_WORK_PROGRESS_4 NUMBER NULL "
                ' Each single-ALTER step builds its own connection string and connection. The
                ' string has the same form as the one in Report_XML.
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                ' Unlike step 2, this step has no Finally. A failing ALTER goes straight to the
                ' outer Catch before the Close below.
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver1_4_0_0_Ver3", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            ' The second group of flags is decided by scanning whichever catalog is current at
            ' this point. That is the original catalog, or the fresh one opened after
            ' REFERENCE_DRAWINGS was created.
            Dim AggiornaDB_Cavplus_Update_TO_Ver1_4_1_2_Ver1 As Boolean = True
            Dim AggiornaDB_Cavplus_Update_TO_Ver1_4_1_2_Ver2 As Boolean = True
            Dim AggiornaDB_Cavplus_Update_TO_Ver1_4_1_2_Ver3 As Boolean = True
            For Each table In catalog.Tables
                For Each col In table.Columns
                    ' ElseIf is enough here because a single column can match at most one of the
                    ' three table/column pairs.
                    If table.Name.ToString = "TABELLA_RIEMPIMENTI" And col.Name.ToString = "INSTRADAMENTO_CAD" Then
                        AggiornaDB_Cavplus_Update_TO_Ver1_4_1_2_Ver1 = False
                    ElseIf table.Name.ToString = "TABELLA_CAVI" And col.Name.ToString = "LUNGHEZZA_CAD" Then
                        AggiornaDB_Cavplus_Update_TO_Ver1_4_1_2_Ver2 = False
                    ElseIf table.Name.ToString = "TABELLA_PERCORSI" And col.Name.ToString = "DATI_CAD" Then
                        AggiornaDB_Cavplus_Update_TO_Ver1_4_1_2_Ver3 = False
                    End If
                Next
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver1_4_1_2_Ver1 = True Then
                ' In Jet SQL, BIT creates a Yes/No column.
                DBQuery = "ALTER TABLE TABELLA_RIEMPIMENTI ADD COLUMN  INSTRADAMENTO_CAD BIT "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                ' Opens a separate connection for this single statement. It is closed again right
                ' after the ALTER.
                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()
                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver1_4_1_2_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            If AggiornaDB_Cavplus_Update_TO_Ver1_4_1_2_Ver2 = True Then
                DBQuery = "ALTER TABLE TABELLA_CAVI  ADD COLUMN  LUNGHEZZA_CAD BIT "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver1_4_1_2_Ver2", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            If AggiornaDB_Cavplus_Update_TO_Ver1_4_1_2_Ver3 = True Then
                DBQuery = "ALTER TABLE TABELLA_PERCORSI  ADD COLUMN  DATI_CAD BIT "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver1_4_1_2_Ver3", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver1_6_5_0_Ver1 As Boolean = True
            For Each table In catalog.Tables
                ' The presence of NETWORK_USERS alone marks this step as done.
                If table.Name.ToString = "NETWORK_USERS" Then AggiornaDB_Cavplus_Update_TO_Ver1_6_5_0_Ver1 = False
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver1_6_5_0_Ver1 = True Then
                ' Same creation pattern as REFERENCE_DRAWINGS: new connection, catalog and
                ' definition objects, then the columns, then the key, then one Append to the
                ' catalog.
                cnDatabase = New ADODB.Connection
                catalog = New ADOX.Catalog
                table = New ADOX.Table
                key = New ADOX.Key
                col = New ADOX.Column
                index = New ADOX.Index
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase
                table.Name = "NETWORK_USERS"
                table.ParentCatalog = catalog

                col.Name = "NETUSER_ID"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Autoincrement").Value = True
                ' NETUSER_ID is the AutoNumber primary key of the new table.
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "NETUSER_CODE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                ' NETUSER_CODE is required. Only NETUSER_QUADRO_RIFERIMENTO and NETUSER_NOTE may
                ' be left empty in this table.
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "NETUSER_DATE"
                ' NETUSER_DATE and NETUSER_TIME are text columns of 10 and 8 characters, not date
                ' types; longer values are rejected on insert.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 10)
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "NETUSER_TIME"
                ' Eight characters fit a time written as hh:mm:ss exactly. Any longer text is
                ' rejected.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 8)
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "NETUSER_QUADRO_RIFERIMENTO"
                ' 50 characters, the same width as QUADRO_RIFERIMENTO in PRINT_TABELLA_BOBINE and
                ' the other print tables created below.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "NETUSER_ACTIVE"
                ' adBoolean gives a Yes/No column; the size argument 0 is ignored for this
                ' fixed-length type. It is marked not nullable.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adBoolean, 0)
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "NETUSER_NOTE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                key.Name = "PrimaryKey"
                key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                key.Columns.Append("NETUSER_ID", ADOX.DataTypeEnum.adVarWChar)
                table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)

                ' After this Append, catalog refers to the catalog of this creation step, and the
                ' scans that follow use it.
                catalog.Tables.Append(table)

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver1_6_5_0_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver2_2_1_0_Ver1 As Boolean = True
            ' This scan runs after the earlier creation steps, so a REFERENCE_DRAWINGS table
            ' created at the start of this call is already listed. A freshly created table has
            ' four columns and no DRAWING_REV, so DRAWING_REV is added to it straight away.
            For Each table In catalog.Tables
                For Each col In table.Columns
                    If table.Name.ToString = "REFERENCE_DRAWINGS" And col.Name.ToString = "DRAWING_REV" Then
                        AggiornaDB_Cavplus_Update_TO_Ver2_2_1_0_Ver1 = False
                    End If
                Next
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver2_2_1_0_Ver1 = True Then
                ' The same 255-character width as the three other text columns of
                ' REFERENCE_DRAWINGS.
                DBQuery = "ALTER TABLE REFERENCE_DRAWINGS ADD COLUMN  DRAWING_REV TEXT(255) NULL "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver2_2_1_0_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver2_5_0_0_Ver1 As Boolean = True
            For Each table In catalog.Tables
                For Each col In table.Columns
                    If table.Name.ToString = "TABELLA_INTERCONNESSIONI" And col.Name.ToString = "MEMO_CONNESSIONE" Then
                        AggiornaDB_Cavplus_Update_TO_Ver2_5_0_0_Ver1 = False
                    End If
                Next
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver2_5_0_0_Ver1 = True Then
                ' In Jet SQL, MEMO creates a long-text column, which is not limited to 255
                ' characters.
                DBQuery = "ALTER TABLE TABELLA_INTERCONNESSIONI ADD COLUMN  MEMO_CONNESSIONE MEMO NULL "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver2_5_0_0_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver2_6_0_0_Ver1 As Boolean = True
            Dim AggiornaDB_Cavplus_Update_TO_Ver2_6_0_0_Ver2 As Boolean = True
            For Each table In catalog.Tables
                If table.Name.ToString = "STATISTICS_USERS" Then AggiornaDB_Cavplus_Update_TO_Ver2_6_0_0_Ver1 = False
                ' If TABELLA_EVENTI does not exist, no column is checked and the flag stays True.
                ' The ALTER COLUMN below then raises and ends the upgrade in the Catch.
                If table.Name.ToString = "TABELLA_EVENTI" Then
                    For Each col In table.Columns
                        ' The marker here is the column type rather than its presence. The step is
                        ' skipped only when EVENTO is already long text (adLongVarWChar).
                        If table.Name.ToString = "TABELLA_EVENTI" And col.Name.ToString = "EVENTO" And col.Type = ADOX.DataTypeEnum.adLongVarWChar Then
                            AggiornaDB_Cavplus_Update_TO_Ver2_6_0_0_Ver2 = False
                        End If
                    Next
                End If
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver2_6_0_0_Ver1 = True Then
                ' Same creation pattern as the earlier tables, on a new connection and catalog.
                cnDatabase = New ADODB.Connection
                catalog = New ADOX.Catalog
                table = New ADOX.Table
                key = New ADOX.Key
                col = New ADOX.Column
                index = New ADOX.Index
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase
                ' STATISTICS_USERS holds an AutoNumber ID and one required text column,
                ' STATISTICS_INFO.
                table.Name = "STATISTICS_USERS"
                table.ParentCatalog = catalog

                col.Name = "ID"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Autoincrement").Value = True
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "STATISTICS_INFO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = False

                key.Name = "PrimaryKey"
                key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                key.Columns.Append("ID", ADOX.DataTypeEnum.adVarWChar)
                table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)

                catalog.Tables.Append(table)

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver2_6_0_0_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            ' Runs whenever EVENTO has any type other than adLongVarWChar. Once converted, the
            ' type check finds long text, and the step is skipped on later opens.
            If AggiornaDB_Cavplus_Update_TO_Ver2_6_0_0_Ver2 = True Then
                ' ALTER COLUMN converts EVENTO in place to long text, so existing values are
                ' carried over to the new type.
                DBQuery = "ALTER TABLE TABELLA_EVENTI ALTER COLUMN  EVENTO MEMO NULL "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver2_6_0_0_Ver2", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            ' Three flags from one scan. The column loops run only inside the two tables that hold
            ' the markers.
            Dim AggiornaDB_Cavplus_Update_TO_Ver3_0_0_0_Ver1 As Boolean = True
            Dim AggiornaDB_Cavplus_Update_TO_Ver3_0_0_0_Ver2 As Boolean = True
            Dim AggiornaDB_Cavplus_Update_TO_Ver3_0_0_0_Ver3 As Boolean = True
            For Each table In catalog.Tables
                If table.Name.ToString = "TABELLA_CAVI" Then
                    For Each col In table.Columns
                        If table.Name.ToString = "TABELLA_CAVI" And col.Name.ToString = "CAVO_CANCELLATO" Then
                            AggiornaDB_Cavplus_Update_TO_Ver3_0_0_0_Ver1 = False
                        End If
                        If table.Name.ToString = "TABELLA_CAVI" And col.Name.ToString = "AGGIORNAMENTO_CANTIERE" Then
                            AggiornaDB_Cavplus_Update_TO_Ver3_0_0_0_Ver2 = False
                        End If
                    Next
                End If
                ' Checked separately from TABELLA_CAVI, so the two column loops run on their own
                ' tables and the third marker is independent of the first two.
                If table.Name.ToString = "PRINT_TABELLA_CABLESCHEDULE" Then
                    For Each col In table.Columns
                        If table.Name.ToString = "PRINT_TABELLA_CABLESCHEDULE" And col.Name.ToString = "PERCORSI2" Then
                            AggiornaDB_Cavplus_Update_TO_Ver3_0_0_0_Ver3 = False
                        End If
                    Next
                End If
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver3_0_0_0_Ver1 = True Then
                ' CAVO_CANCELLATO is added as a Yes/No column without NULL or NOT NULL.
                DBQuery = "ALTER TABLE TABELLA_CAVI  ADD COLUMN  CAVO_CANCELLATO BIT "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver3_0_0_0_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            If AggiornaDB_Cavplus_Update_TO_Ver3_0_0_0_Ver2 = True Then
                ' Long text, so AGGIORNAMENTO_CANTIERE is not limited to 255 characters.
                DBQuery = "ALTER TABLE TABELLA_CAVI  ADD COLUMN  AGGIORNAMENTO_CANTIERE MEMO NULL "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver3_0_0_0_Ver2", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            If AggiornaDB_Cavplus_Update_TO_Ver3_0_0_0_Ver3 = True Then
                ' PRINT_TABELLA_CABLESCHEDULE is not created in this method either, so it must
                ' already be in the database. If it is missing, its flag stays True and this ALTER
                ' raises.
                DBQuery = "ALTER TABLE PRINT_TABELLA_CABLESCHEDULE  ADD COLUMN  PERCORSI2 MEMO NULL "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver3_0_0_0_Ver3", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver3_0_0_1_Ver1 As Boolean = True
            For Each table In catalog.Tables
                If table.Name.ToString = "CARTIGLIO_TABELLA_INSTALLAZIONE_CAVI" Then AggiornaDB_Cavplus_Update_TO_Ver3_0_0_1_Ver1 = False
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver3_0_0_1_Ver1 = True Then
                ' Same creation pattern as the tables above.
                cnDatabase = New ADODB.Connection
                catalog = New ADOX.Catalog
                table = New ADOX.Table
                key = New ADOX.Key
                col = New ADOX.Column
                index = New ADOX.Index
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase
                table.Name = "CARTIGLIO_TABELLA_INSTALLAZIONE_CAVI"
                table.ParentCatalog = catalog

                col.Name = "ID"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Autoincrement").Value = True
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "REVISIONE"
                ' Revision codes are limited to two characters.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                ' REVISIONE, DESCRIZIONE and DATA are the only required fields besides ID, so
                ' every row must carry a revision code, a description and a date.
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "DESCRIZIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "DATA"
                ' adDate gives a Date/Time column. The size argument 0 is ignored.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDate, 0)
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "TECNICO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "RIFERIMENTO_DATA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDate, 0)
                ' RIFERIMENTO_DATA is a second date column, and unlike DATA it may be left empty.
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "RIFERIMENTO_DISEGNO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "RIFERIMENTO_CHECK"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CLIENTE_1"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CLIENTE_2"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CODICE_CLIENTE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CODICE_DISEGNO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CODICE_EQUAL"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "OBTEINED_FROM"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "SUBSTITUITE_FOR"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "REPLACED_BY"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "REVISIONE_CORRENTE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                ' REVISIONE_CORRENTE has the same two-character width as REVISIONE but is
                ' nullable.
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "NUMERO_PAGINA1"
                ' NUMERO_PAGINA1 is a nullable integer.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "TITOLO_1"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "TITOLO_2"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "TITOLO_3"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "REPLACES"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "SCALE_DOC"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "FORMAT"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "SHEETS"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                key.Name = "PrimaryKey"
                key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                ' The key names the AutoNumber ID column appended at the start of this definition.
                key.Columns.Append("ID", ADOX.DataTypeEnum.adVarWChar)
                table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)

                catalog.Tables.Append(table)

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver3_0_0_1_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            ' A fresh connection and catalog are opened so that the scans below read the schema as
            ' it now stands, including tables and columns added earlier in this call.
            cnDatabase.Close()
            cnDatabase = New ADODB.Connection
            catalog = New ADOX.Catalog
            table = New ADOX.Table
            key = New ADOX.Key
            col = New ADOX.Column
            index = New ADOX.Index
            cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
            ' From here on the scans use the catalog of this fresh connection.
            catalog.ActiveConnection = cnDatabase

            Dim AggiornaDB_Cavplus_Update_TO_Ver3_1_0_0_Ver1 As Boolean = True
            For Each table In catalog.Tables
                ' Table presence is the only test. A CAVPLUS_VERSION table with no rows counts as
                ' done here.
                If table.Name.ToString = "CAVPLUS_VERSION" Then AggiornaDB_Cavplus_Update_TO_Ver3_1_0_0_Ver1 = False
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver3_1_0_0_Ver1 = True Then
                ' Same creation pattern as the other tables, on a new connection and catalog.
                cnDatabase = New ADODB.Connection
                catalog = New ADOX.Catalog
                table = New ADOX.Table
                key = New ADOX.Key
                col = New ADOX.Column
                index = New ADOX.Index
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase
                table.Name = "CAVPLUS_VERSION"
                table.ParentCatalog = catalog

                ' ID is an AutoNumber, so newer rows get higher IDs. Report_XML's ORDER BY ID DESC
                ' relies on this to read the newest row first.
                col.Name = "ID"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Autoincrement").Value = True
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "VER_1"
                ' VER_1 to VER_4 are stored as text even though Report_XML reads VER_1 and VER_2
                ' as numbers, so whatever writes them must store numeric strings. Creating the
                ' table inserts no row, and Report_XML refuses to export while it stays empty.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 10)
                ' All five text columns from VER_1 to VER_ACCDB are required, so any row written
                ' to this table must supply each of them. Only VER_DATA and VER_NOTE may be left
                ' empty.
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "VER_2"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 10)
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "VER_3"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 10)
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "VER_4"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 10)
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "VER_ACCDB"
                ' VER_ACCDB has the same ten-character width as VER_1 to VER_4.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 10)
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "VER_DATA"
                ' VER_DATA is an optional Date/Time column.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDate, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "VER_NOTE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                key.Name = "PrimaryKey"
                key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                key.Columns.Append("ID", ADOX.DataTypeEnum.adVarWChar)
                table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)

                catalog.Tables.Append(table)

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver3_1_0_0_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver3_1_1_1_Ver1 As Boolean = True
            For Each table In catalog.Tables
                ' If PRINT_CI_001 does not exist, the flag stays True and the ALTER below raises.
                If table.Name.ToString = "PRINT_CI_001" Then
                    For Each col In table.Columns
                        If table.Name.ToString = "PRINT_CI_001" And col.Name.ToString = "QUADRO_RIFERIMENTO" Then
                            AggiornaDB_Cavplus_Update_TO_Ver3_1_1_1_Ver1 = False
                        End If
                    Next
                End If
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver3_1_1_1_Ver1 = True Then
                ' 50 characters, the same width QUADRO_RIFERIMENTO has in the print tables this
                ' method creates.
                DBQuery = "ALTER TABLE PRINT_CI_001  ADD COLUMN  QUADRO_RIFERIMENTO TEXT(50) NULL "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver3_1_1_1_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            ' Reopened for the same reason as above, so the following scans see TABELLA_BOBINE and
            ' the other tables created earlier in this call.
            cnDatabase.Close()
            cnDatabase = New ADODB.Connection
            catalog = New ADOX.Catalog
            table = New ADOX.Table
            key = New ADOX.Key
            col = New ADOX.Column
            index = New ADOX.Index
            cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
            catalog.ActiveConnection = cnDatabase

            Dim AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver1 As Boolean = True
            For Each table In catalog.Tables
                ' The presence of TABELLA_BOBINE alone marks this step as done.
                If table.Name.ToString = "TABELLA_BOBINE" Then AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver1 = False
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver1 = True Then
                ' Same creation pattern as the other tables, on a new connection and catalog.
                cnDatabase = New ADODB.Connection
                catalog = New ADOX.Catalog
                table = New ADOX.Table
                key = New ADOX.Key
                col = New ADOX.Column
                index = New ADOX.Index
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase
                table.Name = "TABELLA_BOBINE"
                table.ParentCatalog = catalog

                col.Name = "ID"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Autoincrement").Value = True
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "BOBINA"
                ' BOBINA is required and limited to 15 characters, the same width as in
                ' PRINT_TABELLA_BOBINE and PRINT_RM_001.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 15)
                ' BOBINA is required, as the unique index below expects a value in every row.
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "CODICE_CAVO_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 15)
                ' CODICE_CAVO_BOBINA has the same 15-character width as BOBINA, but may be left
                ' empty.
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DIAMETRO_CAVO_BOBINA"
                ' The numeric reel fields are Doubles. The size argument 0 is ignored for this
                ' fixed-length type.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DIAMETRO_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "LUNGHEZZA_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "LUNGHEZZA_MASSIMA_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "RIEMPIMENTO_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "PESO_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DESCRIZIONE_BOBINA1"
                ' The three description lines are 25 characters each. They have the same width in
                ' TABELLA_BOBINE, PRINT_TABELLA_BOBINE and ANAGRAFICA_BOBINE.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 25)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DESCRIZIONE_BOBINA2"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 25)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DESCRIZIONE_BOBINA3"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 25)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "GRUPPO_BOBINA"
                ' GRUPPO_BOBINA allows 50 characters and GRUPPO_PREFERITO 250. Both are optional.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "GRUPPO_PREFERITO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 250)
                table.Columns(col.Name).Properties("Nullable").Value = True

                key.Name = "PrimaryKey"
                key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                key.Columns.Append("ID", ADOX.DataTypeEnum.adVarWChar)
                ' The unique index means two rows in TABELLA_BOBINE can never share the same
                ' BOBINA code; an insert with a duplicate code is rejected by the database.
                index.Name = "Index_2"
                ' With Unique set, the index both speeds lookups on BOBINA and enforces distinct
                ' values.
                index.Unique = True
                index.Columns.Append("BOBINA", ADOX.DataTypeEnum.adVarWChar)
                ' The key and the index must both be appended before the table is appended to the
                ' catalog, so they are created together with it.
                table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)
                ' Index_2 is added after the primary key, and both are created with the table when
                ' it is appended below.
                table.Indexes.Append(index)

                catalog.Tables.Append(table)

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver3_3_0_0_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver2 As Boolean = True
            For Each table In catalog.Tables
                ' The presence of CARTIGLIO_TABELLA_BOBINE alone marks this step as done.
                If table.Name.ToString = "CARTIGLIO_TABELLA_BOBINE" Then AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver2 = False
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver2 = True Then
                cnDatabase = New ADODB.Connection
                catalog = New ADOX.Catalog
                table = New ADOX.Table
                key = New ADOX.Key
                col = New ADOX.Column
                index = New ADOX.Index
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase
                ' The same 25 columns as CARTIGLIO_TABELLA_INSTALLAZIONE_CAVI above, with
                ' REVISIONE, DESCRIZIONE and DATA required.
                table.Name = "CARTIGLIO_TABELLA_BOBINE"
                table.ParentCatalog = catalog

                col.Name = "ID"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Autoincrement").Value = True
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "REVISIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "DESCRIZIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "DATA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDate, 0)
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "TECNICO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "RIFERIMENTO_DATA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDate, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "RIFERIMENTO_DISEGNO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "RIFERIMENTO_CHECK"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CLIENTE_1"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CLIENTE_2"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CODICE_CLIENTE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CODICE_DISEGNO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CODICE_EQUAL"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "OBTEINED_FROM"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "SUBSTITUITE_FOR"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "REPLACED_BY"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "REVISIONE_CORRENTE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "NUMERO_PAGINA1"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "TITOLO_1"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "TITOLO_2"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "TITOLO_3"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "REPLACES"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "SCALE_DOC"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "FORMAT"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "SHEETS"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 255)
                table.Columns(col.Name).Properties("Nullable").Value = True

                key.Name = "PrimaryKey"
                key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                key.Columns.Append("ID", ADOX.DataTypeEnum.adVarWChar)
                table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)

                catalog.Tables.Append(table)

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver3_3_0_0_Ver2", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver3 As Boolean = True
            For Each table In catalog.Tables
                ' The presence of PRINT_TABELLA_BOBINE alone marks this step as done.
                If table.Name.ToString = "PRINT_TABELLA_BOBINE" Then AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver3 = False
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver3 = True Then
                cnDatabase = New ADODB.Connection
                catalog = New ADOX.Catalog
                table = New ADOX.Table
                key = New ADOX.Key
                col = New ADOX.Column
                index = New ADOX.Index
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase
                ' A print table combining reel and cable data. Its reel columns repeat those of
                ' TABELLA_BOBINE, but here BOBINA is nullable, has no unique index, and the key is
                ' PRINT_ID. The columns from REVISIONE_CAVO on hold the cable data.
                table.Name = "PRINT_TABELLA_BOBINE"
                table.ParentCatalog = catalog

                col.Name = "PRINT_ID"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Autoincrement").Value = True
                table.Columns(col.Name).Properties("Nullable").Value = False

                ' REVISIONE_BOBINA has the two-character revision width used throughout this
                ' schema.
                col.Name = "REVISIONE_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 15)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CODICE_CAVO_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 15)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DIAMETRO_CAVO_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DIAMETRO_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "LUNGHEZZA_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "LUNGHEZZA_MASSIMA_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "RIEMPIMENTO_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "PESO_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DESCRIZIONE_BOBINA1"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 25)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DESCRIZIONE_BOBINA2"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 25)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DESCRIZIONE_BOBINA3"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 25)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "GRUPPO_BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "GRUPPO_PREFERITO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 250)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "REVISIONE_CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CAVO"
                ' CAVO allows 100 characters, the same width as in PRINT_RM_001, PRINT_TI_010 and
                ' the other print tables.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 100)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CODICE_CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 15)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "SEZIONE_CAVO"
                ' SEZIONE_CAVO is 14 characters and TIPO_CAVO 12.
                ' PRINT_TABELLA_CAVI_INTERCONNESSIONI uses the same widths.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 14)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "TIPO_CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 12)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DIAMETRO_CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "QUADRO_RIFERIMENTO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DA_QUADRO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DA_MORSETTIERA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "A_QUADRO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "A_MORSETTIERA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "LIVELLO_CAVO"
                ' LIVELLO_CAVO holds a single character.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 1)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "LUNGHEZZA_INIZIALE"
                ' The three lengths are Doubles and may each be left empty.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "LUNGHEZZA_FINALE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "LUNGHEZZA_TOTALE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CHECK_CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adBoolean, 0)
                ' CHECK_CAVO is a required Yes/No column, the only required field here besides
                ' PRINT_ID.
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "NOTE_CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 250)
                table.Columns(col.Name).Properties("Nullable").Value = True

                key.Name = "PrimaryKey"
                key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                key.Columns.Append("PRINT_ID", ADOX.DataTypeEnum.adVarWChar)
                table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)

                catalog.Tables.Append(table)

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver3_3_0_0_Ver3", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver4 As Boolean = True
            For Each table In catalog.Tables
                ' The presence of PRINT_RM_001 alone marks this step as done.
                If table.Name.ToString = "PRINT_RM_001" Then AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver4 = False
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver4 = True Then
                cnDatabase = New ADODB.Connection
                catalog = New ADOX.Catalog
                table = New ADOX.Table
                key = New ADOX.Key
                col = New ADOX.Column
                index = New ADOX.Index
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase
                ' Two columns besides the key, BOBINA and CAVO, with the widths they have in
                ' PRINT_TABELLA_BOBINE: 15 and 100.
                table.Name = "PRINT_RM_001"
                table.ParentCatalog = catalog

                col.Name = "PRINT_ID"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Autoincrement").Value = True
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "BOBINA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 15)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 100)
                table.Columns(col.Name).Properties("Nullable").Value = True

                key.Name = "PrimaryKey"
                key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                key.Columns.Append("PRINT_ID", ADOX.DataTypeEnum.adVarWChar)
                table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)

                catalog.Tables.Append(table)

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver3_3_0_0_Ver4", MsgBoxStyle.Information, "Cavplus EVO")

                ' This check is reached only when PRINT_RM_001 was created during this same call.
                ' A database that already holds PRINT_RM_001 never enters this block, whether or
                ' not ANAGRAFICA_BOBINE exists.
                Dim AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver5 As Boolean = True
                ' Scans the catalog that has just appended PRINT_RM_001.
                For Each table In catalog.Tables
                    If table.Name.ToString = "ANAGRAFICA_BOBINE" Then AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver5 = False
                Next

                If AggiornaDB_Cavplus_Update_TO_Ver3_3_0_0_Ver5 = True Then
                    cnDatabase = New ADODB.Connection
                    catalog = New ADOX.Catalog
                    table = New ADOX.Table
                    key = New ADOX.Key
                    col = New ADOX.Column
                    index = New ADOX.Index
                    cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                    catalog.ActiveConnection = cnDatabase
                    ' A master reel table. CODICE_BOBINA takes the place of BOBINA and is
                    ' required. Unlike TABELLA_BOBINE it has no unique index and no
                    ' CODICE_CAVO_BOBINA, LUNGHEZZA_BOBINA or RIEMPIMENTO_BOBINA columns.
                    table.Name = "ANAGRAFICA_BOBINE"
                    table.ParentCatalog = catalog

                    col.Name = "ID"
                    table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                    table.Columns(col.Name).Properties("Autoincrement").Value = True
                    table.Columns(col.Name).Properties("Nullable").Value = False

                    col.Name = "CODICE_BOBINA"
                    table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 15)
                    table.Columns(col.Name).Properties("Nullable").Value = False

                    col.Name = "DIAMETRO_CAVO_BOBINA"
                    table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                    table.Columns(col.Name).Properties("Nullable").Value = True

                    col.Name = "DIAMETRO_BOBINA"
                    table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                    table.Columns(col.Name).Properties("Nullable").Value = True

                    col.Name = "LUNGHEZZA_MASSIMA_BOBINA"
                    table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                    table.Columns(col.Name).Properties("Nullable").Value = True

                    col.Name = "PESO_BOBINA"
                    table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                    table.Columns(col.Name).Properties("Nullable").Value = True

                    col.Name = "DESCRIZIONE_BOBINA1"
                    table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 25)
                    table.Columns(col.Name).Properties("Nullable").Value = True

                    col.Name = "DESCRIZIONE_BOBINA2"
                    table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 25)
                    table.Columns(col.Name).Properties("Nullable").Value = True

                    col.Name = "DESCRIZIONE_BOBINA3"
                    table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 25)
                    table.Columns(col.Name).Properties("Nullable").Value = True

                    col.Name = "GRUPPO_BOBINA"
                    table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                    table.Columns(col.Name).Properties("Nullable").Value = True

                    col.Name = "GRUPPO_PREFERITO"
                    table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 250)
                    table.Columns(col.Name).Properties("Nullable").Value = True

                    key.Name = "PrimaryKey"
                    key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                    key.Columns.Append("ID", ADOX.DataTypeEnum.adVarWChar)
                    table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)

                    catalog.Tables.Append(table)

                    MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver3_3_0_0_Ver5", MsgBoxStyle.Information, "Cavplus EVO")
                End If

            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver4_0_0_8_Ver1 As Boolean = True
            For Each table In catalog.Tables
                ' The presence of PRINT_TI_010 alone marks this step as done.
                If table.Name.ToString = "PRINT_TI_010" Then AggiornaDB_Cavplus_Update_TO_Ver4_0_0_8_Ver1 = False
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver4_0_0_8_Ver1 = True Then
                cnDatabase = New ADODB.Connection
                catalog = New ADOX.Catalog
                table = New ADOX.Table
                key = New ADOX.Key
                col = New ADOX.Column
                index = New ADOX.Index
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase
                ' Eight columns: an AutoNumber key followed by seven nullable text columns.
                table.Name = "PRINT_TI_010"
                table.ParentCatalog = catalog

                col.Name = "PRINT_ID"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Autoincrement").Value = True
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "REVISIONE_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 100)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "STRUTTURA_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 100)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "FILO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 6)
                ' FILO is 6 characters here. It has the same width in PRINT_TCI_010 and
                ' PRINT_TABELLA_CAVI_INTERCONNESSIONI.
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "PARTENZA_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "ARRIVO_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "NOTE_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                key.Name = "PrimaryKey"
                key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                key.Columns.Append("PRINT_ID", ADOX.DataTypeEnum.adVarWChar)
                table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)

                catalog.Tables.Append(table)

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver4_0_0_8_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver4_0_0_8_Ver2 As Boolean = True
            For Each table In catalog.Tables
                For Each col In table.Columns
                    ' Unlike every other flag in this method, False here means the step runs. It
                    ' becomes False only when FILO exists in TABELLA_INTERCONNESSIONI and is
                    ' marked not-nullable.
                    If table.Name.ToString = "TABELLA_INTERCONNESSIONI" And col.Name.ToString = "FILO" And col.Properties("Nullable").Value = False Then
                        AggiornaDB_Cavplus_Update_TO_Ver4_0_0_8_Ver2 = False
                    End If
                Next
            Next

            ' No step in this method adds FILO back to TABELLA_INTERCONNESSIONI. Once the drop has
            ' succeeded, the scan above no longer matches, and later exports carry no FILO
            ' attribute in TABELLA_INTERCONNESSIONI records. A FILO column that is nullable never
            ' triggers this step.
            If AggiornaDB_Cavplus_Update_TO_Ver4_0_0_8_Ver2 = False Then
                ' Dropping the column discards every FILO value in the table. Jet refuses the drop
                ' if an index or relationship still uses the column, and the Catch then stops all
                ' later steps.
                DBQuery = "ALTER TABLE TABELLA_INTERCONNESSIONI DROP COLUMN FILO "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver4_0_0_8_Ver2", MsgBoxStyle.Information, "Cavplus EVO")
            End If


            Dim AggiornaDB_Cavplus_Update_TO_Ver4_3_3_0_Ver1 As Boolean = True
            For Each table In catalog.Tables
                For Each col In table.Columns
                    If table.Name.ToString = "TABELLA_PERCORSI" And col.Name.ToString = "MARKER" Then
                        AggiornaDB_Cavplus_Update_TO_Ver4_3_3_0_Ver1 = False
                    End If
                Next
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver4_3_3_0_Ver1 = True Then
                DBQuery = "ALTER TABLE TABELLA_PERCORSI ADD COLUMN  MARKER BIT "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver4_3_3_0_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver4_8_0_0_Ver1 As Boolean = True
            For Each table In catalog.Tables
                For Each col In table.Columns
                    ' The marker is the first of eleven columns added in one statement. Since that
                    ' statement adds all of them or none, the marker's presence implies the other
                    ' ten.
                    If table.Name.ToString = "TABELLA_CAVI" And col.Name.ToString = "WP_AREA_IMPIANTO" Then
                        AggiornaDB_Cavplus_Update_TO_Ver4_8_0_0_Ver1 = False
                    End If
                Next
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver4_8_0_0_Ver1 = True Then
                ' The two YESNO columns are NOT NULL, so any later insert into TABELLA_CAVI must
                ' supply them or rely on a database default.
                DBQuery = "ALTER TABLE TABELLA_CAVI ADD COLUMN  WP_AREA_IMPIANTO TEXT(250) NULL,  WP_CAVO_APPROVATO YESNO NOT NULL,  WP_CAVO_NOTE_APPROVAZIONE TEXT(250) NULL,  WP_CAVO_RIFIUTATO YESNO NOT NULL,  WP_CAVO_RIFIUTATO_NOTE_SUPERVISORE TEXT(250) NULL,  WP_CAVO_RIFIUTATO_NOTE_INSTALLATORE TEXT(250) NULL,  WP_CAVO_RIFIUTATO_NOTE_STORICO MEMO NULL,  WP_DATA_AGGIORNAMENTO_SUPERVISORE DATE NULL,  WP_UTENTE_SUPERVISORE TEXT(250) NULL,  WP_DATA_AGGIORNAMENTO_INSTALLATORE DATE NULL,  WP_UTENTE_INSTALLATORE TEXT(250) NULL "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver4_8_0_0_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver6_1_0_0_Ver1 As Boolean = True
            For Each table In catalog.Tables
                For Each col In table.Columns
                    If table.Name.ToString = "TABELLA_CAVI" And col.Name.ToString = "WP_AREA_IMPIANTO_DESCRIZIONE" Then
                        AggiornaDB_Cavplus_Update_TO_Ver6_1_0_0_Ver1 = False
                    End If
                Next
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver6_1_0_0_Ver1 = True Then
                ' Nine nullable text columns of 250 characters in one ALTER. Four of them,
                ' WP_TIPO_CAVO, WP_TIPOLOGIA_CAVO, WP_GRUPPO_PER_SEZIONE and WP_FILI_CAVO, are
                ' added to ANAGRAFICA_CAVI by the next step under the same names.
                DBQuery = "ALTER TABLE TABELLA_CAVI ADD COLUMN  WP_AREA_IMPIANTO_DESCRIZIONE TEXT(250) NULL,  WP_LIVELLO_PIANO TEXT(250) NULL,  WP_TIPO_CAVO TEXT(250) NULL,  WP_TIPOLOGIA_CAVO TEXT(250) NULL,  WP_GRUPPO_PER_SEZIONE TEXT(250) NULL,  WP_FILI_CAVO TEXT(250) NULL,  WP_NOME_DOC_TABELLA_CAVI TEXT(250) NULL,  WP_TIPO_IMPIANTO TEXT(250) NULL,  WP_MACRO_AREA TEXT(250) NULL"
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver6_1_0_0_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver6_1_0_0_Ver2 As Boolean = True
            For Each table In catalog.Tables
                For Each col In table.Columns
                    If table.Name.ToString = "ANAGRAFICA_CAVI" And col.Name.ToString = "WP_TIPO_CAVO" Then
                        AggiornaDB_Cavplus_Update_TO_Ver6_1_0_0_Ver2 = False
                    End If
                Next
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver6_1_0_0_Ver2 = True Then
                ' Four nullable 250-character columns, the same names and width as in
                ' TABELLA_CAVI. ANAGRAFICA_CAVI must already exist, since this method never
                ' creates it.
                DBQuery = "ALTER TABLE ANAGRAFICA_CAVI ADD COLUMN  WP_TIPO_CAVO TEXT(250) NULL,  WP_TIPOLOGIA_CAVO TEXT(250) NULL,  WP_GRUPPO_PER_SEZIONE TEXT(250) NULL,  WP_FILI_CAVO TEXT(250) NULL "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver6_1_0_0_Ver2", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver6_1_0_0_Ver3 As Boolean = True
            For Each table In catalog.Tables
                For Each col In table.Columns
                    If table.Name.ToString = "TABELLA_PERCORSI" And col.Name.ToString = "WP_NOME_GRUPPO_PERCORSO" Then
                        AggiornaDB_Cavplus_Update_TO_Ver6_1_0_0_Ver3 = False
                    End If
                Next
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver6_1_0_0_Ver3 = True Then
                ' TABELLA_PERCORSI gets WP_AREA_IMPIANTO, WP_AREA_IMPIANTO_DESCRIZIONE and
                ' WP_MACRO_AREA with the names and width they have in TABELLA_CAVI.
                ' WP_NOME_GRUPPO_PERCORSO, the marker, is added with them.
                DBQuery = "ALTER TABLE TABELLA_PERCORSI ADD COLUMN  WP_NOME_GRUPPO_PERCORSO TEXT(250) NULL,  WP_AREA_IMPIANTO TEXT(250) NULL,  WP_AREA_IMPIANTO_DESCRIZIONE TEXT(250) NULL,  WP_MACRO_AREA TEXT(250) NULL "
                Dim DBConnString As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS
                Dim objODBConnect As OleDbConnection

                objODBConnect = New System.Data.OleDb.OleDbConnection(DBConnString)
                objODBConnect.Open()
                Dim objODBCommand As New OleDbCommand(DBQuery, objODBConnect)
                objODBCommand.ExecuteNonQuery()
                objODBConnect.Close()

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver6_1_0_0_Ver3", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver6_2_0_0_Ver1 As Boolean = True
            For Each table In catalog.Tables
                ' The presence of TABELLA_PLANT_UNIT alone marks this step as done.
                If table.Name.ToString = "TABELLA_PLANT_UNIT" Then AggiornaDB_Cavplus_Update_TO_Ver6_2_0_0_Ver1 = False
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver6_2_0_0_Ver1 = True Then
                cnDatabase = New ADODB.Connection
                catalog = New ADOX.Catalog
                table = New ADOX.Table
                key = New ADOX.Key
                col = New ADOX.Column
                index = New ADOX.Index
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase
                table.Name = "TABELLA_PLANT_UNIT"
                table.ParentCatalog = catalog

                col.Name = "ID"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Autoincrement").Value = True
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "REVISIONE_PU"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                ' REVISIONE_PU and PU are required. PU is limited to 250 characters and is unique
                ' through Index_2 below.
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "PU"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 250)
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "PU_DESCRIZIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 250)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "PU_NOTE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 250)
                table.Columns(col.Name).Properties("Nullable").Value = True

                key.Name = "PrimaryKey"
                key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                key.Columns.Append("ID", ADOX.DataTypeEnum.adVarWChar)
                ' The unique index on PU rejects a second plant unit with the same PU text.
                index.Name = "Index_2"
                index.Unique = True
                index.Columns.Append("PU", ADOX.DataTypeEnum.adVarWChar)
                table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)
                ' The key and the unique index are both appended before the table goes to the
                ' catalog, as in TABELLA_BOBINE.
                table.Indexes.Append(index)

                catalog.Tables.Append(table)

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver6_2_0_0_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver6_8_3_0_Ver1 As Boolean = True
            For Each table In catalog.Tables
                ' The presence of PRINT_TCI_010 alone marks this step as done.
                If table.Name.ToString = "PRINT_TCI_010" Then AggiornaDB_Cavplus_Update_TO_Ver6_8_3_0_Ver1 = False
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver6_8_3_0_Ver1 = True Then
                cnDatabase = New ADODB.Connection
                catalog = New ADOX.Catalog
                table = New ADOX.Table
                key = New ADOX.Key
                col = New ADOX.Column
                index = New ADOX.Index
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase
                ' PRINT_TCI_010 has the same eight columns, widths and nullability as
                ' PRINT_TI_010.
                table.Name = "PRINT_TCI_010"
                table.ParentCatalog = catalog

                col.Name = "PRINT_ID"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Autoincrement").Value = True
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "REVISIONE_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 100)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "STRUTTURA_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 100)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "FILO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 6)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "PARTENZA_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "ARRIVO_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "NOTE_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                key.Name = "PrimaryKey"
                key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                key.Columns.Append("PRINT_ID", ADOX.DataTypeEnum.adVarWChar)
                table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)

                catalog.Tables.Append(table)

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver6_8_3_0_Ver1", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            Dim AggiornaDB_Cavplus_Update_TO_Ver6_8_3_0_Ver2 As Boolean = True
            For Each table In catalog.Tables
                ' The presence of PRINT_TABELLA_CAVI_INTERCONNESSIONI alone marks the last step of
                ' this method as done.
                If table.Name.ToString = "PRINT_TABELLA_CAVI_INTERCONNESSIONI" Then AggiornaDB_Cavplus_Update_TO_Ver6_8_3_0_Ver2 = False
            Next

            If AggiornaDB_Cavplus_Update_TO_Ver6_8_3_0_Ver2 = True Then
                cnDatabase = New ADODB.Connection
                catalog = New ADOX.Catalog
                table = New ADOX.Table
                key = New ADOX.Key
                col = New ADOX.Column
                index = New ADOX.Index
                cnDatabase.Open("Provider=Microsoft.ACE.OLEDB.12.0; Data Source=" & ProjectNAME_FOLDER & "\" & ProjectNAME_ACCDB & ";Jet OLEDB:Database Password=" & ProjectNAME_ACCDB_PASS)
                catalog.ActiveConnection = cnDatabase
                ' 26 columns, all nullable except the AutoNumber key PRINT_ID.
                table.Name = "PRINT_TABELLA_CAVI_INTERCONNESSIONI"
                table.ParentCatalog = catalog

                col.Name = "PRINT_ID"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Autoincrement").Value = True
                table.Columns(col.Name).Properties("Nullable").Value = False

                col.Name = "CAPITOLO"
                ' CAPITOLO is a nullable integer.
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adInteger, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "REVISIONE_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 100)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "TIPO_CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 12)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "SEZIONE_CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 14)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DIAMETRO_CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "LUNGHEZZA_TOTALE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adDouble, 0)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "LIVELLO_CAVO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 1)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "FILO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 6)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "QUADRO_RIFERIMENTO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DA_QUADRO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "DA_MORSETTIERA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "PARTENZA_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "A_QUADRO"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "A_MORSETTIERA"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "ARRIVO_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "NOTE_CONNESSIONE"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "PERCORSO1"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                ' Each of the four route columns, PERCORSO1 to PERCORSO4, is followed by its own
                ' two-character revision.
                col.Name = "REVISIONE_P1"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "PERCORSO2"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "REVISIONE_P2"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "PERCORSO3"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "REVISIONE_P3"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "PERCORSO4"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 50)
                table.Columns(col.Name).Properties("Nullable").Value = True

                col.Name = "REVISIONE_P4"
                table.Columns.Append(col.Name, ADOX.DataTypeEnum.adVarWChar, 2)
                table.Columns(col.Name).Properties("Nullable").Value = True

                key.Name = "PrimaryKey"
                key.Type = ADOX.KeyTypeEnum.adKeyPrimary
                key.Columns.Append("PRINT_ID", ADOX.DataTypeEnum.adVarWChar)
                table.Keys.Append(key, ADOX.KeyTypeEnum.adKeyPrimary)

                catalog.Tables.Append(table)

                MsgBox("Update Cavplus.DB" & vbCrLf & "Update_TO_Ver6_8_3_0_Ver2", MsgBoxStyle.Information, "Cavplus EVO")
            End If

            ' Closes only the connection opened most recently. Each creation step reassigns
            ' cnDatabase to a new connection.
            cnDatabase.Close()
            ' References are dropped only on this success path. After a failure, the Catch skips
            ' these lines and leaves the objects to be released when they are collected.
            catalog = Nothing
            cnDatabase = Nothing
            table = Nothing
            key = Nothing
            col = Nothing
            index = Nothing

        Catch ex As Exception
            ' A failing step ends the whole upgrade, and the caller goes on loading the project
            ' regardless. The message carries only the provider text and not which step failed.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, vbNullString)
        End Try

    End Sub

End Class
