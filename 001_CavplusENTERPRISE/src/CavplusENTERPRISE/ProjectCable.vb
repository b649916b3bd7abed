' Declares the controls and per-instance state of a ribbon-based Windows Forms window, kept in a
' designer-generated partial class. Most fields are ComponentOne input-panel items declared Friend
' WithEvents, so handlers can attach to them through Handles clauses and other code in the
' assembly can reach them. Many inputs come as sets of a value box, a button and a label, grouped
' under InputGroupHeader captions. The form also keeps a table name, a query string, a timestamp
' and a SQLite connection, dataset, adapter and command builder, which together let rows be read
' into memory and written back.
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.C1TrueDBGrid.Design
Imports System.Data.SQLite
Imports System.Resources
Imports C1.Win.C1Gauge.GaugeNeedle
Imports C1.Framework
Imports CavplusE_db.CavplusE_Dbase
Imports CavplusE_db.CavplusE_Dbase_TableBinding
Imports CavplusE_db.LoadDbaseWorkspace
Imports CavplusENTERPRISE.ClassAPP_SETTINGS

Namespace CavplusENTERPRISE
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each InputGroupHeader starts a captioned section in the input panel, and the numbered
    ''' headers split the sizing inputs below into separate groups.
    ''' </summary>
    Friend WithEvents InputGroupHeader3 As C1.Win.C1InputPanel.InputGroupHeader
    ''' <summary>
    ''' The InputOption fields after each InputComboBox are declared as their own fields, so each
    ''' option can be read, checked or handled by name and not only through the combo box's item
    ''' list.
    ''' </summary>
    Friend WithEvents SizeValConductor As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents SiveValConductor1 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SiveValConductor2 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeBtnConductor As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValCoresType As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents SizeValCoresType1 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValCoresType2 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValCoresType3 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValCoresType4 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValCoresType5 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValCoresType6 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValCoresType7 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValCoresType8 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeLblCoresType As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValLaying As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents SizeValLaying1 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValLaying2 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValLaying3 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeLblLayin As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValInsulation As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents SizeValInsulation1 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValInsulation2 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeLblInsulation As C1.Win.C1InputPanel.InputLabel
    ''' <summary>
    ''' The numeric inputs from here on repeat a pattern of a Val numeric box, a Btn button and a
    ''' Lbl caption label, so code that handles one set can be mirrored for its neighbours.
    ''' </summary>
    Friend WithEvents SizeValCustomDerating As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeBtnCustomDerating As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblCustomDerating As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputGroupHeader4 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputGroupHeader5 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents SizeValTemperatureAmbient As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeBtnTemperatureAmbient As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblTemperatureAmbient As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValK2A As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeBtnK2A As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblK2A As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValK3A As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeBtnK3A As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblK3A As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputGroupHeader6 As C1.Win.C1InputPanel.InputGroupHeader
    ''' <summary>
    ''' This button and the SizeValAmpacityDerated numeric box next to it form the result area of
    ''' the sizing inputs.
    ''' </summary>
    Friend WithEvents SizeBtnCalculateAmpacityDerated As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeValAmpacityDerated As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeLblAmpacityDerated As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValTemperatureGround As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeBtnTemperatureGround As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblTemperatureGround As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValK2B As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeBtnK2B As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputLabel2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValK3B As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeBtnK3B As C1.Win.C1InputPanel.InputButton
    ''' <summary>
    ''' The find/replace buttons use a plain Windows Forms TextBox for their text, not a C1 input
    ''' item, so its value is read through the standard Text property.
    ''' </summary>
    Friend WithEvents FRBtnFindReplace As C1.Win.C1InputPanel.InputButton
    Friend WithEvents FRBtnReplaceAll As C1.Win.C1InputPanel.InputButton
    Friend WithEvents FRTxtFindReplace As System.Windows.Forms.TextBox
    Friend WithEvents InputGroupHeader12 As C1.Win.C1InputPanel.InputGroupHeader
    ''' <summary>
    ''' Ribbon buttons raise Click events like ordinary buttons, and WithEvents lets handlers bind
    ''' to them directly.
    ''' </summary>
    Friend WithEvents ViewAllRibbonButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents LastQueryRibbonButton As C1.Win.Ribbon.RibbonButton
    ''' <summary>
    ''' These ToolStrip menu items and their separator sit in a Windows Forms menu, which is
    ''' separate from the ribbon controls.
    ''' </summary>
    Friend WithEvents UI_ViewWPCableAreaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UI_ViewCableJETToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UI_ViewCableElectDiagPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A docking tab page that hosts a second input panel, with a text box, labels and a button
    ''' used for the UCD column update controls.
    ''' </summary>
    Friend WithEvents C1DockingTabPage5 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1InputPanel3 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents UDCTxtUpdate As System.Windows.Forms.TextBox
    Friend WithEvents InputGroupHeader13 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents UCD_ColumnCaption_Label As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents UCD_ColumnCaption_Val As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents UCD_ActiveColumn_Val As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents UCD_ActiveColumn_Label As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents UCD_UpdateColumn_Btn As C1.Win.C1InputPanel.InputButton
    Friend WithEvents RibbonSeparator1 As C1.Win.Ribbon.RibbonSeparator
    ''' <summary>
    ''' Paired filter buttons and ribbon combo boxes, so each filter button has its own list of
    ''' values to choose from.
    ''' </summary>
    Friend WithEvents SectionFilterButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents TypeFilterButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents UsedSectionComboBox As C1.Win.Ribbon.RibbonComboBox
    Friend WithEvents UsedTypeComboBox As C1.Win.Ribbon.RibbonComboBox
    Friend WithEvents UI_TipsCableCodeMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "      Instance variables   "
    ''' <summary>
    ''' Form-level fields declared with Dim, which in a class makes them private, keep the working
    ''' table name and the last query text between event calls.
    ''' </summary>
    Dim CE_TableName As String
    Dim CE_LastQuery As String
    ''' <summary>
    ''' A Date field holding a timestamp, kept alongside the query state.
    ''' </summary>
    Dim CE_CheckTimestamp As Date
    Dim CE_TableNameSystemCable As String

    'Class instances

    'Instance Variables for SQLite
    Private CESqlite_Connection As SQLiteConnection
    ''' <summary>
    ''' In-memory tables that the data adapter fills and from which changes are later written back.
    ''' </summary>
    Private CESqlite_Dataset As DataSet
    ''' <summary>
    ''' The adapter runs its SelectCommand on the connection to fill the DataSet, and its Update
    ''' method pushes changed rows back to the database.
    ''' </summary>
    Private CESqlite_DataAdapter As SQLiteDataAdapter
    ''' <summary>
    ''' A SQLiteCommandBuilder generates insert, update and delete commands from the adapter's
    ''' SelectCommand. Update and delete commands can be built only when that select returns a
    ''' primary key or unique column.
    ''' </summary>
    Private CESqlite_CommandBuilder As SQLiteCommandBuilder
#End Region

End Class
End Namespace
