Namespace CavplusENTERPRISE
Partial Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

    Friend WithEvents SizeLblK3B As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValK1 As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeBtnK1 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblK1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblCircuitsNumber As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValCircuitNumbers As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeLblSoilThermalResistivity As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValCableProposedFormation As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeLblCableProposedFormation As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblProposedCableForPhase As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblCableSolvanexCode As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValDVpercCable As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeLblDVpercCable As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValDVpercLine As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeLblDVpercLine As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblCableProposedSection As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeBtnSaveSizing As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeChkLinkCableSizing As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents SizeValLinkedCable As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputLabel1 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValCableProposedSection As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValCableProposedCableForPhase As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputSeparator1 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents SizeBtnSelectFormationCable As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputSeparator2 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents UpdateCableCodeSizingButton As System.Windows.Forms.Button
    Friend WithEvents SizeValCableProposedSolvanexCode As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents InputSeparator3 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents SizeBtnSelectCableCode As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblSelectCableCode As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValSizingRevisionDate As C1.Win.C1InputPanel.InputDatePicker
    Friend WithEvents SizeLblSizingRevisionDate As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputSeparator4 As C1.Win.C1InputPanel.InputSeparator
    Friend WithEvents SizeValI2TK2S2 As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeValPEProposedFormation As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeValPEProposedSolvanexCode As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeValNProposedFormation As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeValNProposedSolvanexCode As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeValPENProposedFormation As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeValPENProposedSolvanexCode As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeValIIMax As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValAmpacityCCMax As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValTimeBreaker As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValPESection As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValPEProposedCablePhase As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValNAmpacity As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValNSection As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValNProposedCablePhase As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValPENAmpacity As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValPENSection As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValPENProposedCablePhase As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValSoilThermalResistivity As C1.Win.C1InputPanel.InputNumericBox

End Class
End Namespace
