' Click handlers on the main form for four areas: the per-user layout configuration folders, the
' user account and user-database tools, a pair of string encrypt/decrypt helpers, and the import,
' about and contact entries. Each handler stands alone. Most wrap their work in a Try block whose
' Catch shows the error and whose Finally restores the default cursor. Child windows are attached
' to this form as MDI children, sized from its client area, and themed with the theme named in
' ribbonStyleCombo. The loaded project name and framework in My.Settings gate the logged-users and
' import windows, and only the Config handlers create the per-user folders that the View handlers
' open.
Imports System.IO
Imports C1.Win
Imports C1.Win.Ribbon
Imports System
Imports System.Data.SqlClient
Imports CavplusENTERPRISE.CvpDBCrypt
Imports CavplusENTERPRISE.CvpCrypt
Imports LorsaNor
Imports C1.Win.C1Themes
Imports C1.C1Excel
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Security.Permissions
Imports CavplusE_db
Imports CavplusE_Cry
Imports CavplusE_Lic

Namespace CavplusENTERPRISE
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

    '----------------------------------------------------------------------------
    ' CONFIG FOLDER GRID - User Grid Layout Config
    '----------------------------------------------------------------------------
    Private Sub ConfigFolderGrid_Click(sender As Object, e As EventArgs) Handles ConfigFolderGrid.Click
        ' Copies the packaged grid layout files from the install directory into the per-user
        ' Config_Grid folder, then opens that folder. Any file there with the same name as a
        ' packaged one is overwritten, so edits the user made to it are lost; files with other
        ' names are left alone.
        Try

            ' Ask to user if want to restore/overwrite the existing user configurations

            If MessageBox.Show("All pre-existing configurations will be lost." _
            & ControlChars.NewLine _
            & "Are you sure you want to continue ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                ' Button2 (No) is the default button, so pressing Enter cancels here before any
                ' folder or file is touched.
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            ' Creates the destination directory if it does not exist

            If Not System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\Config_Grid") Then
                ' CreateDirectory also creates the intermediate "Cavplus Enterprise" folder when
                ' it is missing, so a first run on a fresh profile works.
                System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\Config_Grid")
            End If

            ' Get all the files from the application's root directory and
            ' copy them to the destination named directory.
            For Each file_name In System.IO.Directory.GetFiles(My.Application.Info.DirectoryPath, "CEnterprise_Grid_*.*", System.IO.SearchOption.AllDirectories)
                ' GetFiles also searches subfolders, but only the bare file name is kept for the
                ' target. Two same-named files from different subfolders therefore land on the
                ' same target, and the one copied last wins. The Exists check skips an entry that
                ' disappeared after the list was taken.
                If System.IO.File.Exists(file_name) Then
                    ' Copy the file and overwrite if it exists
                    System.IO.File.Copy(file_name, System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\Config_Grid", System.IO.Path.GetFileName(file_name)), True)
                End If
            Next

            ' Open in Windows Explorer the target folder with all Grid configuration files
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\Config_Grid", "\", "/"))

            ' The cursor is reset before the modal message so the wait cursor does not sit over
            ' it. Finally resets it again on every path, including the early Exit Sub.
            Me.Cursor = Cursors.Default

            ' Inform the restore/overwrite successfuly
            MsgBox("Restore initial Grid configuration successfully ...", MsgBoxStyle.Information + vbOKOnly, "Cavplus Enterprise info ...")

        Catch ex As Exception

            ' The user sees the message; then the clipboard's current contents are replaced by the
            ' message plus stack trace so it can be pasted into a report. The Catch blocks below
            ' follow this same pattern.
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            ' Finally runs even after the early Exit Sub, where the cursor was never changed, so
            ' resetting it there is harmless.
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' CONFIG FOLDER REPORT - User Report Layout Config
    '----------------------------------------------------------------------------
    Private Sub ConfigFolderReport_Click(sender As Object, e As EventArgs) Handles ConfigFolderReport.Click
        ' Same steps as ConfigFolderGrid_Click, but for Config_Report. The search pattern has no
        ' underscore after "Report", so names such as CEnterprise_Report_A.xml and
        ' CEnterprise_ReportList.xml both match.
        Try

            ' Ask to user if want to restore/overwrite the existing user configurations

            If MessageBox.Show("All pre-existing configurations will be lost." _
            & ControlChars.NewLine _
            & "Are you sure you want to continue ?", "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If

            ' The wait cursor is set only after the user confirms, so declining leaves the cursor
            ' as it was.
            Me.Cursor = Cursors.WaitCursor

            ' Creates the destination directory if it does not exist

            If Not System.IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\Config_Report") Then
                System.IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\Config_Report")
            End If

            ' Get all the files from the application's root directory and
            ' copy them to the destination named directory.
            For Each file_name In System.IO.Directory.GetFiles(My.Application.Info.DirectoryPath, "CEnterprise_Report*.*", System.IO.SearchOption.AllDirectories)
                If System.IO.File.Exists(file_name) Then
                    ' Copy the file and overwrite if it exists
                    System.IO.File.Copy(file_name, System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\Config_Report", System.IO.Path.GetFileName(file_name)), True)
                End If
            Next

            ' Open in Windows Explorer the target folder with all Report configuration files
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\Config_Report", "\", "/"))

            Me.Cursor = Cursors.Default

            ' Inform the restore/overwrite successfuly
            MsgBox("Restore initial Report configuration successfully ...", MsgBoxStyle.Information + vbOKOnly, "Cavplus Enterprise info ...")
        Catch ex As Exception

            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' VIEW FOLDER GRID - User Grid Layout Config
    '----------------------------------------------------------------------------
    Private Sub ViewFolderGrid_Click(sender As Object, e As EventArgs) Handles ViewFolderGrid.Click
        ' Only opens the Config_Grid folder and does not create it. If ConfigFolderGrid_Click has
        ' never run and the folder is absent, the shell launch fails and the Catch block reports
        ' it.
        Try

            Me.Cursor = Cursors.WaitCursor

            ' Open in Windows Explorer the folder with all user configuration files
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\Config_Grid", "\", "/"))

            Me.Cursor = Cursors.Default


        Catch ex As Exception

            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' VIEW FOLDER REPORT - User Report Layout Config
    '----------------------------------------------------------------------------
    Private Sub ViewFolderReport_Click(sender As Object, e As EventArgs) Handles ViewFolderReport.Click
        ' Same as ViewFolderGrid_Click, but for Config_Report; only ConfigFolderReport_Click
        ' creates that folder.
        Try

            Me.Cursor = Cursors.WaitCursor

            ' Open in Windows Explorer the folder with all user configuration files
            Process.Start(Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\Config_Report", "\", "/"))

            Me.Cursor = Cursors.Default


        Catch ex As Exception

            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' CAVPLUS ACCOUNT - Create/Edit/View CavplusE users
    '----------------------------------------------------------------------------
    Private Sub AccountButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccountButton.Click
        ' Shows the account window as an MDI child. Unlike the other windows opened from this
        ' form, it is neither sized nor themed here.
        Try

            Me.Cursor = Cursors.WaitCursor
            ' DoEvents lets the wait cursor paint before the account window does its loading work
            ' on the UI thread.
            Application.DoEvents()

            ' MdiParent must be set before Show so the window opens inside this form rather than
            ' as a separate top-level window. No new instance is created, so repeated clicks show
            ' CavplusAccount as it stands.
            CavplusAccount.MdiParent = Me
            CavplusAccount.Show()

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception

            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' CAVPLUS USER LOGGED - Manage CavplusE users allowed
    '----------------------------------------------------------------------------
    Private Sub UsersLoggedButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsersLoggedButton.Click
        ' No wait cursor is set in this handler, but Finally still resets the cursor to the
        ' default.
        Try
            ' If there is no User project loaded I don't continue

            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                ' An empty or missing project name means no project is loaded, so the window is
                ' not opened at all.
                MsgBox("Create a new project, load or open last one ...", vbExclamation + vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' Size is set from this form's client area before Show. The Double results are
            ' converted to Integer by rounding; for a 1366x768 client area the window becomes
            ' 683x512 (768 / 1.5 = 512).
            CavplusAccountLogged.Width = Me.ClientSize.Width / 2
            CavplusAccountLogged.Height = Me.ClientSize.Height / 1.5
            CavplusAccountLogged.MdiParent = Me
            CavplusAccountLogged.Show()

            ' Apply the selected theme from combo
            Dim frmTheme As C1Themes.C1Theme = Nothing
            ' The theme is looked up by the text currently shown in the ribbon style combo. If no
            ' theme object comes back, the window keeps its own look.
            frmTheme = C1Themes.C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)

            ' Painting is suspended while the theme is applied to the window's whole control tree,
            ' and resumed afterwards.
            Me.SuspendPainting()
            If Not frmTheme Is Nothing Then
                C1.Win.C1Themes.C1ThemeController.ApplyThemeToControlTree(CavplusAccountLogged, frmTheme)
            End If
            Me.ResumePainting()

            ' Activating the main form after the child is shown and themed returns focus to the
            ' MDI container.
            Me.Activate()

        Catch ex As Exception

            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    '----------------------------------------------------------------------------
    ' CAVPLUS USERS DATABASE ENCRYPT - to use only with DEBUGSQL = TRUE (via project task settings)
    '----------------------------------------------------------------------------
    Private Sub UsersDbEncrypt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsersDbEncrypt.Click
        ' Encrypts the users database file in place through Users_Management. The confirmation
        ' dialog is the only check this handler makes on the file's current state.
        Try
            If MessageBox.Show("ATTENTION, to continue confirm that the user database is in Decrypted format.", _
                  "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes _
                  Then

                ' The folder and key both come from My.Settings; the file name is fixed, so only
                ' CE.Users.db in that folder is affected.
                Users_Management.UsersEncrypt(My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER, "CE.Users.db", My.Settings.CavplusE_CryptoKEY)

            End If

        Catch ex As Exception

            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' CAVPLUS USERS DATABASE DECRYPT - to use only with DEBUGSQL = TRUE (via project task settings)
    '----------------------------------------------------------------------------
    Private Sub UsersDbDecrypt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsersDbDecrypt.Click
        Try
            ' Mirror of UsersDbEncrypt_Click. The default button is No, so Enter cancels and only
            ' an explicit Yes runs the decryption with the same folder, file name and key.
            If MessageBox.Show("ATTENTION, to continue confirm that the user database is in Encrypted format.", _
                                    "Cavplus Enterprise info ...", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes _
                                    Then

                Users_Management.UsersDecrypt(My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER, "CE.Users.db", My.Settings.CavplusE_CryptoKEY)

            End If

        Catch ex As Exception

            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' DATA ENCRYPT - to use only with DEBUGSQL = TRUE (via project task settings)
    '----------------------------------------------------------------------------
    Private Sub DataEncrypt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataEncrypt.Click
        ' Encrypts a typed string with the key stored in settings. The result goes to the
        ' clipboard and is also shown in a message.
        Try
            Dim data As String
            Dim key As String = My.Settings.CavplusE_CryptoKEY

            data = InputBox("Enter text string to Encrypt:", "Cavplus Enterprise info ...", "")
            ' InputBox returns an empty string on Cancel. VB string "=" treats an empty string and
            ' Nothing as equal, so Cancel and an empty OK both leave here before the clipboard is
            ' cleared.
            If data = vbNullString Then Exit Sub
            Clipboard.Clear()
            ' Encrypt is called once for the clipboard and once more for the message text.
            Clipboard.SetText(Crypto_Management.Encrypt(data, key))
            MsgBox("String successfully encrypted: '" & Crypto_Management.Encrypt(data, key) & "' & Copy to clipboard!", vbInformation + vbOKOnly, "Cavplus Enterprise info ...")

        Catch ex As Exception

            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' DATA DECRYPT - to use only with DEBUGSQL = TRUE (via project task settings)
    '----------------------------------------------------------------------------
    Private Sub DataDecrypt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataDecrypt.Click
        ' Decrypts a typed string with the same settings key that DataEncrypt_Click uses, so text
        ' encrypted there can be pasted here.
        Try
            Dim data As String
            Dim key As String = My.Settings.CavplusE_CryptoKEY

            data = InputBox("Enter text string to Decrypt:", "Cavplus Enterprise info ...", "")
            If data = vbNullString Then Exit Sub
            Clipboard.Clear()
            ' If Decrypt throws on the input, the clipboard has already been cleared, and the
            ' Catch block then fills it with the error text instead of a result.
            Clipboard.SetText(Crypto_Management.Decrypt(data, key))
            MsgBox("String successfully decrypted: '" & Crypto_Management.Decrypt(data, key) & "' & Copy to clipboard!", vbInformation + vbOKOnly, "Cavplus Enterprise info ...")

        Catch ex As Exception

            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' CAVPLUS USERS MANAGEMENT - Users Db Import/Export & more
    '----------------------------------------------------------------------------
    Private Sub UsersManagementButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsersManagementButton.Click
        ' Lets the user pick a users database file and opens a management window bound to that
        ' file.
        Try
            Dim DbUsersName As String = ""
            Dim DbUsersFolder As String = ""
            Dim ConnectionString As String = ""

            ' define the new open file dialog object
            Dim OpenFileDialog1 As New OpenFileDialog

            ' The visible label reads *.cavdb, but the pattern after the bar is what filters, so
            ' the dialog lists *.db files.
            OpenFileDialog1.Filter = "CavplusE file (*.cavdb)|*.db"
            ' Appending "/" and then turning every "/" into "\" gives a backslash path ending in a
            ' separator. For example, "C:/Docs/DbUsers" becomes "C:\Docs\DbUsers\".
            OpenFileDialog1.InitialDirectory = Replace(My.Settings.User_MYDOCUMENT_DBUSERS_FOLDER & "/", "/", "\")
            ' With RestoreDirectory False, the process's current directory may stay on the folder
            ' the user browsed to after the dialog closes.
            OpenFileDialog1.RestoreDirectory = False

            If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then

                DbUsersName = Path.GetFileName(OpenFileDialog1.FileName)
                DbUsersFolder = Path.GetDirectoryName(OpenFileDialog1.FileName)
                ' The chosen path is split and rejoined into the data source. Picking
                ' D:\Data\CE.Users.db gives "Data Source=D:\Data\CE.Users.db; New=False; foreign
                ' keys=True;Version=3;".
                ConnectionString = "Data Source=" & DbUsersFolder & "\" & DbUsersName & "; New=False; foreign keys=True;Version=3;"

                ' A new instance is built on every confirmed pick, so several management windows,
                ' each on its own file, can be open at once.
                Dim MyUsersManagement As New CavplusUsersManagement(ConnectionString, DbUsersFolder, DbUsersName)

                ' Half the client width and half the client height; for a 1600x900 area this gives
                ' 800x450.
                MyUsersManagement.Width = Me.ClientSize.Width / 2
                MyUsersManagement.Height = Me.ClientSize.Height / 2
                MyUsersManagement.MdiParent = Me
                MyUsersManagement.Show()

                ' Apply the selected theme from combo
                Dim frmTheme As C1Themes.C1Theme = Nothing
                frmTheme = C1Themes.C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)

                Me.SuspendPainting()
                If Not frmTheme Is Nothing Then
                    C1.Win.C1Themes.C1ThemeController.ApplyThemeToControlTree(MyUsersManagement, frmTheme)
                End If
                Me.ResumePainting()

                Me.Activate()
            End If

        Catch ex As Exception

            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise Error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' CAVPLUS IMPORT CVO XML
    '                                - Raggruppamento dei Cavi secondo logiche predefinite 
    '                                     (destinazioni comuni, sezioni conduttori) 
    '                                - Generazione troncamento cavo-potenza per singolo argano
    '                                - Lista metri di cavo-potenza, cavo-fibra or. e canalizzazione per singolo Argano 
    '----------------------------------------------------------------------------
    Private Sub ImportCevoXMLButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportCevoXMLButton.Click
        ' Opens the XML import window only after three checks pass in order: a project is loaded,
        ' its framework is chosen, and Verify_User_Logged returns True.
        Try

            ' If there is no User project loaded I don't continue

            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", vbExclamation + vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' If the loaded User project has no Framework selected I don't continue
            If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                MsgBox("Select Project Framework for continue ...", vbExclamation + vbOKOnly, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' Verify_User_Logged is the last check. Returning False stops the handler before any
            ' window work.
            If Verify_User_Logged() = False Then Exit Sub

            ' Check existing instance of CavplusImportCEVOXML
            Dim co As Integer

            ' Open forms are scanned by Name. The first match brings that window forward and ends
            ' the handler, so only one import window is opened from here.
            For co = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms(co).Name.ToString = "CavplusImportCEVOXML" Then
                    ' An import window that is already open is only shown and focused; its size,
                    ' MDI parent and theme are not reapplied.
                    CavplusImportCEVOXML.Show()
                    CavplusImportCEVOXML.Focus()
                    Exit Sub
                End If
            Next

            ' Same sizing rule as the logged-users window: half the client width and two thirds of
            ' the client height.
            CavplusImportCEVOXML.Width = Me.ClientSize.Width / 2
            CavplusImportCEVOXML.Height = Me.ClientSize.Height / 1.5
            CavplusImportCEVOXML.MdiParent = Me
            CavplusImportCEVOXML.Show()

            ' Apply the selected theme from combo
            Dim frmTheme As C1Themes.C1Theme = Nothing
            frmTheme = C1Themes.C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)

            Me.SuspendPainting()
            If Not frmTheme Is Nothing Then
                C1.Win.C1Themes.C1ThemeController.ApplyThemeToControlTree(CavplusImportCEVOXML, frmTheme)
            End If
            Me.ResumePainting()

            Me.Activate()

        Catch ex As Exception

            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' ABOUT VIRTUAL FORM
    '----------------------------------------------------------------------------
    Private Sub AboutCavplusButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutCavplusButton.Click
        ' Shows the about window as an MDI child, themed with the combo's theme. It is not sized
        ' here, so it keeps its designed size.
        Try

            CavplusAboutBox.MdiParent = Me
            CavplusAboutBox.Show()

            ' Apply the selected theme from combo
            Dim frmTheme As C1Themes.C1Theme = Nothing
            frmTheme = C1Themes.C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)

            Me.SuspendPainting()
            If Not frmTheme Is Nothing Then
                C1.Win.C1Themes.C1ThemeController.ApplyThemeToControlTree(CavplusAboutBox, frmTheme)
            End If
            Me.ResumePainting()

            Me.Activate()

        Catch ex As Exception

            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' Info about active user windows system - Microsoft System Information Tool
    '----------------------------------------------------------------------------
    Private Sub SystemInfoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemInfoButton.Click
        ' Launches the Windows System Information tool by file name, so the shell resolves where
        ' msinfo32.exe is. A launch failure goes to the Catch block.
        Try

            Me.Cursor = Cursors.WaitCursor

            Process.Start("msinfo32.exe")

            Me.Cursor = Cursors.Default

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")

            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine _
            & "Stack Trace: " & vbNewLine _
            & ex.StackTrace)

        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    '----------------------------------------------------------------------------
    ' Browse company web site
    '----------------------------------------------------------------------------
    Private Sub SOLVANEXwebButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SOLVANEXwebButton.Click
        ' Hands the company web address to the shell, which opens it with the default browser.
        ' Unlike most handlers above, there is no Try here, so a launch failure is not caught in
        ' this method.
        System.Diagnostics.Process.Start("http://www.steelworks-group.example")
    End Sub

    '----------------------------------------------------------------------------
    ' Browse automation division web site
    '----------------------------------------------------------------------------
    Private Sub DAwebButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DAwebButton.Click
        ' Same as SOLVANEXwebButton_Click, but for the automation division's web address; a
        ' failure here is not caught in this method either.
        System.Diagnostics.Process.Start("http://www.automation-division.example")
    End Sub

    '----------------------------------------------------------------------------
    ' Send e-mail to automation division
    '----------------------------------------------------------------------------
    Private Sub DAemailButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DAemailButton.Click
        ' The subject carries the running assembly version in the form "Version
        ' major.minor.build.revision", so received messages show which build sent them.
        Dim AppVersion As String = String.Format("Version {0}", My.Application.Info.Version.ToString)
        ' A mailto link is handed to the shell, which opens the default mail client with the
        ' recipient and subject filled in; there is no Try around it.
        System.Diagnostics.Process.Start("mailto:cavplus@automation-division.example?subject=Cavplus communication - " & AppVersion)

    End Sub

    '----------------------------------------------------------------------------
    ' Contact software support
    '----------------------------------------------------------------------------
    Private Sub SupportButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SupportButton.Click
        ' Same version-tagged subject as DAemailButton_Click, but addressed to software support
        ' instead of the automation division.
        Dim AppVersion As String = String.Format("Version {0}", My.Application.Info.Version.ToString)
        System.Diagnostics.Process.Start("mailto:support@software-vendor.example?subject=Cavplus communication - " & AppVersion)

    End Sub

End Class
End Namespace
