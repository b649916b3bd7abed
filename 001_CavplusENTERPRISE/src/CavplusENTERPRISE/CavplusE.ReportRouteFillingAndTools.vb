' These ribbon handlers on the main form act on the current project's SQLite database and child
' windows. One exports a route filling report to an .xls workbook, and one compacts the database.
' Two open the route and installation windows as themed MDI children, and the others show the
' system variables window, open the user's folder and end the application. Most handlers first
' check the project settings and then Verify_User_Logged. Each Catch shows the error message and
' copies the message plus stack trace to the clipboard. Shared state is My.Settings and the form's
' C1XLBook1, which the export clears and refills on every run.
Imports System.IO
Imports C1.C1Excel
Imports System.Data
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Data.SQLite
Imports C1.Win.Ribbon
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1Themes
Imports PdfSharp.Pdf
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging

Namespace CavplusENTERPRISE
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "XLSReportROUTEFillingButton"

    ''' <summary>
    ''' Builds the route filling report. It loads the routes of the current framework joined to
    ''' their system definitions, ordered by name. For each route it sums the data of the cables
    ''' installed on it and turns that sum into a percentage. It writes one sheet row per route
    ''' under a header row, then saves the workbook and opens both its folder and the file. Three
    ''' connections are used: one for the route list, one opened around the loop, and a fresh one
    ''' for each route.
    ''' </summary>
    Private Sub XLSReportROUTEFillingButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XLSReportROUTEFillingButton.Click
        Dim sqliteCon As SQLiteConnection = Nothing
        Dim sqliteDBcon As SQLiteConnection = Nothing
        Dim sqliteCon_Router As SQLiteConnection = Nothing
        Try
            ' An empty project name means no database is loaded, so the connection string cannot
            ' be used.
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) = True Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            ' "**" is the value meaning no framework is selected; the report query filters on the
            ' framework, so it must be real.
            If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If Verify_User_Logged() = False Then
                Exit Sub
            End If
            ' DoEvents lets the wait cursor paint before the queries block the UI thread.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            Dim File_Name_Folder As String = My.Settings.User_MYDOCUMENT_FOLDER
            ' For a project database "Plant.db" and framework "A", this gives "<folder>\Plant -
            ' Framework [A] (Routes Filling).xls". An existing file of that name is overwritten by
            ' Save.
            Dim File_Name_Path As String = My.Settings.User_MYDOCUMENT_FOLDER & "\" &
                                   System.IO.Path.GetFileNameWithoutExtension(My.Settings.CavplusE_PrjDB_Name) &
                                   " - Framework [" & My.Settings.CavplusE_PrjDB_Framework & "] (Routes Filling).xls"
            ' Clearing the shared workbook drops rows from any earlier export, so sheet 0 starts
            ' empty.
            C1XLBook1.Clear()
            Dim xlst_Normal As New XLStyle(C1XLBook1)
            Dim xlst_Header As New XLStyle(C1XLBook1)
            Dim xlst_Body As New XLStyle(C1XLBook1)
            Dim xlst_Body_Grassetto As New XLStyle(C1XLBook1)
            xlst_Header.Font = New Font("Courier New", 10, FontStyle.Bold)
            xlst_Body.Font = New Font("Courier New", 8)
            xlst_Body_Grassetto.Font = New Font("Courier New", 8, FontStyle.Bold)
            Dim sheet As XLSheet = C1XLBook1.Sheets(0)
            ' X is the next sheet row to write. Row 0 holds the headers and data starts at row 1.
            Dim X As Integer = 0

            sheet(X, 0).Value = "Framework" : sheet(X, 0).Style = xlst_Header
            sheet(X, 1).Value = "Revision" : sheet(X, 1).Style = xlst_Header
            sheet(X, 2).Value = "Route Name" : sheet(X, 2).Style = xlst_Header
            sheet(X, 3).Value = "Route Code" : sheet(X, 3).Style = xlst_Header
            sheet(X, 4).Value = "Route Total Length" : sheet(X, 4).Style = xlst_Header
            sheet(X, 5).Value = "Route Noise Level" : sheet(X, 5).Style = xlst_Header
            sheet(X, 6).Value = "Route Dimension" : sheet(X, 6).Style = xlst_Header
            sheet(X, 7).Value = "Route Type" : sheet(X, 7).Style = xlst_Header
            sheet(X, 8).Value = "Route Filling %" : sheet(X, 8).Style = xlst_Header
            X += 1

            sqliteCon = New SQLiteConnection
            sqliteCon.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
            sqliteCon.Open()

            ' The INNER JOIN leaves out any route whose code has no SYSTEM_ROUTE entry. DISTINCT
            ' collapses rows that are identical in every selected column. The framework is passed
            ' as a parameter, not concatenated.
            Dim Tmp_Printing As String = "SELECT DISTINCT TABLE_ROUTE.PROJECT_FRAMEWORK, TABLE_ROUTE.ROUTE_REVISION, TABLE_ROUTE.ROUTE_NAME, TABLE_ROUTE.ROUTE_CODE, TABLE_ROUTE.ROUTE_LENGTH, TABLE_ROUTE.ROUTE_NOISE_LEVEL, SYSTEM_ROUTE.ROUTE_DIMENSION, SYSTEM_ROUTE.ROUTE_TYPE
                                    FROM SYSTEM_ROUTE INNER JOIN TABLE_ROUTE ON SYSTEM_ROUTE.ROUTE_CODE = TABLE_ROUTE.ROUTE_CODE
                                    WHERE (((TABLE_ROUTE.PROJECT_FRAMEWORK)=@Framework))
                                    ORDER BY TABLE_ROUTE.ROUTE_NAME;"
            Dim Tmp_Printing_DS As New DataSet
            Dim Tmp_Printing_SD As New SQLiteDataAdapter(Tmp_Printing, sqliteCon)
            Tmp_Printing_SD.SelectCommand.Parameters.AddWithValue("@Framework", My.Settings.CavplusE_PrjDB_Framework)
            Dim Tmp_Printing_SCB = New SQLiteCommandBuilder(Tmp_Printing_SD)
            Tmp_Printing_SD.Fill(Tmp_Printing_DS, "Tmp_Printing_1")
            ' With no routes, the loop is skipped. The workbook is still saved and opened with
            ' only its header row.
            If (Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows.Count - 1) = -1 Then
                GoTo Previous_phase
            End If

            sqliteDBcon = New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            sqliteDBcon.Open()
            Dim sqlitecmd As SQLiteCommand
            sqlitecmd = sqliteDBcon.CreateCommand()

            For RND As Integer = 0 To Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows.Count - 1

                ' The percentage is reset for each route. It stays 0 when the route has no
                ' installed cables or its type is not P or T.
                Dim Rotte_FILLING_Perce_double As Double = 0

                ' A separate connection is opened for each route and closed at the end of the same
                ' iteration. An exception mid-loop leaves it for the Finally block.
                sqliteCon_Router = New SQLiteConnection
                sqliteCon_Router.ConnectionString = My.Settings.CavplusE_PrjDB_StrConn
                sqliteCon_Router.Open()
                Dim Tmp_Printing_Router As String = Nothing


                ' The query is chosen by route type. P, X and Z sum cable diameters, and T sums
                ' cable cross-section areas. Only P and T have a percentage formula below, so X
                ' and Z routes report 0.
                If Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_TYPE").ToString = "P" Then

                    ' Grouping by route name and filtering with HAVING returns one row when cables
                    ' are installed on the route and no rows otherwise. Every installation row
                    ' joined counts, so a cable listed twice on a route is summed twice.
                    Tmp_Printing_Router = "SELECT Sum(SYSTEM_CABLE.CABLE_DIAMETER) AS SommaDiCABLE_DIAMETER 
                                     FROM (SYSTEM_CABLE INNER JOIN TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) INNER JOIN TABLE_CABLE_INSTALLATION On TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME  
                                     GROUP BY TABLE_CABLE_INSTALLATION.ROUTE_NAME 
                                     HAVING(((TABLE_CABLE_INSTALLATION.ROUTE_NAME) =@RouteName));"

                ElseIf Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_TYPE").ToString = "T" Then

                    ' Each cable contributes d*d*3.14/4. For example, a 10 mm cable adds
                    ' 100*3.14/4 = 78.5.
                    Tmp_Printing_Router = "SELECT Sum((SYSTEM_CABLE.CABLE_DIAMETER*SYSTEM_CABLE.CABLE_DIAMETER*3.14)/4) AS SommaDiSuperficiCABLE 
                                    FROM (SYSTEM_CABLE INNER JOIN TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) INNER JOIN TABLE_CABLE_INSTALLATION On TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME 
                                    GROUP BY TABLE_CABLE_INSTALLATION.ROUTE_NAME 
                                    HAVING(((TABLE_CABLE_INSTALLATION.ROUTE_NAME) =@RouteName));"

                ElseIf Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_TYPE").ToString = "X" Then

                        Tmp_Printing_Router = "SELECT Sum(SYSTEM_CABLE.CABLE_DIAMETER) AS SommaDiCABLE_DIAMETER 
                                     FROM (SYSTEM_CABLE INNER JOIN TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) INNER JOIN TABLE_CABLE_INSTALLATION On TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME  
                                     GROUP BY TABLE_CABLE_INSTALLATION.ROUTE_NAME 
                                     HAVING(((TABLE_CABLE_INSTALLATION.ROUTE_NAME) =@RouteName));"

                ElseIf Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_TYPE").ToString = "Z" Then

                        Tmp_Printing_Router = "SELECT Sum(SYSTEM_CABLE.CABLE_DIAMETER) AS SommaDiCABLE_DIAMETER 
                                     FROM (SYSTEM_CABLE INNER JOIN TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE) INNER JOIN TABLE_CABLE_INSTALLATION On TABLE_CABLE.CABLE_NAME = TABLE_CABLE_INSTALLATION.CABLE_NAME  
                                     GROUP BY TABLE_CABLE_INSTALLATION.ROUTE_NAME 
                                     HAVING(((TABLE_CABLE_INSTALLATION.ROUTE_NAME) =@RouteName));"

                    End If

                Dim Tmp_Printing_Router_DS As New DataSet
                Dim Tmp_Printing_Router_SD As New SQLiteDataAdapter(Tmp_Printing_Router, sqliteCon_Router)
                ' The route name is taken from the current row of the route list and bound as
                ' @RouteName for whichever query was chosen.
                Tmp_Printing_Router_SD.SelectCommand.Parameters.AddWithValue("@RouteName", Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_NAME").ToString)
                Dim Tmp_Printing_Router_SCB = New SQLiteCommandBuilder(Tmp_Printing_Router_SD)
                Tmp_Printing_Router_SD.Fill(Tmp_Printing_Router_DS, "Tmp_Printing_2")
                ' No result row means no cables on this route, and the percentage keeps its 0.
                If (Tmp_Printing_Router_DS.Tables("Tmp_Printing_2").Rows.Count - 1) <> -1 Then
                    ' For P, the result is the diameter sum divided by ROUTE_DIMENSION times 100,
                    ' rounded to 2 decimals: cables of 20 and 30 in a route of 100 give 50. For T,
                    ' the area sum times 1.2739 is divided by the area of a circle of diameter
                    ' ROUTE_DIMENSION*0.75, then times 100. With an area sum of 78.5 and a
                    ' dimension of 40: 78.5*1.2739 ≈ 100.0, and (30*30*3.14)/4 = 706.5, which
                    ' gives 14.15. ROUTE_DIMENSION is parsed with Double.Parse, so a non-numeric
                    ' value throws and ends the export in the Catch.
                    If Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_TYPE").ToString = "P" Then

                        ' BUNCABLE_TYPE**     PIPE
                        Rotte_FILLING_Perce_double = Math.Round(((Tmp_Printing_Router_DS.Tables("Tmp_Printing_2").Rows(0)("SommaDiCABLE_DIAMETER") / Double.Parse(Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_DIMENSION").ToString)) * 100), 2)

                    ElseIf Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_TYPE").ToString = "T" Then

                        ' BUNCABLE_TYPE**     TRAY
                        Rotte_FILLING_Perce_double = Math.Round((((Tmp_Printing_Router_DS.Tables("Tmp_Printing_2").Rows(0)("SommaDiSuperficiCABLE") * 1.2739) / (((Double.Parse(Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_DIMENSION").ToString) * 0.75 * (Double.Parse(Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_DIMENSION").ToString) * 0.75) * 3.14) / 4))) * 100), 2)

                    End If
                End If

                ' A row is written for every route, including those whose percentage stayed 0.
                ' Cells other than the last take the raw database values.
                sheet(X, 0).Value = Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("PROJECT_FRAMEWORK") : sheet(X, 0).Style = xlst_Body
                sheet(X, 1).Value = Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_REVISION") : sheet(X, 1).Style = xlst_Body
                sheet(X, 2).Value = Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_NAME") : sheet(X, 2).Style = xlst_Body
                sheet(X, 3).Value = Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_CODE") : sheet(X, 3).Style = xlst_Body
                sheet(X, 4).Value = Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_LENGTH") : sheet(X, 4).Style = xlst_Body
                sheet(X, 5).Value = Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_NOISE_LEVEL") : sheet(X, 5).Style = xlst_Body
                sheet(X, 6).Value = Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_DIMENSION") : sheet(X, 6).Style = xlst_Body
                sheet(X, 7).Value = Tmp_Printing_DS.Tables("Tmp_Printing_1").Rows(RND)("ROUTE_TYPE") : sheet(X, 7).Style = xlst_Body
                sheet(X, 8).Value = Rotte_FILLING_Perce_double : sheet(X, 8).Style = xlst_Body
                X += 1

                ' Closing here keeps at most one per-route connection open at a time.
                sqliteCon_Router.Close()
                sqliteCon_Router.Dispose()

            Next

            ' The connection opened before the loop is closed after all routes are processed. On
            ' the no-route path it was never opened, because the jump happens first.
            If Not IsNothing(sqliteDBcon) = True Then
                sqliteDBcon.Close()
                sqliteDBcon = Nothing
            End If

' Both the normal path and the no-route jump arrive here, so the route list connection is always
' closed before saving.
Previous_phase:
            sqliteCon.Close()
            sqliteCon.Dispose()

            ' Columns are sized to their content before the workbook is written.
            C1ExcelAutoSizeColumns(sheet)
            ' Backslashes are turned into forward slashes before saving and before both launches.
            C1XLBook1.Save(Replace(File_Name_Path, "\", "/"))

            ' The folder and then the file are opened through the shell. Their default
            ' applications decide what the user sees.
            System.Diagnostics.Process.Start(Replace(File_Name_Folder, "\", "/"))
            System.Diagnostics.Process.Start(Replace(File_Name_Path, "\", "/"))

            Me.Cursor = Cursors.Default
            Application.DoEvents()
            Exit Sub
        Catch ex As Exception
            ' Any failure before Save leaves no new file written. The message and stack trace go
            ' to the clipboard for reporting.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Finally disposes whichever connections are still referenced, which covers an
            ' exception thrown midway through the loop.
            If Not IsNothing(sqliteCon_Router) Then sqliteCon_Router.Dispose()
            If Not IsNothing(sqliteDBcon) Then sqliteDBcon.Dispose()
            If Not IsNothing(sqliteCon) Then sqliteCon.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "CompactDatabaseButton"

    ''' <summary>
    ''' Compacts the project database with SQLite's VACUUM, which rebuilds the file without its free
    ''' pages. Unlike the other project handlers, it needs only a loaded project and a logged user,
    ''' not a selected framework.
    ''' </summary>
    Private Sub CompactDatabaseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompactDatabaseButton.Click
        Dim sqliteDBcon As SQLiteConnection = Nothing
        Try
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) = True Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If Verify_User_Logged() = False Then
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            sqliteDBcon = New SQLiteConnection(My.Settings.CavplusE_PrjDB_StrConn)
            sqliteDBcon.Open()
            Dim sqlitecmd As SQLiteCommand
            sqlitecmd = sqliteDBcon.CreateCommand()
            Dim sqliteCmdText As String

            ' VACUUM runs on its own connection and rewrites the whole file, so it can take a
            ' while on large projects. It fails if the database is locked by a write in progress.
            sqliteCmdText = "VACUUM;"
            sqlitecmd.CommandText = sqliteCmdText
            sqlitecmd.ExecuteNonQuery()

            If Not IsNothing(sqliteDBcon) = True Then
                sqliteDBcon.Close()
                sqliteDBcon = Nothing
            End If

            ' The success message appears only when ExecuteNonQuery returned without an exception.
            MsgBox("Database successfully compacted...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")
            Me.Cursor = Cursors.Default
            Application.DoEvents()
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            If Not IsNothing(sqliteDBcon) Then sqliteDBcon.Dispose()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "ROUTE Procedures"

    ''' <summary>
    ''' Opens the route editing window. It needs a project, a framework, a logged user and a route
    ''' revision other than "**". If the window is already open, it is only brought forward.
    ''' Otherwise it becomes an MDI child filling the main form and gets the theme named in
    ''' ribbonStyleCombo.
    ''' </summary>
    Private Sub RibbonButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RibbonButton2.Click
        Try
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) = True Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If Verify_User_Logged() = False Then
                Exit Sub
            End If
            ' "**" marks a route revision not yet filled in the headings.
            If My.Settings.REV_Route = "**" Then
                MsgBox("Please fill out all Headings values ... (Route Revision)", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            ' Open windows are matched by form name. Finding one ends the handler, so the theme is
            ' not reapplied to a window already shown.
            For XIN = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms(XIN).Name.ToString = "ProjectRoute" Then
                    ProjectRoute.Show()
                    ProjectRoute.Focus()
                    Exit Sub
                End If
            Next
            ' ProjectRoute is the VB default form instance, so this line and the check above work
            ' on the same object.
            ProjectRoute.MdiParent = Me
            ProjectRoute.Dock = DockStyle.Fill
            ProjectRoute.Show()

            Dim NewTheme As C1.Win.C1Themes.C1Theme = Nothing
            ' The theme is looked up by the text shown in the style combo. When no theme has that
            ' name, the window keeps its own look.
            NewTheme = C1ThemeController.GetThemeByName(Me.ribbonStyleCombo.Text, False)
            ' Painting is suspended while the theme walks the control tree and resumed afterward,
            ' whether or not a theme was found.
            Me.SuspendPainting()
            If Not NewTheme Is Nothing Then
                C1ThemeController.ApplyThemeToControlTree(ProjectRoute, NewTheme, Nothing, False)
            End If
            Me.ResumePainting()
            ' Activating the main form after showing the child returns focus to the MDI frame.
            Me.Activate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "InstallationButton"

    ''' <summary>
    ''' Opens the cable installation window under the same checks as the route window. The revision
    ''' check uses REV_Installation instead of REV_Route. An already open window is only brought
    ''' forward, and a new one is docked and themed.
    ''' </summary>
    Private Sub RibbonButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RibbonButton3.Click
        Try
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) = True Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If Verify_User_Logged() = False Then
                Exit Sub
            End If
            ' "**" marks an installation revision not yet filled in the headings.
            If My.Settings.REV_Installation = "**" Then
                MsgBox("Please fill out all Headings values ... (Cable Installation Revision)", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            For XIN = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms(XIN).Name.ToString = "ProjectInstallation" Then
                    ProjectInstallation.Show()
                    ProjectInstallation.Focus()
                    Exit Sub
                End If
            Next
            ProjectInstallation.MdiParent = Me
            ProjectInstallation.Dock = DockStyle.Fill
            ProjectInstallation.Show()

            Dim NewTheme As C1.Win.C1Themes.C1Theme = Nothing
            NewTheme = C1ThemeController.GetThemeByName(Me.ribbonStyleCombo.Text, False)
            Me.SuspendPainting()
            If Not NewTheme Is Nothing Then
                C1ThemeController.ApplyThemeToControlTree(ProjectInstallation, NewTheme, Nothing, False)
            End If
            Me.ResumePainting()
            Me.Activate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "SystemVariableButton"

    ''' <summary>
    ''' Shows the system variables window as an MDI child without any project or login check. It is
    ''' sized to half the client width and two thirds of the client height: a client area of
    ''' 1600x900 gives 800x600.
    ''' </summary>
    Private Sub SystemVariableButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemVariableButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
            ' The size is set on every click, so a window the user resized is reset each time it
            ' is shown again.
            CavplusSystemVariables.Width = CInt(Me.ClientSize.Width / 2)
            CavplusSystemVariables.Height = CInt(Me.ClientSize.Height / 1.5)
            CavplusSystemVariables.MdiParent = Me
            CavplusSystemVariables.Show()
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

#End Region

#Region "MyDocumentFolderButton"

    ''' <summary>
    ''' Opens the "Cavplus Enterprise" folder under the user profile in the shell. This path is
    ''' built from the profile folder, not from the User_MYDOCUMENT_FOLDER setting the export uses.
    ''' If the folder does not exist, Process.Start throws and the error is shown.
    ''' </summary>
    Private Sub MyDocumentFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyDocumentFolderButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim oPath As String = Replace(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Cavplus Enterprise\", "\", "/")
            System.Diagnostics.Process.Start(oPath)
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

#Region "RibbonButton4 - EXIT"

    ''' <summary>
    ''' The End statement stops the whole application at once, without closing the form through the
    ''' normal close path.
    ''' </summary>
    Private Sub RibbonButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RibbonButton4.Click
        End
    End Sub

#End Region

#Region "Variabili di classe"

#End Region

End Class
End Namespace
