' Sets up and closes the project cable form. On load it fixes the window size, binds the main grid
' and a linked grid to binding sources, restores their saved XML layouts, loads the project's
' cable rows, the system cable table and a dropdown list, then applies user settings that show or
' hide optional grid columns. On close it ends any grid edit, closes an open ProjectConnection
' form, clears column filters, and saves the grid layout and the dock panel state to settings. The
' exit button only ends editing and calls Close, so all saving runs through the FormClosed
' handler.
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Data.OleDb

Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

    Private Sub ProjectCable_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            ' The current size is copied into CE_DimW/CE_DimH and CLIENT_AREA_W/H, then reapplied
            ' after Dock is set to None, so the undocked form at the top-left corner keeps the
            ' size it had.
            Dim M_Width As Integer
            Dim M_Height As Integer
            M_Width = Me.Size.Width
            M_Height = Me.Size.Height
            CE_DimW = M_Width
            CE_DimH = M_Height
            CLIENT_AREA_W = M_Width
            CLIENT_AREA_H = M_Height
            Me.Dock = DockStyle.None
            Me.Size = New Size(M_Width, M_Height)
            Me.Location = New Point(0, 0)
            Me.C1TrueDBGrid1.DataSource = BindingSource1
            Me.C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_ProjectCable.xml")
            Dim SQLQuery1x As String
            ' Single quotes in the framework setting are doubled so they stay inside the SQL
            ' literal, e.g. A'B becomes 'A''B'. No wildcard is added, but any % or _ already in
            ' the setting still acts as a LIKE pattern.
            SQLQuery1x = "SELECT * FROM TABLE_CABLE WHERE PROJECT_FRAMEWORK LIKE '" & Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "'; "
            CE_TableName = "TABLE_CABLE"
            Load_DataBASE(SQLQuery1x, CE_TableName)
#If DEBUG Then
            Clipboard.Clear()
            ' In debug builds this replaces whatever the user had on the clipboard with the query text.
            Clipboard.SetText(SQLQuery1x)
#End If
            ' These bindings are added after Load_DataBASE, so the ID and ID_TIMESTAMP text boxes
            ' follow the current row of BindingSource1.
            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")
            'Linked Griglia
            Me.C1TrueDBGrid2.DataSource = BindingSource3
            Me.C1TrueDBGrid2.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_ProjectCableSystemCable.xml")
            Dim SQLQuery2x As String
            SQLQuery2x = "SELECT * FROM SYSTEM_CABLE;"
            CE_TableNameSystemCable = "SYSTEM_CABLE"
            Load_DataBASE_Linked_SystemCable(SQLQuery2x, CE_TableNameSystemCable)

            ' The dropdown load uses its own table name variable, so CE_TableName still holds
            ' TABLE_CABLE afterwards.
            Dim SQLQuery3x As String = "SELECT CABLE_CODE, CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER, " &
                               " CABLE_DESCRIPTION_1, CABLE_DESCRIPTION_2, CABLE_DESCRIPTION_3, WIRE_CODE" &
                               " FROM SYSTEM_CABLE ORDER BY " &
                               " CABLE_SECTION, CABLE_TYPE, CABLE_DIAMETER ASC; "
            Dim CE_TableName3x As String = "SYSTEM_CABLE"
            Load_DataBASE_Dropdown(SQLQuery3x, CE_TableName3x)

            Aggiorna_Dati_Griglia()
            Settings_USER()


            ' Each setting shows or hides columns of split 0. The menu check mark is only set in
            ' the True branch, so when a setting is False the item keeps its designer state.
            If My.Settings.UI_ProjectCable_ViewIniFinLength = False Then
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns("Initial Len.").Visible = False
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns("Final Len.").Visible = False
            Else
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns("Initial Len.").Visible = True
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns("Final Len.").Visible = True
                Me.UI_ViewIniFinlengthToolStripMenuItem.Checked = True
            End If

            'APPLICATION OF RIBON FUNCTION - CABLE JET

            If My.Settings.UI_ProjectCable_ViewCableJET = False Then
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns("JET").Visible = False
            Else
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns("JET").Visible = True
                Me.UI_ViewCableJETToolStripMenuItem.Checked = True
            End If
            'APPLICATION OF RIBON FUNCTION - ELECTRICAL DIAGRAM PAGE
            If My.Settings.UI_ProjectCable_ViewElectricalDiagramPage = False Then
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns("Elet.Diag.Page").Visible = False
            Else
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns("Elet.Diag.Page").Visible = True
                Me.UI_ViewCableElectDiagPageToolStripMenuItem.Checked = True
            End If
            'APPLICATION OF RIBON FUNCTION - WP CABLE AREA
            If My.Settings.UI_ProjectCable_ViewWPCableArea = False Then
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns("WP Area").Visible = False
            Else
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns("WP Area").Visible = True
                UI_ViewWPCableAreaToolStripMenuItem.Checked = True
            End If

            ' Cell tips follow the menu item's checked state at load time, not a saved setting.
            If UI_TipsCableCodeMenuItem.Checked = True Then
                Me.C1TrueDBGrid1.CellTips = C1.Win.C1TrueDBGrid.CellTipEnum.Floating
            Else
                Me.C1TrueDBGrid1.CellTips = C1.Win.C1TrueDBGrid.CellTipEnum.None
            End If


            ' The column filter menu handler is called directly with the load event's arguments,
            ' so its grid setup runs at start.
            ColumnFilterToolStripMenuItem_Click(sender, e)

            ' Every input group starts collapsed, and groups 4 and 5 are the only ones set to
            ' Collapsible False.
            Me.InputGroupHeader1.Collapsed = True
            Me.InputGroupHeader1.Collapsible = True

            Me.InputGroupHeader2.Collapsed = True
            Me.InputGroupHeader2.Collapsible = True

            Me.InputGroupHeader3.Collapsed = True
            Me.InputGroupHeader3.Collapsible = True


            Me.InputGroupHeader4.Collapsed = True
            Me.InputGroupHeader4.Collapsible = False

            Me.InputGroupHeader5.Collapsed = True
            Me.InputGroupHeader5.Collapsible = False


            Me.InputGroupHeader6.Collapsed = True
            Me.InputGroupHeader6.Collapsible = True

            Me.InputGroupHeader7.Collapsed = True
            Me.InputGroupHeader7.Collapsible = True

            Me.InputGroupHeader8.Collapsed = True
            Me.InputGroupHeader8.Collapsible = True

            Me.InputGroupHeader9.Collapsed = True
            Me.InputGroupHeader9.Collapsible = True


            Me.InputGroupHeader10.Collapsed = True
            Me.InputGroupHeader10.Collapsible = True


            Me.InputGroupHeader11.Collapsed = True
            Me.InputGroupHeader11.Collapsible = True

            ' This flag stays True while the form is open and is set back to False in FormClosed.
            My.Settings.ActiveArea_Cable = True

            If My.Application.Info.Version.Major <= 2 Then  'FUNZIONALITA NON ANCORA PRONTA, CAMPI VUOTI
                Me.C1DockingTabPage3.Enabled = False
            Else
            End If


            ' Tab 0 is selected as the last step, so the first page is the one shown when loading
            ' ends.
            Me.C1DockingTab1.SelectedIndex = 0


        Catch myerror As Exception
            ' Any failure skips the remaining setup steps. The message goes to a box, and the
            ' message with its stack trace goes to the clipboard. Finally still restores the
            ' cursor.
            MsgBox(myerror.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(myerror.Message & vbCrLf & "Stack Trace: " & vbCrLf & myerror.StackTrace)
            Return
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub ProjectCable_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try

            ' An open cell edit is ended by resetting the grid text and turning EditActive off
            ' before the grid moves to the first row.
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()


            ' The CavplusE check has an empty body. The first form named ProjectConnection is
            ' closed, and Exit For leaves the loop at once, so OpenForms is not indexed after it
            ' shrinks.
            For i As Integer = 0 To Application.OpenForms.Count() - 1
                If Application.OpenForms(i).Name.ToString = "CavplusE" Then
                End If
                If Application.OpenForms(i).Name.ToString = "ProjectConnection" Then
                    Application.OpenForms(i).Close()
                    Exit For
                End If
            Next


            ' The names are swapped: strColForStart holds the last index and strColForEnd holds 0,
            ' so with 10 columns K runs 0 to 9. With no columns the start is -1 and the loop does
            ' nothing. Filters are cleared before the layout is saved below.
            Dim strColForStart As Integer
            Dim strColForEnd As Integer
            strColForStart = CInt(C1TrueDBGrid1.Columns.Count - 1)
            strColForEnd = 0

            For K As Integer = strColForEnd To CInt(strColForStart)
                Dim strFilter As String = ""
                C1TrueDBGrid1.Columns(K).FilterText = strFilter
            Next


            'ProjectCable HELP XMLGRID LayOut Save.
            Me.C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\" & "CEnterprise_Grid_ProjectCable.xml")

            ' PRJ_CABLE RIBBON
            ' Save the Ribbon Cable Property Width in background
            My.Settings.UI_ProjectCable_CablePropertyWidth = Me.C1CommandDock1.Width

            ' Save the Ribbon Cable Property Auto Hiding in background
            My.Settings.UI_ProjectCable_CablePropertyAutoHide = Me.C1DockingTab1.AutoHiding
            ' Save the Ribbon Cable Property Docking in background
            My.Settings.UI_ProjectCable_CablePropertyDock = Me.C1CommandDock1.Dock


            ' Save writes the layout-related settings assigned above. ActiveArea_Cable is changed
            ' after this call, so that change is not saved here.
            My.Settings.Save()


            ' End PRJ_CABLE RIBBON

            My.Settings.ActiveArea_Cable = False
            Me.Visible = False
        Catch ex As Exception
            ' If a step fails, the steps after it are skipped, including the settings save when
            ' the failure comes earlier.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Return
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' DoEvents lets pending messages run before Close raises FormClosed, where the layout and
    ''' settings are saved.
    ''' </summary>
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Try
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()


            Application.DoEvents()
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
            Return
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

End Class
End Namespace
