' Handlers on the main ribbon form manage the project lifecycle. They close a project, reopen the
' last one, read framework and version metadata from the project SQLite database into My.Settings,
' and open the project, cable and route child windows inside the form. My.Settings is the shared
' state between them: CavplusE_PrjDB_Name decides whether the child-window buttons proceed,
' CavplusE_PrjDB_StrConn supplies every database connection, and the REV_* values feed the
' revision label. A project must be loaded first, setting those values, before the window buttons
' or the database reads below can work.
Imports System.Data.SQLite
Imports C1.Win.Ribbon
Imports C1.Win.C1Themes
Imports System.ComponentModel
Imports System.Linq
Imports System.IO

Namespace CavplusENTERPRISE
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "CavplusE progrma vari density inizialization  "

    ''' <summary>
    ''' Closes every open form except the one named "CavplusE", then clears the current project's
    ''' settings and hides its labels. After this, the buttons that check CavplusE_PrjDB_Name refuse
    ''' to open project windows until a project is loaded again.
    ''' </summary>
    Private Sub CloseButton_Click(sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles CloseButton.Click

        Try
            ' The loop runs from the last index down to zero because closing a form removes it
            ' from OpenForms. Counting upward would shift the remaining forms down and skip every
            ' other one.
            For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                If Not Application.OpenForms.Item(i).Name.ToString = "CavplusE" Then Application.OpenForms.Item(i).Close()
            Next
            My.Settings.CavplusE_PrjDB_Name = Nothing
            My.Settings.CavplusE_PrjDB_Path = Nothing
            My.Settings.CavplusE_PrjDB_Framework = Nothing
            ' The framework setting ends up holding the "**" marker rather than Nothing, because
            ' this assignment overwrites the one just above.
            My.Settings.CavplusE_PrjDB_Framework = "**"
            FrameworkLabel.Visible = False
            RevisionLabel.Visible = False
            My.Settings.REV_Cable = Nothing
            My.Settings.REV_Connection = Nothing
            My.Settings.REV_Route = Nothing
            My.Settings.REV_Reel = Nothing
            My.Settings.REV_Installation = Nothing
            ' Restores the plain caption, dropping any project-specific title.
            Me.Text = "Cavplus Enterprise"

        Catch ex As Exception
            ' Every handler in this file reports errors the same way: a message box, then the
            ' message plus stack trace placed on the clipboard so the user can paste it.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace " & vbCrLf & ex.StackTrace)
        Finally
            ' The cursor is restored in Finally so it resets even when an exception or Exit Sub
            ' leaves the Try block early.
            Me.Cursor = Cursors.Default
        End Try


    End Sub

    '*** opens the last project document
    Private Sub LastProjectButton_Click(sender As System.Object, ByVal e As System.EventArgs) Handles LastProjectButton.Click

        ' Reopens the project whose full path is stored in Last_PrjDB_FilePathName. It closes the
        ' other child windows, shows ProjectManagement and refreshes the five revision values
        ' shown in RevisionLabel.
        Try
            If Not String.IsNullOrEmpty(My.Settings.Last_PrjDB_FilePathName) Then
                ' Backslashes become forward slashes, for example "C:\Prj\a.db" becomes
                ' "C:/Prj/a.db". The normalized path is saved before the existence check, so it
                ' persists even when the file is missing.
                My.Settings.Last_PrjDB_FilePathName = Replace(My.Settings.Last_PrjDB_FilePathName, "\", "/")
                My.Settings.Save()
                '*** verify if the last project pathname exist
                If File.Exists(My.Settings.Last_PrjDB_FilePathName) Then
                    ' LoadDocument receives the normalized path. The code after this point depends
                    ' on the project settings being set for the loaded file.
                    Call LoadDocument(My.Settings.Last_PrjDB_FilePathName)
                Else
                    ' A stored path whose file no longer exists stops here without closing any
                    ' window or changing the revision settings.
                    MsgBox("Last Project Not EXIST ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                    Exit Sub
                End If
            Else
                MsgBox("Last Project Not stored  ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' Child windows are closed only after a successful load, so a missing or empty
            ' last-project path leaves the current layout untouched.
            For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                If Not Application.OpenForms.Item(i).Name.ToString = "CavplusE" Then Application.OpenForms.Item(i).Close()
            Next

            '*** apre il form deputato alla gestione dei dati di progetto
            ProjectManagement.Width = Me.ClientSize.Width / 2
            ' Width and height are half of the client area. Dividing yields a Double that is
            ' rounded back to Integer with banker's rounding, so 1001 gives 500.5, which rounds to
            ' 500, and 1003 gives 501.5, which rounds to 502.
            ProjectManagement.Height = Me.ClientSize.Height / 2
            ' MdiParent is set before Show so the window opens inside this form rather than as a
            ' separate top-level window.
            ProjectManagement.MdiParent = Me
            ProjectManagement.Show()
            Dim theme As C1Theme = Nothing
            ' The theme is looked up by the name currently in the ribbon style combo. When no
            ' theme comes back, the window keeps its default look.
            theme = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
            SuspendPainting()
            If theme IsNot Nothing Then
                C1ThemeController.ApplyThemeToControlTree(ProjectManagement, theme, Nothing, False)
            End If
            ResumePainting()
            Activate()

            'INSERITO 20160118
            My.Settings.REV_Cable = Nothing
            ' All revision settings are cleared before the LoadRevision calls. Any revision those
            ' calls do not fill in then shows as empty instead of a previous project's value.
            My.Settings.REV_Connection = Nothing
            My.Settings.REV_Route = Nothing
            My.Settings.REV_Installation = Nothing
            My.Settings.REV_Reel = Nothing
            '*** prelevo la revisione corrente del cable db
            My.Forms.ProjectManagement.LoadRevision("HEADING_TABLE_CABLE")
            '*** prelevo la revisione corrente del connection db
            My.Forms.ProjectManagement.LoadRevision("HEADING_TABLE_INTERCONNECTION")
            '*** prelevo la revisione corrente del route db
            My.Forms.ProjectManagement.LoadRevision("HEADING_TABLE_ROUTE")
            '*** prelevo la revisione corrente del installation db
            My.Forms.ProjectManagement.LoadRevision("HEADING_TABLE_CABLE_INSTALLATION")
            '*** prelevo la revisione corrente del reel db
            My.Forms.ProjectManagement.LoadRevision("HEADING_TABLE_REEL")
            ' The label joins the five revisions in the same order they were loaded, for example
            ' "Rev: A - B - C - D - E". Empty ones leave gaps between the dashes.
            RevisionLabel.Text = "Rev: " & My.Settings.REV_Cable _
                                  & " - " & My.Settings.REV_Connection _
                                  & " - " & My.Settings.REV_Route _
                                  & " - " & My.Settings.REV_Installation _
                                  & " - " & My.Settings.REV_Reel

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    ' controllo che il database di progetto appartenga al framework da editare
    Public Function CheckFramework(CE_Sub_QRYString As String)

        ' Runs the caller's query on the project database and copies the first row's framework
        ' fields into the PRJ_CurrentFramework* settings. It returns that row's PROJECT_FRAMEWORK
        ' value. The query must return every column read below; a missing column throws, is
        ' reported, and makes the function return Nothing.
        Dim adapter As SQLiteDataAdapter
        Dim dbData As DataSet
        Dim prjManagement As SQLiteConnection

        Try

            prjManagement = New SQLiteConnection()
            ' The connection string comes from settings, so a project must already be loaded. An
            ' empty or stale string fails at Open and lands in the Catch.
            prjManagement.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            prjManagement.Open()

            ' creo il comando per il le operazioni sulla tabella PROJECT_DOCUMENT
            Dim sqlQuery As String = CE_Sub_QRYString
            dbData = New DataSet

            adapter = New SQLiteDataAdapter(sqlQuery, prjManagement)
            Dim prjDocumentBuilder = New SQLiteCommandBuilder(adapter)
            ' Rows are filled into a table named "Tmp_PROJECT_DOCUMENT" in a fresh DataSet. Only
            ' row 0 is used later, so with several rows the query's ordering decides which one
            ' counts.
            adapter.Fill(dbData, "Tmp_PROJECT_DOCUMENT")
            ' verifico l'esistenza di precedete frameworks ...
            If (dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows.Count - 1) <> -1 Then

                '*** Store CONTRACT
                If Not IsDBNull(dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_CONTRACT")) Then
                    My.Settings.PRJ_CurrentFrameworkContract = dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_CONTRACT")
                Else
                    ' Text fields that are NULL in the database become Nothing in settings, while
                    ' the numeric fields further down fall back to 0.
                    My.Settings.PRJ_CurrentFrameworkContract = Nothing
                End If

                '*** Store SYSTEM_PLANT
                If Not IsDBNull(dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_WP_SYSTEM_PLANT")) Then
                    My.Settings.PRJ_CurrentFrameworkSystemPlant = dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_WP_SYSTEM_PLANT")
                Else
                    My.Settings.PRJ_CurrentFrameworkSystemPlant = Nothing
                End If


                '*** Store MACRO_AREA
                If Not IsDBNull(dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_WP_MACRO_AREA")) Then
                    My.Settings.PRJ_CurrentFrameworkMacroArea = dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_WP_MACRO_AREA")
                Else
                    My.Settings.PRJ_CurrentFrameworkMacroArea = Nothing
                End If


                '*** Store AREA
                If Not IsDBNull(dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_AREA")) Then
                    My.Settings.PRJ_CurrentFrameworkArea = dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_AREA")
                Else
                    My.Settings.PRJ_CurrentFrameworkArea = Nothing
                End If

                '*** Store PLANT_TYPE
                If Not IsDBNull(dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_PLANT_TYPE")) Then
                    My.Settings.PRJ_CurrentFrameworkPlantType = dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_PLANT_TYPE")
                Else
                    My.Settings.PRJ_CurrentFrameworkPlantType = Nothing
                End If


                '*** Store DOCUMENT_TYPE
                If Not IsDBNull(dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_DOCUMENT_TYPE")) Then
                    My.Settings.PRJ_CurrentFrameworkDocumentType = dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_DOCUMENT_TYPE")
                Else
                    My.Settings.PRJ_CurrentFrameworkDocumentType = Nothing
                End If


                '*** Store DESCRIPTION
                If Not IsDBNull(dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_DESCRIPTION")) Then
                    My.Settings.PRJ_CurrentFrameworkDescription = dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_DESCRIPTION")
                Else
                    My.Settings.PRJ_CurrentFrameworkDescription = Nothing
                End If


                '*** Store VOLTAGE
                If Not IsDBNull(dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_SIZE_VOLTAGE")) Then
                    My.Settings.PRJ_CurrentFrameworkVoltage = dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_SIZE_VOLTAGE")
                Else
                    ' A NULL voltage is stored as 0, so callers cannot tell a missing value from a
                    ' real zero.
                    My.Settings.PRJ_CurrentFrameworkVoltage = 0
                End If

                '*** Store AMBIENT
                If Not IsDBNull(dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_SIZE_TEMPERATURE_AMBIENT")) Then
                    My.Settings.PRJ_CurrentFrameworkTemperatureAmbient = dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_SIZE_TEMPERATURE_AMBIENT")
                Else
                    My.Settings.PRJ_CurrentFrameworkTemperatureAmbient = 0
                End If

                '*** Store GROUND
                If Not IsDBNull(dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_SIZE_TEMPERATURE_GROUND")) Then
                    My.Settings.PRJ_CurrentFrameworkTemperatureGround = dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_SIZE_TEMPERATURE_GROUND")
                Else
                    My.Settings.PRJ_CurrentFrameworkTemperatureGround = 0
                End If


                ' The framework column is returned as is, so a NULL there yields DBNull.Value, not
                ' Nothing. The declared return type is Object.
                Return dbData.Tables("Tmp_PROJECT_DOCUMENT").Rows(0)("PROJECT_FRAMEWORK")
            Else
                Return Nothing
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
            ' Finally disposes the connection on every path, including both returns and the error
            ' path.
            If prjManagement IsNot Nothing Then prjManagement.Dispose()
        End Try

    End Function

    Public Function CheckVersion()

        ' Reads the newest NETWORK_VERSION row into the four CavplusE_SW_Version_* settings, using
        ' 0 for NULL parts. Callers get the result from those settings. The function returns
        ' Nothing on every path, including success, because it has no return after the fill.
        Dim adapter As SQLiteDataAdapter
        Dim dbData As DataSet
        Dim prjManagement As SQLiteConnection

        Try

            prjManagement = New SQLiteConnection()
            prjManagement.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            prjManagement.Open()

            ' Ordering by ID descending makes row 0 the record with the highest ID. For example,
            ' with IDs 1, 2 and 5, the values come from ID 5.
            Dim sqlQuery As String = "SELECT * FROM NETWORK_VERSION ORDER BY ID DESC; "
            dbData = New DataSet

            adapter = New SQLiteDataAdapter(sqlQuery, prjManagement)
            Dim rowData = New SQLiteCommandBuilder(adapter)
            adapter.Fill(dbData, "Tmp_NETWORK_VERSION")
            ' verifico l'esistenza di precedete versioni ...
            If (dbData.Tables("Tmp_NETWORK_VERSION").Rows.Count - 1) <> -1 Then

                '*** Memorize version values
                If Not IsDBNull(dbData.Tables("Tmp_NETWORK_VERSION").Rows(0)("VERSION_1")) Then
                    My.Settings.CavplusE_SW_Version_Major = dbData.Tables("Tmp_NETWORK_VERSION").Rows(0)("VERSION_1")
                Else
                    My.Settings.CavplusE_SW_Version_Major = 0
                End If

                If Not IsDBNull(dbData.Tables("Tmp_NETWORK_VERSION").Rows(0)("VERSION_2")) Then
                    My.Settings.CavplusE_SW_Version_Minor = dbData.Tables("Tmp_NETWORK_VERSION").Rows(0)("VERSION_2")
                Else
                    My.Settings.CavplusE_SW_Version_Minor = 0
                End If

                If Not IsDBNull(dbData.Tables("Tmp_NETWORK_VERSION").Rows(0)("VERSION_3")) Then
                    My.Settings.CavplusE_SW_Version_Build = dbData.Tables("Tmp_NETWORK_VERSION").Rows(0)("VERSION_3")
                Else
                    My.Settings.CavplusE_SW_Version_Build = 0
                End If

                If Not IsDBNull(dbData.Tables("Tmp_NETWORK_VERSION").Rows(0)("VERSION_4")) Then
                    My.Settings.CavplusE_SW_Version_Revision = dbData.Tables("Tmp_NETWORK_VERSION").Rows(0)("VERSION_4")
                Else
                    My.Settings.CavplusE_SW_Version_Revision = 0
                End If

            Else
                ' An empty version table leaves the four version settings unchanged rather than
                ' resetting them to 0.
                Return Nothing
            End If
            ' On success the connection is closed here, and Finally disposes it again on the way
            ' out.
            prjManagement.Close()
            prjManagement.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Return Nothing
        Finally
            Me.Cursor = Cursors.Default
            If prjManagement IsNot Nothing Then prjManagement.Dispose()
        End Try


    End Function

#End Region

#Region "CavplusE ProjectDocumentButton click - Load Project Document button"
    '*** Access all the project documents loaded in the DB 
    Private Sub ProjectDocumentButton_Click(sender As System.Object, ByVal e As System.EventArgs) Handles ProjectDocumentButton.Click
        ' Opens the project data window for the currently loaded project. Unlike the last-project
        ' handler, it does not reload the document or refresh revision values.
        Try

            ' verifico la presenza di un database di progetto aperto
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                ' No project name in settings means nothing is loaded, so the user is told to
                ' create, load or reopen one and the handler stops.
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' Other child windows are closed first so ProjectManagement is the only one open
            ' inside this form.
            For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
                If Not Application.OpenForms.Item(i).Name.ToString = "CavplusE" Then Application.OpenForms.Item(i).Close()
            Next

            '*** apre il form deputato alla gestione dei dati di progetto
            ProjectManagement.Width = Me.ClientSize.Width / 2
            ' Uses the same half-of-client-area sizing and banker's rounding as the last-project
            ' handler.
            ProjectManagement.Height = Me.ClientSize.Height / 2
            ProjectManagement.MdiParent = Me
            ProjectManagement.Show()
            Dim theme As C1Theme = Nothing
            theme = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
            SuspendPainting()
            If theme IsNot Nothing Then
                ' The theme is applied to ProjectManagement and all of its child controls.
                C1ThemeController.ApplyThemeToControlTree(ProjectManagement, theme, Nothing, False)
            End If
            ResumePainting()
            Activate()


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "CavplusE Project Folder - Open Project Folder button"
    ''' <summary>
    ''' Shows the loaded project's name and folder, copies that text to the clipboard, and can open
    ''' the folder. It checks the user login first.
    ''' </summary>
    Private Sub ProjectFolderButton_Click(sender As System.Object, _
                                          e As System.EventArgs) Handles ProjectFolderButton.Click
        Try

            ' The wait cursor is set before the checks. The Finally block restores it even when a
            ' check exits early.
            Me.Cursor = Cursors.WaitCursor


            ' verifico la presenza di un database di progetto aperto
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                ' Exit Sub still runs Finally, so the wait cursor set above is cleared.
                Exit Sub
            End If

            ' verifico se l'utente ha attivato il sistema di sicurezza per la cancellazione dei dati di progetto
            If Verify_User_Logged() = False Then Exit Sub

            Dim msg As String = "Project name: " & My.Settings.CavplusE_PrjDB_Name & vbCrLf _
                                & "Project path: " & My.Settings.CavplusE_PrjDB_Path & vbCrLf _
                                & "(Path copy to clipboard)" & vbCrLf & vbCrLf

            Clipboard.Clear()
            ' The text goes to the clipboard before the question, so it is copied whether the user
            ' answers Yes or No.
            Clipboard.SetText(msg)
            '*** Open Folder and exit
            If MessageBox.Show(msg & "Do you want open project folder ?", _
                               "Cavplus Enterprise info ...", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Information, _
                               MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.Yes Then
                ' The folder path, with backslashes turned into forward slashes, is handed to the
                ' shell. The default handler for a folder path opens it. No is the default button,
                ' so pressing Enter does not open anything.
                Process.Start(Replace(My.Settings.CavplusE_PrjDB_Path, "\", "/"))
            End If
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "CavplusE SystemCable - Access CABLE button"

    ''' <summary>
    ''' Opens the cable window inside this form, filling its client area, once a project is loaded
    ''' and the login check passes. Unlike the project window, it does not close the other child
    ''' windows first.
    ''' </summary>
    Private Sub SystemCableButton_Click(sender As System.Object, ByVal e As System.EventArgs) _
                                                                      Handles SystemCableButton.Click
        Try

            ' verifico la presenza di un database di progetto aperto
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' verifico se l'utente ha attivato il sistema di sicurezza per la cancellazione dei dati di progetto
            If Verify_User_Logged() = False Then Exit Sub

            SystemCable.MdiParent = Me
            ' Dock Fill makes the child window take the whole MDI client area instead of keeping
            ' its own size.
            SystemCable.Dock = DockStyle.Fill
            SystemCable.Show()
            Dim theme As C1Theme = Nothing
            theme = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
            SuspendPainting()
            If theme IsNot Nothing Then
                ' The theme is applied after Show, so the window is already created when its
                ' control tree is restyled.
                C1ThemeController.ApplyThemeToControlTree(SystemCable, theme, Nothing, False)
            End If
            ResumePainting()
            Activate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "CavplusE system ROUTE - access ROUTE button"

    ''' <summary>
    ''' Opens the route window with the same checks, docking and theming as the cable handler. The
    ''' two windows can therefore be open together.
    ''' </summary>
    Private Sub SystemRouteButton_Click(sender As System.Object, _
                                        e As System.EventArgs) Handles SystemRouteButton.Click
        Try

            ' verifico la presenza di un database di progetto aperto
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' verifico se l'utente ha attivato il sistema di sicurezza per la cancellazione dei dati di progetto
            If Verify_User_Logged() = False Then Exit Sub

            SystemRoute.MdiParent = Me
            ' Both the route and cable windows use Dock Fill, so whichever was shown last covers
            ' the other in the client area.
            SystemRoute.Dock = DockStyle.Fill
            SystemRoute.Show()
            Dim theme As C1Theme = Nothing
            theme = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
            SuspendPainting()
            If theme IsNot Nothing Then
                C1ThemeController.ApplyThemeToControlTree(SystemRoute, theme, Nothing, False)
            End If
            ResumePainting()
            Activate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

End Class
End Namespace
