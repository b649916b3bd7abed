' Ribbon click handlers that open project windows as MDI children of the main ribbon form. Each
' handler runs the same guards in order: a project database name must be set, the project
' framework must not still be "**", and Verify_User_Logged must return True. Only then is a child
' window created or shown, given the theme named in ribbonStyleCombo, and the main form activated
' again. Any exception is shown in a message box, and the message with its stack trace is copied
' to the clipboard; the Finally block resets the cursor.
Imports System.Resources
Imports C1.Win.Ribbon
Imports C1.Win.C1Input
Imports C1.Win.Localization
Imports C1.Win.C1Themes
Imports CavplusE_Cry

Namespace CavplusENTERPRISE
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Opens the EPLAN cable window, which needs one more heading value than the chapter windows:
    ''' the cable revision.
    ''' </summary>
    Private Sub EplanCablesButton_Click(sender As Object, e As EventArgs) Handles EplanCablesButton.Click
        Try

            ' The guards run cheapest first and stop at the first failure, so no window is created
            ' until the project is open, the framework is chosen and the user is logged in.
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            ' A False result ends the handler at this point, and this handler shows no message of
            ' its own for it.
            If Verify_User_Logged() = False Then Exit Sub
            ' "**" is treated here as the unfilled value of the cable revision heading. Only this
            ' handler checks it.
            If My.Settings.REV_Cable = "**" Then
                MsgBox("Please fill out all Headings values ... (Cable Revision)", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If

            ' No New is used here: the EplanCable instance is shown as it stands and docked to
            ' fill the MDI client area. The chapter handlers instead build a fresh window at half
            ' the client size on each click.
            EplanCable.MdiParent = Me
            EplanCable.Dock = DockStyle.Fill
            EplanCable.Show()

            Dim currTheme1 As C1Theme = Nothing
            ' The theme name comes from the text of the ribbon style combo. If no theme matches
            ' that name, Nothing is returned and the window keeps its default look.
            currTheme1 = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
            ' Painting of the main form is held off while the theme walks the child's whole
            ' control tree, then resumed once the theme is applied.
            Me.SuspendPainting()
            If currTheme1 IsNot Nothing Then C1ThemeController.ApplyThemeToControlTree(EplanCable, currTheme1, Nothing, False)
            Me.ResumePainting()

            ' Brings the main form back to the foreground after the child has been shown.
            Me.Activate()

        Catch ex As Exception
            ' The clipboard is cleared and then refilled with the message and stack trace, so the
            ' user can paste the full error details elsewhere.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Runs on every way out, including the early Exit Sub returns inside the Try, so the
            ' cursor is always reset.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Opens a new chapter window for the cable table. Each click creates another instance, so
    ''' several can be open at once.
    ''' </summary>
    Private Sub ChapterCableButton_Click(sender As Object, e As EventArgs) Handles ChapterCableButton.Click
        Try

            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If Verify_User_Logged() = False Then Exit Sub

            ' The key given to the ProjectChapter constructor, along with the caption, is all that
            ' sets the chapter handlers apart.
            Dim Reference_For As String = "CHAPTER_TABLE_CABLE"
            Dim ChapterCable As New ProjectChapter(Reference_For)
            ' The size is half the client area, computed as a Double and then rounded by CInt to
            ' the nearest even value on ties. For example, 1280 x 720 gives 640 x 360, 1281 / 2 =
            ' 640.5 gives 640, and 1283 / 2 = 641.5 gives 642.
            ChapterCable.Width = CInt(Me.ClientSize.Width / 2)
            ChapterCable.Height = CInt(Me.ClientSize.Height / 2)
            ' MdiParent must be set before Show so the window opens inside the main form and not
            ' as a separate top-level window.
            ChapterCable.MdiParent = Me
            ChapterCable.Text = "Project Chapter - Table Of Cables"
            ChapterCable.Show()

            Dim currTheme2 As C1Theme = Nothing
            currTheme2 = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
            Me.SuspendPainting()
            If currTheme2 IsNot Nothing Then C1ThemeController.ApplyThemeToControlTree(ChapterCable, currTheme2, Nothing, False)
            Me.ResumePainting()

            Me.Activate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the cable chapter, with the REF_BOARD interconnection key.
    ''' </summary>
    Private Sub ChapterInteconnectionREF_BOARDButton_Click(sender As Object, e As EventArgs) Handles ChapterInteconnectionREF_BOARDButton.Click
        Try
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If Verify_User_Logged() = False Then Exit Sub

            Dim Reference_For As String = "CHAPTER_TABLE_INTERCONNECTION_REF_BOARD"
            Dim ChapterCable As New ProjectChapter(Reference_For)
            ChapterCable.Width = CInt(Me.ClientSize.Width / 2)
            ChapterCable.Height = CInt(Me.ClientSize.Height / 2)
            ChapterCable.MdiParent = Me
            ' All three interconnection handlers use this same caption, so their windows differ
            ' only by the key passed to the constructor, not by their title.
            ChapterCable.Text = "Project Chapter - Interconnection Table"
            ChapterCable.Show()

            Dim currTheme2 As C1Theme = Nothing
            currTheme2 = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
            Me.SuspendPainting()
            If currTheme2 IsNot Nothing Then C1ThemeController.ApplyThemeToControlTree(ChapterCable, currTheme2, Nothing, False)
            Me.ResumePainting()

            Me.Activate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the cable chapter, with the FROM_BOARD interconnection key.
    ''' </summary>
    Private Sub ChapterInteconnectionFROM_BOARDButton_Click(sender As Object, e As EventArgs) Handles ChapterInteconnectionFROM_BOARDButton.Click
        Try
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If Verify_User_Logged() = False Then Exit Sub

            ' The key differs from the REF_BOARD handler only in its board suffix.
            Dim Reference_For As String = "CHAPTER_TABLE_INTERCONNECTION_FROM_BOARD"
            Dim ChapterCable As New ProjectChapter(Reference_For)
            ChapterCable.Width = CInt(Me.ClientSize.Width / 2)
            ChapterCable.Height = CInt(Me.ClientSize.Height / 2)
            ChapterCable.MdiParent = Me
            ChapterCable.Text = "Project Chapter - Interconnection Table"
            ChapterCable.Show()

            Dim currTheme2 As C1Theme = Nothing
            currTheme2 = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
            Me.SuspendPainting()
            If currTheme2 IsNot Nothing Then C1ThemeController.ApplyThemeToControlTree(ChapterCable, currTheme2, Nothing, False)
            Me.ResumePainting()

            Me.Activate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the cable chapter, with the FROM_TO_BOARD interconnection key.
    ''' </summary>
    Private Sub ChapterInteconnectionFROM_TO_BOARDButton_Click(sender As Object, e As EventArgs) Handles ChapterInteconnectionFROM_TO_BOARDButton.Click
        Try
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If Verify_User_Logged() = False Then Exit Sub

            ' The key differs from the other interconnection handlers only in its board suffix.
            Dim Reference_For As String = "CHAPTER_TABLE_INTERCONNECTION_FROM_TO_BOARD"
            Dim ChapterCable As New ProjectChapter(Reference_For)
            ChapterCable.Width = CInt(Me.ClientSize.Width / 2)
            ChapterCable.Height = CInt(Me.ClientSize.Height / 2)
            ChapterCable.MdiParent = Me
            ChapterCable.Text = "Project Chapter - Interconnection Table"
            ChapterCable.Show()

            Dim currTheme2 As C1Theme = Nothing
            currTheme2 = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
            Me.SuspendPainting()
            If currTheme2 IsNot Nothing Then C1ThemeController.ApplyThemeToControlTree(ChapterCable, currTheme2, Nothing, False)
            Me.ResumePainting()

            Me.Activate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Opens a new reference drawing window. The guards and the sizing match the chapter handlers,
    ''' but the window type is different.
    ''' </summary>
    Private Sub ReferenceDrawingsRibbonButton_Click(sender As Object, e As EventArgs) Handles ReferenceDrawingsRibbonButton.Click
        Try
            If String.IsNullOrEmpty(My.Settings.CavplusE_PrjDB_Name) Then
                MsgBox("Create a new project, load or open last one ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If My.Settings.CavplusE_PrjDB_Framework = "**" Then
                MsgBox("Select Project Framework for continue ...", MsgBoxStyle.Exclamation, "Cavplus Enterprise info ...")
                Exit Sub
            End If
            If Verify_User_Logged() = False Then Exit Sub

            ' The key is passed to the ProjectReferenceDrawing constructor in the same way the
            ' chapter keys are passed to ProjectChapter.
            Dim Reference_For As String = "HEADING_REFERENCE_DRAWINGS"
            Dim ProjectReferenceDrawingInstance As New ProjectReferenceDrawing(Reference_For)
            ProjectReferenceDrawingInstance.Width = CInt(Me.ClientSize.Width / 2)
            ProjectReferenceDrawingInstance.Height = CInt(Me.ClientSize.Height / 2)
            ProjectReferenceDrawingInstance.MdiParent = Me
            ' No Text is assigned before Show, so the caption is whatever ProjectReferenceDrawing
            ' sets for itself.
            ProjectReferenceDrawingInstance.Show()

            Dim currTheme2 As C1Theme = Nothing
            currTheme2 = C1ThemeController.GetThemeByName(ribbonStyleCombo.Text, False)
            Me.SuspendPainting()
            ' The theme is applied after Show, as in the other handlers, so the window first
            ' appears with its default look.
            If currTheme2 IsNot Nothing Then C1ThemeController.ApplyThemeToControlTree(ProjectReferenceDrawingInstance, currTheme2, Nothing, False)
            Me.ResumePainting()

            Me.Activate()

        Catch ex As Exception
            ' Errors are reported in the same way as in the other handlers: a message box, then
            ' the message and stack trace placed on the clipboard.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            System.Windows.Forms.Clipboard.Clear()
            System.Windows.Forms.Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
