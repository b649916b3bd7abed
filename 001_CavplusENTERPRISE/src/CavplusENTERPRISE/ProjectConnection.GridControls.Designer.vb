Namespace CavplusENTERPRISE
Partial Class ProjectConnection
    Inherits C1.Win.Ribbon.C1RibbonForm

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
    Private WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Private WithEvents RibbonLabel1 As C1.Win.Ribbon.RibbonLabel
    Private WithEvents RibbonLabel2 As C1.Win.Ribbon.RibbonLabel
    Private WithEvents BindingSource2 As System.Windows.Forms.BindingSource
    Friend WithEvents C1SplitterPanel4 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents CmdCablePrevious As C1.Win.C1Command.C1Command
    Friend WithEvents CmdCableNext As C1.Win.C1Command.C1Command
    Friend WithEvents CmdBridgeInsert As C1.Win.C1Command.C1Command
    Friend WithEvents CmdBridgeDelete As C1.Win.C1Command.C1Command
    Friend WithEvents CmdExportFrom As C1.Win.C1Command.C1Command
    Friend WithEvents CmdExportTo As C1.Win.C1Command.C1Command
    Friend WithEvents CmdExportAll As C1.Win.C1Command.C1Command
    Friend WithEvents CmdImportFrom As C1.Win.C1Command.C1Command
End Class
End Namespace
