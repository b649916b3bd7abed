Imports C1.Win.C1InputPanel
Namespace CavplusENTERPRISE
Partial Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm
#Region "Windows Form Designer generated code "
    Friend WithEvents InputButton1 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeBtnDVpercCable As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeBtnSelectCableListDVpercLine As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblCableListDVpercLine As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeBtnDVpercLine As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeValCableListDVpercLine As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeChkSelectCableListDVpercLine As C1.Win.C1InputPanel.InputCheckBox
    Friend WithEvents InputGroupHeader7 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents SizeBtnIIMax As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblIIMax As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValCableProposedAmpacity As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeLblCableProposedAmpacity As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValCableProposedTable As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeLblCableProposedTable As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValAmpacityCorrectionFactors As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeLblAmpacityCorrectionFactors As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblAmpacityCCMax As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeBtnTimeBreaker As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblTimeBreaker As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeBtnI2TK2S2 As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblI2TK2S2 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeBtnAmpacityCCMax As C1.Win.C1InputPanel.InputButton
    Friend WithEvents InputGroupHeader8 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputGroupHeader9 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents InputGroupHeader10 As C1.Win.C1InputPanel.InputGroupHeader
    Friend WithEvents SizeLblPeSection As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeBtnPeSection As C1.Win.C1InputPanel.InputButton
    Friend WithEvents SizeLblPeProposedFormation As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblPeProposedCablePhase As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblPeProposedSolvanexCode As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblNAmpacity As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblNSection As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblNProposedFormation As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblNProposedCablePhase As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblNProposedSolvanexCode As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblPenAmpacity As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblPenSection As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblPenProposedFormation As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblPenProposedCablePhase As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblPenProposedSolvanexCode As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValPEProposedTable As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeLblPeProposedSection As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValPEProposedSection As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeLblPeProposedAmpacity As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeLblPeProposedTable As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValPEProposedAmpacity As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeValNProposedSection As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeLblNProposedSection As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValNProposedAmpacity As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents SizeLblNProposedAmpacity As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents SizeValNProposedTable As C1.Win.C1InputPanel.InputTextBox
    Friend WithEvents SizeLblNProposedTable As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputNumericBox1 As C1.Win.C1InputPanel.InputNumericBox
    Friend WithEvents InputLabel3 As C1.Win.C1InputPanel.InputLabel
    Friend WithEvents InputNumericBox2 As C1.Win.C1InputPanel.InputNumericBox
#End Region 
End Class
End Namespace
