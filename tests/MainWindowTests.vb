Imports System.IO
Imports CavplusENTERPRISE

' Main window jobs.
Public Class MainWindowTests

    ''' <summary>
    ''' Two frameworks exist and FW2 is chosen in project management; the choice reaches the
    ''' settings, the status label and the NETWORK_LOCKED table of the project file.
    ''' </summary>
    <Fact>
    Public Sub Framework_SelectedFromProjectManagement_UnlocksTheProject()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = NewProject(main)
                 ' The title shows the open project's file name in brackets after the program
                 ' name; with no project open it is the program name alone, as the close test
                 ' checks.
                 Assert.Equal("Cavplus Enterprise [Plant.cavdb]", main.Text)
                 AddFramework("FW1")
                 AddFramework("FW2")
                 SelectFramework(main, "FW2")
                 Assert.Equal("FW2", My.MySettings.Default.CavplusE_PrjDB_Framework)
                 Assert.Equal("Framework: FW2", main.FrameworkLabel.Text)
                 Assert.Equal("A", My.MySettings.Default.REV_Cable)
                 ' The lock table's first row carries the chosen framework, so the choice is
                 ' written to the project database and not only to the settings.
                 Assert.Equal("FW2", Query(db, "SELECT PROJECT_FRAMEWORK FROM NETWORK_LOCKED").Rows(0)(0))
             End Sub)
    End Sub

    <Fact>
    Public Sub New_AsksForAFileAndCreatesTheProject()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 ' The path is queued before the click; the checks below show that New creates its
                 ' project at exactly this path and remembers it as the last one.
                 Dim file As String = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/Second.cavdb"
                 Files.Enqueue(file)
                 Click(main, "NewButton_Click")
                 Pump(1000)
                 Assert.True(IO.File.Exists(file))
                 Assert.Equal("Cavplus Enterprise [Second.cavdb]", main.Text)
                 ' A fresh project starts with one SYSTEM_CABLE row.
                 Assert.Equal(1, Query(file, "SELECT COUNT(*) FROM SYSTEM_CABLE").Rows(0)(0))
                 Assert.Equal(file, My.MySettings.Default.Last_PrjDB_FilePathName)
                 ' A reference file made directly by CreateDB gives the expected schema: each
                 ' table's name and CREATE statement, ordered by name, must match in both files,
                 ' so New builds the same tables as CreateDB.
                 CavplusE_db.Db_Management.CreateDB(My.MySettings.Default.User_MYDOCUMENT_FOLDER, "Reference.cavdb")
                 Dim tables = Function(db As String) Rows(db, "SELECT name || ': ' || sql FROM sqlite_master WHERE type = 'table' ORDER BY name")
                 Assert.Equal(tables(My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/Reference.cavdb"), tables(file))
             End Sub)
    End Sub

    ''' <summary>
    ''' Closing removes the project windows, sets the project name setting to Nothing and the
    ''' framework setting to **, then Open with the queued path restores both path settings.
    ''' </summary>
    <Fact>
    Public Sub CloseThenOpen_ClosesTheWindowsAndReopensTheFile()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 Click(main, "CloseButton_Click")
                 Assert.False(Application.OpenForms.Cast(Of Form).Any(Function(f) f.Name = "ProjectManagement"))
                 Assert.Equal("Cavplus Enterprise", main.Text)
                 Assert.Null(My.MySettings.Default.CavplusE_PrjDB_Name)
                 Assert.Equal("**", My.MySettings.Default.CavplusE_PrjDB_Framework)
                 Files.Enqueue(db)
                 Click(main, "OpenButton_Click")
                 Pump(1000)
                 Assert.Equal("Cavplus Enterprise [Plant.cavdb]", main.Text)
                 Assert.Equal(db, My.MySettings.Default.CavplusE_PrjDB_Path_Name)
                 Assert.Equal(db, My.MySettings.Default.Last_PrjDB_FilePathName)
             End Sub)
    End Sub

    ''' <summary>
    ''' Three new projects fill the recent list newest first; items is a snapshot taken once, so its
    ''' indices keep pointing at the same entries after the later clicks.
    ''' </summary>
    <Fact>
    Public Sub RecentDocuments_ReopenAnEarlierProject()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim first = NewProject(main, "First.cavdb")
                 Dim gone = NewProject(main, "Gone.cavdb")
                 NewProject(main, "Second.cavdb")
                 ' Recent entries are picked out by their runtime type name, skipping every other
                 ' item of the menu's right pane.
                 Dim items = main.C1Ribbon1.ApplicationMenu.RightPaneItems.OfType(Of ToolStripItem).Where(Function(i) i.GetType().Name = "RecentDocumentItem").ToList()
                 Assert.Equal({"Second.cavdb", "Gone.cavdb", "First.cavdb"}, items.Take(3).Select(Function(i) i.Text))
                 items(2).PerformClick()
                 Pump()
                 Assert.Equal("Cavplus Enterprise [First.cavdb]", main.Text)
                 Assert.Equal(first, My.MySettings.Default.Last_PrjDB_FilePathName)
                 File.Delete(gone)
                 ' Index 1 is Gone.cavdb, just deleted, so First.cavdb stays open and a "File does
                 ' not exist" message is shown instead.
                 items(1).PerformClick()
                 Pump()
                 Assert.Equal("Cavplus Enterprise [First.cavdb]", main.Text)
                 Assert.StartsWith("File does not exist: ", Messages.Last())
             End Sub)
    End Sub

    <Fact>
    Public Sub LastProject_ReopensTheStoredProject()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim file As String = My.MySettings.Default.User_MYDOCUMENT_FOLDER & "/Last.cavdb"
                 Files.Enqueue(file)
                 Click(main, "NewButton_Click")
                 Pump(1000)
                 Click(main, "CloseButton_Click")
                 ' Reopening the stored last project also opens project management; with no
                 ' framework chosen, all five revision fields show **.
                 Click(main, "LastProjectButton_Click")
                 Assert.Equal("Cavplus Enterprise [Last.cavdb]", main.Text)
                 Assert.True(Application.OpenForms.Cast(Of Form).Any(Function(f) f.Name = "ProjectManagement"))
                 Assert.Equal("Rev: ** - ** - ** - ** - **", main.RevisionLabel.Text)
                 Click(main, "CloseButton_Click")
                 ' Once the stored file is deleted, the same button leaves the title bare and
                 ' reports that the last project does not exist.
                 IO.File.Delete(file)
                 Click(main, "LastProjectButton_Click")
                 Assert.Equal("Cavplus Enterprise", main.Text)
                 Assert.Equal("Last Project Not EXIST ... | Cavplus Enterprise info ...", Messages.Last())
             End Sub)
    End Sub

    <Fact>
    Public Sub Exit_ReleasesOnlyTheUsersLocks()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 ' A lock row owned by another user, added next to whatever rows opening the
                 ' project left.
                 Execute(db, "INSERT INTO NETWORK_LOCKED (PROJECT_USERNAME, PROJECT_FRAMEWORK) VALUES ('OTHER', 'FW1')")
                 Click(main, "ExitButton_Click")
                 Assert.False(main.Visible)
                 ' After Exit the foreign row is the only one left, so the user's own locks are
                 ' removed and other users' locks are untouched.
                 Assert.Equal({"OTHER"}, Rows(db, "SELECT PROJECT_USERNAME FROM NETWORK_LOCKED"))
             End Sub)
    End Sub

    <Fact>
    Public Sub CompactDatabase_ShrinksTheProjectFile()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 ' With the project name cleared, compacting only shows the prompt to create or
                 ' open a project; Single proves exactly one message appears.
                 My.MySettings.Default.CavplusE_PrjDB_Name = Nothing
                 Click(main, "CompactDatabaseButton_Click")
                 Assert.Equal("Create a new project, load or open last one ... | Cavplus Enterprise info ...", Messages.Single())
                 Dim db = OpenProject(main)
                 Execute(db, "CREATE TABLE JUNK (T TEXT)")
                 ' The recursive CTE counts 1 to 2000 and inserts 2000 rows of
                 ' hex(randomblob(500)), each 1000 characters, about 2 MB of text; dropping the
                 ' table leaves those pages free inside the file.
                 Execute(db, "WITH RECURSIVE N(I) AS (SELECT 1 UNION ALL SELECT I + 1 FROM N WHERE I < 2000) INSERT INTO JUNK SELECT hex(randomblob(500)) FROM N")
                 Execute(db, "DROP TABLE JUNK")
                 Dim before = New FileInfo(db).Length
                 Click(main, "CompactDatabaseButton_Click")
                 Assert.Equal("Database successfully compacted... | Cavplus Enterprise info ...", Messages.Last())
                 ' Compaction must give back the freed pages: the file ends below half its earlier
                 ' size and the free-page list is empty.
                 Assert.True(New FileInfo(db).Length < before / 2)
                 Assert.Equal(0L, Query(db, "PRAGMA freelist_count").Rows(0)(0))
             End Sub)
    End Sub

    <Fact>
    Public Sub SystemVariable_ListsTheSettings()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 NewProject(main)
                 Click(main, "SystemVariableButton_Click")
                 Dim list = My.MyProject.Forms.CavplusSystemVariables.C1List1
                 ' Column 1 of the list is the setting name and column 2 its value; ToDictionary
                 ' throws if a name is listed twice, so each setting must appear once.
                 Dim rows = Enumerable.Range(0, list.Rows.Count).ToDictionary(Function(r) list.Columns(1).CellText(r), Function(r) list.Columns(2).CellText(r))
                 Assert.Equal("Plant.cavdb", rows("CavplusE_PrjDB_Name"))
                 Assert.Equal("ADMIN", rows("User_NAME"))
                 Assert.Equal("True", rows("User_ADMIN"))
                 Assert.Equal(My.MySettings.Default.CavplusE_PrjDB_StrConn, rows("CavplusE_PrjDB_StrConn"))
                 Assert.True(rows.ContainsKey("SW_Version"))
                 ' No message ending in "error ..." may appear while the list is filled.
                 Assert.DoesNotContain(Messages, Function(m) m.EndsWith("error ..."))
             End Sub)
    End Sub

    <Fact>
    Public Sub RestoreReportConfiguration_CopiesTheProgramTemplatesBack()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim template As String = Path.GetDirectoryName(GetType(CavplusE).Assembly.Location) & "/CEnterprise_Report_TC_E.flxr"
                 Dim copy As String = My.MySettings.Default.User_MYDOCUMENT_XMLREPORT_FOLDER & "/CEnterprise_Report_TC_E.flxr"
                 IO.File.WriteAllText(copy, "edited")
                 ' The shipped template's copy in the user's report folder was overwritten above,
                 ' and a Yes reply is queued ahead of the click so the restore is confirmed.
                 Answers.Enqueue(DialogResult.Yes)
                 Click(main, "ConfigFolderReport_Click")
                 Assert.Equal(IO.File.ReadAllText(template), IO.File.ReadAllText(copy))
                 ' The restore also brings back the note RTF, not only the edited template.
                 Assert.True(IO.File.Exists(My.MySettings.Default.User_MYDOCUMENT_XMLREPORT_FOLDER & "/CEnterprise_ReportNote_TC_E_BD.RTF"))
             End Sub)
    End Sub

    <Fact>
    Public Sub Theme_ChosenInTheComboIsAppliedAndSaved()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 main.ribbonStyleCombo.SelectedItem = "Blue"
                 Click(main, "RibbonStyleCombo_ChangeCommitted")
                 Assert.Equal("Blue", My.MySettings.Default.UI_Theme)
                 ' The Blue theme is saved and gives the main window this back colour.
                 Assert.Equal(Drawing.Color.FromArgb(207, 221, 238), main.BackColor)
             End Sub)
    End Sub

    <Fact>
    Public Sub About_ShowsTheVersion()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 main.ribbonStyleCombo.SelectedItem = "Blue"
                 Click(main, "AboutCavplusButton_Click")
                 Dim about = My.MyProject.Forms.CavplusAboutBox
                 Assert.True(about.Visible)
                 ' The About box opens as an MDI child of the main window, with the assembly
                 ' version in its label and the same back colour the Blue theme gives the main
                 ' window.
                 Assert.Same(main, about.MdiParent)
                 Assert.Equal("Version " & GetType(CavplusE).Assembly.GetName().Version.ToString(), about.LabelVersion.Text)
                 Assert.Equal(Drawing.Color.FromArgb(207, 221, 238), about.BackColor)
             End Sub)
    End Sub

    ' A user limited to some jobs sees in the job list only those their list names, not one whose name is part of a listed one.
    <Fact>
    Public Sub JobList_LimitedUserSeesOnlyTheJobsNamedForThem()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim s = My.MySettings.Default
                 Dim folder = s.User_MYDOCUMENT_FOLDER & "/Jobs"
                 ' The three files are real databases made by CreateDB in a Jobs folder, and the
                 ' job path setting is pointed at that folder.
                 Directory.CreateDirectory(folder)
                 For Each job In {"APlant.cavdb", "Plant.cavdb", "Other.cavdb"}
                     CavplusE_db.Db_Management.CreateDB(folder, job)
                 Next
                 s.CavplusE_Solvanex_Job_Path = folder
                 s.USER_LIMITED_PROJECT = True
                 s.User_PROJECT_ACCESSIBLE = "APlant.cavdb; Other.cavdb"
                 Try
                     Dim jobs = My.MyProject.Forms.CavplusSelectJob
                     jobs.MdiParent = main
                     jobs.Show()
                     Pump()
                     ' Blank cells are dropped and the names sorted, so the row order and any
                     ' empty rows of the list don't affect the check.
                     Assert.Equal({"APlant.cavdb", "Other.cavdb"}, Enumerable.Range(0, jobs.C1List1.Rows.Count).Select(Function(r) jobs.C1List1.Columns(0).CellText(r)).Where(Function(j) Not String.IsNullOrEmpty(j)).OrderBy(Function(j) j).ToArray())
                 Finally
                     ' My.MySettings.Default is one shared instance, so the Finally puts back the
                     ' job path, the limit flag and the accessible list even when the assertion
                     ' fails.
                     s.CavplusE_Solvanex_Job_Path = "" : s.USER_LIMITED_PROJECT = False : s.User_PROJECT_ACCESSIBLE = Nothing
                 End Try
             End Sub)
    End Sub

End Class
