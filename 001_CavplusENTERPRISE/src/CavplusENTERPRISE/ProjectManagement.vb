' Declares the controls and per-form state of a ribbon-based form that shows records in a true DB
' grid, moves through them with a binding navigator toolbar, and offers toolbar commands such as
' add, delete, filter, export and query selection. It also holds the SQLite connection, dataset,
' data adapter, command builder and binding source used to load and save rows. The constructor
' builds the controls through InitializeComponent, and Dispose releases the component container
' before the base form cleans up.
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Drawing.Printing

Namespace CavplusENTERPRISE
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProjectManagement
    Inherits C1.Win.Ribbon.C1RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on explicit disposal (disposing True), and only if it was
        ' created; during finalization other managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, so the form's handle and child controls are released
        ' even when there is no component container.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls, and assigning a new instance to
    ''' one of these fields moves those handlers to the new instance automatically.
    ''' </summary>
    Friend WithEvents BindingSource1 As BindingSource
    Friend WithEvents C1StatusBar1 As C1.Win.Ribbon.C1StatusBar
    Friend WithEvents RibbonButton1 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonLabel1 As C1.Win.Ribbon.RibbonLabel
    Friend WithEvents RibbonLabel2 As C1.Win.Ribbon.RibbonLabel
    Friend WithEvents C1TrueDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents Rec_Timestamp As Label
    Friend WithEvents BindingNavigator1 As BindingNavigator
    Friend WithEvents BindingNavigatorCountItem As ToolStripLabel
    Friend WithEvents BindingNavigatorMoveFirstItem As ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ExitButton As ToolStripButton
    Friend WithEvents Rec_ID As Label
    Friend WithEvents AddNewButton As ToolStripButton
    Friend WithEvents DeleteButton As ToolStripButton
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ViewAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ColumnFilterToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SplitGridToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents DeleteFilterdDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExportDataToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ExportPDFToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents C1SplitContainer1 As C1.Win.C1SplitContainer.C1SplitContainer
    Friend WithEvents C1SplitterPanel1 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents QueryComboBox As ComboBox
    Friend WithEvents C1TrueDBDropdown1 As C1.Win.C1TrueDBGrid.C1TrueDBDropdown
    Friend WithEvents QueryButton As Button
    Friend WithEvents SelectFrameworkButton As ToolStripButton
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents NewQueryButton As Button
    Friend WithEvents LocalButton As ToolStripDropDownButton
    Friend WithEvents ExportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ImportToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents UnlockedToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' These CE_ fields start empty: Nothing, False or 0, so code that reads them must cope with
    ''' those starting values before they are first assigned.
    ''' </summary>
    Dim CE_TableName As String = Nothing
    Dim CE_VerifyNewRow As Boolean = False
    Dim CE_LastQuery As String = Nothing
    Dim CE_CheckFirstRow As Integer = 0
    Dim CE_ReloadData As Boolean = False
    ''' <summary>
    ''' In VB, assigning Nothing to a Date gives Date.MinValue (midnight, 1 January year 1), not a
    ''' null, so an unset timestamp is that minimum date.
    ''' </summary>
    Dim CE_CheckTimestamp As Date = Nothing
    Dim CE_DimW As Integer = 0
    Dim CE_DimH As Integer = 0

    '******************************************************** Sqlite CONNECTIONS ********************************************************
    Private CESqlite_Connection As SQLiteConnection     '---SQLIte Connection for Costs
    Private CESqlite_Dataset As DataSet                 '---SQLite Dataset for Costs
    ''' <summary>
    ''' SQLiteCommandBuilder generates insert, update and delete commands from the adapter's select
    ''' command, which works only when the select returns a primary or unique key column.
    ''' </summary>
    Private CESqlite_DataAdapter As SQLiteDataAdapter   '---SQLite Dataadapter for Costs
    Private CESqlite_CommandBuilder As SQLiteCommandBuilder '---SQLite Command builder for Costs
    ''' <summary>
    ''' This binding source is created when the field is initialised, before the constructor runs,
    ''' while the connection, dataset, adapter and builder above stay Nothing until code assigns
    ''' them.
    ''' </summary>
    Private CESqlite_BindigSource As New BindingSource  '---SQLite Binding Source for Costs
    '*************************************************************************************************************************************

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
