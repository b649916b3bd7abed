' Ribbon click handlers on the main MDI form open child windows: system wiring settings, the
' project cable grid, heading editors for five tables, and two layouts that split the client area
' between the cable and connection windows. The cable and heading handlers guard first: a project
' database name must be set, the framework setting must not be "**", and Verify_User_Logged must
' return True. Each child gets MdiParent = Me and is shown, then the theme named in
' ribbonStyleCombo is applied to its control tree. On any exception the message is shown and the
' message plus stack trace are copied to the clipboard.
Imports CavplusE_Cry.Word
Imports CavplusE_Cry.PdfDoc
Imports CavplusE_Cry.ExcelDoc
Imports C1.C1Excel
Imports CavplusE_db
Imports LorsaNor.CavUsers
Imports C1.Win.C1Themes
Imports CavplusE_Lic
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1InputPanel
Imports C1.Framework
Imports System.Xml.Serialization
Imports C1.Win.C1Command
Imports C1.Win.FlexReport
Imports C1.Win.FlexViewer

Namespace CavplusENTERPRISE
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "Tools Setting"

#Region "System Setting"
    ''' <summary>
    ''' Opens SystemWire at half the client width and two thirds of the client height. Unlike the
    ''' cable and heading handlers, it checks only the project name and the login, not the framework
    ''' setting.
    ''' </summary>
    Private Sub SystemWireButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SystemWireButton.Click
        Try

            ' An empty or Nothing project database name means no project is loaded. The handler
            ' stops before the login check, so no login prompt appears without a project.
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' A False result ends the handler with no message from this code.
            If Verify_User_Logged() = False Then
                Exit Sub
            End If

            ' CInt rounds the Double to the nearest integer, with halves going to even. A client
            ' area of 1001 by 900 gives a width of 500 (500.5 rounds down to even) and a height of
            ' 600 (900 / 1.5).
            SystemWire.Width = CInt(Me.ClientSize.Width / 2)
            SystemWire.Height = CInt(Me.ClientSize.Height / 1.5)

            SystemWire.MdiParent = Me
            SystemWire.Show()

            ' GetThemeByName returns Nothing when the combo text names no known theme. The If
            ' below then skips theming and leaves the child with its default look.
            Dim T As C1Theme = Nothing
            T = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text)

            ' Pauses painting of the main form while the theme walks the child's controls. It is
            ' paired with ResumePainting two steps on.
            Me.SuspendPainting()

            If T IsNot Nothing Then
                C1ThemeController.ApplyThemeToControlTree(SystemWire, T)
            End If

            Me.ResumePainting()
            ' Gives focus back to the main form after the child is shown and themed.
            Me.Activate()


        Catch ex As Exception
            ' The clipboard is cleared and then filled with the message and stack trace, so the
            ' user can paste the whole error in one step.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' This handler never sets a wait cursor. The reset matters only because every handler
            ' in this region shares the same Finally pattern.
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub CompactDbButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    ''' <summary>
    ''' Opens the project cable grid, or brings it forward if it is already open. Beyond the shared
    ''' guards, it also requires both the cable and the connection revision settings to differ from
    ''' "**".
    ''' </summary>
    Private Sub ProjectCableButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProjectCableButton.Click
        Try

            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' A framework setting of "**" is treated as no framework chosen, as the message shows.
            If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If


            If Verify_User_Logged() = False Then
                Exit Sub
            End If


            ' The cable revision is tested before the connection revision. When both still hold
            ' "**", only the cable message appears, and the connection one shows on the next
            ' click.
            If My.Settings.REV_Cable = "**" Then
                MsgBox("Please fill out all Headings values ... (Cable Revision)", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            If My.Settings.REV_Connection = "**" Then
                MsgBox("Please fill out all Headings values ... (Connection Revision)", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If


            ' Matches open forms by Name. On a match, the form is only shown and focused before
            ' exiting, so Dock is not reset to Fill and the theme is not reapplied. A grid resized
            ' by the slim or medium view keeps that size.
            For I = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms.Item(I).Name.ToString = "ProjectCable" Then
                    ProjectCable.Show()
                    ProjectCable.Focus()
                    Exit Sub
                End If
            Next

            ' On first opening, the grid fills the MDI client area.
            ProjectCable.MdiParent = Me
            ProjectCable.Dock = DockStyle.Fill
            ProjectCable.Show()

            Dim T As C1Theme = Nothing
            T = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text)

            Me.SuspendPainting()

            If T IsNot Nothing Then
                C1ThemeController.ApplyThemeToControlTree(ProjectCable, T)
            End If

            Me.ResumePainting()
            Me.Activate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Each click builds a new ProjectRevision for the cable heading table, so repeated clicks open
    ''' more than one editor. The size is half the client area in each direction: a 1200 by 800
    ''' client gives a 600 by 400 editor.
    ''' </summary>
    Private Sub HeadingCableButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HeadingCableButton.Click
        Try

            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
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

            ' The table name passed to ProjectRevision is the only thing that differs among the
            ' five heading handlers. A new heading table needs only a copy of one handler with a
            ' new name here.
            Dim TableEdit As String = "HEADING_TABLE_CABLE"

            Dim HeadingForm As New ProjectRevision(TableEdit)

            HeadingForm.Width = CInt(Me.ClientSize.Width / 2)
            HeadingForm.Height = CInt(Me.ClientSize.Height / 2)

            HeadingForm.MdiParent = Me
            HeadingForm.Show()

            Dim T As C1Theme = Nothing

            T = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text)

            Me.SuspendPainting()

            If T IsNot Nothing Then
                C1ThemeController.ApplyThemeToControlTree(HeadingForm, T)
            End If

            Me.ResumePainting()
            Me.Activate()


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the cable heading handler, but ProjectRevision is built for the cable
    ''' installation heading table.
    ''' </summary>
    Private Sub HeadingInstallationButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HeadingInstallationButton.Click
        Try


            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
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

            ' The name is passed unchanged to the ProjectRevision constructor, and nothing here
            ' checks that the table exists.
            Dim TableEdit As String = "HEADING_TABLE_CABLE_INSTALLATION"

            Dim HeadingForm As New ProjectRevision(TableEdit)

            HeadingForm.Width = CInt(Me.ClientSize.Width / 2)
            HeadingForm.Height = CInt(Me.ClientSize.Height / 2)
            HeadingForm.MdiParent = Me
            HeadingForm.Show()

            Dim T As C1Theme = Nothing

            T = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text)

            Me.SuspendPainting()

            If T IsNot Nothing Then
                C1ThemeController.ApplyThemeToControlTree(HeadingForm, T)
            End If


            Me.ResumePainting()
            Me.Activate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same flow, with the interconnection heading table.
    ''' </summary>
    Private Sub HeadingInterconnectionButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HeadingInterconnectionButton.Click
        Try
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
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

            Dim TableEdit As String = "HEADING_TABLE_INTERCONNECTION"

            Dim HeadingForm As New ProjectRevision(TableEdit)

            HeadingForm.Width = CInt(Me.ClientSize.Width / 2)
            HeadingForm.Height = CInt(Me.ClientSize.Height / 2)
            HeadingForm.MdiParent = Me
            HeadingForm.Show()

            Dim T As C1Theme = Nothing

            T = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text)

            Me.SuspendPainting()

            If T IsNot Nothing Then
                C1ThemeController.ApplyThemeToControlTree(HeadingForm, T)
            End If

            Me.ResumePainting()
            Me.Activate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same flow, with the reel heading table.
    ''' </summary>
    Private Sub HeadingReelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HeadingReelButton.Click
        Try

            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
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

            Dim TableEdit As String = "HEADING_TABLE_REEL"

            Dim HeadingForm As New ProjectRevision(TableEdit)

            HeadingForm.Width = CInt(Me.ClientSize.Width / 2)
            HeadingForm.Height = CInt(Me.ClientSize.Height / 2)
            HeadingForm.MdiParent = Me
            HeadingForm.Show()

            Dim T As C1Theme = Nothing

            T = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text)

            Me.SuspendPainting()

            If T IsNot Nothing Then
                C1ThemeController.ApplyThemeToControlTree(HeadingForm, T)
            End If

            Me.ResumePainting()
            Me.Activate()


        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same flow, with the route heading table.
    ''' </summary>
    Private Sub HeadingRouteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HeadingRouteButton.Click
        Try
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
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

            Dim TableEdit As String = "HEADING_TABLE_ROUTE"

            Dim HeadingForm As New ProjectRevision(TableEdit)

            HeadingForm.Width = CInt(Me.ClientSize.Width / 2)
            HeadingForm.Height = CInt(Me.ClientSize.Height / 2)
            HeadingForm.MdiParent = Me
            HeadingForm.Show()

            Dim T As C1Theme = Nothing

            T = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text)

            Me.SuspendPainting()

            If T IsNot Nothing Then
                C1ThemeController.ApplyThemeToControlTree(HeadingForm, T)
            End If

            Me.ResumePainting()
            Me.Activate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Places the cable grid and the connection window side by side, giving the cable grid 81% of
    ''' the width. This only happens when a form named ProjectCable is open; otherwise an
    ''' information message appears. The project, framework and login guards are not repeated here.
    ''' </summary>
    Private Sub ConnectionSlimViewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectionSlimViewButton.Click
        Try
            ' DoEvents lets the wait cursor appear before the layout work begins.
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' The loop ends at the first form named ProjectCable. The Exit Sub inside the match
            ' skips the message after the loop.
            For I = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms.Item(I).Name.ToString = "ProjectCable" Then


                    ' Dock must be cleared first. While docked to Fill, the form's bounds are set
                    ' by the layout engine, and the Location and Width below would have no effect.
                    ProjectCable.Dock = DockStyle.None
                    ProjectCable.Location = New Point(0, 0)
                    ' Widths come from ProjectCable's CLIENT_AREA_W, and heights from its
                    ' CLIENT_AREA_H. With CLIENT_AREA_W = 1000, the cable grid is CInt(100 * 8.1)
                    ' = 810 wide.
                    ProjectCable.Width = CInt((ProjectCable.CLIENT_AREA_W / 10) * 8.1)
                    ProjectCable.Height = ProjectCable.CLIENT_AREA_H

                    ' ProjectConnection is parented to this form on every click. Show then either
                    ' opens it or keeps it open with the new bounds.
                    ProjectConnection.MdiParent = Me
                    ProjectConnection.Dock = DockStyle.None
                    ' With CLIENT_AREA_W = 1000, this gives CInt(100 * 1.9) = 190. The two widths
                    ' add up to the full client width.
                    ProjectConnection.Width = CInt((ProjectCable.CLIENT_AREA_W / 10) * 1.9)
                    ProjectConnection.Height = ProjectCable.CLIENT_AREA_H
                    ' The X offset equals the cable grid's width (810 in the example), so the
                    ' connection window starts where the grid ends and the two do not overlap.
                    ProjectConnection.Location = New Point(CInt((ProjectCable.CLIENT_AREA_W / 10) * 8.1), 0)
                    ProjectConnection.Show()



                    ' Only ProjectConnection is themed here, because the cable grid was themed
                    ' when it was first opened.
                    Dim T As C1Theme = Nothing
                    T = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text)

                    Me.SuspendPainting()

                    If T IsNot Nothing Then
                        C1ThemeController.ApplyThemeToControlTree(ProjectConnection, T)
                    End If

                    Me.ResumePainting()
                    Me.Activate()

                    ' The cursor is reset before Exit Sub. The Finally block also resets it, so
                    ' this line only makes the change visible sooner through DoEvents.
                    Me.Cursor = Cursors.Default
                    Application.DoEvents()
                    Exit Sub
                End If
            Next
            ' Reached only when no open form is named ProjectCable. Neither window is moved or
            ' shown.
            MsgBox("The cable project data must be kept open ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default

        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the slim view, with a 68/32 split instead. With CLIENT_AREA_W = 1000, the cable
    ''' grid is 680 wide, and the connection window is 320 wide and placed at X = 680.
    ''' </summary>
    Private Sub ConnectionMediumViewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConnectionMediumViewButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            For I = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms.Item(I).Name.ToString = "ProjectCable" Then

                    ProjectCable.Dock = DockStyle.None
                    ProjectCable.Location = New Point(0, 0)
                    ' Changing the split means editing the 6.8 here and in the Location below, and
                    ' keeping 3.2 equal to 10 minus 6.8, or the windows will overlap or leave a
                    ' gap.
                    ProjectCable.Width = CInt((ProjectCable.CLIENT_AREA_W / 10) * 6.8)
                    ProjectCable.Height = ProjectCable.CLIENT_AREA_H

                    ProjectConnection.MdiParent = Me
                    ProjectConnection.Dock = DockStyle.None
                    ProjectConnection.Width = CInt((ProjectCable.CLIENT_AREA_W / 10) * 3.2)
                    ProjectConnection.Height = ProjectCable.CLIENT_AREA_H
                    ' The start point must match the cable grid's width factor above, so the
                    ' connection window sits flush against the grid's right edge.
                    ProjectConnection.Location = New Point(CInt((ProjectCable.CLIENT_AREA_W / 10) * 6.8), 0)
                    ProjectConnection.Show()


                    Dim T As C1Theme = Nothing
                    T = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text)

                    Me.SuspendPainting()

                    If T IsNot Nothing Then
                        C1ThemeController.ApplyThemeToControlTree(ProjectConnection, T)
                    End If

                    Me.ResumePainting()
                    Me.Activate()

                    Me.Cursor = Cursors.Default
                    Application.DoEvents()

                    Exit Sub
                End If
            Next
            MsgBox("The cable project data must be kept open ...", MsgBoxStyle.Information, "Cavplus Enterprise info ...")

            Me.Cursor = Cursors.Default
            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' Restores the cursor on every path, including an exception thrown after the wait
            ' cursor was set.
            Me.Cursor = Cursors.Default

        End Try
    End Sub

#End Region


#End Region


End Class
End Namespace
