Namespace CavplusENTERPRISE
Partial Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents C1StatusBar1 As C1.Win.Ribbon.C1StatusBar
    Friend WithEvents RibbonButton1 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonLabel1 As C1.Win.Ribbon.RibbonLabel
    Friend WithEvents RibbonLabel2 As C1.Win.Ribbon.RibbonLabel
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
    Friend WithEvents C1TrueDBDropdownCable As C1.Win.C1TrueDBGrid.C1TrueDBDropdown
    Friend WithEvents AddNewButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColumnFilterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteFilterdDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExportPDFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BindingSource2 As System.Windows.Forms.BindingSource
    Friend WithEvents C1SplitContainer1 As C1.Win.C1SplitContainer.C1SplitContainer
    Friend WithEvents C1SplitterPanel1 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents QueryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents QueryButton As System.Windows.Forms.Button
    Friend WithEvents RibbonLabel3 As C1.Win.Ribbon.RibbonLabel
    Friend WithEvents WireCodeButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents CableCodeLabel As C1.Win.Ribbon.RibbonLabel
    Friend WithEvents RibbonLabel4 As C1.Win.Ribbon.RibbonLabel
    Friend WithEvents WireNumberLabel As C1.Win.Ribbon.RibbonLabel
    Friend WithEvents DuplicateCableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ResizeFormButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents NewQueryButton As System.Windows.Forms.Button
    Friend WithEvents C1CommandDock1 As C1.Win.C1Command.C1CommandDock
    Friend WithEvents C1DockingTab1 As C1.Win.C1Command.C1DockingTab
    Friend WithEvents C1DockingTabPage1 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents PropertyGrid1 As System.Windows.Forms.PropertyGrid
    Friend WithEvents ConfigButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents CablePropertyDockStyleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
