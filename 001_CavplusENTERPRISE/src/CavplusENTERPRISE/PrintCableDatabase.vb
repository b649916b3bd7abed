' Declares the designer-managed half of a ribbon form. The form shows records in a grid, moves
' between them with a navigator toolbar, and offers buttons for queries, printing, spreadsheet and
' PDF export, and QR-code printing with note and logo choices. It also holds fields for a SQLite
' connection, a dataset, a data adapter and a command builder, plus string settings for table
' name, print file, note type, logo and last query. Dispose releases the designer's component
' container before handing off to the base form.
Namespace CavplusENTERPRISE
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PrintCableDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, meaning an explicit Dispose call.
        ' During finalization, other managed objects may already be gone. The Nothing check covers
        ' a form whose designer never created the container.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposing the container disposes every component that was added to it.
            components.Dispose()
        End If
        ' The base call runs whether or not the components were released. Skipping it would leave
        ' the ribbon form's window handle and child controls undisposed.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring controls WithEvents lets handlers that use Handles clauses attach automatically
    ''' whenever the field is assigned. Reassigning a field moves those handlers to the new
    ''' instance.
    ''' </summary>
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents C1StatusBar1 As C1.Win.Ribbon.C1StatusBar
    Friend WithEvents RibbonButton1 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonLabel1 As C1.Win.Ribbon.RibbonLabel
    Friend WithEvents RibbonLabel2 As C1.Win.Ribbon.RibbonLabel
    ''' <summary>
    ''' This grid is the main record view. Its data source, the binding source, and the navigator
    ''' are linked only where their properties are set.
    ''' </summary>
    Friend WithEvents C1TrueDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents Rec_Timestamp As System.Windows.Forms.Label
    Friend WithEvents BindingNavigator1 As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The position box shows the current record position as typed text in the standard navigator
    ''' layout.
    ''' </summary>
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents Rec_ID As System.Windows.Forms.Label
    Friend WithEvents AddNewButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ViewAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnFilterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitGridToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteFilterdDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportPDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents C1SplitContainer1 As C1.Win.C1SplitContainer.C1SplitContainer
    Friend WithEvents C1SplitterPanel1 As C1.Win.C1SplitContainer.C1SplitterPanel
    ''' <summary>
    ''' The query box and the buttons beside it sit in the splitter panels. Their behavior comes
    ''' from handlers bound through WithEvents.
    ''' </summary>
    Friend WithEvents QueryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents C1TrueDBDropdown1 As C1.Win.C1TrueDBGrid.C1TrueDBDropdown
    Friend WithEvents QueryButton As System.Windows.Forms.Button
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NewQueryButton As System.Windows.Forms.Button
    Friend WithEvents C1SplitContainer2 As C1.Win.C1SplitContainer.C1SplitContainer
    Friend WithEvents C1SplitterPanel2 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents C1SplitterPanel4 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents CreateDatabase As System.Windows.Forms.Button
    Friend WithEvents PrintDocument As System.Windows.Forms.Button
    Friend WithEvents ExportDocumentXLS As System.Windows.Forms.Button
    Friend WithEvents C1XLBook1 As C1.C1Excel.C1XLBook
    Friend WithEvents OpenFolder As System.Windows.Forms.Button
    Friend WithEvents ExportDocumentPDF As System.Windows.Forms.Button
    Friend WithEvents C1FlexReport1 As C1.Win.FlexReport.C1FlexReport
    ''' <summary>
    ''' This check box is a plain Boolean toggle. Its meaning depends on whatever code reads its
    ''' Checked state.
    ''' </summary>
    Friend WithEvents CableLengthfromE3D As System.Windows.Forms.CheckBox
    Friend WithEvents ExportQtCode As System.Windows.Forms.Button
    Friend WithEvents ExportQtCodeE3D As System.Windows.Forms.Button
    ''' <summary>
    ''' Radio buttons are mutually exclusive only among siblings in the same container, so their
    ''' group box matters.
    ''' </summary>
    Friend WithEvents NOTERadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents NOTERadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents NOTERadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents PrintQRCode1 As System.Windows.Forms.Button
    Friend WithEvents PrintQRCode2 As System.Windows.Forms.Button
    Friend WithEvents LOGORadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents LOGORadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents LOGOGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents NOTEGroupBox As System.Windows.Forms.GroupBox

    '----------SQLite setting----------------------
    Private CE_TableName As String
    ''' <summary>
    ''' Each string setting stays Nothing until it is assigned. Code that reads one before that must
    ''' handle the null.
    ''' </summary>
    Private CE_FilePrinting As String
    Private CE_NoteType As String
    Private CE_Logo As String
    '----------grid layout-------------------------

    '-----------QUERY------------------------------
    Private CE_LastQuery As String

    '----------Reload Data


    '----------Form Dimension----------------------


    '----------SQLITE VARIABLE---------------------
    Dim CESqlite_Connection As System.Data.SQLite.SQLiteConnection
    ''' <summary>
    ''' Class-level Dim is Private in a class, so these SQLite objects are visible only inside this
    ''' form.
    ''' </summary>
    Dim CESqlite_Dataset As DataSet
    ''' <summary>
    ''' The adapter's Fill loads query rows into the dataset. Its Update writes changed rows back
    ''' using its insert, update and delete commands.
    ''' </summary>
    Dim CESqlite_DataAdapter As System.Data.SQLite.SQLiteDataAdapter
    ''' <summary>
    ''' When a command builder is attached to an adapter, it derives those write commands from the
    ''' select query. This works only if the query returns a primary key or unique column.
    ''' </summary>
    Dim CESqlite_CommandBuilder As System.Data.SQLite.SQLiteCommandBuilder

End Class
End Namespace
