Namespace CavplusENTERPRISE
Partial Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla all'interno dell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProjectCable))
        Dim Style9 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style10 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style11 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style12 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style13 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style14 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style15 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style16 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style17 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style18 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style20 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.C1StatusBar1 = New C1.Win.Ribbon.C1StatusBar()
        Me.OrderCableComboBox1 = New C1.Win.Ribbon.RibbonComboBox()
        Me.OrderCable1 = New C1.Win.Ribbon.RibbonButton()
        Me.OrderCable2 = New C1.Win.Ribbon.RibbonButton()
        Me.OrderCable3 = New C1.Win.Ribbon.RibbonButton()
        Me.OrderCable4 = New C1.Win.Ribbon.RibbonButton()
        Me.OrderCable5 = New C1.Win.Ribbon.RibbonButton()
        Me.OrderCable6 = New C1.Win.Ribbon.RibbonButton()
        Me.OrderCable7 = New C1.Win.Ribbon.RibbonButton()
        Me.OrderCable8 = New C1.Win.Ribbon.RibbonButton()
        Me.CableCodeLabel = New C1.Win.Ribbon.RibbonLabel()
        Me.CableTotalLength = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.Ribbon.RibbonSeparator()
        Me.UsedSectionComboBox = New C1.Win.Ribbon.RibbonComboBox()
        Me.UsedTypeComboBox = New C1.Win.Ribbon.RibbonComboBox()
        Me.SectionFilterButton = New C1.Win.Ribbon.RibbonButton()
        Me.TypeFilterButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonButton1 = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonLabel1 = New C1.Win.Ribbon.RibbonLabel()
        Me.RibbonLabel2 = New C1.Win.Ribbon.RibbonLabel()
        Me.RibbonLabel3 = New C1.Win.Ribbon.RibbonLabel()
        Me.WireCodeButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonLabel4 = New C1.Win.Ribbon.RibbonLabel()
        Me.WireNumberLabel = New C1.Win.Ribbon.RibbonLabel()
        Me.ViewAllRibbonButton = New C1.Win.Ribbon.RibbonButton()
        Me.LastQueryRibbonButton = New C1.Win.Ribbon.RibbonButton()
        Me.C1TrueDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.Rec_Timestamp = New System.Windows.Forms.Label()
        Me.BindingNavigator1 = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AddNewButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ViewAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ColumnFilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteFilterdDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DuplicateCableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConfigButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.CablePropertyDockStyleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UI_ProjectCable_CablePropertyDockLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.UI_ProjectCable_CablePropertyDockRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.UI_CableCodeAlignmentMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UI_TipsCableCodeMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.UI_VerifyNoiseLevelMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UI_ViewIniFinlengthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.UI_ViewCableJETToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UI_ViewCableElectDiagPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UI_ViewWPCableAreaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ResizeFormButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitButton = New System.Windows.Forms.ToolStripButton()
        Me.Rec_ID = New System.Windows.Forms.Label()
        Me.C1TrueDBDropdownCable = New C1.Win.C1TrueDBGrid.C1TrueDBDropdown()
        Me.BindingSource2 = New System.Windows.Forms.BindingSource(Me.components)
        Me.C1SplitContainer1 = New C1.Win.C1SplitContainer.C1SplitContainer()
        Me.C1SplitterPanel1 = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.NewQueryButton = New System.Windows.Forms.Button()
        Me.QueryButton = New System.Windows.Forms.Button()
        Me.QueryComboBox = New System.Windows.Forms.ComboBox()
        Me.C1CommandDock1 = New C1.Win.C1Command.C1CommandDock()
        Me.C1DockingTab1 = New C1.Win.C1Command.C1DockingTab()
        Me.C1DockingTabPage1 = New C1.Win.C1Command.C1DockingTabPage()
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.C1DockingTabPage2 = New C1.Win.C1Command.C1DockingTabPage()
        Me.C1SplitContainer2 = New C1.Win.C1SplitContainer.C1SplitContainer()
        Me.C1SplitterPanel2 = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.C1TrueDBGrid2 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.C1SplitterPanel3 = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.UpdateCableCodePENSizingButton = New System.Windows.Forms.Button()
        Me.UpdateCableCodeNSizingButton = New System.Windows.Forms.Button()
        Me.UpdateCableCodePESizingButton = New System.Windows.Forms.Button()
        Me.UpdateCableCodeSizingButton = New System.Windows.Forms.Button()
        Me.UpdateCableCodeButton = New System.Windows.Forms.Button()
        Me.C1DockingTabPage3 = New C1.Win.C1Command.C1DockingTabPage()
        Me.C1InputPanel1 = New C1.Win.C1InputPanel.C1InputPanel()
        Me.SizeBtnNewCalculation = New C1.Win.C1InputPanel.InputButton()
        Me.SizeBtnSaveSizing = New C1.Win.C1InputPanel.InputButton()
        Me.SizeChkLinkCableSizing = New C1.Win.C1InputPanel.InputCheckBox()
        Me.SizeValLinkedCable = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputLabel1 = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValSizingRevisionDate = New C1.Win.C1InputPanel.InputDatePicker()
        Me.SizeLblSizingRevisionDate = New C1.Win.C1InputPanel.InputLabel()
        Me.InputGroupHeader1 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.SizeValVoltage = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblVoltage = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeBtnVoltage = New C1.Win.C1InputPanel.InputButton()
        Me.SizeValSystem = New C1.Win.C1InputPanel.InputComboBox()
        Me.SizeValSystem1 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValSystem2 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValSystem3 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValSystem4 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValSystem5 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeLblSystem = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValAmpacity = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblAmpacity = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeBtnComputesAmpacity = New C1.Win.C1InputPanel.InputButton()
        Me.SizeValDvPercMax = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblDvPercMax = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeBtnDvPercMax = New C1.Win.C1InputPanel.InputButton()
        Me.InputGroupHeader2 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.SizeValPowerType = New C1.Win.C1InputPanel.InputComboBox()
        Me.SizeValPowerType1 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValPowerType2 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValPowerType3 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeLblPowerType = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPower = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblPower = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPowerFactor = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeBtnlPowerFactor = New C1.Win.C1InputPanel.InputButton()
        Me.SizeLblPowerFactor = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValEfficiency = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeBtnEfficiency = New C1.Win.C1InputPanel.InputButton()
        Me.SizeLblEfficiency = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeBtnCalculateAmpacity = New C1.Win.C1InputPanel.InputButton()
        Me.InputGroupHeader3 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.SizeValConductor = New C1.Win.C1InputPanel.InputComboBox()
        Me.SiveValConductor1 = New C1.Win.C1InputPanel.InputOption()
        Me.SiveValConductor2 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeBtnConductor = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValCoresType = New C1.Win.C1InputPanel.InputComboBox()
        Me.SizeValCoresType1 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValCoresType2 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValCoresType3 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValCoresType4 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValCoresType5 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValCoresType6 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValCoresType7 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValCoresType8 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeLblCoresType = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValLaying = New C1.Win.C1InputPanel.InputComboBox()
        Me.SizeValLaying1 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValLaying2 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValLaying3 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeLblLayin = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValInsulation = New C1.Win.C1InputPanel.InputComboBox()
        Me.SizeValInsulation1 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeValInsulation2 = New C1.Win.C1InputPanel.InputOption()
        Me.SizeLblInsulation = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValCustomDerating = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeBtnCustomDerating = New C1.Win.C1InputPanel.InputButton()
        Me.SizeLblCustomDerating = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValCircuitNumbers = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblCircuitsNumber = New C1.Win.C1InputPanel.InputLabel()
        Me.InputGroupHeader4 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.SizeValTemperatureAmbient = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeBtnTemperatureAmbient = New C1.Win.C1InputPanel.InputButton()
        Me.SizeLblTemperatureAmbient = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValK2A = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeBtnK2A = New C1.Win.C1InputPanel.InputButton()
        Me.SizeLblK2A = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValK3A = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeBtnK3A = New C1.Win.C1InputPanel.InputButton()
        Me.SizeLblK3A = New C1.Win.C1InputPanel.InputLabel()
        Me.InputGroupHeader5 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.SizeValSoilThermalResistivity = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblSoilThermalResistivity = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValK1 = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeBtnK1 = New C1.Win.C1InputPanel.InputButton()
        Me.SizeLblK1 = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValTemperatureGround = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeBtnTemperatureGround = New C1.Win.C1InputPanel.InputButton()
        Me.SizeLblTemperatureGround = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValK2B = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeBtnK2B = New C1.Win.C1InputPanel.InputButton()
        Me.InputLabel2 = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValK3B = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeBtnK3B = New C1.Win.C1InputPanel.InputButton()
        Me.SizeLblK3B = New C1.Win.C1InputPanel.InputLabel()
        Me.InputGroupHeader6 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.SizeBtnCalculateAmpacityDerated = New C1.Win.C1InputPanel.InputButton()
        Me.SizeValAmpacityCorrectionFactors = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblAmpacityCorrectionFactors = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValAmpacityDerated = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblAmpacityDerated = New C1.Win.C1InputPanel.InputLabel()
        Me.InputSeparator2 = New C1.Win.C1InputPanel.InputSeparator()
        Me.SizeBtnSelectFormationCable = New C1.Win.C1InputPanel.InputButton()
        Me.SizeBtnSelectFormationCableLower = New C1.Win.C1InputPanel.InputButton()
        Me.SizeBtnSelectFormationCableUpper = New C1.Win.C1InputPanel.InputButton()
        Me.SizeValCableProposedFormation = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeLblCableProposedFormation = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValCableProposedSection = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblCableProposedSection = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValCableProposedAmpacity = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblCableProposedAmpacity = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValCableProposedTable = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeLblCableProposedTable = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValCableProposedCableForPhase = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblProposedCableForPhase = New C1.Win.C1InputPanel.InputLabel()
        Me.InputSeparator1 = New C1.Win.C1InputPanel.InputSeparator()
        Me.SizeValCableProposedSolvanexCode = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeLblCableSolvanexCode = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValCableProposedSolvanexCodeInfo = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeBtnSelectCableCode = New C1.Win.C1InputPanel.InputButton()
        Me.InputButton1 = New C1.Win.C1InputPanel.InputButton()
        Me.SizeLblSelectCableCode = New C1.Win.C1InputPanel.InputLabel()
        Me.InputGroupHeader7 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.SizeValDVpercCable = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblDVpercCable = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeBtnDVpercCable = New C1.Win.C1InputPanel.InputButton()
        Me.InputSeparator4 = New C1.Win.C1InputPanel.InputSeparator()
        Me.SizeLblCableListDVpercLine = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeChkSelectCableListDVpercLine = New C1.Win.C1InputPanel.InputCheckBox()
        Me.SizeBtnSelectCableListDVpercLine = New C1.Win.C1InputPanel.InputButton()
        Me.SizeValCableListDVpercLine = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeValDVpercLine = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblDVpercLine = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeBtnDVpercLine = New C1.Win.C1InputPanel.InputButton()
        Me.SizeValIIMax = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblIIMax = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeBtnIIMax = New C1.Win.C1InputPanel.InputButton()
        Me.InputSeparator3 = New C1.Win.C1InputPanel.InputSeparator()
        Me.SizeValAmpacityCCMax = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeBtnAmpacityCCMax = New C1.Win.C1InputPanel.InputButton()
        Me.SizeLblAmpacityCCMax = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValTimeBreaker = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeBtnTimeBreaker = New C1.Win.C1InputPanel.InputButton()
        Me.SizeLblTimeBreaker = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValI2TK2S2 = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeLblI2TK2S2 = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeBtnI2TK2S2 = New C1.Win.C1InputPanel.InputButton()
        Me.InputGroupHeader8 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.SizeBtnPeSection = New C1.Win.C1InputPanel.InputButton()
        Me.SizeBtnPeSectionLower = New C1.Win.C1InputPanel.InputButton()
        Me.SizeBtnPeSectionUpper = New C1.Win.C1InputPanel.InputButton()
        Me.SizeValPESection = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblPeSection = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPEProposedFormation = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeLblPeProposedFormation = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPEProposedSection = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblPeProposedSection = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPEProposedAmpacity = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblPeProposedAmpacity = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPEProposedTable = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeLblPeProposedTable = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPEProposedCablePhase = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblPeProposedCablePhase = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPEProposedSolvanexCode = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeLblPeProposedSolvanexCode = New C1.Win.C1InputPanel.InputLabel()
        Me.InputGroupHeader9 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.SizeValNAmpacity = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblNAmpacity = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeBtnNSection = New C1.Win.C1InputPanel.InputButton()
        Me.SizeBtnNSectionLower = New C1.Win.C1InputPanel.InputButton()
        Me.SizeBtnNSectionUpper = New C1.Win.C1InputPanel.InputButton()
        Me.SizeValNSection = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblNSection = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValNProposedFormation = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeLblNProposedFormation = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValNProposedSection = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblNProposedSection = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValNProposedAmpacity = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblNProposedAmpacity = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValNProposedTable = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeLblNProposedTable = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValNProposedCablePhase = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblNProposedCablePhase = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValNProposedSolvanexCode = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeLblNProposedSolvanexCode = New C1.Win.C1InputPanel.InputLabel()
        Me.InputGroupHeader10 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.SizeValPENAmpacity = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblPenAmpacity = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeBtnPENSection = New C1.Win.C1InputPanel.InputButton()
        Me.SizeBtnPENSectionLower = New C1.Win.C1InputPanel.InputButton()
        Me.SizeBtnPENSectionUpper = New C1.Win.C1InputPanel.InputButton()
        Me.SizeValPENSection = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblPenSection = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPENProposedFormation = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeLblPenProposedFormation = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPENProposedSection = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblPENProposedSection = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPENProposedAmpacity = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblPENProposedAmpacity = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPENProposedTable = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeLblPENProposedTable = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPENProposedCablePhase = New C1.Win.C1InputPanel.InputNumericBox()
        Me.SizeLblPenProposedCablePhase = New C1.Win.C1InputPanel.InputLabel()
        Me.SizeValPENProposedSolvanexCode = New C1.Win.C1InputPanel.InputTextBox()
        Me.SizeLblPenProposedSolvanexCode = New C1.Win.C1InputPanel.InputLabel()
        Me.InputGroupHeader11 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.SizeBtnDeleteSizing = New C1.Win.C1InputPanel.InputButton()
        Me.C1DockingTabPage4 = New C1.Win.C1Command.C1DockingTabPage()
        Me.FRTxtFindReplace = New System.Windows.Forms.TextBox()
        Me.C1InputPanel2 = New C1.Win.C1InputPanel.C1InputPanel()
        Me.InputGroupHeader12 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.FRValSearchString = New C1.Win.C1InputPanel.InputTextBox()
        Me.FRValFindLabel = New C1.Win.C1InputPanel.InputLabel()
        Me.FRValReplaceString = New C1.Win.C1InputPanel.InputTextBox()
        Me.FRValReplaceLabel = New C1.Win.C1InputPanel.InputLabel()
        Me.FRCheckCableName = New C1.Win.C1InputPanel.InputCheckBox()
        Me.FRCheckCableCode = New C1.Win.C1InputPanel.InputCheckBox()
        Me.FRBtnFindReplace = New C1.Win.C1InputPanel.InputButton()
        Me.FRBtnReplaceAll = New C1.Win.C1InputPanel.InputButton()
        Me.C1DockingTabPage5 = New C1.Win.C1Command.C1DockingTabPage()
        Me.UDCTxtUpdate = New System.Windows.Forms.TextBox()
        Me.C1InputPanel3 = New C1.Win.C1InputPanel.C1InputPanel()
        Me.InputGroupHeader13 = New C1.Win.C1InputPanel.InputGroupHeader()
        Me.UCD_ColumnCaption_Label = New C1.Win.C1InputPanel.InputLabel()
        Me.UCD_ColumnCaption_Val = New C1.Win.C1InputPanel.InputLabel()
        Me.UCD_ActiveColumn_Val = New C1.Win.C1InputPanel.InputTextBox()
        Me.UCD_ActiveColumn_Label = New C1.Win.C1InputPanel.InputLabel()
        Me.UCD_UpdateColumn_Btn = New C1.Win.C1InputPanel.InputButton()
        Me.BindingSource3 = New System.Windows.Forms.BindingSource(Me.components)
        Me.InputNumericBox1 = New C1.Win.C1InputPanel.InputNumericBox()
        Me.InputLabel3 = New C1.Win.C1InputPanel.InputLabel()
        Me.InputNumericBox2 = New C1.Win.C1InputPanel.InputNumericBox()
        Me.InputLabel4 = New C1.Win.C1InputPanel.InputLabel()
        Me.InputTextBox1 = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputLabel5 = New C1.Win.C1InputPanel.InputLabel()
        Me.InputNumericBox3 = New C1.Win.C1InputPanel.InputNumericBox()
        Me.InputLabel6 = New C1.Win.C1InputPanel.InputLabel()
        Me.InputNumericBox4 = New C1.Win.C1InputPanel.InputNumericBox()
        Me.InputLabel7 = New C1.Win.C1InputPanel.InputLabel()
        Me.InputTextBox2 = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputLabel8 = New C1.Win.C1InputPanel.InputLabel()
        Me.InputNumericBox5 = New C1.Win.C1InputPanel.InputNumericBox()
        Me.InputLabel9 = New C1.Win.C1InputPanel.InputLabel()
        Me.InputNumericBox6 = New C1.Win.C1InputPanel.InputNumericBox()
        Me.InputLabel10 = New C1.Win.C1InputPanel.InputLabel()
        Me.InputTextBox3 = New C1.Win.C1InputPanel.InputTextBox()
        Me.InputLabel11 = New C1.Win.C1InputPanel.InputLabel()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1TrueDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingNavigator1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BindingNavigator1.SuspendLayout()
        CType(Me.C1TrueDBDropdownCable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1SplitContainer1.SuspendLayout()
        Me.C1SplitterPanel1.SuspendLayout()
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1CommandDock1.SuspendLayout()
        CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTab1.SuspendLayout()
        Me.C1DockingTabPage1.SuspendLayout()
        Me.C1DockingTabPage2.SuspendLayout()
        CType(Me.C1SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1SplitContainer2.SuspendLayout()
        Me.C1SplitterPanel2.SuspendLayout()
        CType(Me.C1TrueDBGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1SplitterPanel3.SuspendLayout()
        Me.C1DockingTabPage3.SuspendLayout()
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTabPage4.SuspendLayout()
        CType(Me.C1InputPanel2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1DockingTabPage5.SuspendLayout()
        CType(Me.C1InputPanel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingSource3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1StatusBar1
        '
        Me.C1StatusBar1.LeftPaneItems.Add(Me.OrderCableComboBox1)
        Me.C1StatusBar1.LeftPaneItems.Add(Me.CableCodeLabel)
        Me.C1StatusBar1.LeftPaneItems.Add(Me.CableTotalLength)
        Me.C1StatusBar1.LeftPaneItems.Add(Me.RibbonSeparator1)
        Me.C1StatusBar1.LeftPaneItems.Add(Me.UsedSectionComboBox)
        Me.C1StatusBar1.LeftPaneItems.Add(Me.UsedTypeComboBox)
        Me.C1StatusBar1.LeftPaneItems.Add(Me.SectionFilterButton)
        Me.C1StatusBar1.LeftPaneItems.Add(Me.TypeFilterButton)
        Me.C1StatusBar1.Location = New System.Drawing.Point(0, 668)
        Me.C1StatusBar1.Name = "C1StatusBar1"
        Me.C1StatusBar1.RightPaneItems.Add(Me.RibbonButton1)
        Me.C1StatusBar1.RightPaneItems.Add(Me.RibbonLabel1)
        Me.C1StatusBar1.RightPaneItems.Add(Me.RibbonLabel2)
        Me.C1StatusBar1.RightPaneItems.Add(Me.RibbonLabel3)
        Me.C1StatusBar1.RightPaneItems.Add(Me.WireCodeButton)
        Me.C1StatusBar1.RightPaneItems.Add(Me.RibbonLabel4)
        Me.C1StatusBar1.RightPaneItems.Add(Me.WireNumberLabel)
        Me.C1StatusBar1.RightPaneItems.Add(Me.ViewAllRibbonButton)
        Me.C1StatusBar1.RightPaneItems.Add(Me.LastQueryRibbonButton)
        Me.C1StatusBar1.Size = New System.Drawing.Size(1344, 22)
        '
        'OrderCableComboBox1
        '
        Me.OrderCableComboBox1.Items.Add(Me.OrderCable1)
        Me.OrderCableComboBox1.Items.Add(Me.OrderCable2)
        Me.OrderCableComboBox1.Items.Add(Me.OrderCable3)
        Me.OrderCableComboBox1.Items.Add(Me.OrderCable4)
        Me.OrderCableComboBox1.Items.Add(Me.OrderCable5)
        Me.OrderCableComboBox1.Items.Add(Me.OrderCable6)
        Me.OrderCableComboBox1.Items.Add(Me.OrderCable7)
        Me.OrderCableComboBox1.Items.Add(Me.OrderCable8)
        Me.OrderCableComboBox1.Label = "Sort Cable"
        Me.OrderCableComboBox1.Name = "OrderCableComboBox1"
        Me.OrderCableComboBox1.TextAreaWidth = 85
        '
        'OrderCable1
        '
        Me.OrderCable1.Name = "OrderCable1"
        Me.OrderCable1.Text = "ID"
        '
        'OrderCable2
        '
        Me.OrderCable2.Name = "OrderCable2"
        Me.OrderCable2.Text = "Cable,From,To"
        '
        'OrderCable3
        '
        Me.OrderCable3.Name = "OrderCable3"
        Me.OrderCable3.Text = "From,To,Cable"
        '
        'OrderCable4
        '
        Me.OrderCable4.Name = "OrderCable4"
        Me.OrderCable4.Text = "To,From,Cable"
        '
        'OrderCable5
        '
        Me.OrderCable5.Name = "OrderCable5"
        Me.OrderCable5.Text = "From,Cable,To"
        '
        'OrderCable6
        '
        Me.OrderCable6.Name = "OrderCable6"
        Me.OrderCable6.Text = "To,Cable,From"
        '
        'OrderCable7
        '
        Me.OrderCable7.Name = "OrderCable7"
        Me.OrderCable7.Text = "Reference,Cable"
        '
        'OrderCable8
        '
        Me.OrderCable8.Name = "OrderCable8"
        Me.OrderCable8.Text = "Cable Code,Cable"
        '
        'CableCodeLabel
        '
        Me.CableCodeLabel.Name = "CableCodeLabel"
        Me.CableCodeLabel.Text = "Cable Code Info"
        '
        'CableTotalLength
        '
        Me.CableTotalLength.Name = "CableTotalLength"
        Me.CableTotalLength.Text = "Cable Total Length"
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'UsedSectionComboBox
        '
        Me.UsedSectionComboBox.Name = "UsedSectionComboBox"
        Me.UsedSectionComboBox.ToolTip = "Used Section"
        '
        'UsedTypeComboBox
        '
        Me.UsedTypeComboBox.Name = "UsedTypeComboBox"
        Me.UsedTypeComboBox.ToolTip = "Used Type"
        '
        'SectionFilterButton
        '
        Me.SectionFilterButton.Name = "SectionFilterButton"
        Me.SectionFilterButton.Text = "Section Filter"
        '
        'TypeFilterButton
        '
        Me.TypeFilterButton.Name = "TypeFilterButton"
        Me.TypeFilterButton.Text = "Type Filter"
        '
        'RibbonButton1
        '
        Me.RibbonButton1.Name = "RibbonButton1"
        Me.RibbonButton1.Text = "Current CELL"
        '
        'RibbonLabel1
        '
        Me.RibbonLabel1.Name = "RibbonLabel1"
        Me.RibbonLabel1.Text = "Row"
        '
        'RibbonLabel2
        '
        Me.RibbonLabel2.Name = "RibbonLabel2"
        Me.RibbonLabel2.Text = "Col"
        '
        'RibbonLabel3
        '
        Me.RibbonLabel3.Name = "RibbonLabel3"
        Me.RibbonLabel3.Text = "Wire Code:"
        '
        'WireCodeButton
        '
        Me.WireCodeButton.Name = "WireCodeButton"
        Me.WireCodeButton.Text = "**"
        '
        'RibbonLabel4
        '
        Me.RibbonLabel4.Name = "RibbonLabel4"
        Me.RibbonLabel4.Text = "Wire num.:"
        '
        'WireNumberLabel
        '
        Me.WireNumberLabel.Name = "WireNumberLabel"
        Me.WireNumberLabel.Text = "**"
        '
        'ViewAllRibbonButton
        '
        Me.ViewAllRibbonButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(16, 16), System.Drawing.Color.Transparent, CType(resources.GetObject("ViewAllRibbonButton.IconSet"), System.Drawing.Image)))
        Me.ViewAllRibbonButton.Name = "ViewAllRibbonButton"
        Me.ViewAllRibbonButton.Text = "VA"
        Me.ViewAllRibbonButton.ToolTip = "View All Cables"
        '
        'LastQueryRibbonButton
        '
        Me.LastQueryRibbonButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(16, 16), System.Drawing.Color.Transparent, CType(resources.GetObject("LastQueryRibbonButton.IconSet"), System.Drawing.Image)))
        Me.LastQueryRibbonButton.Name = "LastQueryRibbonButton"
        Me.LastQueryRibbonButton.Text = "LQ"
        Me.LastQueryRibbonButton.ToolTip = "Refresh Data (Last Query)"
        '
        'C1TrueDBGrid1
        '
        Me.C1TrueDBGrid1.AllowAddNew = True
        Me.C1TrueDBGrid1.AllowColMove = False
        Me.C1TrueDBGrid1.AllowDelete = True
        Me.C1TrueDBGrid1.AlternatingRows = True
        Me.C1TrueDBGrid1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.C1TrueDBGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1TrueDBGrid1.FilterBar = True
        Me.C1TrueDBGrid1.Images.Add(CType(resources.GetObject("C1TrueDBGrid1.Images"), System.Drawing.Image))
        Me.C1TrueDBGrid1.Location = New System.Drawing.Point(0, 25)
        Me.C1TrueDBGrid1.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRowRaiseCell
        Me.C1TrueDBGrid1.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.None
        Me.C1TrueDBGrid1.Name = "C1TrueDBGrid1"
        Me.C1TrueDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.C1TrueDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.C1TrueDBGrid1.PreviewInfo.ZoomFactor = 75
        Me.C1TrueDBGrid1.PrintInfo.MeasurementDevice = C1.Win.C1TrueDBGrid.PrintInfo.MeasurementDeviceEnum.Screen
        Me.C1TrueDBGrid1.PrintInfo.MeasurementPrinterName = Nothing
        Me.C1TrueDBGrid1.RowHeight = 17
        Me.C1TrueDBGrid1.RowSubDividerColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.C1TrueDBGrid1.Size = New System.Drawing.Size(1014, 595)
        Me.C1TrueDBGrid1.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        Me.C1TrueDBGrid1.TabIndex = 1
        Me.C1TrueDBGrid1.PropBag = resources.GetString("C1TrueDBGrid1.PropBag")
        '
        'Rec_Timestamp
        '
        Me.Rec_Timestamp.BackColor = System.Drawing.Color.Transparent
        Me.Rec_Timestamp.Location = New System.Drawing.Point(46, 6)
        Me.Rec_Timestamp.Margin = New System.Windows.Forms.Padding(3)
        Me.Rec_Timestamp.Name = "Rec_Timestamp"
        Me.Rec_Timestamp.Size = New System.Drawing.Size(140, 13)
        Me.Rec_Timestamp.TabIndex = 3
        Me.Rec_Timestamp.Text = "TimeStamp"
        Me.Rec_Timestamp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BindingNavigator1
        '
        Me.BindingNavigator1.AddNewItem = Nothing
        Me.BindingNavigator1.BindingSource = Me.BindingSource1
        Me.BindingNavigator1.CountItem = Me.BindingNavigatorCountItem
        Me.BindingNavigator1.DeleteItem = Nothing
        Me.BindingNavigator1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.AddNewButton, Me.DeleteButton, Me.ToolStripSeparator1, Me.ToolStripDropDownButton1, Me.ConfigButton, Me.ResizeFormButton, Me.ToolStripSeparator2, Me.ExitButton})
        Me.BindingNavigator1.Location = New System.Drawing.Point(0, 0)
        Me.BindingNavigator1.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.BindingNavigator1.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.BindingNavigator1.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.BindingNavigator1.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.BindingNavigator1.Name = "BindingNavigator1"
        Me.BindingNavigator1.PositionItem = Me.BindingNavigatorPositionItem
        Me.BindingNavigator1.Size = New System.Drawing.Size(1344, 25)
        Me.BindingNavigator1.TabIndex = 5
        Me.BindingNavigator1.Text = "BindingNavigator1"
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(34, 22)
        Me.BindingNavigatorCountItem.Text = "di {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Numero totale di elementi"
        '
        'BindingNavigatorMoveFirstItem
        '
        Me.BindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMoveFirstItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem.Text = "Sposta in prima posizione"
        '
        'BindingNavigatorMovePreviousItem
        '
        Me.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem.Text = "Sposta indietro"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem
        '
        Me.BindingNavigatorPositionItem.AccessibleName = "Posizione"
        Me.BindingNavigatorPositionItem.AutoSize = False
        Me.BindingNavigatorPositionItem.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 23)
        Me.BindingNavigatorPositionItem.Text = "0"
        Me.BindingNavigatorPositionItem.ToolTipText = "Posizione corrente"
        '
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveNextItem
        '
        Me.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem.Text = "Sposta avanti"
        '
        'BindingNavigatorMoveLastItem
        '
        Me.BindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorMoveLastItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem.Text = "Sposta in ultima posizione"
        '
        'BindingNavigatorSeparator2
        '
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'AddNewButton
        '
        Me.AddNewButton.Image = CType(resources.GetObject("AddNewButton.Image"), System.Drawing.Image)
        Me.AddNewButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddNewButton.Name = "AddNewButton"
        Me.AddNewButton.Size = New System.Drawing.Size(76, 22)
        Me.AddNewButton.Text = "Add New"
        Me.AddNewButton.ToolTipText = "Add New"
        '
        'DeleteButton
        '
        Me.DeleteButton.Image = CType(resources.GetObject("DeleteButton.Image"), System.Drawing.Image)
        Me.DeleteButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(60, 22)
        Me.DeleteButton.Text = "Delete"
        Me.DeleteButton.ToolTipText = "Delete"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewAllToolStripMenuItem, Me.ColumnFilterToolStripMenuItem, Me.ToolStripSeparator3, Me.DeleteFilterdDataToolStripMenuItem, Me.DuplicateCableToolStripMenuItem, Me.ExportDataToolStripMenuItem, Me.ToolStripSeparator4, Me.ExportPDFToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(63, 22)
        Me.ToolStripDropDownButton1.Text = "Tools"
        '
        'ViewAllToolStripMenuItem
        '
        Me.ViewAllToolStripMenuItem.Name = "ViewAllToolStripMenuItem"
        Me.ViewAllToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ViewAllToolStripMenuItem.Text = "View All"
        '
        'ColumnFilterToolStripMenuItem
        '
        Me.ColumnFilterToolStripMenuItem.Name = "ColumnFilterToolStripMenuItem"
        Me.ColumnFilterToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ColumnFilterToolStripMenuItem.Text = "Column Filter"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(177, 6)
        '
        'DeleteFilterdDataToolStripMenuItem
        '
        Me.DeleteFilterdDataToolStripMenuItem.Name = "DeleteFilterdDataToolStripMenuItem"
        Me.DeleteFilterdDataToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.DeleteFilterdDataToolStripMenuItem.Text = "Delete Filtered Data"
        '
        'DuplicateCableToolStripMenuItem
        '
        Me.DuplicateCableToolStripMenuItem.Name = "DuplicateCableToolStripMenuItem"
        Me.DuplicateCableToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.DuplicateCableToolStripMenuItem.Text = "Duplicate Cable - F7"
        '
        'ExportDataToolStripMenuItem
        '
        Me.ExportDataToolStripMenuItem.Name = "ExportDataToolStripMenuItem"
        Me.ExportDataToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExportDataToolStripMenuItem.Text = "Export Data"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(177, 6)
        '
        'ExportPDFToolStripMenuItem
        '
        Me.ExportPDFToolStripMenuItem.Name = "ExportPDFToolStripMenuItem"
        Me.ExportPDFToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExportPDFToolStripMenuItem.Text = "Export PDF"
        '
        'ConfigButton
        '
        Me.ConfigButton.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CablePropertyDockStyleToolStripMenuItem, Me.UI_CableCodeAlignmentMenuItem, Me.UI_TipsCableCodeMenuItem, Me.ToolStripSeparator5, Me.UI_VerifyNoiseLevelMenuItem, Me.UI_ViewIniFinlengthToolStripMenuItem, Me.ToolStripSeparator6, Me.UI_ViewCableJETToolStripMenuItem, Me.UI_ViewCableElectDiagPageToolStripMenuItem, Me.UI_ViewWPCableAreaToolStripMenuItem})
        Me.ConfigButton.Image = CType(resources.GetObject("ConfigButton.Image"), System.Drawing.Image)
        Me.ConfigButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ConfigButton.Name = "ConfigButton"
        Me.ConfigButton.Size = New System.Drawing.Size(72, 22)
        Me.ConfigButton.Text = "Config"
        '
        'CablePropertyDockStyleToolStripMenuItem
        '
        Me.CablePropertyDockStyleToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UI_ProjectCable_CablePropertyDockLeft, Me.UI_ProjectCable_CablePropertyDockRight})
        Me.CablePropertyDockStyleToolStripMenuItem.Name = "CablePropertyDockStyleToolStripMenuItem"
        Me.CablePropertyDockStyleToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.CablePropertyDockStyleToolStripMenuItem.Text = "Cable Property Dock"
        '
        'UI_ProjectCable_CablePropertyDockLeft
        '
        Me.UI_ProjectCable_CablePropertyDockLeft.Name = "UI_ProjectCable_CablePropertyDockLeft"
        Me.UI_ProjectCable_CablePropertyDockLeft.Size = New System.Drawing.Size(102, 22)
        Me.UI_ProjectCable_CablePropertyDockLeft.Text = "Left"
        '
        'UI_ProjectCable_CablePropertyDockRight
        '
        Me.UI_ProjectCable_CablePropertyDockRight.Name = "UI_ProjectCable_CablePropertyDockRight"
        Me.UI_ProjectCable_CablePropertyDockRight.Size = New System.Drawing.Size(102, 22)
        Me.UI_ProjectCable_CablePropertyDockRight.Text = "Right"
        '
        'UI_CableCodeAlignmentMenuItem
        '
        Me.UI_CableCodeAlignmentMenuItem.Checked = True
        Me.UI_CableCodeAlignmentMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UI_CableCodeAlignmentMenuItem.Name = "UI_CableCodeAlignmentMenuItem"
        Me.UI_CableCodeAlignmentMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.UI_CableCodeAlignmentMenuItem.Text = "Cable Code Alignment"
        '
        'UI_TipsCableCodeMenuItem
        '
        Me.UI_TipsCableCodeMenuItem.Checked = True
        Me.UI_TipsCableCodeMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UI_TipsCableCodeMenuItem.Name = "UI_TipsCableCodeMenuItem"
        Me.UI_TipsCableCodeMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.UI_TipsCableCodeMenuItem.Text = "Tips Cable Code"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(209, 6)
        '
        'UI_VerifyNoiseLevelMenuItem
        '
        Me.UI_VerifyNoiseLevelMenuItem.Checked = True
        Me.UI_VerifyNoiseLevelMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UI_VerifyNoiseLevelMenuItem.Name = "UI_VerifyNoiseLevelMenuItem"
        Me.UI_VerifyNoiseLevelMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.UI_VerifyNoiseLevelMenuItem.Text = "Verify Noise Level"
        '
        'UI_ViewIniFinlengthToolStripMenuItem
        '
        Me.UI_ViewIniFinlengthToolStripMenuItem.Name = "UI_ViewIniFinlengthToolStripMenuItem"
        Me.UI_ViewIniFinlengthToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.UI_ViewIniFinlengthToolStripMenuItem.Text = "View Initial && Final Length"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(209, 6)
        '
        'UI_ViewCableJETToolStripMenuItem
        '
        Me.UI_ViewCableJETToolStripMenuItem.Name = "UI_ViewCableJETToolStripMenuItem"
        Me.UI_ViewCableJETToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.UI_ViewCableJETToolStripMenuItem.Text = "View Cable JET"
        '
        'UI_ViewCableElectDiagPageToolStripMenuItem
        '
        Me.UI_ViewCableElectDiagPageToolStripMenuItem.Name = "UI_ViewCableElectDiagPageToolStripMenuItem"
        Me.UI_ViewCableElectDiagPageToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.UI_ViewCableElectDiagPageToolStripMenuItem.Text = "View Elect.Diag.Page"
        '
        'UI_ViewWPCableAreaToolStripMenuItem
        '
        Me.UI_ViewWPCableAreaToolStripMenuItem.Name = "UI_ViewWPCableAreaToolStripMenuItem"
        Me.UI_ViewWPCableAreaToolStripMenuItem.Size = New System.Drawing.Size(212, 22)
        Me.UI_ViewWPCableAreaToolStripMenuItem.Text = "View WP Cable Area"
        '
        'ResizeFormButton
        '
        Me.ResizeFormButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ResizeFormButton.Image = CType(resources.GetObject("ResizeFormButton.Image"), System.Drawing.Image)
        Me.ResizeFormButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ResizeFormButton.Name = "ResizeFormButton"
        Me.ResizeFormButton.Size = New System.Drawing.Size(23, 22)
        Me.ResizeFormButton.Text = "ToolStripButton1"
        Me.ResizeFormButton.ToolTipText = "Resize work area"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ExitButton
        '
        Me.ExitButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ExitButton.Image = CType(resources.GetObject("ExitButton.Image"), System.Drawing.Image)
        Me.ExitButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(23, 22)
        Me.ExitButton.Text = "CloseButton"
        Me.ExitButton.ToolTipText = "Exit"
        '
        'Rec_ID
        '
        Me.Rec_ID.BackColor = System.Drawing.Color.Transparent
        Me.Rec_ID.Location = New System.Drawing.Point(3, 6)
        Me.Rec_ID.Margin = New System.Windows.Forms.Padding(3)
        Me.Rec_ID.Name = "Rec_ID"
        Me.Rec_ID.Size = New System.Drawing.Size(41, 13)
        Me.Rec_ID.TabIndex = 6
        Me.Rec_ID.Text = "ID"
        Me.Rec_ID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'C1TrueDBDropdownCable
        '
        Me.C1TrueDBDropdownCable.AllowColMove = True
        Me.C1TrueDBDropdownCable.AllowColSelect = True
        Me.C1TrueDBDropdownCable.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.IndividualRows
        Me.C1TrueDBDropdownCable.AlternatingRows = False
        Me.C1TrueDBDropdownCable.CaptionStyle = Style9
        Me.C1TrueDBDropdownCable.ColumnCaptionHeight = 17
        Me.C1TrueDBDropdownCable.ColumnFooterHeight = 17
        Me.C1TrueDBDropdownCable.ColumnSelectorStyle = Style10
        Me.C1TrueDBDropdownCable.EvenRowStyle = Style11
        Me.C1TrueDBDropdownCable.FetchRowStyles = False
        Me.C1TrueDBDropdownCable.FooterStyle = Style12
        Me.C1TrueDBDropdownCable.HeadingHotStyle = Style13
        Me.C1TrueDBDropdownCable.HeadingStyle = Style14
        Me.C1TrueDBDropdownCable.HighLightRowStyle = Style15
        Me.C1TrueDBDropdownCable.Images.Add(CType(resources.GetObject("C1TrueDBDropdownCable.Images"), System.Drawing.Image))
        Me.C1TrueDBDropdownCable.Location = New System.Drawing.Point(50, 200)
        Me.C1TrueDBDropdownCable.Name = "C1TrueDBDropdownCable"
        Me.C1TrueDBDropdownCable.OddRowStyle = Style16
        Me.C1TrueDBDropdownCable.RecordSelectorStyle = Style17
        Me.C1TrueDBDropdownCable.RowDivider.Color = System.Drawing.Color.DarkGray
        Me.C1TrueDBDropdownCable.RowDivider.Style = C1.Win.C1TrueDBGrid.LineStyleEnum.Single
        Me.C1TrueDBDropdownCable.RowSelectorStyle = Style18
        Me.C1TrueDBDropdownCable.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.C1TrueDBDropdownCable.ScrollTips = False
        Me.C1TrueDBDropdownCable.Size = New System.Drawing.Size(100, 150)
        Me.C1TrueDBDropdownCable.Style = Style20
        Me.C1TrueDBDropdownCable.TabIndex = 8
        Me.C1TrueDBDropdownCable.TabStop = False
        Me.C1TrueDBDropdownCable.Visible = False
        Me.C1TrueDBDropdownCable.PropBag = resources.GetString("C1TrueDBDropdownCable.PropBag")
        '
        'C1SplitContainer1
        '
        Me.C1SplitContainer1.AutoSizeElement = C1.Framework.AutoSizeElement.Both
        Me.C1SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.C1SplitContainer1.CollapsingAreaColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.C1SplitContainer1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.C1SplitContainer1.FixedLineColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.C1SplitContainer1.Location = New System.Drawing.Point(0, 620)
        Me.C1SplitContainer1.Name = "C1SplitContainer1"
        Me.C1SplitContainer1.Panels.Add(Me.C1SplitterPanel1)
        Me.C1SplitContainer1.Size = New System.Drawing.Size(1344, 48)
        Me.C1SplitContainer1.SplitterColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer1.TabIndex = 12
        Me.C1SplitContainer1.ToolTipGradient = C1.Win.C1SplitContainer.ToolTipGradient.VS
        Me.C1SplitContainer1.UseParentVisualStyle = False
        '
        'C1SplitterPanel1
        '
        Me.C1SplitterPanel1.Controls.Add(Me.NewQueryButton)
        Me.C1SplitterPanel1.Controls.Add(Me.QueryButton)
        Me.C1SplitterPanel1.Controls.Add(Me.QueryComboBox)
        Me.C1SplitterPanel1.Controls.Add(Me.Rec_ID)
        Me.C1SplitterPanel1.Controls.Add(Me.Rec_Timestamp)
        Me.C1SplitterPanel1.Height = 48
        Me.C1SplitterPanel1.Location = New System.Drawing.Point(0, 21)
        Me.C1SplitterPanel1.Name = "C1SplitterPanel1"
        Me.C1SplitterPanel1.Size = New System.Drawing.Size(1344, 27)
        Me.C1SplitterPanel1.TabIndex = 0
        Me.C1SplitterPanel1.Text = "Administrator Tools"
        '
        'NewQueryButton
        '
        Me.NewQueryButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewQueryButton.Location = New System.Drawing.Point(1202, 3)
        Me.NewQueryButton.Name = "NewQueryButton"
        Me.NewQueryButton.Size = New System.Drawing.Size(139, 21)
        Me.NewQueryButton.TabIndex = 10
        Me.NewQueryButton.Text = "New Query from Clipboard"
        Me.NewQueryButton.UseVisualStyleBackColor = True
        '
        'QueryButton
        '
        Me.QueryButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QueryButton.Location = New System.Drawing.Point(1115, 3)
        Me.QueryButton.Name = "QueryButton"
        Me.QueryButton.Size = New System.Drawing.Size(81, 21)
        Me.QueryButton.TabIndex = 9
        Me.QueryButton.Text = "Execute SQL"
        Me.QueryButton.UseVisualStyleBackColor = True
        '
        'QueryComboBox
        '
        Me.QueryComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QueryComboBox.FormattingEnabled = True
        Me.QueryComboBox.Location = New System.Drawing.Point(192, 3)
        Me.QueryComboBox.Name = "QueryComboBox"
        Me.QueryComboBox.Size = New System.Drawing.Size(917, 21)
        Me.QueryComboBox.TabIndex = 7
        '
        'C1CommandDock1
        '
        Me.C1CommandDock1.Controls.Add(Me.C1DockingTab1)
        Me.C1CommandDock1.Dock = System.Windows.Forms.DockStyle.Right
        Me.C1CommandDock1.DockingStyle = C1.Win.C1Command.DockingStyle.Right
        Me.C1CommandDock1.Id = 1
        Me.C1CommandDock1.Location = New System.Drawing.Point(1014, 25)
        Me.C1CommandDock1.Name = "C1CommandDock1"
        Me.C1CommandDock1.Size = New System.Drawing.Size(330, 595)
        '
        'C1DockingTab1
        '
        Me.C1DockingTab1.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.C1DockingTab1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.C1DockingTab1.CanAutoHide = True
        Me.C1DockingTab1.CanCloseTabs = True
        Me.C1DockingTab1.CanMoveTabs = True
        Me.C1DockingTab1.Controls.Add(Me.C1DockingTabPage1)
        Me.C1DockingTab1.Controls.Add(Me.C1DockingTabPage2)
        Me.C1DockingTab1.Controls.Add(Me.C1DockingTabPage3)
        Me.C1DockingTab1.Controls.Add(Me.C1DockingTabPage4)
        Me.C1DockingTab1.Controls.Add(Me.C1DockingTabPage5)
        Me.C1DockingTab1.Location = New System.Drawing.Point(0, 0)
        Me.C1DockingTab1.Name = "C1DockingTab1"
        Me.C1DockingTab1.ShowCaption = True
        Me.C1DockingTab1.Size = New System.Drawing.Size(330, 595)
        Me.C1DockingTab1.TabIndex = 0
        Me.C1DockingTab1.TabSizeMode = C1.Win.C1Command.TabSizeModeEnum.FitToLongestText
        Me.C1DockingTab1.TabStyle = C1.Win.C1Command.TabStyleEnum.Office2003
        Me.C1DockingTab1.VisualStyle = C1.Win.C1Command.VisualStyle.Office2010Blue
        Me.C1DockingTab1.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'C1DockingTabPage1
        '
        Me.C1DockingTabPage1.CaptionVisible = True
        Me.C1DockingTabPage1.Controls.Add(Me.PropertyGrid1)
        Me.C1DockingTabPage1.Location = New System.Drawing.Point(3, 0)
        Me.C1DockingTabPage1.Name = "C1DockingTabPage1"
        Me.C1DockingTabPage1.Size = New System.Drawing.Size(327, 571)
        Me.C1DockingTabPage1.TabIndex = 0
        Me.C1DockingTabPage1.Text = "Cable Property"
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGrid1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PropertyGrid1.Location = New System.Drawing.Point(0, 24)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.PropertySort = System.Windows.Forms.PropertySort.Categorized
        Me.PropertyGrid1.Size = New System.Drawing.Size(327, 547)
        Me.PropertyGrid1.TabIndex = 0
        '
        'C1DockingTabPage2
        '
        Me.C1DockingTabPage2.CaptionVisible = True
        Me.C1DockingTabPage2.Controls.Add(Me.C1SplitContainer2)
        Me.C1DockingTabPage2.Location = New System.Drawing.Point(3, 0)
        Me.C1DockingTabPage2.Name = "C1DockingTabPage2"
        Me.C1DockingTabPage2.Size = New System.Drawing.Size(327, 571)
        Me.C1DockingTabPage2.TabIndex = 1
        Me.C1DockingTabPage2.Text = "System Cable"
        '
        'C1SplitContainer2
        '
        Me.C1SplitContainer2.AutoSizeElement = C1.Framework.AutoSizeElement.Both
        Me.C1SplitContainer2.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.C1SplitContainer2.CollapsingAreaColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.C1SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1SplitContainer2.FixedLineColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.C1SplitContainer2.Location = New System.Drawing.Point(0, 24)
        Me.C1SplitContainer2.Name = "C1SplitContainer2"
        Me.C1SplitContainer2.Panels.Add(Me.C1SplitterPanel2)
        Me.C1SplitContainer2.Panels.Add(Me.C1SplitterPanel3)
        Me.C1SplitContainer2.Size = New System.Drawing.Size(327, 547)
        Me.C1SplitContainer2.SplitterColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer2.TabIndex = 3
        Me.C1SplitContainer2.ToolTipGradient = C1.Win.C1SplitContainer.ToolTipGradient.VS
        '
        'C1SplitterPanel2
        '
        Me.C1SplitterPanel2.Controls.Add(Me.C1TrueDBGrid2)
        Me.C1SplitterPanel2.Height = 521
        Me.C1SplitterPanel2.Location = New System.Drawing.Point(0, 0)
        Me.C1SplitterPanel2.Name = "C1SplitterPanel2"
        Me.C1SplitterPanel2.Resizable = False
        Me.C1SplitterPanel2.Size = New System.Drawing.Size(327, 521)
        Me.C1SplitterPanel2.SizeRatio = 100.0R
        Me.C1SplitterPanel2.TabIndex = 0
        '
        'C1TrueDBGrid2
        '
        Me.C1TrueDBGrid2.AllowAddNew = True
        Me.C1TrueDBGrid2.AllowColMove = False
        Me.C1TrueDBGrid2.AllowUpdate = False
        Me.C1TrueDBGrid2.AlternatingRows = True
        Me.C1TrueDBGrid2.BackColor = System.Drawing.Color.White
        Me.C1TrueDBGrid2.BorderColor = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.C1TrueDBGrid2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1TrueDBGrid2.FilterBar = True
        Me.C1TrueDBGrid2.Images.Add(CType(resources.GetObject("C1TrueDBGrid2.Images"), System.Drawing.Image))
        Me.C1TrueDBGrid2.Location = New System.Drawing.Point(0, 0)
        Me.C1TrueDBGrid2.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRowRaiseCell
        Me.C1TrueDBGrid2.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.None
        Me.C1TrueDBGrid2.Name = "C1TrueDBGrid2"
        Me.C1TrueDBGrid2.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.C1TrueDBGrid2.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.C1TrueDBGrid2.PreviewInfo.ZoomFactor = 75
        Me.C1TrueDBGrid2.PrintInfo.MeasurementDevice = C1.Win.C1TrueDBGrid.PrintInfo.MeasurementDeviceEnum.Screen
        Me.C1TrueDBGrid2.PrintInfo.MeasurementPrinterName = Nothing
        Me.C1TrueDBGrid2.RowHeight = 17
        Me.C1TrueDBGrid2.RowSubDividerColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.C1TrueDBGrid2.Size = New System.Drawing.Size(327, 521)
        Me.C1TrueDBGrid2.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        Me.C1TrueDBGrid2.TabIndex = 2
        Me.C1TrueDBGrid2.PropBag = resources.GetString("C1TrueDBGrid2.PropBag")
        '
        'C1SplitterPanel3
        '
        Me.C1SplitterPanel3.Controls.Add(Me.UpdateCableCodePENSizingButton)
        Me.C1SplitterPanel3.Controls.Add(Me.UpdateCableCodeNSizingButton)
        Me.C1SplitterPanel3.Controls.Add(Me.UpdateCableCodePESizingButton)
        Me.C1SplitterPanel3.Controls.Add(Me.UpdateCableCodeSizingButton)
        Me.C1SplitterPanel3.Controls.Add(Me.UpdateCableCodeButton)
        Me.C1SplitterPanel3.Height = 25
        Me.C1SplitterPanel3.Location = New System.Drawing.Point(0, 522)
        Me.C1SplitterPanel3.MinHeight = 25
        Me.C1SplitterPanel3.Name = "C1SplitterPanel3"
        Me.C1SplitterPanel3.Resizable = False
        Me.C1SplitterPanel3.Size = New System.Drawing.Size(327, 25)
        Me.C1SplitterPanel3.SizeRatio = 1.0R
        Me.C1SplitterPanel3.TabIndex = 1
        '
        'UpdateCableCodePENSizingButton
        '
        Me.UpdateCableCodePENSizingButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateCableCodePENSizingButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpdateCableCodePENSizingButton.Location = New System.Drawing.Point(286, 1)
        Me.UpdateCableCodePENSizingButton.Margin = New System.Windows.Forms.Padding(1)
        Me.UpdateCableCodePENSizingButton.Name = "UpdateCableCodePENSizingButton"
        Me.UpdateCableCodePENSizingButton.Size = New System.Drawing.Size(40, 22)
        Me.UpdateCableCodePENSizingButton.TabIndex = 9
        Me.UpdateCableCodePENSizingButton.Text = "PEN"
        Me.UpdateCableCodePENSizingButton.UseVisualStyleBackColor = True
        '
        'UpdateCableCodeNSizingButton
        '
        Me.UpdateCableCodeNSizingButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateCableCodeNSizingButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpdateCableCodeNSizingButton.Location = New System.Drawing.Point(254, 1)
        Me.UpdateCableCodeNSizingButton.Margin = New System.Windows.Forms.Padding(1)
        Me.UpdateCableCodeNSizingButton.Name = "UpdateCableCodeNSizingButton"
        Me.UpdateCableCodeNSizingButton.Size = New System.Drawing.Size(30, 22)
        Me.UpdateCableCodeNSizingButton.TabIndex = 8
        Me.UpdateCableCodeNSizingButton.Text = "N"
        Me.UpdateCableCodeNSizingButton.UseVisualStyleBackColor = True
        '
        'UpdateCableCodePESizingButton
        '
        Me.UpdateCableCodePESizingButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateCableCodePESizingButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpdateCableCodePESizingButton.Location = New System.Drawing.Point(222, 1)
        Me.UpdateCableCodePESizingButton.Margin = New System.Windows.Forms.Padding(1)
        Me.UpdateCableCodePESizingButton.Name = "UpdateCableCodePESizingButton"
        Me.UpdateCableCodePESizingButton.Size = New System.Drawing.Size(30, 22)
        Me.UpdateCableCodePESizingButton.TabIndex = 7
        Me.UpdateCableCodePESizingButton.Text = "PE"
        Me.UpdateCableCodePESizingButton.UseVisualStyleBackColor = True
        '
        'UpdateCableCodeSizingButton
        '
        Me.UpdateCableCodeSizingButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateCableCodeSizingButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpdateCableCodeSizingButton.Location = New System.Drawing.Point(120, 1)
        Me.UpdateCableCodeSizingButton.Margin = New System.Windows.Forms.Padding(1)
        Me.UpdateCableCodeSizingButton.Name = "UpdateCableCodeSizingButton"
        Me.UpdateCableCodeSizingButton.Size = New System.Drawing.Size(100, 22)
        Me.UpdateCableCodeSizingButton.TabIndex = 6
        Me.UpdateCableCodeSizingButton.Text = "Update Sizing -->"
        Me.UpdateCableCodeSizingButton.UseVisualStyleBackColor = True
        '
        'UpdateCableCodeButton
        '
        Me.UpdateCableCodeButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UpdateCableCodeButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UpdateCableCodeButton.Location = New System.Drawing.Point(0, 1)
        Me.UpdateCableCodeButton.Margin = New System.Windows.Forms.Padding(1)
        Me.UpdateCableCodeButton.Name = "UpdateCableCodeButton"
        Me.UpdateCableCodeButton.Size = New System.Drawing.Size(118, 22)
        Me.UpdateCableCodeButton.TabIndex = 5
        Me.UpdateCableCodeButton.Text = "<-- Update Cable"
        Me.UpdateCableCodeButton.UseVisualStyleBackColor = True
        '
        'C1DockingTabPage3
        '
        Me.C1DockingTabPage3.CaptionVisible = True
        Me.C1DockingTabPage3.Controls.Add(Me.C1InputPanel1)
        Me.C1DockingTabPage3.Location = New System.Drawing.Point(3, 0)
        Me.C1DockingTabPage3.Name = "C1DockingTabPage3"
        Me.C1DockingTabPage3.Size = New System.Drawing.Size(327, 571)
        Me.C1DockingTabPage3.TabIndex = 2
        Me.C1DockingTabPage3.Text = "Cable Sizing"
        '
        'C1InputPanel1
        '
        Me.C1InputPanel1.AutoSizeElement = C1.Framework.AutoSizeElement.Both
        Me.C1InputPanel1.BackColor = System.Drawing.Color.Transparent
        Me.C1InputPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1InputPanel1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnNewCalculation)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnSaveSizing)
        Me.C1InputPanel1.Items.Add(Me.SizeChkLinkCableSizing)
        Me.C1InputPanel1.Items.Add(Me.SizeValLinkedCable)
        Me.C1InputPanel1.Items.Add(Me.InputLabel1)
        Me.C1InputPanel1.Items.Add(Me.SizeValSizingRevisionDate)
        Me.C1InputPanel1.Items.Add(Me.SizeLblSizingRevisionDate)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader1)
        Me.C1InputPanel1.Items.Add(Me.SizeValVoltage)
        Me.C1InputPanel1.Items.Add(Me.SizeLblVoltage)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnVoltage)
        Me.C1InputPanel1.Items.Add(Me.SizeValSystem)
        Me.C1InputPanel1.Items.Add(Me.SizeLblSystem)
        Me.C1InputPanel1.Items.Add(Me.SizeValAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeLblAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnComputesAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeValDvPercMax)
        Me.C1InputPanel1.Items.Add(Me.SizeLblDvPercMax)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnDvPercMax)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader2)
        Me.C1InputPanel1.Items.Add(Me.SizeValPowerType)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPowerType)
        Me.C1InputPanel1.Items.Add(Me.SizeValPower)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPower)
        Me.C1InputPanel1.Items.Add(Me.SizeValPowerFactor)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnlPowerFactor)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPowerFactor)
        Me.C1InputPanel1.Items.Add(Me.SizeValEfficiency)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnEfficiency)
        Me.C1InputPanel1.Items.Add(Me.SizeLblEfficiency)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnCalculateAmpacity)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader3)
        Me.C1InputPanel1.Items.Add(Me.SizeValConductor)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnConductor)
        Me.C1InputPanel1.Items.Add(Me.SizeValCoresType)
        Me.C1InputPanel1.Items.Add(Me.SizeLblCoresType)
        Me.C1InputPanel1.Items.Add(Me.SizeValLaying)
        Me.C1InputPanel1.Items.Add(Me.SizeLblLayin)
        Me.C1InputPanel1.Items.Add(Me.SizeValInsulation)
        Me.C1InputPanel1.Items.Add(Me.SizeLblInsulation)
        Me.C1InputPanel1.Items.Add(Me.SizeValCustomDerating)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnCustomDerating)
        Me.C1InputPanel1.Items.Add(Me.SizeLblCustomDerating)
        Me.C1InputPanel1.Items.Add(Me.SizeValCircuitNumbers)
        Me.C1InputPanel1.Items.Add(Me.SizeLblCircuitsNumber)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader4)
        Me.C1InputPanel1.Items.Add(Me.SizeValTemperatureAmbient)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnTemperatureAmbient)
        Me.C1InputPanel1.Items.Add(Me.SizeLblTemperatureAmbient)
        Me.C1InputPanel1.Items.Add(Me.SizeValK2A)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnK2A)
        Me.C1InputPanel1.Items.Add(Me.SizeLblK2A)
        Me.C1InputPanel1.Items.Add(Me.SizeValK3A)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnK3A)
        Me.C1InputPanel1.Items.Add(Me.SizeLblK3A)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader5)
        Me.C1InputPanel1.Items.Add(Me.SizeValSoilThermalResistivity)
        Me.C1InputPanel1.Items.Add(Me.SizeLblSoilThermalResistivity)
        Me.C1InputPanel1.Items.Add(Me.SizeValK1)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnK1)
        Me.C1InputPanel1.Items.Add(Me.SizeLblK1)
        Me.C1InputPanel1.Items.Add(Me.SizeValTemperatureGround)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnTemperatureGround)
        Me.C1InputPanel1.Items.Add(Me.SizeLblTemperatureGround)
        Me.C1InputPanel1.Items.Add(Me.SizeValK2B)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnK2B)
        Me.C1InputPanel1.Items.Add(Me.InputLabel2)
        Me.C1InputPanel1.Items.Add(Me.SizeValK3B)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnK3B)
        Me.C1InputPanel1.Items.Add(Me.SizeLblK3B)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader6)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnCalculateAmpacityDerated)
        Me.C1InputPanel1.Items.Add(Me.SizeValAmpacityCorrectionFactors)
        Me.C1InputPanel1.Items.Add(Me.SizeLblAmpacityCorrectionFactors)
        Me.C1InputPanel1.Items.Add(Me.SizeValAmpacityDerated)
        Me.C1InputPanel1.Items.Add(Me.SizeLblAmpacityDerated)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator2)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnSelectFormationCable)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnSelectFormationCableLower)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnSelectFormationCableUpper)
        Me.C1InputPanel1.Items.Add(Me.SizeValCableProposedFormation)
        Me.C1InputPanel1.Items.Add(Me.SizeLblCableProposedFormation)
        Me.C1InputPanel1.Items.Add(Me.SizeValCableProposedSection)
        Me.C1InputPanel1.Items.Add(Me.SizeLblCableProposedSection)
        Me.C1InputPanel1.Items.Add(Me.SizeValCableProposedAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeLblCableProposedAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeValCableProposedTable)
        Me.C1InputPanel1.Items.Add(Me.SizeLblCableProposedTable)
        Me.C1InputPanel1.Items.Add(Me.SizeValCableProposedCableForPhase)
        Me.C1InputPanel1.Items.Add(Me.SizeLblProposedCableForPhase)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator1)
        Me.C1InputPanel1.Items.Add(Me.SizeValCableProposedSolvanexCode)
        Me.C1InputPanel1.Items.Add(Me.SizeLblCableSolvanexCode)
        Me.C1InputPanel1.Items.Add(Me.SizeValCableProposedSolvanexCodeInfo)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnSelectCableCode)
        Me.C1InputPanel1.Items.Add(Me.InputButton1)
        Me.C1InputPanel1.Items.Add(Me.SizeLblSelectCableCode)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader7)
        Me.C1InputPanel1.Items.Add(Me.SizeValDVpercCable)
        Me.C1InputPanel1.Items.Add(Me.SizeLblDVpercCable)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnDVpercCable)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator4)
        Me.C1InputPanel1.Items.Add(Me.SizeLblCableListDVpercLine)
        Me.C1InputPanel1.Items.Add(Me.SizeChkSelectCableListDVpercLine)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnSelectCableListDVpercLine)
        Me.C1InputPanel1.Items.Add(Me.SizeValCableListDVpercLine)
        Me.C1InputPanel1.Items.Add(Me.SizeValDVpercLine)
        Me.C1InputPanel1.Items.Add(Me.SizeLblDVpercLine)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnDVpercLine)
        Me.C1InputPanel1.Items.Add(Me.SizeValIIMax)
        Me.C1InputPanel1.Items.Add(Me.SizeLblIIMax)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnIIMax)
        Me.C1InputPanel1.Items.Add(Me.InputSeparator3)
        Me.C1InputPanel1.Items.Add(Me.SizeValAmpacityCCMax)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnAmpacityCCMax)
        Me.C1InputPanel1.Items.Add(Me.SizeLblAmpacityCCMax)
        Me.C1InputPanel1.Items.Add(Me.SizeValTimeBreaker)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnTimeBreaker)
        Me.C1InputPanel1.Items.Add(Me.SizeLblTimeBreaker)
        Me.C1InputPanel1.Items.Add(Me.SizeValI2TK2S2)
        Me.C1InputPanel1.Items.Add(Me.SizeLblI2TK2S2)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnI2TK2S2)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader8)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnPeSection)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnPeSectionLower)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnPeSectionUpper)
        Me.C1InputPanel1.Items.Add(Me.SizeValPESection)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPeSection)
        Me.C1InputPanel1.Items.Add(Me.SizeValPEProposedFormation)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPeProposedFormation)
        Me.C1InputPanel1.Items.Add(Me.SizeValPEProposedSection)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPeProposedSection)
        Me.C1InputPanel1.Items.Add(Me.SizeValPEProposedAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPeProposedAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeValPEProposedTable)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPeProposedTable)
        Me.C1InputPanel1.Items.Add(Me.SizeValPEProposedCablePhase)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPeProposedCablePhase)
        Me.C1InputPanel1.Items.Add(Me.SizeValPEProposedSolvanexCode)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPeProposedSolvanexCode)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader9)
        Me.C1InputPanel1.Items.Add(Me.SizeValNAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeLblNAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnNSection)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnNSectionLower)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnNSectionUpper)
        Me.C1InputPanel1.Items.Add(Me.SizeValNSection)
        Me.C1InputPanel1.Items.Add(Me.SizeLblNSection)
        Me.C1InputPanel1.Items.Add(Me.SizeValNProposedFormation)
        Me.C1InputPanel1.Items.Add(Me.SizeLblNProposedFormation)
        Me.C1InputPanel1.Items.Add(Me.SizeValNProposedSection)
        Me.C1InputPanel1.Items.Add(Me.SizeLblNProposedSection)
        Me.C1InputPanel1.Items.Add(Me.SizeValNProposedAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeLblNProposedAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeValNProposedTable)
        Me.C1InputPanel1.Items.Add(Me.SizeLblNProposedTable)
        Me.C1InputPanel1.Items.Add(Me.SizeValNProposedCablePhase)
        Me.C1InputPanel1.Items.Add(Me.SizeLblNProposedCablePhase)
        Me.C1InputPanel1.Items.Add(Me.SizeValNProposedSolvanexCode)
        Me.C1InputPanel1.Items.Add(Me.SizeLblNProposedSolvanexCode)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader10)
        Me.C1InputPanel1.Items.Add(Me.SizeValPENAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPenAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnPENSection)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnPENSectionLower)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnPENSectionUpper)
        Me.C1InputPanel1.Items.Add(Me.SizeValPENSection)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPenSection)
        Me.C1InputPanel1.Items.Add(Me.SizeValPENProposedFormation)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPenProposedFormation)
        Me.C1InputPanel1.Items.Add(Me.SizeValPENProposedSection)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPENProposedSection)
        Me.C1InputPanel1.Items.Add(Me.SizeValPENProposedAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPENProposedAmpacity)
        Me.C1InputPanel1.Items.Add(Me.SizeValPENProposedTable)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPENProposedTable)
        Me.C1InputPanel1.Items.Add(Me.SizeValPENProposedCablePhase)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPenProposedCablePhase)
        Me.C1InputPanel1.Items.Add(Me.SizeValPENProposedSolvanexCode)
        Me.C1InputPanel1.Items.Add(Me.SizeLblPenProposedSolvanexCode)
        Me.C1InputPanel1.Items.Add(Me.InputGroupHeader11)
        Me.C1InputPanel1.Items.Add(Me.SizeBtnDeleteSizing)
        Me.C1InputPanel1.Location = New System.Drawing.Point(0, 24)
        Me.C1InputPanel1.Name = "C1InputPanel1"
        Me.C1InputPanel1.Size = New System.Drawing.Size(327, 547)
        Me.C1InputPanel1.TabIndex = 1
        '
        'SizeBtnNewCalculation
        '
        Me.SizeBtnNewCalculation.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnNewCalculation.Name = "SizeBtnNewCalculation"
        Me.SizeBtnNewCalculation.Text = "New Calculation"
        '
        'SizeBtnSaveSizing
        '
        Me.SizeBtnSaveSizing.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnSaveSizing.Name = "SizeBtnSaveSizing"
        Me.SizeBtnSaveSizing.Text = "Save Sizing"
        '
        'SizeChkLinkCableSizing
        '
        Me.SizeChkLinkCableSizing.Name = "SizeChkLinkCableSizing"
        Me.SizeChkLinkCableSizing.Text = "Link Cable Sizing"
        '
        'SizeValLinkedCable
        '
        Me.SizeValLinkedCable.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValLinkedCable.Name = "SizeValLinkedCable"
        Me.SizeValLinkedCable.Width = 165
        '
        'InputLabel1
        '
        Me.InputLabel1.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel1.Name = "InputLabel1"
        Me.InputLabel1.Text = "Linked Cable"
        '
        'SizeValSizingRevisionDate
        '
        Me.SizeValSizingRevisionDate.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValSizingRevisionDate.Name = "SizeValSizingRevisionDate"
        Me.SizeValSizingRevisionDate.Width = 165
        '
        'SizeLblSizingRevisionDate
        '
        Me.SizeLblSizingRevisionDate.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblSizingRevisionDate.Name = "SizeLblSizingRevisionDate"
        Me.SizeLblSizingRevisionDate.Text = "Sizing Revision Date"
        '
        'InputGroupHeader1
        '
        Me.InputGroupHeader1.Name = "InputGroupHeader1"
        Me.InputGroupHeader1.Text = "Basic Data"
        '
        'SizeValVoltage
        '
        Me.SizeValVoltage.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValVoltage.DecimalPlaces = 0
        Me.SizeValVoltage.Format = "n"
        Me.SizeValVoltage.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.SizeValVoltage.Name = "SizeValVoltage"
        Me.SizeValVoltage.ToolTipText = "Value from 0 to 999"
        Me.SizeValVoltage.Width = 105
        '
        'SizeLblVoltage
        '
        Me.SizeLblVoltage.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblVoltage.Name = "SizeLblVoltage"
        Me.SizeLblVoltage.Text = "Voltage"
        '
        'SizeBtnVoltage
        '
        Me.SizeBtnVoltage.Name = "SizeBtnVoltage"
        Me.SizeBtnVoltage.Text = "Select from Framework"
        '
        'SizeValSystem
        '
        Me.SizeValSystem.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValSystem.DisplayMember = "1"
        Me.SizeValSystem.Items.Add(Me.SizeValSystem1)
        Me.SizeValSystem.Items.Add(Me.SizeValSystem2)
        Me.SizeValSystem.Items.Add(Me.SizeValSystem3)
        Me.SizeValSystem.Items.Add(Me.SizeValSystem4)
        Me.SizeValSystem.Items.Add(Me.SizeValSystem5)
        Me.SizeValSystem.Name = "SizeValSystem"
        Me.SizeValSystem.ValueMember = "1"
        Me.SizeValSystem.Width = 150
        '
        'SizeValSystem1
        '
        Me.SizeValSystem1.Name = "SizeValSystem1"
        Me.SizeValSystem1.Text = "DC"
        '
        'SizeValSystem2
        '
        Me.SizeValSystem2.Name = "SizeValSystem2"
        Me.SizeValSystem2.Text = "3P+PE (motor)"
        '
        'SizeValSystem3
        '
        Me.SizeValSystem3.Name = "SizeValSystem3"
        Me.SizeValSystem3.Text = "3P+PEN (pct)"
        '
        'SizeValSystem4
        '
        Me.SizeValSystem4.Name = "SizeValSystem4"
        Me.SizeValSystem4.Text = "3P+N+PE (pct lvd)"
        '
        'SizeValSystem5
        '
        Me.SizeValSystem5.Name = "SizeValSystem5"
        Me.SizeValSystem5.Text = "1P+N+PE"
        '
        'SizeLblSystem
        '
        Me.SizeLblSystem.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblSystem.Name = "SizeLblSystem"
        Me.SizeLblSystem.Text = "System"
        Me.SizeLblSystem.Width = 61
        '
        'SizeValAmpacity
        '
        Me.SizeValAmpacity.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValAmpacity.DecimalPlaces = 0
        Me.SizeValAmpacity.Format = "n"
        Me.SizeValAmpacity.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.SizeValAmpacity.Name = "SizeValAmpacity"
        Me.SizeValAmpacity.Width = 150
        '
        'SizeLblAmpacity
        '
        Me.SizeLblAmpacity.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblAmpacity.Name = "SizeLblAmpacity"
        Me.SizeLblAmpacity.Text = "Ampacity"
        '
        'SizeBtnComputesAmpacity
        '
        Me.SizeBtnComputesAmpacity.Name = "SizeBtnComputesAmpacity"
        Me.SizeBtnComputesAmpacity.Text = "Computes"
        Me.SizeBtnComputesAmpacity.Width = 73
        '
        'SizeValDvPercMax
        '
        Me.SizeValDvPercMax.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValDvPercMax.DecimalPlaces = 0
        Me.SizeValDvPercMax.Format = "n"
        Me.SizeValDvPercMax.Maximum = New Decimal(New Integer() {15, 0, 0, 0})
        Me.SizeValDvPercMax.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SizeValDvPercMax.Name = "SizeValDvPercMax"
        Me.SizeValDvPercMax.ToolTipText = "Value from 1 to 15"
        Me.SizeValDvPercMax.Width = 42
        '
        'SizeLblDvPercMax
        '
        Me.SizeLblDvPercMax.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblDvPercMax.Name = "SizeLblDvPercMax"
        Me.SizeLblDvPercMax.Text = "DV % Max"
        '
        'SizeBtnDvPercMax
        '
        Me.SizeBtnDvPercMax.Name = "SizeBtnDvPercMax"
        Me.SizeBtnDvPercMax.Text = "Default"
        '
        'InputGroupHeader2
        '
        Me.InputGroupHeader2.Collapsible = True
        Me.InputGroupHeader2.Name = "InputGroupHeader2"
        Me.InputGroupHeader2.Text = "Ampacity Calculation"
        '
        'SizeValPowerType
        '
        Me.SizeValPowerType.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPowerType.Items.Add(Me.SizeValPowerType1)
        Me.SizeValPowerType.Items.Add(Me.SizeValPowerType2)
        Me.SizeValPowerType.Items.Add(Me.SizeValPowerType3)
        Me.SizeValPowerType.Name = "SizeValPowerType"
        Me.SizeValPowerType.Width = 150
        '
        'SizeValPowerType1
        '
        Me.SizeValPowerType1.Name = "SizeValPowerType1"
        Me.SizeValPowerType1.Text = "Active Power"
        '
        'SizeValPowerType2
        '
        Me.SizeValPowerType2.Name = "SizeValPowerType2"
        Me.SizeValPowerType2.Text = "Reactive Power"
        '
        'SizeValPowerType3
        '
        Me.SizeValPowerType3.Name = "SizeValPowerType3"
        Me.SizeValPowerType3.Text = "Apparent Power"
        '
        'SizeLblPowerType
        '
        Me.SizeLblPowerType.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPowerType.Name = "SizeLblPowerType"
        Me.SizeLblPowerType.Text = "Power Type"
        '
        'SizeValPower
        '
        Me.SizeValPower.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPower.DecimalPlaces = 0
        Me.SizeValPower.Format = "n"
        Me.SizeValPower.Maximum = New Decimal(New Integer() {999999, 0, 0, 131072})
        Me.SizeValPower.Name = "SizeValPower"
        Me.SizeValPower.ToolTipText = "Value from 0 to 9999.99"
        Me.SizeValPower.Width = 150
        '
        'SizeLblPower
        '
        Me.SizeLblPower.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPower.Name = "SizeLblPower"
        Me.SizeLblPower.Text = "Power (kW-kVAR-kVA)"
        '
        'SizeValPowerFactor
        '
        Me.SizeValPowerFactor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPowerFactor.DecimalPlaces = 2
        Me.SizeValPowerFactor.Format = "n"
        Me.SizeValPowerFactor.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.SizeValPowerFactor.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.SizeValPowerFactor.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.SizeValPowerFactor.Name = "SizeValPowerFactor"
        Me.SizeValPowerFactor.ToolTipText = "Value from 0.01 to 8"
        '
        'SizeBtnlPowerFactor
        '
        Me.SizeBtnlPowerFactor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnlPowerFactor.Name = "SizeBtnlPowerFactor"
        Me.SizeBtnlPowerFactor.Text = "Default"
        '
        'SizeLblPowerFactor
        '
        Me.SizeLblPowerFactor.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPowerFactor.Name = "SizeLblPowerFactor"
        Me.SizeLblPowerFactor.Text = "Power Factor"
        '
        'SizeValEfficiency
        '
        Me.SizeValEfficiency.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValEfficiency.DecimalPlaces = 2
        Me.SizeValEfficiency.Format = "n"
        Me.SizeValEfficiency.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.SizeValEfficiency.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SizeValEfficiency.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.SizeValEfficiency.Name = "SizeValEfficiency"
        Me.SizeValEfficiency.ToolTipText = "Value from 0.01 to 1"
        '
        'SizeBtnEfficiency
        '
        Me.SizeBtnEfficiency.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnEfficiency.Name = "SizeBtnEfficiency"
        Me.SizeBtnEfficiency.Text = "Default"
        '
        'SizeLblEfficiency
        '
        Me.SizeLblEfficiency.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblEfficiency.Name = "SizeLblEfficiency"
        Me.SizeLblEfficiency.Text = "Efficiency"
        Me.SizeLblEfficiency.Width = 69
        '
        'SizeBtnCalculateAmpacity
        '
        Me.SizeBtnCalculateAmpacity.Name = "SizeBtnCalculateAmpacity"
        Me.SizeBtnCalculateAmpacity.Text = "Calculate Ampacity"
        Me.SizeBtnCalculateAmpacity.Width = 150
        '
        'InputGroupHeader3
        '
        Me.InputGroupHeader3.Name = "InputGroupHeader3"
        Me.InputGroupHeader3.Text = "Cable Type && Laying"
        '
        'SizeValConductor
        '
        Me.SizeValConductor.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValConductor.DisplayMember = "1"
        Me.SizeValConductor.Items.Add(Me.SiveValConductor1)
        Me.SizeValConductor.Items.Add(Me.SiveValConductor2)
        Me.SizeValConductor.Name = "SizeValConductor"
        Me.SizeValConductor.ValueMember = "1"
        Me.SizeValConductor.Width = 200
        '
        'SiveValConductor1
        '
        Me.SiveValConductor1.Name = "SiveValConductor1"
        Me.SiveValConductor1.Text = "COPPER"
        '
        'SiveValConductor2
        '
        Me.SiveValConductor2.Name = "SiveValConductor2"
        Me.SiveValConductor2.Text = "ALLUMINIUM"
        '
        'SizeBtnConductor
        '
        Me.SizeBtnConductor.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeBtnConductor.Name = "SizeBtnConductor"
        Me.SizeBtnConductor.Text = "Conductor"
        Me.SizeBtnConductor.Width = 61
        '
        'SizeValCoresType
        '
        Me.SizeValCoresType.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValCoresType.DisplayMember = "1"
        Me.SizeValCoresType.Items.Add(Me.SizeValCoresType1)
        Me.SizeValCoresType.Items.Add(Me.SizeValCoresType2)
        Me.SizeValCoresType.Items.Add(Me.SizeValCoresType3)
        Me.SizeValCoresType.Items.Add(Me.SizeValCoresType4)
        Me.SizeValCoresType.Items.Add(Me.SizeValCoresType5)
        Me.SizeValCoresType.Items.Add(Me.SizeValCoresType6)
        Me.SizeValCoresType.Items.Add(Me.SizeValCoresType7)
        Me.SizeValCoresType.Items.Add(Me.SizeValCoresType8)
        Me.SizeValCoresType.Name = "SizeValCoresType"
        Me.SizeValCoresType.ValueMember = "1"
        Me.SizeValCoresType.Width = 200
        '
        'SizeValCoresType1
        '
        Me.SizeValCoresType1.Name = "SizeValCoresType1"
        Me.SizeValCoresType1.Text = "1 CORE"
        '
        'SizeValCoresType2
        '
        Me.SizeValCoresType2.Name = "SizeValCoresType2"
        Me.SizeValCoresType2.Text = "2 CORES"
        '
        'SizeValCoresType3
        '
        Me.SizeValCoresType3.Name = "SizeValCoresType3"
        Me.SizeValCoresType3.Text = "2 CORES +GND"
        '
        'SizeValCoresType4
        '
        Me.SizeValCoresType4.Name = "SizeValCoresType4"
        Me.SizeValCoresType4.Text = "3 CORES"
        '
        'SizeValCoresType5
        '
        Me.SizeValCoresType5.Name = "SizeValCoresType5"
        Me.SizeValCoresType5.Text = "3 CORES +GND"
        '
        'SizeValCoresType6
        '
        Me.SizeValCoresType6.Name = "SizeValCoresType6"
        Me.SizeValCoresType6.Text = "4 CORES +GND"
        '
        'SizeValCoresType7
        '
        Me.SizeValCoresType7.Name = "SizeValCoresType7"
        Me.SizeValCoresType7.Text = "3 CORES +GND +SH"
        '
        'SizeValCoresType8
        '
        Me.SizeValCoresType8.Name = "SizeValCoresType8"
        Me.SizeValCoresType8.Text = "3 CORES HT +GND +SH"
        '
        'SizeLblCoresType
        '
        Me.SizeLblCoresType.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblCoresType.Name = "SizeLblCoresType"
        Me.SizeLblCoresType.Text = "Cores Type"
        Me.SizeLblCoresType.Width = 61
        '
        'SizeValLaying
        '
        Me.SizeValLaying.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValLaying.DisplayMember = "1"
        Me.SizeValLaying.Items.Add(Me.SizeValLaying1)
        Me.SizeValLaying.Items.Add(Me.SizeValLaying2)
        Me.SizeValLaying.Items.Add(Me.SizeValLaying3)
        Me.SizeValLaying.Name = "SizeValLaying"
        Me.SizeValLaying.ValueMember = "1"
        Me.SizeValLaying.Width = 200
        '
        'SizeValLaying1
        '
        Me.SizeValLaying1.Name = "SizeValLaying1"
        Me.SizeValLaying1.Text = "Cable tray (FA)"
        '
        'SizeValLaying2
        '
        Me.SizeValLaying2.Name = "SizeValLaying2"
        Me.SizeValLaying2.Text = "Embeeded Conduit Bank (ECB)"
        '
        'SizeValLaying3
        '
        Me.SizeValLaying3.Name = "SizeValLaying3"
        Me.SizeValLaying3.Text = "CableTray IP4X (T)"
        '
        'SizeLblLayin
        '
        Me.SizeLblLayin.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblLayin.Name = "SizeLblLayin"
        Me.SizeLblLayin.Text = "Lying"
        Me.SizeLblLayin.Width = 61
        '
        'SizeValInsulation
        '
        Me.SizeValInsulation.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValInsulation.DisplayMember = "1"
        Me.SizeValInsulation.Items.Add(Me.SizeValInsulation1)
        Me.SizeValInsulation.Items.Add(Me.SizeValInsulation2)
        Me.SizeValInsulation.Name = "SizeValInsulation"
        Me.SizeValInsulation.ValueMember = "1"
        Me.SizeValInsulation.Width = 200
        '
        'SizeValInsulation1
        '
        Me.SizeValInsulation1.Name = "SizeValInsulation1"
        Me.SizeValInsulation1.Text = "PVC"
        '
        'SizeValInsulation2
        '
        Me.SizeValInsulation2.Name = "SizeValInsulation2"
        Me.SizeValInsulation2.Text = "XLPE-HEPR"
        '
        'SizeLblInsulation
        '
        Me.SizeLblInsulation.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblInsulation.Name = "SizeLblInsulation"
        Me.SizeLblInsulation.Text = "Insulation"
        Me.SizeLblInsulation.Width = 61
        '
        'SizeValCustomDerating
        '
        Me.SizeValCustomDerating.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValCustomDerating.DecimalPlaces = 2
        Me.SizeValCustomDerating.Format = "n"
        Me.SizeValCustomDerating.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SizeValCustomDerating.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.SizeValCustomDerating.Name = "SizeValCustomDerating"
        Me.SizeValCustomDerating.ToolTipText = "Value from 0.01 to 1"
        '
        'SizeBtnCustomDerating
        '
        Me.SizeBtnCustomDerating.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnCustomDerating.Name = "SizeBtnCustomDerating"
        Me.SizeBtnCustomDerating.Text = "Default"
        '
        'SizeLblCustomDerating
        '
        Me.SizeLblCustomDerating.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblCustomDerating.Name = "SizeLblCustomDerating"
        Me.SizeLblCustomDerating.Text = "Custom Derating"
        '
        'SizeValCircuitNumbers
        '
        Me.SizeValCircuitNumbers.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValCircuitNumbers.DecimalPlaces = 0
        Me.SizeValCircuitNumbers.Format = "n"
        Me.SizeValCircuitNumbers.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.SizeValCircuitNumbers.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SizeValCircuitNumbers.Name = "SizeValCircuitNumbers"
        Me.SizeValCircuitNumbers.ToolTipText = "Value from 1 to 20"
        '
        'SizeLblCircuitsNumber
        '
        Me.SizeLblCircuitsNumber.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblCircuitsNumber.Name = "SizeLblCircuitsNumber"
        Me.SizeLblCircuitsNumber.Text = "Circuits Number"
        '
        'InputGroupHeader4
        '
        Me.InputGroupHeader4.Name = "InputGroupHeader4"
        Me.InputGroupHeader4.Text = "Parameter - Laying FA && T"
        '
        'SizeValTemperatureAmbient
        '
        Me.SizeValTemperatureAmbient.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValTemperatureAmbient.DecimalPlaces = 0
        Me.SizeValTemperatureAmbient.Format = "n"
        Me.SizeValTemperatureAmbient.Maximum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.SizeValTemperatureAmbient.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.SizeValTemperatureAmbient.Name = "SizeValTemperatureAmbient"
        Me.SizeValTemperatureAmbient.ToolTipText = "Value from 10 to 80"
        '
        'SizeBtnTemperatureAmbient
        '
        Me.SizeBtnTemperatureAmbient.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnTemperatureAmbient.Name = "SizeBtnTemperatureAmbient"
        Me.SizeBtnTemperatureAmbient.Text = "Fwk"
        Me.SizeBtnTemperatureAmbient.ToolTipText = "Set data from Framework"
        Me.SizeBtnTemperatureAmbient.Width = 47
        '
        'SizeLblTemperatureAmbient
        '
        Me.SizeLblTemperatureAmbient.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblTemperatureAmbient.Name = "SizeLblTemperatureAmbient"
        Me.SizeLblTemperatureAmbient.Text = "Temperature Ambient "
        '
        'SizeValK2A
        '
        Me.SizeValK2A.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValK2A.DecimalPlaces = 2
        Me.SizeValK2A.Format = "n"
        Me.SizeValK2A.Maximum = New Decimal(New Integer() {122, 0, 0, 131072})
        Me.SizeValK2A.Name = "SizeValK2A"
        Me.SizeValK2A.ToolTipText = "Value from 0 to 1.22"
        '
        'SizeBtnK2A
        '
        Me.SizeBtnK2A.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnK2A.Name = "SizeBtnK2A"
        Me.SizeBtnK2A.Text = "Db"
        Me.SizeBtnK2A.ToolTipText = "Set data from Sizing Db"
        Me.SizeBtnK2A.Width = 47
        '
        'SizeLblK2A
        '
        Me.SizeLblK2A.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblK2A.Name = "SizeLblK2A"
        Me.SizeLblK2A.Text = "Coefficient K2A"
        '
        'SizeValK3A
        '
        Me.SizeValK3A.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValK3A.DecimalPlaces = 2
        Me.SizeValK3A.Format = "n"
        Me.SizeValK3A.Maximum = New Decimal(New Integer() {90, 0, 0, 131072})
        Me.SizeValK3A.Minimum = New Decimal(New Integer() {78, 0, 0, 131072})
        Me.SizeValK3A.Name = "SizeValK3A"
        Me.SizeValK3A.ToolTipText = "Value from 0.78 to 0.90"
        '
        'SizeBtnK3A
        '
        Me.SizeBtnK3A.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnK3A.Name = "SizeBtnK3A"
        Me.SizeBtnK3A.Text = "Db"
        Me.SizeBtnK3A.ToolTipText = "Set data from Sizing Db"
        Me.SizeBtnK3A.Width = 47
        '
        'SizeLblK3A
        '
        Me.SizeLblK3A.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblK3A.Name = "SizeLblK3A"
        Me.SizeLblK3A.Text = "Coefficient K3A"
        '
        'InputGroupHeader5
        '
        Me.InputGroupHeader5.Name = "InputGroupHeader5"
        Me.InputGroupHeader5.Text = "Parameter - Laying ECB"
        '
        'SizeValSoilThermalResistivity
        '
        Me.SizeValSoilThermalResistivity.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValSoilThermalResistivity.DecimalPlaces = 1
        Me.SizeValSoilThermalResistivity.Format = "n"
        Me.SizeValSoilThermalResistivity.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.SizeValSoilThermalResistivity.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.SizeValSoilThermalResistivity.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.SizeValSoilThermalResistivity.Name = "SizeValSoilThermalResistivity"
        Me.SizeValSoilThermalResistivity.ToolTipText = "Value from 10 to 80"
        '
        'SizeLblSoilThermalResistivity
        '
        Me.SizeLblSoilThermalResistivity.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblSoilThermalResistivity.Name = "SizeLblSoilThermalResistivity"
        Me.SizeLblSoilThermalResistivity.Text = "Soil Thermal Resistivity Coeff."
        Me.SizeLblSoilThermalResistivity.Width = 169
        '
        'SizeValK1
        '
        Me.SizeValK1.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValK1.DecimalPlaces = 2
        Me.SizeValK1.Format = "n"
        Me.SizeValK1.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.SizeValK1.Minimum = New Decimal(New Integer() {96, 0, 0, 131072})
        Me.SizeValK1.Name = "SizeValK1"
        Me.SizeValK1.ToolTipText = "Value from 0.96 to 3"
        '
        'SizeBtnK1
        '
        Me.SizeBtnK1.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnK1.Name = "SizeBtnK1"
        Me.SizeBtnK1.Text = "Db"
        Me.SizeBtnK1.ToolTipText = "Set data from Sizing Db"
        Me.SizeBtnK1.Width = 47
        '
        'SizeLblK1
        '
        Me.SizeLblK1.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblK1.Name = "SizeLblK1"
        Me.SizeLblK1.Text = "Coefficient K1"
        '
        'SizeValTemperatureGround
        '
        Me.SizeValTemperatureGround.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValTemperatureGround.DecimalPlaces = 0
        Me.SizeValTemperatureGround.Format = "n"
        Me.SizeValTemperatureGround.Maximum = New Decimal(New Integer() {80, 0, 0, 0})
        Me.SizeValTemperatureGround.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.SizeValTemperatureGround.Name = "SizeValTemperatureGround"
        Me.SizeValTemperatureGround.ToolTipText = "Value from 10 to 80"
        '
        'SizeBtnTemperatureGround
        '
        Me.SizeBtnTemperatureGround.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnTemperatureGround.Name = "SizeBtnTemperatureGround"
        Me.SizeBtnTemperatureGround.Text = "Fwk"
        Me.SizeBtnTemperatureGround.ToolTipText = "Set data from Framework"
        Me.SizeBtnTemperatureGround.Width = 47
        '
        'SizeLblTemperatureGround
        '
        Me.SizeLblTemperatureGround.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblTemperatureGround.Name = "SizeLblTemperatureGround"
        Me.SizeLblTemperatureGround.Text = "Temperature Ground"
        '
        'SizeValK2B
        '
        Me.SizeValK2B.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValK2B.DecimalPlaces = 2
        Me.SizeValK2B.Format = "n"
        Me.SizeValK2B.Maximum = New Decimal(New Integer() {110, 0, 0, 131072})
        Me.SizeValK2B.Name = "SizeValK2B"
        Me.SizeValK2B.ToolTipText = "Value from 0 to 1.10"
        '
        'SizeBtnK2B
        '
        Me.SizeBtnK2B.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnK2B.Name = "SizeBtnK2B"
        Me.SizeBtnK2B.Text = "Db"
        Me.SizeBtnK2B.ToolTipText = "Set data from Sizing Db"
        Me.SizeBtnK2B.Width = 47
        '
        'InputLabel2
        '
        Me.InputLabel2.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel2.Name = "InputLabel2"
        Me.InputLabel2.Text = "Coefficient K2B"
        '
        'SizeValK3B
        '
        Me.SizeValK3B.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValK3B.DecimalPlaces = 2
        Me.SizeValK3B.Format = "n"
        Me.SizeValK3B.Maximum = New Decimal(New Integer() {90, 0, 0, 131072})
        Me.SizeValK3B.Minimum = New Decimal(New Integer() {38, 0, 0, 131072})
        Me.SizeValK3B.Name = "SizeValK3B"
        Me.SizeValK3B.ToolTipText = "Value from 0.38 to 0.90"
        '
        'SizeBtnK3B
        '
        Me.SizeBtnK3B.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnK3B.Name = "SizeBtnK3B"
        Me.SizeBtnK3B.Text = "Db"
        Me.SizeBtnK3B.ToolTipText = "Set data from Sizing Db"
        Me.SizeBtnK3B.Width = 47
        '
        'SizeLblK3B
        '
        Me.SizeLblK3B.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblK3B.Name = "SizeLblK3B"
        Me.SizeLblK3B.Text = "Coefficient K3B"
        '
        'InputGroupHeader6
        '
        Me.InputGroupHeader6.Name = "InputGroupHeader6"
        Me.InputGroupHeader6.Text = "Proposed Sizing"
        '
        'SizeBtnCalculateAmpacityDerated
        '
        Me.SizeBtnCalculateAmpacityDerated.Name = "SizeBtnCalculateAmpacityDerated"
        Me.SizeBtnCalculateAmpacityDerated.Text = "Cal. Ampacity Derated"
        Me.SizeBtnCalculateAmpacityDerated.Width = 150
        '
        'SizeValAmpacityCorrectionFactors
        '
        Me.SizeValAmpacityCorrectionFactors.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValAmpacityCorrectionFactors.DecimalPlaces = 3
        Me.SizeValAmpacityCorrectionFactors.Format = "n"
        Me.SizeValAmpacityCorrectionFactors.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.SizeValAmpacityCorrectionFactors.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.SizeValAmpacityCorrectionFactors.Name = "SizeValAmpacityCorrectionFactors"
        Me.SizeValAmpacityCorrectionFactors.Width = 150
        '
        'SizeLblAmpacityCorrectionFactors
        '
        Me.SizeLblAmpacityCorrectionFactors.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblAmpacityCorrectionFactors.Name = "SizeLblAmpacityCorrectionFactors"
        Me.SizeLblAmpacityCorrectionFactors.Text = "Correction Factors"
        '
        'SizeValAmpacityDerated
        '
        Me.SizeValAmpacityDerated.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValAmpacityDerated.DecimalPlaces = 0
        Me.SizeValAmpacityDerated.Format = "n"
        Me.SizeValAmpacityDerated.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.SizeValAmpacityDerated.Name = "SizeValAmpacityDerated"
        Me.SizeValAmpacityDerated.Width = 150
        '
        'SizeLblAmpacityDerated
        '
        Me.SizeLblAmpacityDerated.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblAmpacityDerated.Name = "SizeLblAmpacityDerated"
        Me.SizeLblAmpacityDerated.Text = "Ampacity Derated"
        '
        'InputSeparator2
        '
        Me.InputSeparator2.Name = "InputSeparator2"
        Me.InputSeparator2.Width = 295
        '
        'SizeBtnSelectFormationCable
        '
        Me.SizeBtnSelectFormationCable.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnSelectFormationCable.Name = "SizeBtnSelectFormationCable"
        Me.SizeBtnSelectFormationCable.Text = "Select Formation Cable"
        Me.SizeBtnSelectFormationCable.Width = 150
        '
        'SizeBtnSelectFormationCableLower
        '
        Me.SizeBtnSelectFormationCableLower.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnSelectFormationCableLower.Name = "SizeBtnSelectFormationCableLower"
        Me.SizeBtnSelectFormationCableLower.Text = "Set -"
        Me.SizeBtnSelectFormationCableLower.ToolTipText = "Select Lower Section"
        Me.SizeBtnSelectFormationCableLower.Width = 50
        '
        'SizeBtnSelectFormationCableUpper
        '
        Me.SizeBtnSelectFormationCableUpper.Name = "SizeBtnSelectFormationCableUpper"
        Me.SizeBtnSelectFormationCableUpper.Text = "Set +"
        Me.SizeBtnSelectFormationCableUpper.ToolTipText = "Select Upper Section"
        Me.SizeBtnSelectFormationCableUpper.Width = 50
        '
        'SizeValCableProposedFormation
        '
        Me.SizeValCableProposedFormation.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValCableProposedFormation.Name = "SizeValCableProposedFormation"
        Me.SizeValCableProposedFormation.Width = 150
        '
        'SizeLblCableProposedFormation
        '
        Me.SizeLblCableProposedFormation.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblCableProposedFormation.Name = "SizeLblCableProposedFormation"
        Me.SizeLblCableProposedFormation.Text = "Cable Formation"
        '
        'SizeValCableProposedSection
        '
        Me.SizeValCableProposedSection.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValCableProposedSection.DecimalPlaces = 0
        Me.SizeValCableProposedSection.Format = "n"
        Me.SizeValCableProposedSection.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.SizeValCableProposedSection.Name = "SizeValCableProposedSection"
        Me.SizeValCableProposedSection.Width = 150
        '
        'SizeLblCableProposedSection
        '
        Me.SizeLblCableProposedSection.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblCableProposedSection.Name = "SizeLblCableProposedSection"
        Me.SizeLblCableProposedSection.Text = "Cable Section mm2"
        '
        'SizeValCableProposedAmpacity
        '
        Me.SizeValCableProposedAmpacity.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValCableProposedAmpacity.DecimalPlaces = 0
        Me.SizeValCableProposedAmpacity.Format = "n"
        Me.SizeValCableProposedAmpacity.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.SizeValCableProposedAmpacity.Name = "SizeValCableProposedAmpacity"
        Me.SizeValCableProposedAmpacity.Width = 150
        '
        'SizeLblCableProposedAmpacity
        '
        Me.SizeLblCableProposedAmpacity.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblCableProposedAmpacity.Name = "SizeLblCableProposedAmpacity"
        Me.SizeLblCableProposedAmpacity.Text = "Cable Ampacity"
        '
        'SizeValCableProposedTable
        '
        Me.SizeValCableProposedTable.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValCableProposedTable.Name = "SizeValCableProposedTable"
        Me.SizeValCableProposedTable.Width = 150
        '
        'SizeLblCableProposedTable
        '
        Me.SizeLblCableProposedTable.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblCableProposedTable.Name = "SizeLblCableProposedTable"
        Me.SizeLblCableProposedTable.Text = "Cable ref. Table"
        '
        'SizeValCableProposedCableForPhase
        '
        Me.SizeValCableProposedCableForPhase.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValCableProposedCableForPhase.DecimalPlaces = 0
        Me.SizeValCableProposedCableForPhase.Format = "n"
        Me.SizeValCableProposedCableForPhase.Name = "SizeValCableProposedCableForPhase"
        Me.SizeValCableProposedCableForPhase.Width = 150
        '
        'SizeLblProposedCableForPhase
        '
        Me.SizeLblProposedCableForPhase.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblProposedCableForPhase.Name = "SizeLblProposedCableForPhase"
        Me.SizeLblProposedCableForPhase.Text = "N. cables for Phase"
        '
        'InputSeparator1
        '
        Me.InputSeparator1.Name = "InputSeparator1"
        Me.InputSeparator1.Width = 295
        '
        'SizeValCableProposedSolvanexCode
        '
        Me.SizeValCableProposedSolvanexCode.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValCableProposedSolvanexCode.Name = "SizeValCableProposedSolvanexCode"
        Me.SizeValCableProposedSolvanexCode.Width = 150
        '
        'SizeLblCableSolvanexCode
        '
        Me.SizeLblCableSolvanexCode.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblCableSolvanexCode.Name = "SizeLblCableSolvanexCode"
        Me.SizeLblCableSolvanexCode.Text = "Cable Solvanex Code"
        '
        'SizeValCableProposedSolvanexCodeInfo
        '
        Me.SizeValCableProposedSolvanexCodeInfo.Name = "SizeValCableProposedSolvanexCodeInfo"
        Me.SizeValCableProposedSolvanexCodeInfo.Width = 294
        '
        'SizeBtnSelectCableCode
        '
        Me.SizeBtnSelectCableCode.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnSelectCableCode.Name = "SizeBtnSelectCableCode"
        Me.SizeBtnSelectCableCode.Text = "Select Cable Code"
        Me.SizeBtnSelectCableCode.Width = 150
        '
        'InputButton1
        '
        Me.InputButton1.Name = "InputButton1"
        Me.InputButton1.Text = "Apply Cable Code to TC"
        Me.InputButton1.Width = 140
        '
        'SizeLblSelectCableCode
        '
        Me.SizeLblSelectCableCode.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblSelectCableCode.Name = "SizeLblSelectCableCode"
        Me.SizeLblSelectCableCode.Text = "(Proposed cable formation memorized in clipboard)"
        Me.SizeLblSelectCableCode.Width = 295
        '
        'InputGroupHeader7
        '
        Me.InputGroupHeader7.Name = "InputGroupHeader7"
        Me.InputGroupHeader7.Text = "DV % Calculation"
        '
        'SizeValDVpercCable
        '
        Me.SizeValDVpercCable.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValDVpercCable.DecimalPlaces = 2
        Me.SizeValDVpercCable.Format = "n"
        Me.SizeValDVpercCable.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.SizeValDVpercCable.Name = "SizeValDVpercCable"
        Me.SizeValDVpercCable.Width = 150
        '
        'SizeLblDVpercCable
        '
        Me.SizeLblDVpercCable.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblDVpercCable.Name = "SizeLblDVpercCable"
        Me.SizeLblDVpercCable.Text = "DV % Cable"
        '
        'SizeBtnDVpercCable
        '
        Me.SizeBtnDVpercCable.ElementWidth = 75
        Me.SizeBtnDVpercCable.Name = "SizeBtnDVpercCable"
        Me.SizeBtnDVpercCable.Text = "Computes"
        '
        'InputSeparator4
        '
        Me.InputSeparator4.Name = "InputSeparator4"
        Me.InputSeparator4.Width = 295
        '
        'SizeLblCableListDVpercLine
        '
        Me.SizeLblCableListDVpercLine.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblCableListDVpercLine.Name = "SizeLblCableListDVpercLine"
        Me.SizeLblCableListDVpercLine.Text = "Cable List DV % Line"
        '
        'SizeChkSelectCableListDVpercLine
        '
        Me.SizeChkSelectCableListDVpercLine.Name = "SizeChkSelectCableListDVpercLine"
        Me.SizeChkSelectCableListDVpercLine.Text = "Enabled selection cable for calc. DV % Line"
        '
        'SizeBtnSelectCableListDVpercLine
        '
        Me.SizeBtnSelectCableListDVpercLine.Name = "SizeBtnSelectCableListDVpercLine"
        Me.SizeBtnSelectCableListDVpercLine.Text = "Select Cable for calc.  DV % Line"
        Me.SizeBtnSelectCableListDVpercLine.ToolTipText = "Select Cable for calculation of DV % Line"
        Me.SizeBtnSelectCableListDVpercLine.Width = 294
        '
        'SizeValCableListDVpercLine
        '
        Me.SizeValCableListDVpercLine.Name = "SizeValCableListDVpercLine"
        Me.SizeValCableListDVpercLine.Width = 294
        '
        'SizeValDVpercLine
        '
        Me.SizeValDVpercLine.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValDVpercLine.DecimalPlaces = 2
        Me.SizeValDVpercLine.Format = "n"
        Me.SizeValDVpercLine.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.SizeValDVpercLine.Name = "SizeValDVpercLine"
        Me.SizeValDVpercLine.Width = 150
        '
        'SizeLblDVpercLine
        '
        Me.SizeLblDVpercLine.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblDVpercLine.Name = "SizeLblDVpercLine"
        Me.SizeLblDVpercLine.Text = "DV % Line"
        Me.SizeLblDVpercLine.Width = 61
        '
        'SizeBtnDVpercLine
        '
        Me.SizeBtnDVpercLine.ElementWidth = 75
        Me.SizeBtnDVpercLine.Name = "SizeBtnDVpercLine"
        Me.SizeBtnDVpercLine.Text = "Computes"
        '
        'SizeValIIMax
        '
        Me.SizeValIIMax.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValIIMax.DecimalPlaces = 2
        Me.SizeValIIMax.Format = "n"
        Me.SizeValIIMax.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.SizeValIIMax.Minimum = New Decimal(New Integer() {100000, 0, 0, -2147483648})
        Me.SizeValIIMax.Name = "SizeValIIMax"
        Me.SizeValIIMax.Width = 150
        '
        'SizeLblIIMax
        '
        Me.SizeLblIIMax.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblIIMax.Name = "SizeLblIIMax"
        Me.SizeLblIIMax.Text = "I / I MAX"
        Me.SizeLblIIMax.Width = 61
        '
        'SizeBtnIIMax
        '
        Me.SizeBtnIIMax.ElementWidth = 75
        Me.SizeBtnIIMax.Name = "SizeBtnIIMax"
        Me.SizeBtnIIMax.Text = "Computes"
        '
        'InputSeparator3
        '
        Me.InputSeparator3.Name = "InputSeparator3"
        Me.InputSeparator3.Width = 295
        '
        'SizeValAmpacityCCMax
        '
        Me.SizeValAmpacityCCMax.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValAmpacityCCMax.DecimalPlaces = 2
        Me.SizeValAmpacityCCMax.Format = "n"
        Me.SizeValAmpacityCCMax.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.SizeValAmpacityCCMax.Name = "SizeValAmpacityCCMax"
        Me.SizeValAmpacityCCMax.Width = 150
        '
        'SizeBtnAmpacityCCMax
        '
        Me.SizeBtnAmpacityCCMax.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnAmpacityCCMax.Name = "SizeBtnAmpacityCCMax"
        Me.SizeBtnAmpacityCCMax.Text = "Default"
        '
        'SizeLblAmpacityCCMax
        '
        Me.SizeLblAmpacityCCMax.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblAmpacityCCMax.Name = "SizeLblAmpacityCCMax"
        Me.SizeLblAmpacityCCMax.Text = "I CC MAX (kA)"
        Me.SizeLblAmpacityCCMax.Width = 61
        '
        'SizeValTimeBreaker
        '
        Me.SizeValTimeBreaker.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValTimeBreaker.DecimalPlaces = 2
        Me.SizeValTimeBreaker.Format = "n"
        Me.SizeValTimeBreaker.Maximum = New Decimal(New Integer() {50, 0, 0, 131072})
        Me.SizeValTimeBreaker.Name = "SizeValTimeBreaker"
        Me.SizeValTimeBreaker.Width = 150
        '
        'SizeBtnTimeBreaker
        '
        Me.SizeBtnTimeBreaker.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnTimeBreaker.Name = "SizeBtnTimeBreaker"
        Me.SizeBtnTimeBreaker.Text = "Default"
        '
        'SizeLblTimeBreaker
        '
        Me.SizeLblTimeBreaker.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblTimeBreaker.Name = "SizeLblTimeBreaker"
        Me.SizeLblTimeBreaker.Text = "T BREAKER (S)"
        Me.SizeLblTimeBreaker.Width = 76
        '
        'SizeValI2TK2S2
        '
        Me.SizeValI2TK2S2.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValI2TK2S2.Name = "SizeValI2TK2S2"
        Me.SizeValI2TK2S2.Width = 150
        '
        'SizeLblI2TK2S2
        '
        Me.SizeLblI2TK2S2.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblI2TK2S2.Name = "SizeLblI2TK2S2"
        Me.SizeLblI2TK2S2.Text = "I2T < K2S2"
        Me.SizeLblI2TK2S2.Width = 61
        '
        'SizeBtnI2TK2S2
        '
        Me.SizeBtnI2TK2S2.Name = "SizeBtnI2TK2S2"
        Me.SizeBtnI2TK2S2.Text = "Verify"
        Me.SizeBtnI2TK2S2.Width = 75
        '
        'InputGroupHeader8
        '
        Me.InputGroupHeader8.Name = "InputGroupHeader8"
        Me.InputGroupHeader8.Text = "Proposed section for PE"
        '
        'SizeBtnPeSection
        '
        Me.SizeBtnPeSection.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnPeSection.Name = "SizeBtnPeSection"
        Me.SizeBtnPeSection.Text = "Computes Section"
        Me.SizeBtnPeSection.Width = 150
        '
        'SizeBtnPeSectionLower
        '
        Me.SizeBtnPeSectionLower.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnPeSectionLower.Name = "SizeBtnPeSectionLower"
        Me.SizeBtnPeSectionLower.Text = "Set -"
        Me.SizeBtnPeSectionLower.ToolTipText = "Select Lower Section"
        Me.SizeBtnPeSectionLower.Width = 50
        '
        'SizeBtnPeSectionUpper
        '
        Me.SizeBtnPeSectionUpper.Name = "SizeBtnPeSectionUpper"
        Me.SizeBtnPeSectionUpper.Text = "Set +"
        Me.SizeBtnPeSectionUpper.ToolTipText = "Select Upper Section"
        Me.SizeBtnPeSectionUpper.Width = 50
        '
        'SizeValPESection
        '
        Me.SizeValPESection.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPESection.DecimalPlaces = 2
        Me.SizeValPESection.Format = "n"
        Me.SizeValPESection.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.SizeValPESection.Name = "SizeValPESection"
        Me.SizeValPESection.Width = 150
        '
        'SizeLblPeSection
        '
        Me.SizeLblPeSection.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPeSection.Name = "SizeLblPeSection"
        Me.SizeLblPeSection.Text = "Calculated Section"
        Me.SizeLblPeSection.Width = 140
        '
        'SizeValPEProposedFormation
        '
        Me.SizeValPEProposedFormation.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPEProposedFormation.Name = "SizeValPEProposedFormation"
        Me.SizeValPEProposedFormation.Width = 150
        '
        'SizeLblPeProposedFormation
        '
        Me.SizeLblPeProposedFormation.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPeProposedFormation.Name = "SizeLblPeProposedFormation"
        Me.SizeLblPeProposedFormation.Text = "Proposed Formation"
        '
        'SizeValPEProposedSection
        '
        Me.SizeValPEProposedSection.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPEProposedSection.DecimalPlaces = 0
        Me.SizeValPEProposedSection.Format = "n"
        Me.SizeValPEProposedSection.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.SizeValPEProposedSection.Name = "SizeValPEProposedSection"
        Me.SizeValPEProposedSection.Width = 150
        '
        'SizeLblPeProposedSection
        '
        Me.SizeLblPeProposedSection.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPeProposedSection.Name = "SizeLblPeProposedSection"
        Me.SizeLblPeProposedSection.Text = "Proposed Section"
        '
        'SizeValPEProposedAmpacity
        '
        Me.SizeValPEProposedAmpacity.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPEProposedAmpacity.DecimalPlaces = 0
        Me.SizeValPEProposedAmpacity.Format = "n"
        Me.SizeValPEProposedAmpacity.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.SizeValPEProposedAmpacity.Name = "SizeValPEProposedAmpacity"
        Me.SizeValPEProposedAmpacity.Width = 150
        '
        'SizeLblPeProposedAmpacity
        '
        Me.SizeLblPeProposedAmpacity.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPeProposedAmpacity.Name = "SizeLblPeProposedAmpacity"
        Me.SizeLblPeProposedAmpacity.Text = "Proposed Ampacity"
        '
        'SizeValPEProposedTable
        '
        Me.SizeValPEProposedTable.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPEProposedTable.Name = "SizeValPEProposedTable"
        Me.SizeValPEProposedTable.Width = 150
        '
        'SizeLblPeProposedTable
        '
        Me.SizeLblPeProposedTable.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPeProposedTable.Name = "SizeLblPeProposedTable"
        Me.SizeLblPeProposedTable.Text = "Proposed Ref. Table"
        '
        'SizeValPEProposedCablePhase
        '
        Me.SizeValPEProposedCablePhase.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPEProposedCablePhase.DecimalPlaces = 2
        Me.SizeValPEProposedCablePhase.Format = "n"
        Me.SizeValPEProposedCablePhase.Maximum = Decimal.MaxValue
        Me.SizeValPEProposedCablePhase.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.SizeValPEProposedCablePhase.Name = "SizeValPEProposedCablePhase"
        Me.SizeValPEProposedCablePhase.Width = 150
        '
        'SizeLblPeProposedCablePhase
        '
        Me.SizeLblPeProposedCablePhase.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPeProposedCablePhase.Name = "SizeLblPeProposedCablePhase"
        Me.SizeLblPeProposedCablePhase.Text = "Proposed cables for Phase"
        '
        'SizeValPEProposedSolvanexCode
        '
        Me.SizeValPEProposedSolvanexCode.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPEProposedSolvanexCode.Name = "SizeValPEProposedSolvanexCode"
        Me.SizeValPEProposedSolvanexCode.Width = 150
        '
        'SizeLblPeProposedSolvanexCode
        '
        Me.SizeLblPeProposedSolvanexCode.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPeProposedSolvanexCode.Name = "SizeLblPeProposedSolvanexCode"
        Me.SizeLblPeProposedSolvanexCode.Text = "PE Cable Solvanex Code"
        '
        'InputGroupHeader9
        '
        Me.InputGroupHeader9.Name = "InputGroupHeader9"
        Me.InputGroupHeader9.Text = "Proposed section for N"
        '
        'SizeValNAmpacity
        '
        Me.SizeValNAmpacity.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValNAmpacity.DecimalPlaces = 2
        Me.SizeValNAmpacity.Format = "n"
        Me.SizeValNAmpacity.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.SizeValNAmpacity.Name = "SizeValNAmpacity"
        Me.SizeValNAmpacity.Width = 150
        '
        'SizeLblNAmpacity
        '
        Me.SizeLblNAmpacity.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblNAmpacity.Name = "SizeLblNAmpacity"
        Me.SizeLblNAmpacity.Text = "N Ampacity"
        Me.SizeLblNAmpacity.Width = 140
        '
        'SizeBtnNSection
        '
        Me.SizeBtnNSection.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnNSection.Name = "SizeBtnNSection"
        Me.SizeBtnNSection.Text = "Computes Section"
        Me.SizeBtnNSection.Width = 150
        '
        'SizeBtnNSectionLower
        '
        Me.SizeBtnNSectionLower.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnNSectionLower.Name = "SizeBtnNSectionLower"
        Me.SizeBtnNSectionLower.Text = "Set -"
        Me.SizeBtnNSectionLower.ToolTipText = "Select Lower Section"
        Me.SizeBtnNSectionLower.Width = 50
        '
        'SizeBtnNSectionUpper
        '
        Me.SizeBtnNSectionUpper.Name = "SizeBtnNSectionUpper"
        Me.SizeBtnNSectionUpper.Text = "Set +"
        Me.SizeBtnNSectionUpper.ToolTipText = "Select Upper Section"
        Me.SizeBtnNSectionUpper.Width = 50
        '
        'SizeValNSection
        '
        Me.SizeValNSection.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValNSection.DecimalPlaces = 2
        Me.SizeValNSection.Format = "n"
        Me.SizeValNSection.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.SizeValNSection.Name = "SizeValNSection"
        Me.SizeValNSection.Width = 150
        '
        'SizeLblNSection
        '
        Me.SizeLblNSection.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblNSection.Name = "SizeLblNSection"
        Me.SizeLblNSection.Text = "Calculated Section"
        Me.SizeLblNSection.Width = 140
        '
        'SizeValNProposedFormation
        '
        Me.SizeValNProposedFormation.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValNProposedFormation.Name = "SizeValNProposedFormation"
        Me.SizeValNProposedFormation.Width = 150
        '
        'SizeLblNProposedFormation
        '
        Me.SizeLblNProposedFormation.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblNProposedFormation.Name = "SizeLblNProposedFormation"
        Me.SizeLblNProposedFormation.Text = "Proposed Formation"
        '
        'SizeValNProposedSection
        '
        Me.SizeValNProposedSection.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValNProposedSection.DecimalPlaces = 0
        Me.SizeValNProposedSection.Format = "n"
        Me.SizeValNProposedSection.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.SizeValNProposedSection.Name = "SizeValNProposedSection"
        Me.SizeValNProposedSection.Width = 150
        '
        'SizeLblNProposedSection
        '
        Me.SizeLblNProposedSection.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblNProposedSection.Name = "SizeLblNProposedSection"
        Me.SizeLblNProposedSection.Text = "Proposed Section"
        '
        'SizeValNProposedAmpacity
        '
        Me.SizeValNProposedAmpacity.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValNProposedAmpacity.DecimalPlaces = 0
        Me.SizeValNProposedAmpacity.Format = "n"
        Me.SizeValNProposedAmpacity.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.SizeValNProposedAmpacity.Name = "SizeValNProposedAmpacity"
        Me.SizeValNProposedAmpacity.Width = 150
        '
        'SizeLblNProposedAmpacity
        '
        Me.SizeLblNProposedAmpacity.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblNProposedAmpacity.Name = "SizeLblNProposedAmpacity"
        Me.SizeLblNProposedAmpacity.Text = "Proposed Ampacity"
        '
        'SizeValNProposedTable
        '
        Me.SizeValNProposedTable.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValNProposedTable.Name = "SizeValNProposedTable"
        Me.SizeValNProposedTable.Width = 150
        '
        'SizeLblNProposedTable
        '
        Me.SizeLblNProposedTable.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblNProposedTable.Name = "SizeLblNProposedTable"
        Me.SizeLblNProposedTable.Text = "Proposed Ref. Table"
        '
        'SizeValNProposedCablePhase
        '
        Me.SizeValNProposedCablePhase.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValNProposedCablePhase.DecimalPlaces = 2
        Me.SizeValNProposedCablePhase.Format = "n"
        Me.SizeValNProposedCablePhase.Maximum = Decimal.MaxValue
        Me.SizeValNProposedCablePhase.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.SizeValNProposedCablePhase.Name = "SizeValNProposedCablePhase"
        Me.SizeValNProposedCablePhase.Width = 150
        '
        'SizeLblNProposedCablePhase
        '
        Me.SizeLblNProposedCablePhase.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblNProposedCablePhase.Name = "SizeLblNProposedCablePhase"
        Me.SizeLblNProposedCablePhase.Text = "Proposed cables for Phase"
        '
        'SizeValNProposedSolvanexCode
        '
        Me.SizeValNProposedSolvanexCode.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValNProposedSolvanexCode.Name = "SizeValNProposedSolvanexCode"
        Me.SizeValNProposedSolvanexCode.Width = 150
        '
        'SizeLblNProposedSolvanexCode
        '
        Me.SizeLblNProposedSolvanexCode.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblNProposedSolvanexCode.Name = "SizeLblNProposedSolvanexCode"
        Me.SizeLblNProposedSolvanexCode.Text = "N Cable Solvanex Code"
        '
        'InputGroupHeader10
        '
        Me.InputGroupHeader10.Name = "InputGroupHeader10"
        Me.InputGroupHeader10.Text = "Proposed section for PEN"
        '
        'SizeValPENAmpacity
        '
        Me.SizeValPENAmpacity.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPENAmpacity.DecimalPlaces = 2
        Me.SizeValPENAmpacity.Format = "n"
        Me.SizeValPENAmpacity.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.SizeValPENAmpacity.Name = "SizeValPENAmpacity"
        Me.SizeValPENAmpacity.Width = 150
        '
        'SizeLblPenAmpacity
        '
        Me.SizeLblPenAmpacity.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPenAmpacity.Name = "SizeLblPenAmpacity"
        Me.SizeLblPenAmpacity.Text = "PEN Ampacity"
        Me.SizeLblPenAmpacity.Width = 140
        '
        'SizeBtnPENSection
        '
        Me.SizeBtnPENSection.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnPENSection.Name = "SizeBtnPENSection"
        Me.SizeBtnPENSection.Text = "Computes Section"
        Me.SizeBtnPENSection.Width = 150
        '
        'SizeBtnPENSectionLower
        '
        Me.SizeBtnPENSectionLower.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeBtnPENSectionLower.Name = "SizeBtnPENSectionLower"
        Me.SizeBtnPENSectionLower.Text = "Set -"
        Me.SizeBtnPENSectionLower.ToolTipText = "Select Lower Section"
        Me.SizeBtnPENSectionLower.Width = 50
        '
        'SizeBtnPENSectionUpper
        '
        Me.SizeBtnPENSectionUpper.Name = "SizeBtnPENSectionUpper"
        Me.SizeBtnPENSectionUpper.Text = "Set +"
        Me.SizeBtnPENSectionUpper.ToolTipText = "Select Upper Section"
        Me.SizeBtnPENSectionUpper.Width = 50
        '
        'SizeValPENSection
        '
        Me.SizeValPENSection.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPENSection.DecimalPlaces = 2
        Me.SizeValPENSection.Format = "n"
        Me.SizeValPENSection.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.SizeValPENSection.Name = "SizeValPENSection"
        Me.SizeValPENSection.Width = 150
        '
        'SizeLblPenSection
        '
        Me.SizeLblPenSection.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPenSection.Name = "SizeLblPenSection"
        Me.SizeLblPenSection.Text = "Calculated Section"
        Me.SizeLblPenSection.Width = 140
        '
        'SizeValPENProposedFormation
        '
        Me.SizeValPENProposedFormation.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPENProposedFormation.Name = "SizeValPENProposedFormation"
        Me.SizeValPENProposedFormation.Width = 150
        '
        'SizeLblPenProposedFormation
        '
        Me.SizeLblPenProposedFormation.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPenProposedFormation.Name = "SizeLblPenProposedFormation"
        Me.SizeLblPenProposedFormation.Text = "Proposed Formation"
        '
        'SizeValPENProposedSection
        '
        Me.SizeValPENProposedSection.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPENProposedSection.DecimalPlaces = 0
        Me.SizeValPENProposedSection.Format = "n"
        Me.SizeValPENProposedSection.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.SizeValPENProposedSection.Name = "SizeValPENProposedSection"
        Me.SizeValPENProposedSection.Width = 150
        '
        'SizeLblPENProposedSection
        '
        Me.SizeLblPENProposedSection.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPENProposedSection.Name = "SizeLblPENProposedSection"
        Me.SizeLblPENProposedSection.Text = "Proposed Section"
        '
        'SizeValPENProposedAmpacity
        '
        Me.SizeValPENProposedAmpacity.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPENProposedAmpacity.DecimalPlaces = 0
        Me.SizeValPENProposedAmpacity.Format = "n"
        Me.SizeValPENProposedAmpacity.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.SizeValPENProposedAmpacity.Name = "SizeValPENProposedAmpacity"
        Me.SizeValPENProposedAmpacity.Width = 150
        '
        'SizeLblPENProposedAmpacity
        '
        Me.SizeLblPENProposedAmpacity.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPENProposedAmpacity.Name = "SizeLblPENProposedAmpacity"
        Me.SizeLblPENProposedAmpacity.Text = "Proposed Ampacity"
        '
        'SizeValPENProposedTable
        '
        Me.SizeValPENProposedTable.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPENProposedTable.Name = "SizeValPENProposedTable"
        Me.SizeValPENProposedTable.Width = 150
        '
        'SizeLblPENProposedTable
        '
        Me.SizeLblPENProposedTable.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPENProposedTable.Name = "SizeLblPENProposedTable"
        Me.SizeLblPENProposedTable.Text = "Proposed Ref. Table"
        '
        'SizeValPENProposedCablePhase
        '
        Me.SizeValPENProposedCablePhase.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPENProposedCablePhase.DecimalPlaces = 2
        Me.SizeValPENProposedCablePhase.Format = "n"
        Me.SizeValPENProposedCablePhase.Maximum = Decimal.MaxValue
        Me.SizeValPENProposedCablePhase.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.SizeValPENProposedCablePhase.Name = "SizeValPENProposedCablePhase"
        Me.SizeValPENProposedCablePhase.Width = 150
        '
        'SizeLblPenProposedCablePhase
        '
        Me.SizeLblPenProposedCablePhase.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPenProposedCablePhase.Name = "SizeLblPenProposedCablePhase"
        Me.SizeLblPenProposedCablePhase.Text = "Proposed cables for Phase"
        '
        'SizeValPENProposedSolvanexCode
        '
        Me.SizeValPENProposedSolvanexCode.Break = C1.Win.C1InputPanel.BreakType.None
        Me.SizeValPENProposedSolvanexCode.Name = "SizeValPENProposedSolvanexCode"
        Me.SizeValPENProposedSolvanexCode.Width = 150
        '
        'SizeLblPenProposedSolvanexCode
        '
        Me.SizeLblPenProposedSolvanexCode.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.SizeLblPenProposedSolvanexCode.Name = "SizeLblPenProposedSolvanexCode"
        Me.SizeLblPenProposedSolvanexCode.Text = "N Cable Solvanex Code"
        '
        'InputGroupHeader11
        '
        Me.InputGroupHeader11.Name = "InputGroupHeader11"
        Me.InputGroupHeader11.Text = "Tools"
        '
        'SizeBtnDeleteSizing
        '
        Me.SizeBtnDeleteSizing.Name = "SizeBtnDeleteSizing"
        Me.SizeBtnDeleteSizing.Text = "Delete cable data of Sizing"
        Me.SizeBtnDeleteSizing.Width = 294
        '
        'C1DockingTabPage4
        '
        Me.C1DockingTabPage4.CaptionText = "Data Cable Tools - Find && Replace"
        Me.C1DockingTabPage4.CaptionVisible = True
        Me.C1DockingTabPage4.Controls.Add(Me.FRTxtFindReplace)
        Me.C1DockingTabPage4.Controls.Add(Me.C1InputPanel2)
        Me.C1DockingTabPage4.Location = New System.Drawing.Point(3, 0)
        Me.C1DockingTabPage4.Name = "C1DockingTabPage4"
        Me.C1DockingTabPage4.Size = New System.Drawing.Size(327, 571)
        Me.C1DockingTabPage4.TabIndex = 3
        Me.C1DockingTabPage4.Text = "Replace"
        '
        'FRTxtFindReplace
        '
        Me.FRTxtFindReplace.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FRTxtFindReplace.Location = New System.Drawing.Point(0, 214)
        Me.FRTxtFindReplace.Multiline = True
        Me.FRTxtFindReplace.Name = "FRTxtFindReplace"
        Me.FRTxtFindReplace.Size = New System.Drawing.Size(327, 357)
        Me.FRTxtFindReplace.TabIndex = 1
        '
        'C1InputPanel2
        '
        Me.C1InputPanel2.AutoSizeElement = C1.Framework.AutoSizeElement.Both
        Me.C1InputPanel2.BackColor = System.Drawing.Color.Transparent
        Me.C1InputPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1InputPanel2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.C1InputPanel2.Items.Add(Me.InputGroupHeader12)
        Me.C1InputPanel2.Items.Add(Me.FRValSearchString)
        Me.C1InputPanel2.Items.Add(Me.FRValFindLabel)
        Me.C1InputPanel2.Items.Add(Me.FRValReplaceString)
        Me.C1InputPanel2.Items.Add(Me.FRValReplaceLabel)
        Me.C1InputPanel2.Items.Add(Me.FRCheckCableName)
        Me.C1InputPanel2.Items.Add(Me.FRCheckCableCode)
        Me.C1InputPanel2.Items.Add(Me.FRBtnFindReplace)
        Me.C1InputPanel2.Items.Add(Me.FRBtnReplaceAll)
        Me.C1InputPanel2.Location = New System.Drawing.Point(0, 24)
        Me.C1InputPanel2.Name = "C1InputPanel2"
        Me.C1InputPanel2.Size = New System.Drawing.Size(327, 190)
        Me.C1InputPanel2.TabIndex = 0
        '
        'InputGroupHeader12
        '
        Me.InputGroupHeader12.Name = "InputGroupHeader12"
        Me.InputGroupHeader12.Text = "Find && Replace"
        '
        'FRValSearchString
        '
        Me.FRValSearchString.Break = C1.Win.C1InputPanel.BreakType.None
        Me.FRValSearchString.Name = "FRValSearchString"
        Me.FRValSearchString.Width = 200
        '
        'FRValFindLabel
        '
        Me.FRValFindLabel.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.FRValFindLabel.Name = "FRValFindLabel"
        Me.FRValFindLabel.Text = "String to Replace"
        '
        'FRValReplaceString
        '
        Me.FRValReplaceString.Break = C1.Win.C1InputPanel.BreakType.None
        Me.FRValReplaceString.Name = "FRValReplaceString"
        Me.FRValReplaceString.Width = 200
        '
        'FRValReplaceLabel
        '
        Me.FRValReplaceLabel.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.FRValReplaceLabel.Name = "FRValReplaceLabel"
        Me.FRValReplaceLabel.Text = "String to Insert"
        '
        'FRCheckCableName
        '
        Me.FRCheckCableName.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FRCheckCableName.Name = "FRCheckCableName"
        Me.FRCheckCableName.Text = "Exclude Cable Name"
        '
        'FRCheckCableCode
        '
        Me.FRCheckCableCode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FRCheckCableCode.Name = "FRCheckCableCode"
        Me.FRCheckCableCode.Text = "Exclude Cable Code"
        '
        'FRBtnFindReplace
        '
        Me.FRBtnFindReplace.Name = "FRBtnFindReplace"
        Me.FRBtnFindReplace.Text = "Find && Replace"
        Me.FRBtnFindReplace.Width = 200
        '
        'FRBtnReplaceAll
        '
        Me.FRBtnReplaceAll.Name = "FRBtnReplaceAll"
        Me.FRBtnReplaceAll.Text = "Replace All"
        Me.FRBtnReplaceAll.Width = 200
        '
        'C1DockingTabPage5
        '
        Me.C1DockingTabPage5.CaptionText = "Data Cable Tools - Update Column Data"
        Me.C1DockingTabPage5.CaptionVisible = True
        Me.C1DockingTabPage5.Controls.Add(Me.UDCTxtUpdate)
        Me.C1DockingTabPage5.Controls.Add(Me.C1InputPanel3)
        Me.C1DockingTabPage5.Location = New System.Drawing.Point(3, 0)
        Me.C1DockingTabPage5.Name = "C1DockingTabPage5"
        Me.C1DockingTabPage5.Size = New System.Drawing.Size(327, 571)
        Me.C1DockingTabPage5.TabIndex = 4
        Me.C1DockingTabPage5.Text = "Update"
        '
        'UDCTxtUpdate
        '
        Me.UDCTxtUpdate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UDCTxtUpdate.Location = New System.Drawing.Point(0, 138)
        Me.UDCTxtUpdate.Multiline = True
        Me.UDCTxtUpdate.Name = "UDCTxtUpdate"
        Me.UDCTxtUpdate.Size = New System.Drawing.Size(327, 433)
        Me.UDCTxtUpdate.TabIndex = 1
        '
        'C1InputPanel3
        '
        Me.C1InputPanel3.AutoSizeElement = C1.Framework.AutoSizeElement.Both
        Me.C1InputPanel3.BackColor = System.Drawing.Color.Transparent
        Me.C1InputPanel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.C1InputPanel3.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.C1InputPanel3.Items.Add(Me.InputGroupHeader13)
        Me.C1InputPanel3.Items.Add(Me.UCD_ColumnCaption_Label)
        Me.C1InputPanel3.Items.Add(Me.UCD_ColumnCaption_Val)
        Me.C1InputPanel3.Items.Add(Me.UCD_ActiveColumn_Val)
        Me.C1InputPanel3.Items.Add(Me.UCD_ActiveColumn_Label)
        Me.C1InputPanel3.Items.Add(Me.UCD_UpdateColumn_Btn)
        Me.C1InputPanel3.Location = New System.Drawing.Point(0, 24)
        Me.C1InputPanel3.Name = "C1InputPanel3"
        Me.C1InputPanel3.Size = New System.Drawing.Size(327, 114)
        Me.C1InputPanel3.TabIndex = 0
        '
        'InputGroupHeader13
        '
        Me.InputGroupHeader13.Name = "InputGroupHeader13"
        Me.InputGroupHeader13.Text = "Update Column Data"
        '
        'UCD_ColumnCaption_Label
        '
        Me.UCD_ColumnCaption_Label.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.UCD_ColumnCaption_Label.Name = "UCD_ColumnCaption_Label"
        Me.UCD_ColumnCaption_Label.Text = "Active Data Column: "
        '
        'UCD_ColumnCaption_Val
        '
        Me.UCD_ColumnCaption_Val.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.UCD_ColumnCaption_Val.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UCD_ColumnCaption_Val.Name = "UCD_ColumnCaption_Val"
        Me.UCD_ColumnCaption_Val.Text = "COLUMN"
        '
        'UCD_ActiveColumn_Val
        '
        Me.UCD_ActiveColumn_Val.Break = C1.Win.C1InputPanel.BreakType.None
        Me.UCD_ActiveColumn_Val.Name = "UCD_ActiveColumn_Val"
        Me.UCD_ActiveColumn_Val.Width = 200
        '
        'UCD_ActiveColumn_Label
        '
        Me.UCD_ActiveColumn_Label.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.UCD_ActiveColumn_Label.Name = "UCD_ActiveColumn_Label"
        Me.UCD_ActiveColumn_Label.Text = "Update String"
        '
        'UCD_UpdateColumn_Btn
        '
        Me.UCD_UpdateColumn_Btn.Name = "UCD_UpdateColumn_Btn"
        Me.UCD_UpdateColumn_Btn.Text = "Update Active Filtered Column Data"
        Me.UCD_UpdateColumn_Btn.Width = 200
        '
        'InputNumericBox1
        '
        Me.InputNumericBox1.Break = C1.Win.C1InputPanel.BreakType.None
        Me.InputNumericBox1.DecimalPlaces = 0
        Me.InputNumericBox1.Format = "n"
        Me.InputNumericBox1.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.InputNumericBox1.Name = "InputNumericBox1"
        Me.InputNumericBox1.Width = 150
        '
        'InputLabel3
        '
        Me.InputLabel3.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel3.Name = "InputLabel3"
        Me.InputLabel3.Text = "Proposed Section"
        '
        'InputNumericBox2
        '
        Me.InputNumericBox2.Break = C1.Win.C1InputPanel.BreakType.None
        Me.InputNumericBox2.DecimalPlaces = 0
        Me.InputNumericBox2.Format = "n"
        Me.InputNumericBox2.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.InputNumericBox2.Name = "InputNumericBox2"
        Me.InputNumericBox2.Width = 150
        '
        'InputLabel4
        '
        Me.InputLabel4.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel4.Name = "InputLabel4"
        Me.InputLabel4.Text = "Proposed Ampacity"
        '
        'InputTextBox1
        '
        Me.InputTextBox1.Break = C1.Win.C1InputPanel.BreakType.None
        Me.InputTextBox1.Name = "InputTextBox1"
        Me.InputTextBox1.Width = 150
        '
        'InputLabel5
        '
        Me.InputLabel5.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel5.Name = "InputLabel5"
        Me.InputLabel5.Text = "Proposed Ref. Table"
        '
        'InputNumericBox3
        '
        Me.InputNumericBox3.Break = C1.Win.C1InputPanel.BreakType.None
        Me.InputNumericBox3.DecimalPlaces = 0
        Me.InputNumericBox3.Format = "n"
        Me.InputNumericBox3.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.InputNumericBox3.Name = "InputNumericBox3"
        Me.InputNumericBox3.Width = 150
        '
        'InputLabel6
        '
        Me.InputLabel6.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel6.Name = "InputLabel6"
        Me.InputLabel6.Text = "Proposed Section"
        '
        'InputNumericBox4
        '
        Me.InputNumericBox4.Break = C1.Win.C1InputPanel.BreakType.None
        Me.InputNumericBox4.DecimalPlaces = 0
        Me.InputNumericBox4.Format = "n"
        Me.InputNumericBox4.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.InputNumericBox4.Name = "InputNumericBox4"
        Me.InputNumericBox4.Width = 150
        '
        'InputLabel7
        '
        Me.InputLabel7.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel7.Name = "InputLabel7"
        Me.InputLabel7.Text = "Proposed Ampacity"
        '
        'InputTextBox2
        '
        Me.InputTextBox2.Break = C1.Win.C1InputPanel.BreakType.None
        Me.InputTextBox2.Name = "InputTextBox2"
        Me.InputTextBox2.Width = 150
        '
        'InputLabel8
        '
        Me.InputLabel8.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel8.Name = "InputLabel8"
        Me.InputLabel8.Text = "Proposed Ref. Table"
        '
        'InputNumericBox5
        '
        Me.InputNumericBox5.Break = C1.Win.C1InputPanel.BreakType.None
        Me.InputNumericBox5.DecimalPlaces = 0
        Me.InputNumericBox5.Format = "n"
        Me.InputNumericBox5.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.InputNumericBox5.Name = "InputNumericBox5"
        Me.InputNumericBox5.Width = 150
        '
        'InputLabel9
        '
        Me.InputLabel9.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel9.Name = "InputLabel9"
        Me.InputLabel9.Text = "Proposed Section"
        '
        'InputNumericBox6
        '
        Me.InputNumericBox6.Break = C1.Win.C1InputPanel.BreakType.None
        Me.InputNumericBox6.DecimalPlaces = 0
        Me.InputNumericBox6.Format = "n"
        Me.InputNumericBox6.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.InputNumericBox6.Name = "InputNumericBox6"
        Me.InputNumericBox6.Width = 150
        '
        'InputLabel10
        '
        Me.InputLabel10.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel10.Name = "InputLabel10"
        Me.InputLabel10.Text = "Proposed Ampacity"
        '
        'InputTextBox3
        '
        Me.InputTextBox3.Break = C1.Win.C1InputPanel.BreakType.None
        Me.InputTextBox3.Name = "InputTextBox3"
        Me.InputTextBox3.Width = 150
        '
        'InputLabel11
        '
        Me.InputLabel11.Break = C1.Win.C1InputPanel.BreakType.Row
        Me.InputLabel11.Name = "InputLabel11"
        Me.InputLabel11.Text = "Proposed Ref. Table"
        '
        'ProjectCable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1344, 690)
        Me.Controls.Add(Me.C1TrueDBGrid1)
        Me.Controls.Add(Me.C1CommandDock1)
        Me.Controls.Add(Me.C1SplitContainer1)
        Me.Controls.Add(Me.C1TrueDBDropdownCable)
        Me.Controls.Add(Me.C1StatusBar1)
        Me.Controls.Add(Me.BindingNavigator1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "ProjectCable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Project Cable"
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1TrueDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingNavigator1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BindingNavigator1.ResumeLayout(False)
        Me.BindingNavigator1.PerformLayout()
        CType(Me.C1TrueDBDropdownCable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1SplitContainer1.ResumeLayout(False)
        Me.C1SplitterPanel1.ResumeLayout(False)
        CType(Me.C1CommandDock1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1CommandDock1.ResumeLayout(False)
        CType(Me.C1DockingTab1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTab1.ResumeLayout(False)
        Me.C1DockingTabPage1.ResumeLayout(False)
        Me.C1DockingTabPage2.ResumeLayout(False)
        CType(Me.C1SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1SplitContainer2.ResumeLayout(False)
        Me.C1SplitterPanel2.ResumeLayout(False)
        CType(Me.C1TrueDBGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1SplitterPanel3.ResumeLayout(False)
        Me.C1DockingTabPage3.ResumeLayout(False)
        CType(Me.C1InputPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTabPage4.ResumeLayout(False)
        Me.C1DockingTabPage4.PerformLayout()
        CType(Me.C1InputPanel2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1DockingTabPage5.ResumeLayout(False)
        Me.C1DockingTabPage5.PerformLayout()
        CType(Me.C1InputPanel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingSource3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
