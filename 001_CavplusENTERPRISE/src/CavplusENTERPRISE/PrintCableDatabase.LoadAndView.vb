' Shows one database table, whose name is given to the constructor, in a C1TrueDBGrid form. The
' grid and two record text boxes share BindingSource1, so they all follow the same current row.
' Load restores the grid layout from an XML file in the user's settings folder, queries every row
' through Load_DataBASE, adds the bindings and then applies the user's permissions. Closing clears
' the column filters and saves the layout back to the same file. Menu handlers reload rows for the
' current project framework, switch the filter style, switch horizontal splitting and export.
Namespace CavplusENTERPRISE
Partial Public Class PrintCableDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

#Region "Componenti Tool Ribbon"
#End Region
#Region "Dichiarazione Variabili Locali"
    Private CE_VerifyNewRow As Boolean = False
    Private CE_CheckFirstRow As Integer = 0
    Private CE_ReloadData As Boolean = False
    Private CE_CheckTimestamp As DateTime = #12:00:00 AM#
    ''' <summary>
    ''' CE_DimW and CE_DimH receive the form's width and height when it loads.
    ''' </summary>
    Private CE_DimW As Integer = 0
    Private CE_DimH As Integer = 0
#End Region
#Region "Controlli nel Form"
    Private CESqlite_BindigSource As New BindingSource
#End Region

    ''' <summary>
    ''' The table name is later joined unquoted into SQL text, so it must be a plain table
    ''' identifier. The file name is only stored here.
    ''' </summary>
    Public Sub New(ByVal PrintTableDatabase As String, ByVal PrintFileDatabase As String)
        InitializeComponent()
        CE_TableName = PrintTableDatabase
        CE_FilePrinting = PrintFileDatabase

    End Sub

#Region "Caricamento e chiusura Form"
    Private Sub PrintCableDatabase_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Dim W As Integer = Me.Size.Width
            Dim H As Integer = Me.Size.Height
            CE_DimW = W
            CE_DimH = H

            ' The grid is bound to the same BindingSource1 that Rec_ID and Rec_Timestamp use
            ' below, so moving in the grid changes what those boxes show.
            C1TrueDBGrid1.DataSource = BindingSource1
            ' This path must stay identical to the one passed to SaveLayout in FormClosed, or
            ' saved column settings are never read back.
            C1TrueDBGrid1.LoadLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER + "\CEnterprise_Grid_PrintCableDatabase.xml")

            ' The startup query has no WHERE clause and returns every row, unlike
            ' ViewAllToolStripMenuItem_Click, which keeps only the current framework.
            Dim QueryAva As String = "SELECT * FROM " + CE_TableName + "; "
            Load_DataBASE(QueryAva, CE_TableName)

            ' The bindings are added after the first load. The bound data must expose columns
            ' named ID and ID_TIMESTAMP, and any failure here ends up in the Catch below.
            Rec_ID.DataBindings.Add("Text", BindingSource1, "ID")
            Rec_Timestamp.DataBindings.Add("Text", BindingSource1, "ID_TIMESTAMP")

            ' Settings_USER runs after the data load because it reaches the PROJECT_FRAMEWORK
            ' display column of split 0.
            Aggiorna_Dati_Griglia()
            Call Settings_USER()
            ' Both radio handlers are called directly with the load's own arguments so their
            ' current checked state takes effect before the user touches them.
            NOTERadioButton1_CheckedChanged(sender, e)
            LOGORadioButton1_CheckedChanged(sender, e)

        Catch ex As Exception
            ' Every handler in this form uses the same error pattern: a critical message box, then
            ' the message and stack trace copied to the clipboard for reporting.
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub PrintCableDatabase_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' Any cell edit still open is ended before the grid is moved and its layout saved.
            If C1TrueDBGrid1.EditActive = True Then
                Me.C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            ' After MoveFirst, EditActive is checked again and ended if an edit is open on the new
            ' current row.
            C1TrueDBGrid1.MoveFirst()
            If C1TrueDBGrid1.EditActive = True Then
                C1TrueDBGrid1.EditActive = False
            End If

            Dim iCount As Integer, i As Integer
            For iCount = 0 To Application.OpenForms.Count - 1
                If Application.OpenForms.Item(iCount).Name.ToString = "CavplusE" Then
                End If
            Next iCount
            ' Filters are cleared on every column first, so the saved layout does not reopen the
            ' grid already filtered.
            For iCount = 0 To C1TrueDBGrid1.Columns.Count - 1
                C1TrueDBGrid1.Columns(iCount).FilterText = ""
            Next iCount
            '-SAVE LAYOUT----------------------------------------------------------------
            C1TrueDBGrid1.SaveLayout(My.Settings.User_MYDOCUMENT_XMLGRID_FOLDER + "\CEnterprise_Grid_PrintCableDatabase.xml")
            ' The form is hidden once the layout has been written.
            Me.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' This handler only ends editing and calls Close. The layout is saved in FormClosed, which
    ''' Close raises. DoEvents lets pending UI messages run before the form closes.
    ''' </summary>
    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        Try
            If C1TrueDBGrid1.EditActive = True Then
                Me.C1TrueDBGrid1.ResetText()
                C1TrueDBGrid1.EditActive = False
            End If
            C1TrueDBGrid1.MoveFirst()
            Application.DoEvents()
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Applies permissions from My.Settings. Non-admins lose the split container and PrintDocument.
    ''' Viewers get a read-only grid with the add, delete and filtered-delete commands disabled.
    ''' Other users get full grid editing, but the buttons keep their designer state.
    ''' </summary>
    Private Sub Settings_USER()
        Try
            If My.Settings.User_ADMIN = False Then
                C1SplitContainer1.Visible = False
                PrintDocument.Enabled = False
            End If

            If My.Settings.User_VIEWER = True Then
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
            ' In the Solvanex edition, only admins may export or open the folder.
            If My.Settings.CavplusE_Solvanex_Version = True And My.Settings.User_ADMIN = False Then
                ExportDataToolStripMenuItem.Enabled = False
                ExportPDFToolStripMenuItem.Enabled = False
                OpenFolder.Visible = False
            End If
            ' Only the FORNITORI department changes XLS export: it is allowed in the Solvanex
            ' edition and blocked otherwise. Other departments keep the designer setting.
            If My.Settings.User_SOLVANEX_DEPARTMENT = "FORNITORI" Then
                If My.Settings.CavplusE_Solvanex_Version = True Then
                    ExportDocumentXLS.Enabled = True
                Else
                    ExportDocumentXLS.Enabled = False
                End If

            End If

            ' PROJECT_FRAMEWORK is locked in split 0 for every user, whatever their role.
            Me.C1TrueDBGrid1.Splits(0).DisplayColumns("PROJECT_FRAMEWORK").Locked = True ' blocco del campo Codice Impianto
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    ''' <summary>
    ''' Despite the menu name, this reloads only the rows whose PROJECT_FRAMEWORK matches the
    ''' current framework setting. When the setting has no % or _, LIKE matches only that value.
    ''' </summary>
    Private Sub ViewAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ViewAllToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            ' Single quotes in the setting are doubled so the value stays inside the SQL literal;
            ' for example A'B becomes A''B.
            Dim QueryAva As String = "SELECT * FROM " + CE_TableName + " WHERE PROJECT_FRAMEWORK LIKE '" + Replace(My.Settings.CavplusE_PrjDB_Framework, "'", "''") + "'; "
            Load_DataBASE(QueryAva, CE_TableName)
            Aggiorna_Dati_Griglia()
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Switches between two filter styles. When checked, dropdown and multi-select filtering are
    ''' turned off on every column. When unchecked, they are turned on. The FilterEscape value swaps
    ''' between the two strings at each switch. Afterwards the check mark shows whether dropdown
    ''' filtering is on.
    ''' </summary>
    Private Sub ColumnFilterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ColumnFilterToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            Dim iCount As Integer, i As Integer
            ' iCount is the last column index; a grid with no columns gives -1 and both loops are
            ' skipped.
            iCount = C1TrueDBGrid1.Columns.Count - 1

            If ColumnFilterToolStripMenuItem.Checked = True Then
                For i = 0 To iCount
                    C1TrueDBGrid1.Columns(i).FilterDropdown = False
                    C1TrueDBGrid1.Columns(i).FilterMultiSelect = False
                    C1TrueDBGrid1.Columns(i).FilterEscape = "|%"
                Next i
                ColumnFilterToolStripMenuItem.Checked = False
            Else
                For i = 0 To iCount
                    C1TrueDBGrid1.Columns(i).FilterDropdown = True
                    C1TrueDBGrid1.Columns(i).FilterMultiSelect = True
                    C1TrueDBGrid1.Columns(i).FilterEscape = "*%"
                Next i
                ColumnFilterToolStripMenuItem.Checked = True
            End If
            Me.Cursor = Cursors.Default
            Application.DoEvents()
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Switches AllowHorizontalSplit on or off, and the menu's check mark always matches the new
    ''' setting.
    ''' </summary>
    Private Sub SplitGridToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SplitGridToolStripMenuItem.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()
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
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Exporting relies on the grid's own ExportTo. Settings_USER disables this item for non-admins
    ''' in the Solvanex edition.
    ''' </summary>
    Private Sub ExportDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportDataToolStripMenuItem.Click
        Try
            C1TrueDBGrid1.ExportTo() ' esporto in excel

        Catch ex As Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Copies the button's caption to the clipboard. The clipboard is cleared first, so only this
    ''' text remains on it.
    ''' </summary>
    Private Sub RibbonButton1_Click(sender As Object, e As EventArgs) Handles RibbonButton1.Click
        Try
            Clipboard.Clear()
            Clipboard.SetText(RibbonButton1.Text)
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical + vbOKOnly, "Cavplus Enterprise error ...")
            Clipboard.Clear()
            Clipboard.SetText(ex.Message + vbNewLine + "Stack Trace: " + vbNewLine + ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
End Class
End Namespace
