Namespace CavplusENTERPRISE
Partial Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

    Friend WithEvents InputLabel4 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputTextBox1 As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputLabel5 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputNumericBox3 As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel6 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputNumericBox4 As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel7 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputTextBox2 As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputLabel8 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputNumericBox5 As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel9 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputNumericBox6 As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel10 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputTextBox3 As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputLabel11 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValPENProposedSection As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeLblPENProposedSection As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValPENProposedAmpacity As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeLblPENProposedAmpacity As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValPENProposedTable As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeLblPENProposedTable As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeBtnNSection As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeBtnPENSection As C1.Win.C1InputPanel.InputButton
    Friend WithEvents OrderCableComboBox1 As C1.Win.Ribbon.RibbonComboBox
    Friend WithEvents OrderCable1 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents OrderCable2 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents OrderCable3 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents OrderCable4 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents OrderCable5 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents OrderCable6 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents OrderCable7 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents OrderCable8 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents SizeBtnSelectFormationCableLower As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeBtnSelectFormationCableUpper As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeValCableProposedSolvanexCodeInfo As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeBtnPeSectionLower As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeBtnPeSectionUpper As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeBtnNSectionLower As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeBtnNSectionUpper As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeBtnPENSectionLower As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeBtnPENSectionUpper As C1.Win.C1InputPanel.InputButton
    Friend WithEvents UpdateCableCodePESizingButton As System.Windows.Forms.Button
    Friend WithEvents UpdateCableCodePENSizingButton As System.Windows.Forms.Button
    Friend WithEvents UpdateCableCodeNSizingButton As System.Windows.Forms.Button
    Friend WithEvents SizeBtnDeleteSizing As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputGroupHeader11 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents C1DockingTabPage4 As C1.Win.C1Command.C1DockingTabPage
    Friend WithEvents C1InputPanel2 As C1.Win.C1InputPanel.C1InputPanel
    Friend WithEvents FRValSearchString As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents FRValFindLabel As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents FRValReplaceString As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents FRValReplaceLabel As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents FRCheckCableName As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents FRCheckCableCode As C1.Win.C1InputPanel.InputCheckBox
End Class
End Namespace
