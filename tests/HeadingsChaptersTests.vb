Imports System.IO
Imports CavplusENTERPRISE

' Headings, reference drawings and chapter lists.
Public Class HeadingsChaptersTests

    ' A heading row typed into each of the five heading grids; closing each reloads its revision into the Rev label.
    <Fact>
    Public Sub Headings_RowPerTable_RefreshTheRevisionLabel()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = NewProject(main)
                 ' The framework is added without headings, so each heading table starts empty and
                 ' ends with exactly the one row typed below.
                 AddFramework("FW1", withHeadings:=False)
                 Click(main, "HeadingCableButton_Click")
                 ' Before a framework is selected, the heading button only reports that fact and
                 ' opens no child window.
                 Assert.Contains(Messages, Function(m) m.StartsWith("Select Project Framework for continue ..."))
                 Assert.Empty(main.MdiChildren)
                 SelectFramework(main, "FW1")
                 ' Each heading button maps to its own revision letter, so the final label shows
                 ' which table each part comes from; the tables array below lists the same five in
                 ' the same order, pairing tables(i) with Values(i).
                 Dim revisions As New Dictionary(Of String, String) From {{"HeadingCableButton_Click", "B"}, {"HeadingInterconnectionButton_Click", "C"}, {"HeadingRouteButton_Click", "D"}, {"HeadingInstallationButton_Click", "E"}, {"HeadingReelButton_Click", "F"}}
                 For Each handler In revisions.Keys
                     Click(main, handler)
                     Dim heading = main.MdiChildren.OfType(Of ProjectRevision).Last()
                     ' The second AddNew commits the row filled in after the first; Exit then
                     ' closes the window and refreshes the Rev label.
                     Click(heading, "AddNewButton_Click")
                     heading.C1TrueDBGrid1.Columns("REVISION_NUMBER").Text = revisions(handler)
                     heading.C1TrueDBGrid1.Columns("REVISION_DESCRIPTION").Text = "Issue " & revisions(handler)
                     Click(heading, "AddNewButton_Click")
                     Click(heading, "ExitButton_Click")
                 Next
                 Dim tables = {"CABLE", "INTERCONNECTION", "ROUTE", "CABLE_INSTALLATION", "REEL"}
                 For i As Integer = 0 To tables.Length - 1
                     Dim rows = Query(db, "SELECT REVISION_NUMBER, PROJECT_FRAMEWORK FROM HEADING_TABLE_" & tables(i))
                     Assert.Equal(1, rows.Rows.Count)
                     Assert.Equal(revisions.Values(i), rows.Rows(0)(0))
                     Assert.Equal("FW1", rows.Rows(0)(1))
                 Next
                 ' The label joins the latest revision of the five tables in button order: cable
                 ' B, interconnection C, route D, installation E, reel F.
                 Assert.Equal("Rev: B - C - D - E - F", main.RevisionLabel.Text)
             End Sub)
    End Sub

    ' A revision date typed into a heading row (the edit ended with Enter) and into a new row is stored as a date
    ' that the heading window reads back when it opens again.
    <Fact>
    Public Sub Headings_RevisionDate_IsReadBackWhenTheWindowOpensAgain()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 Click(main, "HeadingCableButton_Click")
                 Dim heading = main.MdiChildren.OfType(Of ProjectRevision).Last()
                 Dim g = heading.C1TrueDBGrid1
                 ' Row 0 is the revision A row the opened project already has; EndEdit and a move
                 ' to another column make the typed date stick.
                 g.Row = 0
                 TypeCells(g, "REVISION_DATE", "2024-05-01")
                 g.EndEdit()
                 g.Col = g.Columns.IndexOf("REVISION_NUMBER")
                 Pump()
                 ' The second AddNew commits the new B row before Exit.
                 Click(heading, "AddNewButton_Click")
                 TypeCells(g, "REVISION_NUMBER", "B", "REVISION_DESCRIPTION", "Second issue", "REVISION_DATE", "2024-06-02")
                 Click(heading, "AddNewButton_Click")
                 Click(heading, "ExitButton_Click")
                 ' Reopening must read both dates back without an error, and CAST AS TEXT shows
                 ' each one stored with a midnight time part.
                 Click(main, "HeadingCableButton_Click")
                 Assert.Empty(Messages)
                 Assert.Equal(2, main.MdiChildren.OfType(Of ProjectRevision).Last().C1TrueDBGrid1.Rows.Count)
                 Assert.Equal({"A|2024-05-01 00:00:00", "B|2024-06-02 00:00:00"}, Rows(db, "SELECT REVISION_NUMBER, CAST(REVISION_DATE AS TEXT) FROM HEADING_TABLE_CABLE ORDER BY ID"))
                 ' The label shows B, the newer of the two rows.
                 Assert.StartsWith("Rev: B", main.RevisionLabel.Text)
             End Sub)
    End Sub

    ' Two drawings added in the grid; an edit of a row someone else changed meanwhile is refused.
    <Fact>
    Public Sub ReferenceDrawings_TwoRows_StaleEditRefused()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = OpenProject(main)
                 Click(main, "ReferenceDrawingsRibbonButton_Click")
                 Dim drawings = main.MdiChildren.OfType(Of ProjectReferenceDrawing).Single()
                 Dim grid = drawings.C1TrueDBGrid1
                 ' AddNew opens one row per drawing, and the final AddNew commits the second one;
                 ' each row gets the selected framework, FW1.
                 For Each n In {"D-001", "D-002"}
                     Click(drawings, "AddNewButton_Click")
                     grid.Columns("DRAWING_NUMBER").Text = n
                     grid.Columns("DRAWING_TITLE").Text = "Title " & n
                 Next
                 Click(drawings, "AddNewButton_Click")
                 Assert.Equal({"D-001|Title D-001|FW1", "D-002|Title D-002|FW1"}, Rows(db, "SELECT DRAWING_NUMBER, DRAWING_TITLE, PROJECT_FRAMEWORK FROM HEADING_REFERENCE_DRAWINGS ORDER BY ID"))

                 ' View All reloads the rows, and MoveFirst makes D-001 current before another
                 ' writer changes its title and ID_TIMESTAMP.
                 Click(drawings, "ViewAllToolStripMenuItem_Click")
                 grid.MoveFirst()
                 Execute(db, "UPDATE HEADING_REFERENCE_DRAWINGS SET DRAWING_TITLE = 'Other user', ID_TIMESTAMP = '2000-01-01 00:00:00.000' WHERE DRAWING_NUMBER = 'D-001'")
                 ' The local edit is made on the stale row; leaving it triggers the concurrency
                 ' check, which keeps the grid on row 0 and the other writer's title in the table.
                 grid.Columns("DRAWING_TITLE").Text = "Mine"
                 grid.EditActive = True
                 grid.Row = 1
                 Pump()
                 Assert.Contains(Messages, Function(m) m.StartsWith("Concurrency Management error ..."))
                 Assert.Equal(0, grid.Row)
                 Assert.Equal("Other user", Query(db, "SELECT DRAWING_TITLE FROM HEADING_REFERENCE_DRAWINGS WHERE DRAWING_NUMBER = 'D-001'").Rows(0)(0))
             End Sub)
    End Sub

    ' Boards of the cables dragged into Selected, numbered from the start number by the step, the selection exported.
    <Fact>
    Public Sub Chapters_SelectedBoards_NumberedAndExported()
        OnUi(Sub()
                 Dim main = OpenMainWindow()
                 Dim db = NewProject(main)
                 AddFramework("FW1")
                 ' Five cables sit on four boards, with W1 and W4 sharing B1, so the chapter list
                 ' shows each board once, B1 to B4.
                 For Each c In {"W1|B1", "W2|B2", "W3|B3", "W4|B1", "W5|B4"}
                     Dim p = c.Split("|"c)
                     Execute(db, "INSERT INTO TABLE_CABLE (PROJECT_FRAMEWORK, CABLE_REVISION, CABLE_NAME, CABLE_CODE, CABLE_REFERENCE_BOARD) VALUES ('FW1', 'A', @n, 'CE.Sys.Cable', @b)", "@n", p(0), "@b", p(1))
                 Next
                 SelectFramework(main, "FW1")
                 Click(main, "ChapterCableButton_Click")
                 Dim chapter = main.MdiChildren.OfType(Of ProjectChapter).Single()
                 Assert.Equal({"B1", "B2", "B3", "B4"}, chapter.ListBox1.Items.Cast(Of String))
                 ' Indexes 0, 2 and 3 select B1, B3 and B4; the drop event carries the selected
                 ' items and moves them out of ListBox1.
                 For Each i In {0, 2, 3}
                     chapter.ListBox1.SetSelected(i, True)
                 Next
                 Dim drop As New DragEventArgs(New DataObject(chapter.ListBox1.SelectedItems), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move)
                 Click(chapter, "ListBox2_DragDrop", drop)
                 Assert.Equal({"B2"}, chapter.ListBox1.Items.Cast(Of String))
                 Assert.Equal({"B1", "B3", "B4"}, chapter.ListBox2.Items.Cast(Of String))

                 ' A non-numeric start number is reported with the .NET format message and writes
                 ' no chapter.
                 chapter.StartChapterNumberTextBox.Text = "two hundred"
                 Click(chapter, "GenerationofChaptersListMenuItem_Click")
                 Assert.Contains(Messages, Function(m) m.StartsWith("Input string was not in a correct format."))
                 Assert.Equal(0L, Query(db, "SELECT COUNT(*) FROM CHAPTER_TABLE_CABLE").Rows(0)(0))

                 ' A start of 200 with step 5 numbers the selected boards in list order: B1 200,
                 ' B3 205, B4 210.
                 chapter.StartChapterNumberTextBox.Text = "200"
                 chapter.MultipleChapterNumberTextBox.Text = "5"
                 Click(chapter, "GenerationofChaptersListMenuItem_Click")
                 Assert.Equal({"B1|200|FW1", "B3|205|FW1", "B4|210|FW1"}, Rows(db, "SELECT CABLE_REFERENCE_BOARD, CHAPTER_NUMBER, PROJECT_FRAMEWORK FROM CHAPTER_TABLE_CABLE ORDER BY ID"))

                 ' The export writes one selected board per line into a fixed file name in the
                 ' documents folder.
                 Click(chapter, "ExportSelectedListCableBoardMenuItem_Click")
                 Dim file As String = Path.Combine(My.MySettings.Default.User_MYDOCUMENT_FOLDER, "CHAPTER List - SELECTED Cable Reference Board.txt")
                 Assert.Equal({"B1", "B3", "B4"}, IO.File.ReadAllLines(file))
             End Sub)
    End Sub

End Class
