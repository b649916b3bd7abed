' Startup and project-file handling for the main ribbon form. The constructor sets up the
' recent-documents list and the theme menu, then enables or disables ribbon groups and buttons
' from the user and version settings. LoadDocument is the one place where a .cavdb SQLite file
' becomes the current project: it writes the name, folder, path and connection string into
' My.Settings, updates the title and the recent list, and calls AggiornaDB. New and Open either
' use CavplusSelectJob (Solvanex version) or a file dialog, and both end in LoadDocument. On
' close, and in Verify_User_Logged, the NETWORK_LOCKED table is reached through the connection
' string that LoadDocument stored.
Imports System.Data.SQLite
Imports System.Globalization.CultureInfo
Imports System.Xml
Imports System.Diagnostics


Namespace CavplusENTERPRISE
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region " _CEVO XML "

#End Region

#Region " RECENT DOCUMENT LIST "
#End Region

    ''' <summary>
    ''' Hands RecentDocumentList the ribbon's application-menu right pane, the stored string
    ''' collection and LoadRecentDocument as its load delegate.
    ''' </summary>
    Private Sub InitializeRecentDocumentList()

        ' On first run the setting can be Nothing, so an empty collection is created first and the
        ' list never receives Nothing.
        If (My.MySettings.Default.RecentDocuments Is Nothing) Then
            My.MySettings.Default.RecentDocuments = New System.Collections.Specialized.StringCollection()
        End If

        recentDocuments = New RecentDocumentList( _
            Me.C1Ribbon1.ApplicationMenu.RightPaneItems, _
            My.MySettings.Default.RecentDocuments, _
            New RecentDocumentList.LoadDocumentDelegate(AddressOf Me.LoadRecentDocument))
    End Sub


    ''' <summary>
    ''' A recent entry is loaded only if the file still exists; a missing file shows a message and
    ''' leaves the current project settings as they were.
    ''' </summary>
    Private Sub LoadRecentDocument(ByVal filename As String)
        ' check if file exists
        If Not System.IO.File.Exists(filename) Then
            MessageBox.Show("File does not exist: " & filename)
            Return
        End If

        ' LoadDocument catches its own exceptions, so the lines after it still run and save the
        ' path even when loading failed.
        LoadDocument(filename)
        ' Keeps the forward-slash form that LoadDocument also uses for the path settings.
        My.Settings.Last_PrjDB_FilePathName = Replace(filename, "\", "/")

        ' update registry
        ' SAVE RECENT DOCUMENTS
        My.Settings.Save()

    End Sub


    Public Sub New()

        ' Questa chiamata è obbligatoria per il progettista.
        InitializeComponent()

        ' InitializeComponent must run before these calls, because both read ribbon controls it
        ' creates.
        InitializeRecentDocumentList()

        InitializeRibbonStyleMenu()

        ' Example: a non-admin in "SOLVANEX DCA" under the Solvanex version first loses both
        ' groups here, then gets SystemDataGroup back below, while AdminToolsGroup stays disabled
        ' and the two buttons are disabled further down.
        If My.Settings.User_ADMIN = False Then
            AdminToolsGroup.Enabled = False
            SystemDataGroup.Enabled = False
        End If

        ' This runs after the admin check on purpose: non-admin users of these two departments,
        ' and every user outside the Solvanex version, get SystemDataGroup back.
        If My.Settings.User_SOLVANEX_DEPARTMENT = "SOLVANEX DCA" Or
           My.Settings.User_SOLVANEX_DEPARTMENT = "SOLVANEX D&C" Then
            SystemDataGroup.Enabled = True
        End If

        If My.Settings.CavplusE_Solvanex_Version = False Then
            SystemDataGroup.Enabled = True
        End If

        ' These labels stay hidden until LoadDocument fills them and makes them visible.
        Me.FrameworkLabel.Visible = False
        Me.RevisionLabel.Visible = False

        ' year copyright
        Dim data_year As Date = Date.Now
        ' Only the year of the current clock is shown, so the label follows the machine date.
        Me.CavplusCopyrightLabel.Text = "© " & data_year.Year.ToString

        ' In the Solvanex version, non-admins keep the group but lose these two buttons; elsewhere
        ' they stay enabled.
        If My.Settings.CavplusE_Solvanex_Version = True And My.Settings.User_ADMIN = False Then
            Me.ProjectFolderButton.Enabled = False
            Me.SystemVariableButton.Enabled = False
        End If

        Me.PrintTRERibbonButton.Visible = False

    End Sub

    ''' <summary>
    ''' Fills the theme combo with "(No Theme)" first, then every theme name from C1ThemeController
    ''' that does not contain "visualstyle" in any letter case.
    ''' </summary>
    Private Sub InitializeRibbonStyleMenu()
        ' THEME MENU - Default NO THEME until TEST
        ribbonStyleCombo.Items.Clear()
        ribbonStyleCombo.Items.Add("(No Theme)")
        Dim themeNames() As String = C1.Win.C1Themes.C1ThemeController.GetThemes()

        For Each themeName As String In themeNames.Where(Function(w) Not w.ToString.ToLower.Contains("visualstyle"))
            ribbonStyleCombo.Items.Add(themeName)
        Next themeName

        ' theme temp
        If String.IsNullOrEmpty(My.Settings.UI_Theme) Then
            ' An empty setting is replaced and saved once, so later starts always read a stored
            ' value.
            My.Settings.UI_Theme = "(no Theme)"
            My.Settings.Save()
        End If

        ribbonStyleCombo.Text = My.Settings.UI_Theme

        Dim theme As C1.Win.C1Themes.C1Theme = Nothing
        ' The form is themed only when GetThemeByName returns a theme for the stored name;
        ' otherwise it keeps its default look.
        theme = C1.Win.C1Themes.C1ThemeController.GetThemeByName(My.Settings.UI_Theme, False)

        If theme IsNot Nothing Then
            C1.Win.C1Themes.C1ThemeController.ApplyThemeToControlTree(Me, theme, Nothing, False)
            Me.ResumePainting()
            Me.Activate()
        End If


    End Sub

    ' Handler routine for the C1RibbonComboBox control.

    Private Sub RibbonStyleCombo_ChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ribbonStyleCombo.ChangeCommitted

        ' Get the theme name of the combo box selection.
        ' Retrieve the associated theme and apply it to the form.
        Dim theme As C1.Win.C1Themes.C1Theme = Nothing
        ' Any exception from the lookup or the save is ignored; theme then stays Nothing and the
        ' form is only repainted. The name is saved before the result is checked, so a name that
        ' finds no theme is still stored.
        Try
            theme = C1.Win.C1Themes.C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
            My.Settings.UI_Theme = Me.ribbonStyleCombo.Text
            My.Settings.Save()
        Catch

        End Try
        ' Painting is suspended while the theme goes through the whole control tree and resumed
        ' afterwards, whether or not a theme was found.
        Me.SuspendPainting()
        If theme IsNot Nothing Then
            C1.Win.C1Themes.C1ThemeController.ApplyThemeToControlTree(Me, theme, Nothing, False)
        End If
        Me.ResumePainting()
        Me.Activate()

    End Sub

    ''' <summary>
    ''' Every listed event type has an empty case, so no ribbon event leads to any action here.
    ''' </summary>
    Private Sub C1Ribbon1_RibbonEvent(ByVal sender As System.Object, ByVal e As C1.Win.Ribbon.RibbonEventArgs) Handles C1Ribbon1.RibbonEvent
        Select Case e.EventType
            Case C1.Win.Ribbon.RibbonEventType.BackstageOpening
            Case C1.Win.Ribbon.RibbonEventType.BackstageClosing
            Case C1.Win.Ribbon.RibbonEventType.QuickAccessToolBarOptionsMenuOpening
            Case C1.Win.Ribbon.RibbonEventType.ContextMenuOpening
            Case C1.Win.Ribbon.RibbonEventType.ContextMenuClosed
        End Select

    End Sub

    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Releases this user's locks only when a project is open, which is judged by a non-empty
    ''' stored project name.
    ''' </summary>
    Private Sub CavplusE_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try

            If Not String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then

                ' Uses the connection string that LoadDocument built for the current project.
                Using sqlConnection1 As New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
                sqlConnection1.Open()

                Dim cmd As SQLiteCommand
                cmd = sqlConnection1.CreateCommand
                Using cmd

                ' Deletes every lock row whose PROJECT_USERNAME equals the user name exactly.
                Dim Str_update = "DELETE FROM NETWORK_LOCKED WHERE PROJECT_USERNAME = @userName;"
                cmd.CommandText = Str_update
                cmd.Parameters.AddWithValue("@userName", My.Settings.User_NAME)
                cmd.ExecuteNonQuery()
                End Using
                End Using

            End If

        Catch ex As Exception
            ' The same error pattern is used across the form: show the message, then replace the
            ' clipboard text with the message plus stack trace.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Has no declared return type, so it returns Object holding a Boolean. It is True only when
    ''' NETWORK_LOCKED has a row matching the stored user name and login date. Any exception shows
    ''' the error and returns False.
    ''' </summary>
    Private Function Verify_User_Logged()

        Try

            Using sqlConnection1 As New SQLiteConnection
            sqlConnection1.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            sqlConnection1.Open()

            ' VERIFY ALREADY NETWORK LOCK CONDITIONS - open shared
            Dim cmdNL As SQLiteCommand
            Dim daNL As SQLiteDataAdapter
            Dim cbNL As SQLiteCommandBuilder
            Dim dsNL As DataSet

            Dim maxNL As Integer
            Dim Str_NL As String

            ' LIKE treats the bound values as patterns, so a % or _ inside the user name or date
            ' acts as a wildcard instead of a literal character.
            Str_NL = "SELECT * FROM NETWORK_LOCKED WHERE " &
                     "PROJECT_USERNAME LIKE @userName AND " &
                     "PROJECT_USERDATE LIKE @userDate; "

            dsNL = New DataSet
            daNL = New SQLiteDataAdapter(Str_NL, sqlConnection1)
            Using daNL
            daNL.SelectCommand.Parameters.AddWithValue("@userName", My.Settings.User_NAME)
            daNL.SelectCommand.Parameters.AddWithValue("@userDate", My.Settings.User_LOGIN_Date)
            cbNL = New SQLiteCommandBuilder(daNL)
            daNL.Fill(dsNL, "Tmp_NETWORK_LOCKED")
            End Using

            ' Count minus one gives -1 for an empty result. Example: one matching row gives 0, so
            ' the check below passes and True is returned.
            maxNL = dsNL.Tables("Tmp_NETWORK_LOCKED").Rows.Count - 1

            If maxNL = -1 Then
                MsgBox("User not allowed to work in the current session !", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Return False
            End If

            Return True
            End Using

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace " & vbCrLf & ex.StackTrace)
            Return False
        Finally
            Cursor = Cursors.Default
        End Try

    End Function

#Region " DOCUMENT OPERATIONS "
    ''' <summary>
    ''' Every path setting is derived from the argument. Example: C:\Jobs\A.cavdb gives Name
    ''' "A.cavdb", Path "C:/Jobs", Path_Name "C:/Jobs/A.cavdb" and a connection string starting
    ''' "Data Source=C:/Jobs/A.cavdb;".
    ''' </summary>
    Public Sub LoadDocument(ByVal filePathName As String)
        Try

            Cursor = Cursors.WaitCursor
            Application.DoEvents()

            My.Settings.CavplusE_PrjDB_Name = System.IO.Path.GetFileName(filePathName)
            My.Settings.CavplusE_PrjDB_Path = System.IO.Path.GetDirectoryName(filePathName)
            My.Settings.CavplusE_PrjDB_Path_Name = My.Settings.CavplusE_PrjDB_Path & "\" & My.Settings.CavplusE_PrjDB_Name
            ' New=False makes SQLite open an existing file rather than create one, and foreign
            ' keys=true turns on constraint checks for this connection.
            My.Settings.CavplusE_PrjDB_StrConn = "Data Source=" & My.Settings.CavplusE_PrjDB_Path & "\" & My.Settings.CavplusE_PrjDB_Name & ";New=False; foreign keys=true;Version=3;"
            ' The three values are first built with backslashes and then converted, so any later
            ' code that reads them sees only forward slashes.
            My.Settings.CavplusE_PrjDB_Path_Name = Replace(My.Settings.CavplusE_PrjDB_Path_Name, "\", "/")
            My.Settings.CavplusE_PrjDB_Path = Replace(My.Settings.CavplusE_PrjDB_Path, "\", "/")
            My.Settings.CavplusE_PrjDB_StrConn = Replace(My.Settings.CavplusE_PrjDB_StrConn, "\", "/")

            Me.Text = "Cavplus Enterprise [" & My.Settings.CavplusE_PrjDB_Name & "]"
            ' The recent list gets the path exactly as passed in, while the settings hold the
            ' converted form.
            Me.recentDocuments.Update(filePathName)

            Me.FrameworkLabel.Visible = True
            My.Settings.CavplusE_PrjDB_Framework = "**"
            Me.FrameworkLabel.Text = "Framework: " & My.Settings.CavplusE_PrjDB_Framework

            Me.RevisionLabel.Visible = True
            Me.RevisionLabel.Text = "Rev: " & My.Settings.REV_Cable & " - " & My.Settings.REV_Connection & " - " &
                                                               My.Settings.REV_Route & " - " & My.Settings.REV_Installation & " - " & My.Settings.REV_Reel

            Cursor = Cursors.WaitCursor

            ' Runs after all settings are written. If it throws, the settings, title and recent
            ' list already point to the new file even though the update did not finish.
            CavplusE_db.Db_Management.AggiornaDB(My.Settings.CavplusE_PrjDB_Path,
                                                 My.Settings.CavplusE_PrjDB_Name)

            Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ' Handles the NewButton.Click event to display the 
    ' Create Document dialog box to create a new document.
    Private Sub NewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewButton.Click
        Try

            ' An open project, judged by a non-empty stored name, is closed before a new one is
            ' started.
            If Not String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                CloseButton_Click(sender, e)
            End If

            ' The Solvanex version creates jobs through CavplusSelectJob instead of a file dialog;
            ' hiding OpenJob leaves only the create path.
            If My.Settings.CavplusE_Solvanex_Version = True Then

                Cursor = Cursors.WaitCursor
                Application.DoEvents()

                ' The selection form is shown as an MDI child of this window.
                CavplusSelectJob.MdiParent = Me
                CavplusSelectJob.Show()
                CavplusSelectJob.OpenJob.Visible = False

                Cursor = Cursors.Default
                Application.DoEvents()

            Else

                Dim filename As String
                Dim saveFileDialog1 As New SaveFileDialog()
                saveFileDialog1.RestoreDirectory = True
                saveFileDialog1.AddExtension = True
                saveFileDialog1.CreatePrompt = False
                ' Overwrite confirmation is on, and an existing file is deleted below before
                ' CreateDB runs, so confirming replaces the old project completely.
                saveFileDialog1.OverwritePrompt = True
                saveFileDialog1.ValidateNames = True
                saveFileDialog1.ShowHelp = True
                saveFileDialog1.DefaultExt = "cavdb"
                saveFileDialog1.FileName = ""
                saveFileDialog1.Title = "Create Cavplus project"
                saveFileDialog1.Filter = "CavplusE file (*.cavdb)|*.cavdb"
                saveFileDialog1.FilterIndex = 1
                saveFileDialog1.InitialDirectory = My.Application.Info.DirectoryPath

                If saveFileDialog1.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                    My.Settings.CavplusE_PrjDB_Name = System.IO.Path.GetFileName(saveFileDialog1.FileName)
                    My.Settings.CavplusE_PrjDB_Path = System.IO.Path.GetDirectoryName(saveFileDialog1.FileName)
                    My.Settings.CavplusE_PrjDB_Path_Name = My.Settings.CavplusE_PrjDB_Path & "\" & My.Settings.CavplusE_PrjDB_Name

                    My.Settings.CavplusE_PrjDB_Path = Replace(My.Settings.CavplusE_PrjDB_Path, "\", "/")
                    My.Settings.CavplusE_PrjDB_Path_Name = Replace(My.Settings.CavplusE_PrjDB_Path_Name, "\", "/")

                    Me.Text = "Cavplus Enterprise" & My.Settings.CavplusE_PrjDB_Name

                    ' Built from the forward-slash path, which the file system APIs also accept on
                    ' Windows.
                    Dim cavplusDatabase As New System.IO.FileInfo(My.Settings.CavplusE_PrjDB_Path_Name)

                    If cavplusDatabase.Exists Then
                        cavplusDatabase.Delete()
                    End If

                    Cursor = Cursors.WaitCursor

                    ' CREATE NEW DATABASE
                    CavplusE_db.Db_Management.CreateDB(My.Settings.CavplusE_PrjDB_Path, My.Settings.CavplusE_PrjDB_Name)

                    ' load document
                    LoadDocument(My.Settings.CavplusE_PrjDB_Path_Name)

                    ' Matches the value LoadDocument leaves in Path_Name.
                    My.Settings.Last_PrjDB_FilePathName = My.Settings.CavplusE_PrjDB_Path + "/" + My.Settings.CavplusE_PrjDB_Name
                    My.Settings.Save()

                    Cursor = Cursors.Default

                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace " & vbCrLf & ex.StackTrace)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ' Handles the OpenButton.Click event to display the Open dialog box
    ' and open the chosen file.
    Private Sub OpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenButton.Click

        Try

            If My.Settings.CavplusE_Solvanex_Version = True Then

                Cursor = Cursors.WaitCursor
                Application.DoEvents()

                ' Sizes the selection form to half the working area. Example: a 1920-pixel-wide
                ' work area gives 1920 / 4 * 2 = 960.
                CavplusSelectJob.Width = (Screen.PrimaryScreen.WorkingArea.Width / 4) * 2
                CavplusSelectJob.Height = (Screen.PrimaryScreen.WorkingArea.Height / 4) * 2
                CavplusSelectJob.MdiParent = Me
                CavplusSelectJob.Show()

                ' Hides the new-job button and fields, so opening the form from here leaves only
                ' the open path.
                CavplusSelectJob.NewJob.Visible = False
                CavplusSelectJob.NewSolvanexNameLabel.Visible = False
                CavplusSelectJob.NewSolvanexName.Visible = False
                CavplusSelectJob.NewClientNameLabel.Visible = False
                CavplusSelectJob.NewClientName.Visible = False
                CavplusSelectJob.NewPlantDescriptionLabel.Visible = False
                CavplusSelectJob.NewPlantDescription.Visible = False

                Cursor = Cursors.Default
                Application.DoEvents()

            Else

                Dim OpenFileDialog1 As New OpenFileDialog

                OpenFileDialog1.Filter = "CavplusE file (*.cavdb)|*.cavdb"
                OpenFileDialog1.RestoreDirectory = True
                ' On cancel nothing changes, and the current project stays loaded.
                If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                    Me.LoadDocument(OpenFileDialog1.FileName)

                ' This runs only when the dialog was confirmed, so a cancel keeps the stored last
                ' path.
                My.Settings.Last_PrjDB_FilePathName = OpenFileDialog1.FileName
                ' Stores the last path with forward slashes, the same as the other path settings.
                My.Settings.Last_PrjDB_FilePathName = Replace(My.Settings.Last_PrjDB_FilePathName, "\", "/")
                ' update registry
                ' SAVE RECENT DOCUMENTS
                My.Settings.Save()
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace " & vbCrLf & ex.StackTrace)

        Finally
            Cursor = Cursors.Default
        End Try

    End Sub

#End Region

End Class
End Namespace
