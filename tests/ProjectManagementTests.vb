Imports System.IO
Imports CavplusENTERPRISE

' Frameworks and local management: ProjectManagement.
Public Class ProjectManagementTests

    ''' <summary>
    ''' Adds two frameworks through the grid, checks the lists the combo columns offer, refuses an
    ''' out-of-range voltage, then deletes the first framework.
    ''' </summary>
    <Fact>
    Public Sub Frameworks_AddedEditedAndDeletedInTheGrid()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 ' NewProject returns the project database path, which every Query and Rows call
                 ' below reads directly.
                 Dim db = NewProject(main)
                 Dim pm = OpenProjectManagement(main)
                 Dim g = pm.C1TrueDBGrid1
                 ' The plant combo is fed from CE.Areas.db
                 Assert.Equal({"P01", "P02", "P03"}, g.Columns(1).ValueItems.Values.Select(Function(v) v.Value).ToArray())
                 ' Each pass adds a blank row and types one framework into it; only the framework
                 ' code differs between the two rows.
                 For Each fw In {"FW1", "FW2"}
                     Click(pm, "AddNewButton_Click")
                     TypeCells(g, "PROJECT_CONTRACT", "C1", "PROJECT_WP_SYSTEM_PLANT", "P01", "PROJECT_WP_MACRO_AREA", "PRODUCTION", "PROJECT_AREA", "B-01",
                               "PROJECT_PLANT_TYPE", "PUMP", "PROJECT_DOCUMENT_TYPE", "CL-1", "PROJECT_FRAMEWORK", fw, "PROJECT_CREATION_USER", "ADMIN", "PROJECT_LENGUAGE_1", "E")
                     ' Moving to the next row ends the edit, so the typed row is written to
                     ' PROJECT_DOCUMENT before the next AddNew starts another.
                     g.Row = g.Row + 1
                     Pump()
                 Next
                 ' Ordering by ID gives creation order, so FW1 must come before FW2.
                 Assert.Equal({"FW1|P01|B-01", "FW2|P01|B-01"}, Rows(db, "SELECT PROJECT_FRAMEWORK, PROJECT_WP_SYSTEM_PLANT, PROJECT_AREA FROM PROJECT_DOCUMENT ORDER BY ID"))
                 ' The plant-type and document-type columns each get their own list when clicked
                 g.Row = 0 : g.Col = 5
                 ' The click lands on the current cell (row 0, column 5), and the handler fills
                 ' that column's ValueItems at that moment.
                 Click(pm, "C1TrueDBGrid1_MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                 Assert.Equal({"CONV", "HVAC", "LIGHT", "MCC", "PUMP"}, g.Columns(5).ValueItems.Values.Select(Function(v) v.Value).ToArray())
                 g.Col = 6
                 Click(pm, "C1TrueDBGrid1_MouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                 Assert.Equal({"B-n", "CL-n", "IL-n", "RL-n"}, g.Columns(6).ValueItems.Values.Select(Function(v) v.Value).ToArray())

                 ' View All reloads the rows with their IDs and stamps. A voltage out of 0-999 is refused and
                 ' nothing is written; a right one is saved
                 Click(pm, "ViewAllToolStripMenuItem_Click")
                 g.Row = 1
                 ' FW2 is on row 1 because rows keep creation order after the reload.
                 TypeCells(g, "PROJECT_SIZE_VOLTAGE", "1500")
                 ' Leaving the cell triggers validation; 1500 is outside 0-999, so a message is
                 ' shown and the column stays NULL in the database.
                 g.Col = 0
                 Assert.Contains(Messages, Function(m) m.Contains("0 - 999"))
                 Assert.True(IsDBNull(Query(db, "SELECT PROJECT_SIZE_VOLTAGE FROM PROJECT_DOCUMENT WHERE PROJECT_FRAMEWORK = 'FW2'").Rows(0)(0)))
                 TypeCells(g, "PROJECT_SIZE_VOLTAGE", "400")
                 g.Col = 0
                 ' Pump lets the save of the accepted value run before the database is read.
                 Pump()
                 Assert.Equal(400L, Query(db, "SELECT PROJECT_SIZE_VOLTAGE FROM PROJECT_DOCUMENT WHERE PROJECT_FRAMEWORK = 'FW2'").Rows(0)(0))

                 g.Row = 0
                 ' The queued Yes answers the delete confirmation; without it the delete would
                 ' wait on the box.
                 Answers.Enqueue(DialogResult.Yes)
                 Click(pm, "DeleteButton_Click")
                 ' group_concat joins every remaining framework, so a lone "FW2" shows FW1 was
                 ' deleted and nothing else was.
                 Assert.Equal("FW2", Query(db, "SELECT group_concat(PROJECT_FRAMEWORK) FROM PROJECT_DOCUMENT").Rows(0)(0))
             End Sub)
    End Sub

    ''' <summary>
    ''' Exports the grid to PDF and CSV, then runs a query taken from the clipboard.
    ''' </summary>
    <Fact>
    Public Sub GridTools_ExportPdfAndAdminQuery()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = NewProject(main)
                 AddFramework("FW1")
                 AddFramework("FW2")
                 Dim pm = OpenProjectManagement(main)
                 Click(pm, "ExportPDFToolStripMenuItem_Click")
                 ' The PDF is expected beside the project file, with the same base name.
                 Dim pdf = Path.ChangeExtension(db, ".pdf")
                 Assert.True(File.Exists(pdf))
                 ' Every PDF file begins with the "%PDF" header, which is enough to tell a real
                 ' PDF from an empty or text file.
                 Assert.StartsWith("%PDF", File.ReadAllText(pdf).Substring(0, 4))

                 Dim csv = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/Frameworks.csv"
                 ' The queued path answers the save-file dialog that the export opens.
                 Files.Enqueue(csv)
                 Click(pm, "ExportDataToolStripMenuItem_Click")
                 Pump(500)
                 ' Two frameworks give three lines in the file.
                 Assert.Equal(3, File.ReadAllLines(csv).Length)

                 ' The query text goes on the clipboard before NewQueryButton is clicked, and this
                 ' is where the test expects it to be taken from.
                 Clipboard.SetText("SELECT * FROM PROJECT_DOCUMENT WHERE PROJECT_FRAMEWORK = 'FW2';")
                 Click(pm, "NewQueryButton_Click")
                 Click(pm, "QueryButton_Click")
                 Assert.Equal(2, pm.C1TrueDBGrid1.Splits(0).Rows.Count)
                 Assert.Equal("FW2", pm.C1TrueDBGrid1.Columns("PROJECT_FRAMEWORK").Text)
             End Sub)
    End Sub

    ''' <summary>
    ''' Selecting a framework sets the main window labels, writes a lock row and an event row; a
    ''' framework checked out locally is refused.
    ''' </summary>
    <Fact>
    Public Sub SelectFramework_UpdatesLabelsAndWritesLockAndEvent()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = NewProject(main)
                 AddFramework("FW1")
                 AddFramework("FW2")
                 SelectFramework(main, "FW2")
                 Assert.Equal("Framework: FW2", main.FrameworkLabel.Text)
                 Assert.Equal("Rev: A - A - A - A - A", main.RevisionLabel.Text)
                 ' Each check reads the first row, so the lock and event written for FW2 must be
                 ' the first rows of their tables.
                 Assert.Equal("FW2", Query(db, "SELECT PROJECT_FRAMEWORK FROM NETWORK_LOCKED").Rows(0)(0))
                 Assert.Equal("Open Project: Plant.cavdb - Framework: FW2", Query(db, "SELECT EVENT_DESCRIPTION FROM NETWORK_EVENT").Rows(0)(0))

                 ' A framework checked out to a local copy cannot be selected in the project
                 Execute(db, "UPDATE PROJECT_DOCUMENT SET PROJECT_LOCAL_LOCKED = 1 WHERE PROJECT_FRAMEWORK = 'FW1'")
                 ' PROJECT_LOCAL_LOCKED = 1 is the checked-out flag that makes FW1 not selectable.
                 SelectFramework(main, "FW1")
                 Assert.Contains(Messages, Function(m) m.StartsWith("Framework currently not selectable"))
                 ' After the refusal the label shows "**" instead of keeping the last framework,
                 ' FW2.
                 Assert.Equal("Framework: **", main.FrameworkLabel.Text)
             End Sub)
    End Sub

    ''' <summary>
    ''' The lock column is read-only until Unlocked is chosen, which first writes a backup of the
    ''' project.
    ''' </summary>
    <Fact>
    Public Sub UnlockedFramework_BacksUpAndLetsTheLockBeTicked()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = NewProject(main)
                 AddFramework("FW1")
                 Dim pm = OpenProjectManagement(main)
                 Dim g = pm.C1TrueDBGrid1
                 Assert.True(g.Splits(0).DisplayColumns("PROJECT_LOCAL_LOCKED").Locked)
                 Click(pm, "UnlockedToolStripMenuItem_Click")
                 ' Single checks that exactly one backup named after the project was written into
                 ' the project's folder.
                 Assert.Single(Directory.GetFiles(Path.GetDirectoryName(db), "Plant [BackupPRJ_*].cavdb"))
                 Assert.False(g.Splits(0).DisplayColumns("PROJECT_LOCAL_LOCKED").Locked)
                 g.Row = 0
                 g.Col = g.Columns.IndexOf("PROJECT_LOCAL_LOCKED")
                 ' A checkbox cell commits only after the edit starts, its formatted value is set
                 ' and the cell is marked dirty; moving the column to 0 then ends the edit.
                 g.BeginEdit(True)
                 CType(g.CurrentCell, IDataGridViewEditingCell).EditingCellFormattedValue = True
                 g.NotifyCurrentCellDirty(True)
                 g.Col = 0
                 Pump()
                 Assert.Equal(True, Query(db, "SELECT PROJECT_LOCAL_LOCKED FROM PROJECT_DOCUMENT WHERE PROJECT_FRAMEWORK = 'FW1'").Rows(0)(0))
             End Sub)
    End Sub

    ''' <summary>
    ''' Exports a checked-out framework to a local copy, adds a cable there, and imports the copy
    ''' into a new binder file.
    ''' </summary>
    <Fact>
    Public Sub LocalDb_ExportedChangedAndImportedIntoABinder()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = NewProject(main)
                 AddFramework("FW1")
                 AddFramework("FW2")
                 Execute(db, "UPDATE PROJECT_DOCUMENT SET PROJECT_LOCAL_LOCKED = 1 WHERE PROJECT_FRAMEWORK = 'FW1'")
                 Dim pm = OpenProjectManagement(main)
                 Dim folder = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/Local"
                 Directory.CreateDirectory(folder)
                 ' The two answers are taken in order, OK and then Yes, by the boxes the export
                 ' shows.
                 Answers.Enqueue(DialogResult.OK) : Answers.Enqueue(DialogResult.Yes)
                 AnswerFolderDialog(folder, Sub() Click(pm, "ExportToolStripMenuItem_Click"))
                 Assert.Contains(Messages, Function(m) m.StartsWith("Data exported successfully"))
                 ' The local copy's file name starts with LocalDB_ and ends with the project name;
                 ' Single fails on zero or several matches.
                 Dim local = Directory.GetFiles(folder, "LocalDB_* - Plant.cavdb").Single()
                 ' In the copy only the checked-out framework is open; the project keeps it locked
                 Assert.Equal({"FW1|False", "FW2|True"}, Rows(local, "SELECT PROJECT_FRAMEWORK, PROJECT_LOCAL_LOCKED FROM PROJECT_DOCUMENT ORDER BY ID"))
                 ' The lock date stamped on FW1 in the project also appears in the local file's
                 ' path.
                 Assert.Contains(Query(db, "SELECT PROJECT_LOCAL_LOCKED_DATE FROM PROJECT_DOCUMENT WHERE PROJECT_FRAMEWORK = 'FW1'").Rows(0)(0).ToString, local)

                 ' Work done in the local copy: a cable of FW1
                 Dim code = Query(local, "SELECT CABLE_CODE FROM SYSTEM_CABLE").Rows(0)(0)
                 Execute(local, "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_REFERENCE_BOARD) VALUES ('FW1', 'A', 'W0001', @c, 'MCC1')", "@c", code)

                 Answers.Enqueue(DialogResult.Yes)
                 Files.Enqueue(local)
                 Click(pm, "ImportToolStripMenuItem_Click")
                 Pump(500)
                 Assert.Contains(Messages, Function(m) m.StartsWith("Data imported successfully"))
                 ' The import writes into a new BinderPRJ_ file beside the project, while the
                 ' project itself keeps zero cables.
                 Dim binder = Directory.GetFiles(Path.GetDirectoryName(db), "BinderPRJ_* - Plant.cavdb").Single()
                 Assert.Equal("W0001", Query(binder, "SELECT CABLE_NAME FROM TABLE_CABLE WHERE PROJECT_FRAMEWORK = 'FW1'").Rows(0)(0))
                 Assert.Equal(0L, Query(db, "SELECT COUNT(*) FROM TABLE_CABLE").Rows(0)(0))
                 Assert.Equal(False, Query(binder, "SELECT PROJECT_LOCAL_LOCKED FROM PROJECT_DOCUMENT WHERE PROJECT_FRAMEWORK = 'FW1'").Rows(0)(0))
             End Sub)
    End Sub

    ' Project Management > Framework, with the grid layouts the login lays out for a new user.
    Private Function OpenProjectManagement(main As CavplusE) As ProjectManagement
        ' The layouts are copied before the window opens, since the grid reads them when it loads.
        CopyGridLayouts()
        Click(main, "ProjectDocumentButton_Click")
        Return My.MyProject.Forms.ProjectManagement
    End Function

    ' Runs an action that shows a folder browser, and answers it with the given folder.
    Private Sub AnswerFolderDialog(folder As String, action As Action)
        ' A timer polls every 100 ms because the folder browser is modal and blocks the action
        ' until it closes.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   ' The list is a snapshot, since closing a dialog changes
                                   ' Application.OpenForms during the loop.
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       ' The dialog's window is recognised by a non-public
                                       ' instance field named owner that holds the
                                       ' FolderBrowserDialog; forms without that field give
                                       ' Nothing through ?. and are skipped.
                                       Dim owner = f.GetType().GetField("owner", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                                       Dim dialog = TryCast(owner?.GetValue(f), FolderBrowserDialog)
                                       If dialog Is Nothing OrElse Not f.Visible Then Continue For
                                       dialog.SelectedPath = folder
                                       ' Setting DialogResult closes the modal window, so the
                                       ' dialog returns OK with SelectedPath already set.
                                       f.DialogResult = DialogResult.OK
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            ' The timer stops even if the action throws, so it cannot answer a later folder
            ' browser.
            timer.Stop()
        End Try
    End Sub

End Class
