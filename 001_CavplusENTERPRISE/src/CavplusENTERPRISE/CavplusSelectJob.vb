' A job picker form that lists files in the configured job folder whose names contain "cavdb" in
' any letter case, together with each file's timestamp. The user can filter the list, open a
' selected job or create a new one. Opening and creating both load the job through
' CavplusE.LoadDocument, store its path in Last_PrjDB_FilePathName, save settings and close the
' form. Every handler that catches errors shows the message and copies it, with the stack trace,
' to the clipboard.
Imports C1.Win
Imports CavplusE_db

Namespace CavplusENTERPRISE
Public Class CavplusSelectJob
    ''' <summary>
    ''' Form size captured when the form loads.
    ''' </summary>
    Dim CE_DimW As Integer = 0
    Dim CE_DimH As Integer = 0

    ''' <summary>
    ''' Row and column of the last cell whose tooltip was fetched.
    ''' </summary>
    Dim CE_ListROW As Integer = 0
    Dim CE_ListCOL As Integer = 0

    Private Sub CavplusSelectJob_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            Dim DimW As Integer = Me.Size.Width
            Dim DimH As Integer = Me.Size.Height

            CE_DimW = DimW
            CE_DimH = DimH

            ' The ";" here splits the titles into two columns, and every AddItem string must use
            ' the same ";" to separate the name from the date.
            C1List1.AddItemTitles("Job Name;Job Date")

            ' Columns are looked up by their captions, so this must run after AddItemTitles.
            C1List1.Splits(0).DisplayColumns("Job Name").Width = 400
            C1List1.Splits(0).DisplayColumns("Job Date").Width = 200
            C1List1.ItemHeight = 20

            ' LoadJob also handles MyBase.Load, so loading the form fills the list twice;
            ' ClearItems makes the second pass rebuild the list rather than add duplicates.
            Call LoadJob(sender, e)

        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    '-----------------------------------------------------------------
    Private Sub LoadJob(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            Dim JobDate As Date
            ' Cleared first so that each refresh, including one from the search box, rebuilds the
            ' whole list.
            C1List1.ClearItems()
            For Each foundFile As String In My.Computer.FileSystem.GetFiles(My.Settings.CavplusE_Solvanex_Job_Path)
                ' Matches "CAVDB" anywhere in the upper-cased name, so both "job.cavdb" and
                ' "Cavdb_notes.txt" pass.
                If UCase(My.Computer.FileSystem.GetName(foundFile)).IndexOf("CAVDB") <> -1 Then
                    ' FileDateTime gives the file's created or last-modified time, which becomes
                    ' the second column.
                    JobDate = FileDateTime(My.Settings.CavplusE_Solvanex_Job_Path & "/" & My.Computer.FileSystem.GetName(foundFile))
                    ' When the user is not limited, every matching file is listed; otherwise only
                    ' names in User_PROJECT_ACCESSIBLE are listed.
                    If My.Settings.USER_LIMITED_PROJECT = False Then
                        If Not String.IsNullOrEmpty(SearchBox.Text) Then
                            ' The filter is case-insensitive and runs on the whole "name;date"
                            ' text, so typing "abc" keeps "ABC_x.cavdb", and part of the date text
                            ' also matches.
                            If UCase((My.Computer.FileSystem.GetName(foundFile) & ";" & JobDate).ToString).Contains(UCase(SearchBox.Text)) Then
                                C1List1.AddItem(My.Computer.FileSystem.GetName(foundFile) & ";" & JobDate)
                            End If
                        Else
                            C1List1.AddItem(My.Computer.FileSystem.GetName(foundFile) & ";" & JobDate)
                        End If

                    Else
                        If Not String.IsNullOrEmpty(SearchBox.Text) Then
                            If UCase((My.Computer.FileSystem.GetName(foundFile) & ";" & JobDate).ToString).Contains(UCase(SearchBox.Text)) Then
                                ' A file name counts as accessible when it is one of the ";"-separated
                                ' names in User_PROJECT_ACCESSIBLE.
                                If Array.IndexOf(Array.ConvertAll(My.Settings.User_PROJECT_ACCESSIBLE.Split(";"c), Function(j) j.Trim()), My.Computer.FileSystem.GetName(foundFile)) <> -1 Then
                                    C1List1.AddItem(My.Computer.FileSystem.GetName(foundFile) & ";" & JobDate)
                                End If
                            End If
                        Else
                            ' The comparison is exact and case-sensitive, and only the spaces
                            ' around each entry are trimmed, so " a.cavdb ; b.cavdb" grants both
                            ' files.
                            If Array.IndexOf(Array.ConvertAll(My.Settings.User_PROJECT_ACCESSIBLE.Split(";"c), Function(j) j.Trim()), My.Computer.FileSystem.GetName(foundFile)) <> -1 Then
                                C1List1.AddItem(My.Computer.FileSystem.GetName(foundFile) & ";" & JobDate)
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub OpenJob_Click(sender As Object, e As EventArgs) Handles OpenJob.Click
        Try
            ' Column 0 holds the file name, and an empty name shows the prompt instead of loading.
            If Not String.IsNullOrEmpty(C1List1.Columns(0).CellText(C1List1.SelectedIndex)) Then

                CavplusE.LoadDocument(My.Settings.CavplusE_Solvanex_Job_Path & "\" & C1List1.Columns(0).CellText(C1List1.SelectedIndex))
                ' This is recorded only after LoadDocument returns, so a load that throws leaves
                ' the setting unchanged and the form open.
                My.Settings.Last_PrjDB_FilePathName = My.Settings.CavplusE_Solvanex_Job_Path & "\" & C1List1.Columns(0).CellText(C1List1.SelectedIndex)
                My.Settings.Save()
                Me.Close()
            Else
                MsgBox("Select Job for continue !", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

            End If
        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1List1_FetchCellTips(sender As Object, e As C1.Win.C1List.FetchCellTipsEventArgs) Handles C1List1.FetchCellTips
        ' The tooltip shows the full cell value, which helps when a name is wider than the column.
        e.CellTip = CStr(C1List1.Columns(e.ColIndex).CellValue(e.Row))
        CE_ListCOL = e.ColIndex
        CE_ListROW = e.Row
    End Sub


    Private Sub NewJob_Click(sender As Object, e As EventArgs) Handles NewJob.Click
        Try
            ' The three fields are joined with "_", for example "S1_Client_Plant.cavdb", and empty
            ' fields give names like "__.cavdb"; the extension keeps the new job in the LoadJob
            ' listing.
            My.Settings.CavplusE_PrjDB_Name = NewSolvanexName.Text & "_" & NewClientName.Text & "_" & NewPlantDescription.Text & ".cavdb"
            My.Settings.CavplusE_PrjDB_Path = My.Settings.CavplusE_Solvanex_Job_Path
            My.Settings.CavplusE_PrjDB_Path_Name = My.Settings.CavplusE_PrjDB_Path & "\" & My.Settings.CavplusE_PrjDB_Name
            ' Path_Name is built with "\" before this conversion, so both settings end up with
            ' forward slashes only.
            My.Settings.CavplusE_PrjDB_Path = Replace(My.Settings.CavplusE_PrjDB_Path, "\", "/")
            My.Settings.CavplusE_PrjDB_Path_Name = Replace(My.Settings.CavplusE_PrjDB_Path_Name, "\", "/")
            Me.Text = "Cavplus Enterprise" & My.Settings.CavplusE_PrjDB_Name
            Dim File As New System.IO.FileInfo(My.Settings.CavplusE_PrjDB_Path_Name)
            If File.Exists Then
                ' An existing job with the same name is deleted without asking, and CreateDB then
                ' builds a fresh one in its place.
                File.Delete()
            End If
            ' The wait cursor covers creating and loading the database; the Finally block restores
            ' it even if either step fails.
            Me.Cursor = Cursors.WaitCursor
            Db_Management.CreateDB(My.Settings.CavplusE_PrjDB_Path, My.Settings.CavplusE_PrjDB_Name)
            CavplusE.LoadDocument(My.Settings.CavplusE_PrjDB_Path_Name)

            My.Settings.Last_PrjDB_FilePathName = My.Settings.CavplusE_PrjDB_Path & "\" & My.Settings.CavplusE_PrjDB_Name
            My.Settings.Save()
            Me.Cursor = Cursors.Default
            Me.Close()
        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub C1List1_UnboundColumnFetch(sender As Object, e As C1.Win.C1List.UnboundColumnFetchEventArgs) Handles C1List1.UnboundColumnFetch
        ' Runs for each unbound cell fetch and shows its text in a message box.
        Dim cellText As String = C1List1.Columns(e.Col).CellText(e.Row)
        MsgBox(cellText)
    End Sub

    Private Sub C1List1_Click(sender As Object, e As EventArgs) Handles C1List1.Click
        Try
            ' Clicking a job with a name copies that name to the clipboard.
            If Not String.IsNullOrEmpty(C1List1.Columns(0).CellText(C1List1.SelectedIndex)) Then
                Clipboard.Clear()
                Clipboard.SetText(C1List1.Columns(0).CellText(C1List1.SelectedIndex))
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub SearchBox_KeyDown(sender As Object, e As KeyEventArgs) Handles SearchBox.KeyDown
        Try
            ' Only Enter reapplies the filter, so the list doesn't change while the user types.
            If e.KeyCode = Keys.Enter Then
                Call LoadJob(sender, e)
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbCrLf + "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
