Namespace CavplusENTERPRISE
Partial Public Class ProjectConnection
    Inherits C1.Win.Ribbon.C1RibbonForm

    ''' <summary>
    ''' Fields are declared WithEvents so that Handles clauses can attach to them; NewQueryButton is
    ''' handled below by NewQueryButton_Click.
    ''' </summary>
    Friend WithEvents CmdImportTo As C1.Win.C1Command.C1Command
    Friend WithEvents CmdImportAll As C1.Win.C1Command.C1Command
    Friend WithEvents C1OutBar1 As C1.Win.C1Command.C1OutBar
    Friend WithEvents C1OutPage1 As C1.Win.C1Command.C1OutPage
    Friend WithEvents C1ToolBar1 As C1.Win.C1Command.C1ToolBar
    Friend WithEvents C1CommandLink1 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink2 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1OutPage2 As C1.Win.C1Command.C1OutPage
    Friend WithEvents C1ToolBar2 As C1.Win.C1Command.C1ToolBar
    Friend WithEvents C1CommandLink3 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink4 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents ToolStripDropDownButton2 As ToolStripDropDownButton
    ''' <summary>
    ''' Settings_USER sets the Checked state of this menu item from
    ''' My.Settings.UI_ProjectConnection_VerifyDoubleTerminal each time it runs.
    ''' </summary>
    Friend WithEvents UI_VerifyDoubleTerminalMenuItem As ToolStripMenuItem
    Friend WithEvents C1OutPage3 As C1.Win.C1Command.C1OutPage
    Friend WithEvents C1ToolBar3 As C1.Win.C1Command.C1ToolBar
    Friend WithEvents C1CommandLink5 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink6 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink7 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1OutPage4 As C1.Win.C1Command.C1OutPage
    Friend WithEvents C1ToolBar4 As C1.Win.C1Command.C1ToolBar
    Friend WithEvents C1CommandLink8 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink9 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents C1CommandLink10 As C1.Win.C1Command.C1CommandLink
    Friend WithEvents NewQueryButton As Button

    ''' <summary>
    ''' Table name passed to Load_DataBASE together with the query; Load, ViewAll and QueryButton
    ''' all set it to TABLE_INTERCONNECTION before each call.
    ''' </summary>
    Dim CE_TableName As String
    ''' <summary>
    ''' Table name passed to Load_DataBASE_Linked for the second grid, which is fed through
    ''' BindingSource2.
    ''' </summary>
    Dim CE_TableNameLinked As String
    ''' <summary>
    ''' Width and height are taken from the form size in Load, before the docking style is cleared.
    ''' </summary>
    Dim CE_DimW As Integer
    Dim CE_DimH As Integer

    Private Sub ProjectConnection_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'Activate Procedure
        Try
            ' SET DIMENSION FOR RESIZING CONNECTION FORM ...
            Dim myWidth As Integer = Me.Size.Width
            ' The size is read before Dock is set to None and then applied again, so the form
            ' keeps the size it had when it started loading.
            Dim myHeight As Integer = Me.Size.Height
            CE_DimW = myWidth
            CE_DimH = myHeight

            ' FORCE CONNECTION FORM DIMENSIONS ...
            Me.Dock = DockStyle.None
            Me.Size = New Size(myWidth, myHeight)

            ' BIND DATABASE TO DATAGRID ...
            C1TrueDBGrid1.DataSource = BindingSource1

            'LOAD GRID LAYOUT -------------------------------------
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\CEnterprise_Grid_ProjectConnection.xml")

            'LOAD TABLE FROM DATABASE ----------------------------------------
            Dim cmb As String
            ' Selects the interconnection rows of the current cable in ID order. Single quotes are
            ' doubled so the name stays one SQL literal: a cable named A'1 becomes 'A''1'. LIKE
            ' gets no added wildcards, so it matches the name exactly unless the name itself holds
            ' % or _.
            cmb = "SELECT * FROM TABLE_INTERCONNECTION WHERE CABLE_NAME LIKE '" & Replace(My.Settings.PRJ_CurrentCable, "'", "''") & "' ORDER BY ID; "
            CE_TableName = "TABLE_INTERCONNECTION"
            ' The grid is bound and its layout loaded before the data arrives. The text bindings
            ' below name the ID and ID_TIMESTAMP columns, so they are added only after this load.
            Call Load_DataBASE(cmb, CE_TableName)

            ' BIND DATA TO CONTROLS ..............................
            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")

            ' BIND DATABASE TO DATAGRID ...
            C1TrueDBGrid2.DataSource = BindingSource2

            'LOAD GRID LAYOUT -------------------------------------
            C1TrueDBGrid2.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\CEnterprise_Grid_ProjectConnectionWire.xml")

            'LOAD TABLE FROM DATABASE ----------------------------------------
            Dim cmbLinked As String
            ' Same pattern for the second grid: wire connection rows for the current wire code in
            ' ID order, with quotes doubled as above.
            cmbLinked = "SELECT * FROM SYSTEM_WIRE_CONNECTION WHERE WIRE_CODE LIKE '" & Replace(My.Settings.PRJ_CurrentCableCodeWireCode, "'", "''") & "' ORDER BY ID; "
            CE_TableNameLinked = "SYSTEM_WIRE_CONNECTION"
            Call Load_DataBASE_Linked(cmbLinked, CE_TableNameLinked)

            'SET USER RIGHT -------------------------------
            Call Settings_USER()

            'UPDATE GRID TEXT ------------------------------
            Call Aggiorna_Dati_Griglia()

            ' Set to True while this form is open; FormClosed sets it back to False.
            My.Settings.ActiveArea_Connection = True

            ' The filter bar is hidden on both grids whatever the loaded layout held.
            C1TrueDBGrid1.FilterBar = False

            C1TrueDBGrid2.FilterBar = False

        Catch ex As Exception
            ' Every handler in this class reports errors the same way: a message box, then the
            ' message and stack trace placed on the clipboard so they can be pasted elsewhere.
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            ' Runs on success and on error, so a wait cursor set by a handler never stays on
            ' screen.
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Closing runs in a fixed order: end any cell edit, move to the first row, clear every column
    ''' filter, then save the layout and clear the active-area flag.
    ''' </summary>
    Private Sub ProjectConnection_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        Try

            'Chiude
            If C1TrueDBGrid1.EditActive Then
                ' Any active cell edit is ended before the row pointer is moved.
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()

            Dim f As Integer
            For f = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms(f).Name.ToString = "CavplusE" Then
                Else

                End If
            Next

            Dim i As Integer
            Dim Cols As Integer
            ' The upper bound is Count - 1, so the loop covers each column index. With no columns
            ' it is -1 and the loop body never runs.
            Cols = Me.C1TrueDBGrid1.Columns.Count - 1
            For i = 0 To Cols
                Me.C1TrueDBGrid1.Columns(i).FilterText = ""
            Next i

            'SAVE GRID LAYOUT ----------------------------------------------
            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\CEnterprise_Grid_ProjectConnection.xml")

            My.Settings.ActiveArea_Connection = False

            Me.Visible = False

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Ends any active edit and moves to the first row. DoEvents lets pending UI messages run
    ''' before Close, which raises FormClosed and saves the layout.
    ''' </summary>
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click

        Try
            'Chiude
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()
            Application.DoEvents()
            'PUlizia
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Applies rights from My.Settings. Non-admins lose the split container. Viewers get a
    ''' read-only grid with add and delete disabled. Other users get grid editing; that branch
    ''' changes only the grid flags, and the buttons keep their current state.
    ''' </summary>
    Private Sub Settings_USER()

        Try

            If Not My.Settings.User_ADMIN Then

                C1SplitContainer1.Visible = False

            End If

            'SET USER RIGHT --------------------------------------------------
            If My.Settings.User_VIEWER Then
                C1TrueDBGrid1.AllowAddNew = False
                C1TrueDBGrid1.AllowDelete = False
                C1TrueDBGrid1.AllowUpdate = False
                AddNewButton.Enabled = False
                DeleteButton.Enabled = False
                DeleteFilterdDataToolStripMenuItem.Enabled = False
            Else
                C1TrueDBGrid1.AllowAddNew = True
                C1TrueDBGrid1.AllowDelete = True
                C1TrueDBGrid1.AllowUpdate = True
            End If

            ' Export is disabled only when the CavplusE_Solvanex_Version flag is set and the user
            ' is not an admin.
            If My.Settings.CavplusE_Solvanex_Version And Not My.Settings.User_ADMIN Then
                ExportDataToolStripMenuItem.Enabled = False
            End If

            'Set Grid Layout Admin ---------------------------------------------
            C1TrueDBGrid1.Splits(0).DisplayColumns("CABLE_NAME").Locked = True

            ' Copies the stored setting into the menu check so the two agree when the form opens.
            If My.Settings.UI_ProjectConnection_VerifyDoubleTerminal = False Then
                Me.UI_VerifyDoubleTerminalMenuItem.Checked = False
            Else
                UI_VerifyDoubleTerminalMenuItem.Checked = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    Private Sub ViewAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllToolStripMenuItem.Click

        Try
            Me.Cursor = Cursors.WaitCursor

            'LOAD TABLE FROM DATABASE ----------------------------------------
            Dim cmbb As String
            ' Same filter as in Load but without ORDER BY, so rows come back in the order the
            ' database returns them.
            cmbb = "SELECT * FROM TABLE_INTERCONNECTION WHERE CABLE_NAME LIKE '" & Replace(My.Settings.PRJ_CurrentCable, "'", "''") & "'; "
            CE_TableName = "TABLE_INTERCONNECTION"
            Call Load_DataBASE(cmbb, CE_TableName)

            'UPDATE GRID TEXT ------------------------------
            Call Aggiorna_Dati_Griglia()

            ' The cursor is restored, and DoEvents lets the grid repaint before the handler
            ' returns.
            Me.Cursor = Cursors.Default

            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Exports through the grid's own ExportTo; Settings_USER may disable this menu item first.
    ''' </summary>
    Private Sub ExportDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripMenuItem.Click

        Try
            C1TrueDBGrid1.ExportTo()

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Copies the button's own caption to the clipboard.
    ''' </summary>
    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click

        Try
            ' SEND NAME OF ROW ON CLIPBOARD ...
            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Clipboard.SetText throws on an empty string, so the text is copied only when the combo is
    ''' not empty. The clipboard is cleared either way, so an empty combo leaves it empty.
    ''' </summary>
    Private Sub QueryComboBox_Click(sender As Object, e As EventArgs) Handles QueryComboBox.Click


        Try

            ' SEND NAME OF ROW ON CLIPBOARD ...
            Clipboard.Clear()
            If QueryComboBox.Text <> "" Then Clipboard.SetText(QueryComboBox.Text)

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' The combo text is passed whole as the SQL statement to Load_DataBASE under the
    ''' TABLE_INTERCONNECTION name. The grid then shows whatever that statement returns, and
    ''' Aggiorna_Dati_Griglia runs afterwards as in the other loaders.
    ''' </summary>
    Private Sub QueryButton_Click(sender As Object, e As EventArgs) Handles QueryButton.Click

        Try

            Me.Cursor = Cursors.WaitCursor

            'LOAD TABLE FROM DATABASE ----------------------------------------
            Dim cmbb As String
            cmbb = QueryComboBox.Text


            CE_TableName = "TABLE_INTERCONNECTION"
            Call Load_DataBASE(cmbb, CE_TableName)

            'UPDATE GRID TEXT ------------------------------
            Call Aggiorna_Dati_Griglia()

            Me.Cursor = Cursors.Default

            Application.DoEvents()

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Adds the clipboard text as a new query item and selects it. The new item sits at index Count
    ''' - 1. An empty clipboard gives an empty string, which is added as an empty item.
    ''' </summary>
    Private Sub NewQueryButton_Click(sender As Object, e As EventArgs) Handles NewQueryButton.Click

        Try

            'Add Clipboard item to ComboBox

            QueryComboBox.Items.Add(Clipboard.GetText())
            QueryComboBox.SelectedIndex = QueryComboBox.Items.Count - 1

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    ''' <summary>
    ''' Moves the ProjectCable form to the top-left corner and gives it the width left over beside
    ''' this form. For example, CLIENT_AREA_W 1600 minus a width of 500 gives 1100.
    ''' </summary>
    Private Sub ResizeFormButton_Click(sender As Object, e As EventArgs) Handles ResizeFormButton.Click

        Try
            ' RESIZE FORM ...
            ProjectCable.Location = New Point(0, 0)
            ProjectCable.Width = ProjectCable.CLIENT_AREA_W - Me.Width

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Steps the ProjectCable grid back one row and calls that form's Aggiorna_Dati_Griglia; the
    ''' grids on this form are not reloaded here.
    ''' </summary>
    Private Sub CmdCablePrevious_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Handles CmdCablePrevious.Click

        Try
            ProjectCable.C1TrueDBGrid1.MovePrevious()
            ProjectCable.Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Same as CmdCablePrevious_Click, but steps forward one row in the ProjectCable grid.
    ''' </summary>
    Private Sub CmdCableNext_Click(sender As Object, e As C1.Win.C1Command.ClickEventArgs) Handles CmdCableNext.Click

        Try
            ProjectCable.C1TrueDBGrid1.MoveNext()
            ProjectCable.Aggiorna_Dati_Griglia()

        Catch ex As Exception
            MsgBox(ex.Message.ToString, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbNewLine & "Stack Trace: " & vbNewLine & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

End Class
End Namespace
