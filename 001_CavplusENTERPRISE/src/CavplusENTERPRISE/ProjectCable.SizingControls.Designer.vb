Namespace CavplusENTERPRISE
Partial Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

    Friend WithEvents UI_ProjectCable_CablePropertyDockLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UI_ProjectCable_CablePropertyDockRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UI_VerifyNoiseLevelMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents C1DockingTabPage2 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1TrueDBGrid2 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents BindingSource3 As System.Windows.Forms.BindingSource
    Friend WithEvents C1SplitContainer2 As C1.Win.C1SplitContainer.C1SplitContainer
    Friend WithEvents C1SplitterPanel2 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents C1SplitterPanel3 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents UpdateCableCodeButton As System.Windows.Forms.Button
    Friend WithEvents UI_CableCodeAlignmentMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CableTotalLength As C1.Win.Ribbon.RibbonButton
    Friend WithEvents UI_ViewIniFinlengthToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents C1DockingTabPage3 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1InputPanel1 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents SizeBtnNewCalculation As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputGroupHeader1 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents SizeLblVoltage As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeBtnVoltage As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeValSystem As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents SizeValSystem1 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValSystem2 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValSystem3 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValSystem4 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValSystem5 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeLblSystem As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeBtnComputesAmpacity As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblAmpacity As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblDvPercMax As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeBtnDvPercMax As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputGroupHeader2 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents SizeValPowerType As C1.Win.C1InputPanel.InputComboBox
    Friend WithEvents SizeValPowerType1 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValPowerType2 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeValPowerType3 As C1.Win.C1InputPanel.InputOption
    Friend WithEvents SizeLblPowerType As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblPower As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblPowerFactor As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeBtnlPowerFactor As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblEfficiency As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeBtnEfficiency As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeBtnCalculateAmpacity As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeValVoltage As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValAmpacity As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValDvPercMax As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValPower As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValPowerFactor As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValEfficiency As C1.Win.C1InputPanel.InputNumericBox
End Class
End Namespace
