' Shows the rows of a database table in a bound grid, restores and saves the grid layout as an XML
' file in the user's grid folder, and turns editing, printing and export on or off from user-role
' settings. The constructor stores the table name. Load then builds the query, calls
' Load_DataBASE, binds the ID and timestamp boxes, refreshes the grid and applies Settings_USER,
' in that order. Menu handlers reload the rows filtered by project framework or toggle grid filter
' and split modes. Closing clears column filters before saving the layout. Each event handler and
' Settings_USER reports an error in a message box and copies the message and stack trace to the
' clipboard.
Imports C1.Win.C1FlexGrid

Namespace CavplusENTERPRISE
Partial Public Class PrintCableInterconnectionDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm


    Dim CE_VerifyNewRow As Boolean = False
    Dim CESqlite_BindigSource As BindingSource = New BindingSource()

    ''' <summary>
    ''' Load builds its SELECT from CE_TableName, so the table name has to be stored here, before
    ''' the form is shown.
    ''' </summary>
    Public Sub New(ByVal PrintTableDatabase As String,
                   ByVal PrintFileDatabase As String)
        ' This call is required by the designer.
        InitializeComponent()
        CE_TableName = PrintTableDatabase
        CE_FilePrinting = PrintFileDatabase
    End Sub

#Region "FORM MAIN LOAD / CLOSE"

    Private Sub PrintCableInterconnectionDatabase_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try

            'DIMENSIONI MIN FORM GRID RIPRISTINO
            Dim W_Form As Integer = Me.Size.Width
            Dim H_Form As Integer = Me.Size.Height
            CE_DimW = W_Form
            CE_DimH = H_Form

            '  ***GRID BINDING***
            C1TrueDBGrid1.DataSource = BindingSource1
            ' The layout is restored only when the file exists, so on first use the designer
            ' layout stays. FormClosed writes the file that is read back here.
            If System.IO.File.Exists(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\CEnterprise_Grid_PrintCableInterconnectionDatabase.xml") Then C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\CEnterprise_Grid_PrintCableInterconnectionDatabase.xml")

            ' Creating SELECT query
            Dim CE_SQL_SELECT_COMMAND As String = Nothing
            ' This first load reads the whole table with no framework filter, unlike View All,
            ' which limits rows to the current project framework.
            CE_SQL_SELECT_COMMAND = "SELECT * FROM " & CE_TableName & "; "
            CE_TableName = CE_TableName

            ' The two bindings below name the ID and ID_TIMESTAMP columns, so they are added after
            ' the data is loaded. Once bound, the boxes follow whichever row is current in
            ' BindingSource1.
            Load_DataBASE(CE_SQL_SELECT_COMMAND, CE_TableName)
            Me.Rec_ID.DataBindings.Add("Text", Me.BindingSource1, "ID")
            Me.Rec_Timestamp.DataBindings.Add("Text", Me.BindingSource1, "ID_TIMESTAMP")
            Aggiorna_Dati_Griglia()


            ' SETTINGS UTENTE
            Settings_USER()

            ' *** Disabilito comando stampa documento solvanex ***
            If Not My.Settings.User_SOLVANEX Then
                ' Settings_USER also disables printing for non-admin users, so the print command
                ' stays enabled only for an admin whose User_SOLVANEX flag is set.
                PrintDocument.Enabled = False
            End If

        Catch ex As Exception
            ' Standard error path: show the message, then replace the clipboard contents with the
            ' message and stack trace so the user can paste it.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub PrintCableInterconnectionDatabase_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try

            ' Any open cell edit has its text reset and edit mode ended before the grid moves to
            ' the first row, so a half-typed value is not left pending.
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()

            ' Checks again after MoveFirst and ends any edit that is still active.
            If C1TrueDBGrid1.EditActive Then
                C1TrueDBGrid1.EditActive = False
            End If

            ' CHECK IS MDI CHILD
            Dim CE_i As Integer = 0
            Do While CE_i <= Application.OpenForms.Count - 1
                If Application.OpenForms.Item(CE_i).Name.ToString = "CavplusE" Then
                    ' NON FA NULLA
                Else
                End If
                CE_i = CE_i + 1
            Loop

            ' PULIZIA FILTER
            Dim CE_FILTERCOLUMNS As Integer = Me.C1TrueDBGrid1.Columns.Count - 1
            Dim CE_j As Integer = 0
            Do While CE_j <> CE_FILTERCOLUMNS + 1
                Me.C1TrueDBGrid1.Columns.Item(CE_j).FilterText = ""
                CE_j = CE_j + 1
            Loop
            ' This is the same path that Load checks, so the next open restores this layout.
            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER & "\CEnterprise_Grid_PrintCableInterconnectionDatabase.xml")
            Me.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub ExitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitButton.Click
        Try

            ' Ends any edit and moves to the first row, then DoEvents lets pending grid messages
            ' run before Close. Close raises FormClosed, which repeats the cleanup and saves the
            ' layout.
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
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
#End Region

#Region "SETTINGS USER"
    ''' <summary>
    ''' The checks are independent, so a non-admin viewer gets both sets of limits. The viewer
    ''' branch disables the add and delete buttons, but the else branch only re-enables grid editing
    ''' and leaves those buttons as the designer set them.
    ''' </summary>
    Private Sub Settings_USER()
        Try

            ' GESTIONE UTENTE
            If My.Settings.User_ADMIN = False Then
                C1SplitContainer1.Visible = False
                PrintDocument.Enabled = False
                ExportDataToolStripMenuItem.Enabled = False
            End If

            If My.Settings.User_VIEWER = True Then
                C1TrueDBGrid1.AllowAddNew = False
                C1TrueDBGrid1.AllowDelete = False
                C1TrueDBGrid1.AllowUpdate = False
                ' MENU BUTTON
                Me.AddNewButton.Enabled = False
                Me.DeleteButton.Enabled = False
                Me.DeleteFilterdDataToolStripMenuItem.Enabled = False
            Else
                C1TrueDBGrid1.AllowAddNew = True
                C1TrueDBGrid1.AllowDelete = True
                C1TrueDBGrid1.AllowUpdate = True
            End If

            ' CONTROLLI SOLVANEX
            If My.Settings.CavplusE_Solvanex_Version = True And My.Settings.User_ADMIN = False Then
                ExportDataToolStripMenuItem.Enabled = False
                ExportPDFToolStripMenuItem.Enabled = False
                OpenFolder.Visible = False
            End If
            ' Exact, case-sensitive match on the department setting.
            If My.Settings.User_SOLVANEX_DEPARTMENT = "FORNITORI" Then
                Me.ExportDocumentXLS.Enabled = False
            End If

            ' BLOCCA COLONNA PROGETTO SPECIFICO
            Me.C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_FRAMEWORK").Locked = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "FILTRI GRIGLIA DB"
    ''' <summary>
    ''' Reloads the rows whose PROJECT_FRAMEWORK matches the current framework setting. Single
    ''' quotes are doubled, so A'B becomes 'A''B' and stays one literal. Because LIKE is used, a %
    ''' or _ in the setting acts as a wildcard.
    ''' </summary>
    Private Sub ViewAllToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ViewAllToolStripMenuItem.Click
        Try

            Me.Cursor = Cursors.WaitCursor

            Dim SQL_STRING As String = Nothing

            '  SHOW ALL
            SQL_STRING = "SELECT * FROM " & CE_TableName & " WHERE PROJECT_FRAMEWORK LIKE '" & _
                                                        Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") & "'; "
            CE_TableName = CE_TableName

            Load_DataBASE(SQL_STRING, CE_TableName)
            Aggiorna_Dati_Griglia()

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
    Private Sub ColumnFilterToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ColumnFilterToolStripMenuItem.Click
        Try

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Dim CE_FILTERCOLUMNS As Integer = Me.C1TrueDBGrid1.Columns.Count - 1
            Dim CE_i As Integer = 0
            ' Checked means dropdown multi-select filtering is on. Clicking turns it off for every
            ' column and clears the check, and the other branch does the reverse. The escape
            ' pattern changes together with the mode.
            If ColumnFilterToolStripMenuItem.Checked Then
                Do While CE_i <= CE_FILTERCOLUMNS
                    Me.C1TrueDBGrid1.Columns.Item(CE_i).FilterDropdown = False
                    Me.C1TrueDBGrid1.Columns.Item(CE_i).FilterMultiSelect = False
                    Me.C1TrueDBGrid1.Columns.Item(CE_i).FilterEscape = "|%"
                    CE_i = CE_i + 1
                Loop
                ColumnFilterToolStripMenuItem.Checked = False
            Else
                Do While CE_i <= CE_FILTERCOLUMNS
                    Me.C1TrueDBGrid1.Columns.Item(CE_i).FilterDropdown = True
                    Me.C1TrueDBGrid1.Columns.Item(CE_i).FilterMultiSelect = True
                    Me.C1TrueDBGrid1.Columns.Item(CE_i).FilterEscape = "*%"
                    CE_i = CE_i + 1
                Loop
                ColumnFilterToolStripMenuItem.Checked = True
            End If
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
    Private Sub SplitGridToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles SplitGridToolStripMenuItem.Click
        Try

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' Flips the menu check and the grid's horizontal split permission together, so the
            ' check always shows whether splitting is allowed.
            If SplitGridToolStripMenuItem.Checked = True Then
                SplitGridToolStripMenuItem.Checked = False
                C1TrueDBGrid1.AllowHorizontalSplit = False
            Else
                SplitGridToolStripMenuItem.Checked = True
                C1TrueDBGrid1.AllowHorizontalSplit = True
            End If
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
    Private Sub ExportDataToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ExportDataToolStripMenuItem.Click
        Try
            ' Uses the grid's own export with no arguments. Failures go to the standard error
            ' path.
            Me.C1TrueDBGrid1.ExportTo()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message & vbCrLf & "Stack Trace: " & vbCrLf & ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "TITLE BAR COPY"

    ''' <summary>
    ''' Puts the ribbon button's caption on the clipboard, clearing the clipboard first so only this
    ''' text is left.
    ''' </summary>
    Private Sub RibbonButton1_Click(sender As System.Object, e As System.EventArgs) Handles RibbonButton1.Click
        Try
            Clipboard.Clear()
            Clipboard.SetText(Me.RibbonButton1.Text)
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
