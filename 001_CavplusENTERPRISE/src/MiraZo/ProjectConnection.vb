Imports System.Data.SQLite
Imports C1.C1Excel.C1CellStyleFlag
Imports C1.C1Excel
Imports PelrerioE_db.SQL_db

Namespace MiraZo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProjectConnection
    Inherits C1.Win.Ribbon.C1RibbonForm

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container exists only when the designer added components that need disposing, so
        ' this check avoids a null reference on forms without them.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form must be disposed even when disposing is False, so that it releases its
        ' window handle on the finalizer path too.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' These fields are declared WithEvents, so any Handles clauses attach when a control is
    ''' assigned, and reassigning a field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents C1StatusBar1 As C1.Win.Ribbon.C1StatusBar
    Friend WithEvents RibbonButton1 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents C1TrueDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents Rec_Timestamp As System.Windows.Forms.Label
    Friend WithEvents BindingNavigator1 As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Rec_ID As System.Windows.Forms.Label
    Friend WithEvents C1TrueDBDropdown1 As C1.Win.C1TrueDBGrid.C1TrueDBDropdown
    Friend WithEvents AddNewButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteFilterdDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents C1SplitContainer1 As C1.Win.C1SplitContainer.C1SplitContainer
    Friend WithEvents C1SplitterPanel1 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents QueryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents QueryButton As System.Windows.Forms.Button
    Friend WithEvents C1TrueDBGrid2 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents C1SplitContainer2 As C1.Win.C1SplitContainer.C1SplitContainer
    Friend WithEvents C1SplitterPanel2 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents C1SplitterPanel3 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents ResizeFormButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents C1CommandHolder1 As C1.Win.C1Command.C1CommandHolder
    Friend WithEvents C1StatusBar2 As C1.Win.Ribbon.C1StatusBar
    Friend WithEvents RibbonLabel1 As C1.Win.Ribbon.RibbonLabel
    Friend WithEvents RibbonLabel2 As C1.Win.Ribbon.RibbonLabel
    Friend WithEvents C1SplitterPanel4 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents CmdCablePrevious As C1.Win.C1Command.C1Command
    Friend WithEvents CmdCableNext As C1.Win.C1Command.C1Command
    Friend WithEvents CmdBridgeInsert As C1.Win.C1Command.C1Command
    Friend WithEvents CmdBridgeDelete As C1.Win.C1Command.C1Command
    Friend WithEvents CmdExportFrom As C1.Win.C1Command.C1Command
    Friend WithEvents CmdExportTo As C1.Win.C1Command.C1Command
    Friend WithEvents CmdExportAll As C1.Win.C1Command.C1Command
    Friend WithEvents CmdImportFrom As C1.Win.C1Command.C1Command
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

    '***************************
    Private CE_TableName As String = Nothing
    Private CE_VerifyNewRow As Boolean = False
    Private CE_LastQuery As String = Nothing
    Private CE_CheckFirstRow As Integer = 0
    Private CE_ReloadData As Boolean = False
    '***************************
    Private CE_TableNameLinked As String = Nothing
    ''' <summary>
    ''' Each of these fields has a counterpart without the Linked suffix above, with the same type
    ''' and starting value.
    ''' </summary>
    Private CE_VerifyNewRowLinked As Boolean = False
    Private CE_CheckFirstRowLinked As Integer = 0
    Private CE_ReloadDataLinked As Boolean = False
    '***************************
    Private CE_DimW As Integer = 0
    Private CE_DimH As Integer = 0
    ''' <summary>
    ''' Assigning Nothing to a DateTime gives DateTime.MinValue, not a null value, so comparisons
    ''' against it never see an empty value.
    ''' </summary>
    Private CE_CheckTimestamp As DateTime = Nothing

    '**************************************
    Private ConnectionExport As New ArrayList
    ''' <summary>
    ''' These lists are created with the form, so they start empty rather than Nothing.
    ''' </summary>
    Private ConnectionExportFrom As New ArrayList
    Private ConnectionExportTo As New ArrayList

    '-----------------------------------------------------------
    Private CESqlite_Connection As SQLiteConnection
    Private CESqlite_Dataset As DataSet
    Private CESqlite_DataAdapter As SQLiteDataAdapter
    ''' <summary>
    ''' The command builder generates insert, update and delete commands from the adapter's select
    ''' command. That query must return a primary key or unique column, or updates and deletes
    ''' cannot be generated.
    ''' </summary>
    Private CESqlite_CommandBuilder As SQLiteCommandBuilder
    ''' <summary>
    ''' This binding source is created with the form and is separate from BindingSource1 and
    ''' BindingSource2 placed by the designer.
    ''' </summary>
    Private CESqlite_BindigSource As New BindingSource

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control stays Nothing until it
    ''' creates and assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
