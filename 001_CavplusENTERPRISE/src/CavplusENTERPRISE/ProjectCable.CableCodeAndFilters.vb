' Event handlers for the cable project form: they load cable rows from the project SQLite database
' into the main grid, re-sort and filter them, and copy cable codes from the second grid into the
' current cable record or into the sizing fields. Every reload goes through Load_DataBASE, which
' records the query as the last query, fills a new dataset and rebinds C1TrueDBGrid1 through
' BindingSource1. The sort order is chosen in OrderCableComboBox1 and kept both in CE_OrderCable
' and in the settings, and the filter queries read the settings copy. ProjectUsedSECTION and
' ProjectUsedTYPE fill two combo boxes with the sections and types the project uses, and choosing
' a non-blank entry runs a filtered load joined against SYSTEM_CABLE. Each handler catches its own
' errors, shows the message, puts the message and stack trace on the clipboard, and resets the
' cursor in Finally.
Imports System.Data.Common
Imports C1.C1Excel
Imports System.Data.SQLite

Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

    Private Sub WireCodeButton_Click(sender As System.Object, e As System.EventArgs) Handles WireCodeButton.Click
        Try
            ' The clipboard is cleared before the button caption is copied. If the caption is
            ' empty, SetText throws, and the Catch block reports the error.
            Clipboard.Clear()
            Clipboard.SetText(WireCodeButton.Text)
        Catch ex As Exception
            ' This error pattern repeats in every handler below. It shows a modal message, then
            ' replaces the clipboard content with the message and stack trace so the user can
            ' paste the details elsewhere.
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ResizeFormButton_Click(sender As System.Object, e As System.EventArgs) Handles ResizeFormButton.Click
        Try
            ' Moves the form to the screen origin and sizes it to the shared CE_DimW by CE_DimH
            ' dimensions.
            Me.Location = New Point(0, 0)
            Me.Width = CE_DimW
            Me.Height = CE_DimH
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub UI_ProjectCable_CablePropertyDockLeft_Click(sender As System.Object, e As System.EventArgs) Handles UI_ProjectCable_CablePropertyDockLeft.Click
        Try
            ' Acts only when the left option is not already checked, so a second click on it
            ' changes nothing. The settings are still saved either way. The left and right options
            ' are kept mutually exclusive by hand.
            If UI_ProjectCable_CablePropertyDockLeft.Checked = False Then
                UI_ProjectCable_CablePropertyDockLeft.Checked = True
                UI_ProjectCable_CablePropertyDockRight.Checked = False
                ' The stored value 3 (left) or 4 (right) is the setting the dock side is restored
                ' from.
                My.Settings.UI_ProjectCable_CablePropertyDock = 3 'Dock Left
                C1CommandDock1.Dock = System.Windows.Forms.DockStyle.Left
                ' When the tab is auto-hidden, the dock shrinks to a 22-pixel strip. Otherwise it
                ' takes a sixth of CE_DimW; for example, 1920 gives 320 pixels.
                If C1DockingTab1.AutoHiding = True Then
                    C1CommandDock1.Width = 22
                Else
                    C1CommandDock1.Width = CE_DimW / 6
                End If
            End If
            My.Settings.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub UI_ProjectCable_CablePropertyDockRight_Click(sender As System.Object, e As System.EventArgs) Handles UI_ProjectCable_CablePropertyDockRight.Click
        Try
            ' Mirror of the left-dock handler: it sets the right option, clears the left one,
            ' stores 4 and docks the panel on the right.
            If UI_ProjectCable_CablePropertyDockRight.Checked = False Then
                UI_ProjectCable_CablePropertyDockRight.Checked = True
                UI_ProjectCable_CablePropertyDockLeft.Checked = False
                My.Settings.UI_ProjectCable_CablePropertyDock = 4 'Dock Right
                C1CommandDock1.Dock = System.Windows.Forms.DockStyle.Right
                If C1DockingTab1.AutoHiding = True Then
                    C1CommandDock1.Width = 22
                Else
                    C1CommandDock1.Width = CE_DimW / 6
                End If
            End If
            My.Settings.Save()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub UpdateCableCodeButton_Click(sender As System.Object, e As System.EventArgs) Handles UpdateCableCodeButton.Click
        Try
            ' Moves the current column to CABLE_CODE first, so the edit below happens in that
            ' visible cell of the current row.
            C1TrueDBGrid1.Col = C1TrueDBGrid1.Columns.IndexOf("CABLE_CODE")
            ' Copies the code from the current row of C1TrueDBGrid2 into the current row of
            ' C1TrueDBGrid1.
            C1TrueDBGrid1.Columns("CABLE_CODE").Value = C1TrueDBGrid2.Columns("CABLE_CODE").Value
            ' Puts the grid into edit mode on that cell, so the new value is a pending edit rather
            ' than a change that is already finished.
            C1TrueDBGrid1.EditActive = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub UpdateCableCodeSizingButton_Click(sender As System.Object, e As System.EventArgs) Handles UpdateCableCodeSizingButton.Click
        Try
            ' Takes the row currently selected in C1TrueDBGrid2. A DBNull value converts to an
            ' empty string, while a Nothing value throws and lands in Catch.
            SizeValCableProposedSolvanexCode.Text = C1TrueDBGrid2.Columns("CABLE_CODE").Value.ToString
            ' Builds a one-line summary from the same row. For example, section 2.5, type FG7 and
            ' diameter 11 give "[Section: 2.5] [Type: FG7] [Diam.: 11] [" followed by the
            ' WIRE_CODE value and "]".
            SizeValCableProposedSolvanexCodeInfo.Text = "[Section: " & C1TrueDBGrid2.Columns("CABLE_SECTION").Value.ToString & "] [Type: " & C1TrueDBGrid2.Columns("CABLE_TYPE").Value.ToString & "] [Diam.: " & C1TrueDBGrid2.Columns("CABLE_DIAMETER").Value.ToString & "] [" & C1TrueDBGrid2.Columns("WIRE_CODE").Value.ToString & "]"
            ' Switches to the third docking tab (index 2) so the user sees the filled sizing
            ' fields. The PE, N and PEN handlers below do the same for their own code box.
            C1DockingTab1.SelectedIndex = 2
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub UpdateCableCodePESizingButton_Click(sender As System.Object, e As System.EventArgs) Handles UpdateCableCodePESizingButton.Click
        Try
            SizeValPEProposedSolvanexCode.Text = C1TrueDBGrid2.Columns("CABLE_CODE").Value.ToString
            C1DockingTab1.SelectedIndex = 2
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub UpdateCableCodeNSizingButton_Click(sender As System.Object, e As System.EventArgs) Handles UpdateCableCodeNSizingButton.Click
        Try
            SizeValNProposedSolvanexCode.Text = C1TrueDBGrid2.Columns("CABLE_CODE").Value.ToString
            C1DockingTab1.SelectedIndex = 2
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub UpdateCableCodePENSizingButton_Click(sender As System.Object, e As System.EventArgs) Handles UpdateCableCodePENSizingButton.Click
        Try
            SizeValPENProposedSolvanexCode.Text = C1TrueDBGrid2.Columns("CABLE_CODE").Value.ToString
            C1DockingTab1.SelectedIndex = 2
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub OrderCableComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles OrderCableComboBox1.SelectedIndexChanged
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Maps the combo index to an ORDER BY column list. For example, index 2 sorts by
            ' from-board, then to-board, then name. An index outside 0 to 7, such as -1 when
            ' nothing is selected, keeps the previous CE_OrderCable. Each list ends in a space
            ' before the "; " added by the query.
            If OrderCableComboBox1.SelectedIndex = 0 Then
                CE_OrderCable = "ID "
            ElseIf OrderCableComboBox1.SelectedIndex = 1 Then
                CE_OrderCable = "CABLE_NAME, CABLE_FROM_BOARD, CABLE_TO_BOARD "
            ElseIf OrderCableComboBox1.SelectedIndex = 2 Then
                CE_OrderCable = "CABLE_FROM_BOARD, CABLE_TO_BOARD, CABLE_NAME "
            ElseIf OrderCableComboBox1.SelectedIndex = 3 Then
                CE_OrderCable = "CABLE_TO_BOARD, CABLE_FROM_BOARD, CABLE_NAME "
            ElseIf OrderCableComboBox1.SelectedIndex = 4 Then
                CE_OrderCable = "CABLE_FROM_BOARD, CABLE_NAME, CABLE_TO_BOARD "
            ElseIf OrderCableComboBox1.SelectedIndex = 5 Then
                CE_OrderCable = "CABLE_TO_BOARD, CABLE_NAME, CABLE_FROM_BOARD "
            ElseIf OrderCableComboBox1.SelectedIndex = 6 Then
                CE_OrderCable = "CABLE_REFERENCE_BOARD, CABLE_NAME "
            ElseIf OrderCableComboBox1.SelectedIndex = 7 Then
                CE_OrderCable = "CABLE_CODE, CABLE_NAME "
            End If

            ' Reloads every cable of the current framework in the new order. Quotes in the
            ' framework name are doubled, so A'B is sent as 'A''B'.
            Dim CE_LQRY As String = "SELECT * FROM TABLE_CABLE WHERE PROJECT_FRAMEWORK LIKE '" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "' ORDER BY " & CE_OrderCable & "; "
            CE_TableName = "TABLE_CABLE" : Load_DataBASE(CE_LQRY, CE_TableName)
            ' Load_DataBASE only rebinds the grid, so the grid data refresh is called separately
            ' afterwards.
            Aggiorna_Dati_Griglia()
            ' Both the index and the column list are saved. The filter handlers build their ORDER
            ' BY from UI_ProjectCable_OrderCableString, so the settings must be updated here for
            ' filters to follow the chosen order.
            My.Settings.UI_ProjectCable_OrderCable = OrderCableComboBox1.SelectedIndex
            My.Settings.UI_ProjectCable_OrderCableString = CE_OrderCable
            My.Settings.Save()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub LastQueryRibbonButton_Click(sender As System.Object, e As System.EventArgs) Handles LastQueryRibbonButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Load_DataBASE stores every query it runs in CE_LastQuery. This therefore repeats
            ' whatever was loaded most recently, including a filtered load, and storing it again
            ' leaves it unchanged.
            Dim CE_LQRY As String = CE_LastQuery
            CE_TableName = "TABLE_CABLE" : Load_DataBASE(CE_LQRY, CE_TableName)
            Aggiorna_Dati_Griglia()
            Me.Cursor = Cursors.Default
            ' Lets pending window messages run so the grid repaints before the handler returns.
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ViewAllRibbonButton_Click(sender As System.Object, e As System.EventArgs) Handles ViewAllRibbonButton.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Same query as the sort handler, but it uses CE_OrderCable as it stands, without
            ' changing or saving the order settings.
            Dim CE_LQRY As String = "SELECT * FROM TABLE_CABLE WHERE PROJECT_FRAMEWORK LIKE '" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "' ORDER BY " & CE_OrderCable & "; "
            CE_TableName = "TABLE_CABLE" : Load_DataBASE(CE_LQRY, CE_TableName)
            Aggiorna_Dati_Griglia()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub SectionFilterButton_Click(sender As System.Object, e As System.EventArgs) Handles SectionFilterButton.Click
        Try
            Dim CE_LQRY As String = Nothing

            ' Records the UTC time of the filter request in the shared CE_CheckTimestamp field.
            CE_CheckTimestamp = DateTime.UtcNow
            ' Inner join on CABLE_CODE keeps only the project cables whose catalog entry in
            ' SYSTEM_CABLE has the current section stored in PRJ_CurrentCableCodeSection. Cables
            ' whose code has no SYSTEM_CABLE row are left out.
            CE_LQRY = "Select TABLE_CABLE.* From SYSTEM_CABLE INNER Join TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE " &
                    "Where (((TABLE_CABLE.PROJECT_FRAMEWORK) = '" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "') And ((SYSTEM_CABLE.CABLE_SECTION) = '" & Replace(My.Settings.PRJ_CurrentCableCodeSection, "'", "''") & "')) ORDER BY " & My.Settings.UI_ProjectCable_OrderCableString & ";"

            ' Reuses whatever CE_TableName an earlier load left, so the dataset table name stays
            ' the same as the last full load.
            Load_DataBASE(CE_LQRY, CE_TableName)

            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub TypeFilterButton_Click(sender As System.Object, e As System.EventArgs) Handles TypeFilterButton.Click
        Try
            Dim CE_LQRY As String = Nothing

            CE_CheckTimestamp = DateTime.UtcNow
            ' Same as the section filter, but it matches SYSTEM_CABLE.CABLE_TYPE against
            ' PRJ_CurrentCableCodeType.
            CE_LQRY = "Select TABLE_CABLE.* From SYSTEM_CABLE INNER Join TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE " &
                      "Where (((TABLE_CABLE.PROJECT_FRAMEWORK) = '" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "') And ((SYSTEM_CABLE.CABLE_TYPE) = '" & Replace(My.Settings.PRJ_CurrentCableCodeType, "'", "''") & "')) ORDER BY " & My.Settings.UI_ProjectCable_OrderCableString & ";"

            Load_DataBASE(CE_LQRY, CE_TableName)

            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Fills UsedSectionComboBox with each distinct catalog section used by cables of the current
    ''' framework, sorted, after one blank entry. The list is the only output; the function sets no
    ''' return value.
    ''' </summary>
    Private Function ProjectUsedSECTION() ' Lista Sezioni Cavi Utiizzate nel Progetto

        Try
            Dim CE_myConnString As String = My.Settings.CavplusE_PrjDB_StrConn
            Dim CE_myConnection As New SQLiteConnection
            ' Opens a separate connection just for this lookup; it is closed and disposed after
            ' the combo box is filled.
            CE_myConnection.ConnectionString = CE_myConnString : CE_myConnection.Open()

            Dim CE_SQL As String = "SELECT DISTINCT SYSTEM_CABLE.CABLE_SECTION FROM SYSTEM_CABLE INNER JOIN TABLE_CABLE ON SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE 
                                       WHERE (((TABLE_CABLE.PROJECT_FRAMEWORK)='" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "')) ORDER BY SYSTEM_CABLE.CABLE_SECTION;"
            Dim CE_dataset As New DataSet, CE_DataAdapter As SQLiteDataAdapter
            Dim CE_CommandBuilder As SQLiteCommandBuilder
            CE_DataAdapter = New SQLiteDataAdapter(CE_SQL, CE_myConnection)
            ' The command builder is attached to the adapter but is not needed for this read-only
            ' fill.
            CE_CommandBuilder = New SQLiteCommandBuilder(CE_DataAdapter)
            CE_DataAdapter.Fill(CE_dataset, "Tmp_UsedSECTION")

            ' The blank first item at index 0 is what the combo shows when nothing is chosen.
            UsedSectionComboBox.Items.Clear() : UsedSectionComboBox.Items.Add("")
            With CE_dataset.Tables("Tmp_UsedSECTION")
                ' Skips the loop when the query returns no rows. In that case the combo holds only
                ' the blank item.
                If .Rows.Count - 1 <> -1 Then
                    For K = 0 To CE_dataset.Tables("Tmp_UsedSECTION").Rows.Count - 1
                        UsedSectionComboBox.Items.Add(CE_dataset.Tables("Tmp_UsedSECTION").Rows(K).Item("CABLE_SECTION").ToString)
                    Next
                End If
            End With
            ' Selecting index 0 raises SelectedIndexChanged with empty text. The handler's
            ' empty-text check makes this a no-op, so filling the list never triggers a filtered
            ' load.
            UsedSectionComboBox.SelectedIndex = 0

            ' Reached only on success. If an earlier step throws, the Catch block runs and this
            ' close is skipped.
            CE_myConnection.Close() : CE_myConnection.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Function

    ''' <summary>
    ''' Same lookup as ProjectUsedSECTION, but it lists distinct CABLE_TYPE values into
    ''' UsedTypeComboBox.
    ''' </summary>
    Private Function ProjectUsedTYPE() ' Lista Tipologie Cavo Utiizzate nel Progetto

        Try
            Dim CE_myConnString As String = My.Settings.CavplusE_PrjDB_StrConn
            Dim CE_myConnection As New SQLiteConnection
            CE_myConnection.ConnectionString = CE_myConnString : CE_myConnection.Open()

            Dim CE_SQL As String = "SELECT DISTINCT SYSTEM_CABLE.CABLE_TYPE FROM SYSTEM_CABLE INNER JOIN TABLE_CABLE ON SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE 
                                       WHERE (((TABLE_CABLE.PROJECT_FRAMEWORK)='" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "')) ORDER BY SYSTEM_CABLE.CABLE_TYPE;"
            Dim CE_dataset As New DataSet, CE_DataAdapter As SQLiteDataAdapter
            Dim CE_CommandBuilder As SQLiteCommandBuilder
            CE_DataAdapter = New SQLiteDataAdapter(CE_SQL, CE_myConnection)
            CE_CommandBuilder = New SQLiteCommandBuilder(CE_DataAdapter)
            CE_DataAdapter.Fill(CE_dataset, "Tmp_UsedTYPE")

            UsedTypeComboBox.Items.Clear() : UsedTypeComboBox.Items.Add("")
            With CE_dataset.Tables("Tmp_UsedTYPE")
                If .Rows.Count - 1 <> -1 Then
                    For K = 0 To CE_dataset.Tables("Tmp_UsedTYPE").Rows.Count - 1
                        UsedTypeComboBox.Items.Add(CE_dataset.Tables("Tmp_UsedTYPE").Rows(K).Item("CABLE_TYPE").ToString)
                    Next
                End If
            End With
            UsedTypeComboBox.SelectedIndex = 0

            CE_myConnection.Close() : CE_myConnection.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Function

    Private Sub UsedSectionComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles UsedSectionComboBox.SelectedIndexChanged
        Try

            ' Runs the filter only for a non-empty choice. This ignores the blank item and the
            ' change raised when the list is filled or cleared.
            If String.IsNullOrEmpty(UsedSectionComboBox.Text) = False Then

                Dim CE_LQRY As String = Nothing

                CE_CheckTimestamp = DateTime.UtcNow
                ' The chosen section text goes into the query with quotes doubled. The order comes
                ' from the saved sort string.
                CE_LQRY = "Select TABLE_CABLE.* From SYSTEM_CABLE INNER Join TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE " &
                    "Where (((TABLE_CABLE.PROJECT_FRAMEWORK) = '" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "') And ((SYSTEM_CABLE.CABLE_SECTION) = '" & Replace(UsedSectionComboBox.Text, "'", "''") & "')) ORDER BY " & My.Settings.UI_ProjectCable_OrderCableString & ";"

                Load_DataBASE(CE_LQRY, CE_TableName)

                Me.Cursor = Cursors.Default
                Application.DoEvents()

                ' Empties the list after the load, so ProjectUsedSECTION must run again before
                ' another section can be picked. Any change event raised by the clearing is
                ' stopped by the empty-text check above.
                UsedSectionComboBox.Items.Clear()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub UsedTypeComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles UsedTypeComboBox.SelectedIndexChanged
        Try

            ' Same pattern as the section combo, applied to cable type.
            If String.IsNullOrEmpty(UsedTypeComboBox.Text) = False Then

                Dim CE_LQRY As String = Nothing

                CE_CheckTimestamp = DateTime.UtcNow
                CE_LQRY = "Select TABLE_CABLE.* From SYSTEM_CABLE INNER Join TABLE_CABLE On SYSTEM_CABLE.CABLE_CODE = TABLE_CABLE.CABLE_CODE " &
                          "Where (((TABLE_CABLE.PROJECT_FRAMEWORK) = '" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "') And ((SYSTEM_CABLE.CABLE_TYPE) = '" & Replace(UsedTypeComboBox.Text, "'", "''") & "')) ORDER BY " & My.Settings.UI_ProjectCable_OrderCableString & ";"

                Load_DataBASE(CE_LQRY, CE_TableName)

                Me.Cursor = Cursors.Default
                Application.DoEvents()

                ' Clears the type list after filtering. ProjectUsedTYPE has to refill it before
                ' the next pick.
                UsedTypeComboBox.Items.Clear()
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise Error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Central loader used by every handler here. It runs any SELECT against the project database
    ''' and makes the result the content of C1TrueDBGrid1.
    ''' </summary>
    Public Sub Load_DataBASE(ByVal CE_Sub_QRYString As String, ByVal CE_Sub_TableName As String) ' Load DB Form Elements from table
        ' Declared outside the Try so the Finally block can close it even when opening or filling
        ' fails.
        Dim CE_myConnection As New SQLiteConnection
        Try

            ' Saves the query before running it, so LastQueryRibbonButton and the QueryComboBox
            ' text show it even if the load then fails.
            CE_LastQuery = CE_Sub_QRYString
            QueryComboBox.Text = CE_LastQuery.ToString

            Dim CE_myConnString As String = My.Settings.CavplusE_PrjDB_StrConn
            CE_myConnection.ConnectionString = CE_myConnString
            CE_myConnection.Open()

            Dim CE_SQL As String = CE_Sub_QRYString
            ' The shared dataset, adapter and command builder are replaced on every call. Other
            ' code in the class that uses CESqlite_* always sees the latest load. The command
            ' builder lets that adapter generate change commands from the query.
            CESqlite_Dataset = New System.Data.DataSet
            CESqlite_DataAdapter = New SQLiteDataAdapter(CE_SQL, CE_myConnection)
            CESqlite_CommandBuilder = New SQLiteCommandBuilder(CESqlite_DataAdapter)
            ' The table is named CE_Sub_TableName in the dataset. The binding below must use the
            ' same name.
            CESqlite_DataAdapter.Fill(CESqlite_Dataset, CE_Sub_TableName)

            ' If Fill throws, these binding steps are skipped and the grid keeps showing the rows
            ' of the previous BindingSource1 content.
            BindingSource1.DataSource = CESqlite_Dataset
            BindingSource1.DataMember = CE_Sub_TableName
            C1TrueDBGrid1.DataSource = BindingSource1
            ' SetDataBinding with True keeps the grid's existing column layout instead of
            ' rebuilding it for the new table.
            C1TrueDBGrid1.SetDataBinding(BindingSource1, CE_Sub_TableName, True)

            CE_myConnection.Close() ' ... close DB

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            ' Closing again here covers the error path. After the close on the success path, this
            ' second close has no further effect.
            CE_myConnection.Close()
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
