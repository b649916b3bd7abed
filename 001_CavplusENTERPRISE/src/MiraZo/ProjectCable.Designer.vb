Namespace MiraZo
    Partial Class ProjectCable
        Inherits C1.Win.Ribbon.C1RibbonForm

        Friend WithEvents InputGroupHeader3 As C1.Win.C1InputPanel.InputGroupHeader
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
    End Class
End Namespace
