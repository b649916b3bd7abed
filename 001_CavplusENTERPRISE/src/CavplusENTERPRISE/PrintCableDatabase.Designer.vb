Namespace CavplusENTERPRISE
Partial Class PrintCableDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintCableDatabase))
        Dim Style21 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style1 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style2 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style3 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style4 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style5 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style6 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style7 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style8 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style9 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Dim Style10 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.C1StatusBar1 = New C1.Win.Ribbon.C1StatusBar()
        Me.RibbonButton1 = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonLabel1 = New C1.Win.Ribbon.RibbonLabel()
        Me.RibbonLabel2 = New C1.Win.Ribbon.RibbonLabel()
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
        Me.SplitGridToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.DeleteFilterdDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExportPDFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitButton = New System.Windows.Forms.ToolStripButton()
        Me.Rec_ID = New System.Windows.Forms.Label()
        Me.C1SplitContainer1 = New C1.Win.C1SplitContainer.C1SplitContainer()
        Me.C1SplitterPanel1 = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.NewQueryButton = New System.Windows.Forms.Button()
        Me.QueryButton = New System.Windows.Forms.Button()
        Me.QueryComboBox = New System.Windows.Forms.ComboBox()
        Me.C1TrueDBDropdown1 = New C1.Win.C1TrueDBGrid.C1TrueDBDropdown()
        Me.C1SplitContainer2 = New C1.Win.C1SplitContainer.C1SplitContainer()
        Me.C1SplitterPanel2 = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.NOTEGroupBox = New System.Windows.Forms.GroupBox()
        Me.NOTERadioButton3 = New System.Windows.Forms.RadioButton()
        Me.NOTERadioButton1 = New System.Windows.Forms.RadioButton()
        Me.NOTERadioButton2 = New System.Windows.Forms.RadioButton()
        Me.LOGOGroupBox = New System.Windows.Forms.GroupBox()
        Me.LOGORadioButton1 = New System.Windows.Forms.RadioButton()
        Me.LOGORadioButton2 = New System.Windows.Forms.RadioButton()
        Me.PrintQRCode2 = New System.Windows.Forms.Button()
        Me.PrintQRCode1 = New System.Windows.Forms.Button()
        Me.ExportQtCodeE3D = New System.Windows.Forms.Button()
        Me.ExportQtCode = New System.Windows.Forms.Button()
        Me.CableLengthfromE3D = New System.Windows.Forms.CheckBox()
        Me.ExportDocumentPDF = New System.Windows.Forms.Button()
        Me.ExportDocumentXLS = New System.Windows.Forms.Button()
        Me.OpenFolder = New System.Windows.Forms.Button()
        Me.PrintDocument = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.CreateDatabase = New System.Windows.Forms.Button()
        Me.C1SplitterPanel4 = New C1.Win.C1SplitContainer.C1SplitterPanel()
        Me.C1XLBook1 = New C1.C1Excel.C1XLBook()
        Me.C1FlexReport1 = New C1.Win.FlexReport.C1FlexReport()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1TrueDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingNavigator1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BindingNavigator1.SuspendLayout()
        CType(Me.C1SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1SplitContainer1.SuspendLayout()
        Me.C1SplitterPanel1.SuspendLayout()
        CType(Me.C1TrueDBDropdown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1SplitContainer2.SuspendLayout()
        Me.C1SplitterPanel2.SuspendLayout()
        Me.NOTEGroupBox.SuspendLayout()
        Me.LOGOGroupBox.SuspendLayout()
        Me.C1SplitterPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'C1StatusBar1
        '
        Me.C1StatusBar1.Location = New System.Drawing.Point(0, 613)
        Me.C1StatusBar1.Name = "C1StatusBar1"
        Me.C1StatusBar1.RightPaneItems.Add(Me.RibbonButton1)
        Me.C1StatusBar1.RightPaneItems.Add(Me.RibbonLabel1)
        Me.C1StatusBar1.RightPaneItems.Add(Me.RibbonLabel2)
        Me.C1StatusBar1.Size = New System.Drawing.Size(1142, 22)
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
        'C1TrueDBGrid1
        '
        Me.C1TrueDBGrid1.AllowAddNew = True
        Me.C1TrueDBGrid1.AllowColMove = False
        Me.C1TrueDBGrid1.AlternatingRows = True
        Me.C1TrueDBGrid1.BorderColor = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.C1TrueDBGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1TrueDBGrid1.FilterBar = True
        Me.C1TrueDBGrid1.Images.Add(CType(resources.GetObject("C1TrueDBGrid1.Images"), System.Drawing.Image))
        Me.C1TrueDBGrid1.Location = New System.Drawing.Point(0, 0)
        Me.C1TrueDBGrid1.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRowRaiseCell
        Me.C1TrueDBGrid1.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.None
        Me.C1TrueDBGrid1.Name = "C1TrueDBGrid1"
        Me.C1TrueDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.C1TrueDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.C1TrueDBGrid1.PreviewInfo.ZoomFactor = 75.0R
        Me.C1TrueDBGrid1.PrintInfo.MeasurementDevice = C1.Win.C1TrueDBGrid.PrintInfo.MeasurementDeviceEnum.Screen
        Me.C1TrueDBGrid1.PrintInfo.MeasurementPrinterName = Nothing
        Me.C1TrueDBGrid1.RowHeight = 17
        Me.C1TrueDBGrid1.RowSubDividerColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.C1TrueDBGrid1.Size = New System.Drawing.Size(971, 519)
        Me.C1TrueDBGrid1.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        Me.C1TrueDBGrid1.TabIndex = 1
        Me.C1TrueDBGrid1.PropBag = resources.GetString("C1TrueDBGrid1.PropBag")
        '
        'Rec_Timestamp
        '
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
        Me.BindingNavigator1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.AddNewButton, Me.DeleteButton, Me.ToolStripSeparator1, Me.ToolStripDropDownButton1, Me.ToolStripSeparator5, Me.ExitButton})
        Me.BindingNavigator1.Location = New System.Drawing.Point(0, 0)
        Me.BindingNavigator1.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.BindingNavigator1.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.BindingNavigator1.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.BindingNavigator1.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.BindingNavigator1.Name = "BindingNavigator1"
        Me.BindingNavigator1.PositionItem = Me.BindingNavigatorPositionItem
        Me.BindingNavigator1.Size = New System.Drawing.Size(1142, 25)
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
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewAllToolStripMenuItem, Me.ColumnFilterToolStripMenuItem, Me.SplitGridToolStripMenuItem, Me.ToolStripSeparator3, Me.DeleteFilterdDataToolStripMenuItem, Me.ExportDataToolStripMenuItem, Me.ToolStripSeparator4, Me.ExportPDFToolStripMenuItem})
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(63, 22)
        Me.ToolStripDropDownButton1.Text = "Tools"
        '
        'ViewAllToolStripMenuItem
        '
        Me.ViewAllToolStripMenuItem.Name = "ViewAllToolStripMenuItem"
        Me.ViewAllToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ViewAllToolStripMenuItem.Text = "View All"
        '
        'ColumnFilterToolStripMenuItem
        '
        Me.ColumnFilterToolStripMenuItem.Name = "ColumnFilterToolStripMenuItem"
        Me.ColumnFilterToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ColumnFilterToolStripMenuItem.Text = "Column Filter"
        '
        'SplitGridToolStripMenuItem
        '
        Me.SplitGridToolStripMenuItem.Name = "SplitGridToolStripMenuItem"
        Me.SplitGridToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.SplitGridToolStripMenuItem.Text = "Split Grid"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(173, 6)
        '
        'DeleteFilterdDataToolStripMenuItem
        '
        Me.DeleteFilterdDataToolStripMenuItem.Name = "DeleteFilterdDataToolStripMenuItem"
        Me.DeleteFilterdDataToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.DeleteFilterdDataToolStripMenuItem.Text = "Delete Filtered Data"
        '
        'ExportDataToolStripMenuItem
        '
        Me.ExportDataToolStripMenuItem.Name = "ExportDataToolStripMenuItem"
        Me.ExportDataToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ExportDataToolStripMenuItem.Text = "Export Data"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(173, 6)
        '
        'ExportPDFToolStripMenuItem
        '
        Me.ExportPDFToolStripMenuItem.Name = "ExportPDFToolStripMenuItem"
        Me.ExportPDFToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.ExportPDFToolStripMenuItem.Text = "Export PDF"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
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
        Me.Rec_ID.Location = New System.Drawing.Point(3, 6)
        Me.Rec_ID.Margin = New System.Windows.Forms.Padding(3)
        Me.Rec_ID.Name = "Rec_ID"
        Me.Rec_ID.Size = New System.Drawing.Size(41, 13)
        Me.Rec_ID.TabIndex = 6
        Me.Rec_ID.Text = "ID"
        Me.Rec_ID.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'C1SplitContainer1
        '
        Me.C1SplitContainer1.AutoSizeElement = C1.Framework.AutoSizeElement.Both
        Me.C1SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.C1SplitContainer1.CollapsingAreaColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.C1SplitContainer1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.C1SplitContainer1.FixedLineColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.C1SplitContainer1.Location = New System.Drawing.Point(0, 565)
        Me.C1SplitContainer1.Name = "C1SplitContainer1"
        Me.C1SplitContainer1.Panels.Add(Me.C1SplitterPanel1)
        Me.C1SplitContainer1.Size = New System.Drawing.Size(1142, 48)
        Me.C1SplitContainer1.SplitterColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer1.TabIndex = 10
        Me.C1SplitContainer1.ToolTipGradient = C1.Win.C1SplitContainer.ToolTipGradient.AutomaticByPanelColor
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
        Me.C1SplitterPanel1.Size = New System.Drawing.Size(1142, 27)
        Me.C1SplitterPanel1.TabIndex = 0
        Me.C1SplitterPanel1.Text = "Administrator Tools"
        '
        'NewQueryButton
        '
        Me.NewQueryButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewQueryButton.Location = New System.Drawing.Point(1000, 3)
        Me.NewQueryButton.Name = "NewQueryButton"
        Me.NewQueryButton.Size = New System.Drawing.Size(139, 21)
        Me.NewQueryButton.TabIndex = 11
        Me.NewQueryButton.Text = "New Query from Clipboard"
        Me.NewQueryButton.UseVisualStyleBackColor = True
        '
        'QueryButton
        '
        Me.QueryButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QueryButton.Location = New System.Drawing.Point(894, 3)
        Me.QueryButton.Name = "QueryButton"
        Me.QueryButton.Size = New System.Drawing.Size(100, 21)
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
        Me.QueryComboBox.Size = New System.Drawing.Size(696, 21)
        Me.QueryComboBox.TabIndex = 7
        '
        'C1TrueDBDropdown1
        '
        Me.C1TrueDBDropdown1.AllowColMove = True
        Me.C1TrueDBDropdown1.AllowColSelect = True
        Me.C1TrueDBDropdown1.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.IndividualRows
        Me.C1TrueDBDropdown1.AlternatingRows = False
        Me.C1TrueDBDropdown1.CaptionStyle = Style21
        Me.C1TrueDBDropdown1.ColumnCaptionHeight = 17
        Me.C1TrueDBDropdown1.ColumnFooterHeight = 17
        Me.C1TrueDBDropdown1.ColumnSelectorStyle = Style1
        Me.C1TrueDBDropdown1.EvenRowStyle = Style2
        Me.C1TrueDBDropdown1.FetchRowStyles = False
        Me.C1TrueDBDropdown1.FooterStyle = Style3
        Me.C1TrueDBDropdown1.HeadingHotStyle = Style4
        Me.C1TrueDBDropdown1.HeadingStyle = Style5
        Me.C1TrueDBDropdown1.HighLightRowStyle = Style6
        Me.C1TrueDBDropdown1.Images.Add(CType(resources.GetObject("C1TrueDBDropdown1.Images"), System.Drawing.Image))
        Me.C1TrueDBDropdown1.Location = New System.Drawing.Point(12, 437)
        Me.C1TrueDBDropdown1.Name = "C1TrueDBDropdown1"
        Me.C1TrueDBDropdown1.OddRowStyle = Style7
        Me.C1TrueDBDropdown1.RecordSelectorStyle = Style8
        Me.C1TrueDBDropdown1.RowDivider.Color = System.Drawing.Color.DarkGray
        Me.C1TrueDBDropdown1.RowDivider.Style = C1.Win.C1TrueDBGrid.LineStyleEnum.[Single]
        Me.C1TrueDBDropdown1.RowSelectorStyle = Style9
        Me.C1TrueDBDropdown1.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.C1TrueDBDropdown1.ScrollTips = False
        Me.C1TrueDBDropdown1.Size = New System.Drawing.Size(100, 150)
        Me.C1TrueDBDropdown1.Style = Style10
        Me.C1TrueDBDropdown1.TabIndex = 8
        Me.C1TrueDBDropdown1.TabStop = False
        Me.C1TrueDBDropdown1.Visible = False
        Me.C1TrueDBDropdown1.PropBag = resources.GetString("C1TrueDBDropdown1.PropBag")
        '
        'C1SplitContainer2
        '
        Me.C1SplitContainer2.AutoSizeElement = C1.Framework.AutoSizeElement.Both
        Me.C1SplitContainer2.BackColor = System.Drawing.Color.FromArgb(CType(CType(164, Byte), Integer), CType(CType(195, Byte), Integer), CType(CType(235, Byte), Integer))
        Me.C1SplitContainer2.CollapsingAreaColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.C1SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1SplitContainer2.FixedLineColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.C1SplitContainer2.Location = New System.Drawing.Point(0, 25)
        Me.C1SplitContainer2.Name = "C1SplitContainer2"
        Me.C1SplitContainer2.Panels.Add(Me.C1SplitterPanel2)
        Me.C1SplitContainer2.Panels.Add(Me.C1SplitterPanel4)
        Me.C1SplitContainer2.Size = New System.Drawing.Size(1142, 540)
        Me.C1SplitContainer2.SplitterColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer2.SplitterWidth = 1
        Me.C1SplitContainer2.TabIndex = 13
        Me.C1SplitContainer2.ToolTipGradient = C1.Win.C1SplitContainer.ToolTipGradient.AutomaticByPanelColor
        '
        'C1SplitterPanel2
        '
        Me.C1SplitterPanel2.Controls.Add(Me.NOTEGroupBox)
        Me.C1SplitterPanel2.Controls.Add(Me.LOGOGroupBox)
        Me.C1SplitterPanel2.Controls.Add(Me.PrintQRCode2)
        Me.C1SplitterPanel2.Controls.Add(Me.PrintQRCode1)
        Me.C1SplitterPanel2.Controls.Add(Me.ExportQtCodeE3D)
        Me.C1SplitterPanel2.Controls.Add(Me.ExportQtCode)
        Me.C1SplitterPanel2.Controls.Add(Me.CableLengthfromE3D)
        Me.C1SplitterPanel2.Controls.Add(Me.ExportDocumentPDF)
        Me.C1SplitterPanel2.Controls.Add(Me.ExportDocumentXLS)
        Me.C1SplitterPanel2.Controls.Add(Me.OpenFolder)
        Me.C1SplitterPanel2.Controls.Add(Me.PrintDocument)
        Me.C1SplitterPanel2.Controls.Add(Me.ProgressBar1)
        Me.C1SplitterPanel2.Controls.Add(Me.CreateDatabase)
        Me.C1SplitterPanel2.Dock = C1.Win.C1SplitContainer.PanelDockStyle.Left
        Me.C1SplitterPanel2.Location = New System.Drawing.Point(0, 21)
        Me.C1SplitterPanel2.MinWidth = 170
        Me.C1SplitterPanel2.Name = "C1SplitterPanel2"
        Me.C1SplitterPanel2.Resizable = False
        Me.C1SplitterPanel2.Size = New System.Drawing.Size(170, 519)
        Me.C1SplitterPanel2.SizeRatio = 20.556R
        Me.C1SplitterPanel2.TabIndex = 0
        Me.C1SplitterPanel2.Text = "Printing Command Tools"
        Me.C1SplitterPanel2.Width = 170
        '
        'NOTEGroupBox
        '
        Me.NOTEGroupBox.Controls.Add(Me.NOTERadioButton3)
        Me.NOTEGroupBox.Controls.Add(Me.NOTERadioButton1)
        Me.NOTEGroupBox.Controls.Add(Me.NOTERadioButton2)
        Me.NOTEGroupBox.Location = New System.Drawing.Point(8, 286)
        Me.NOTEGroupBox.Name = "NOTEGroupBox"
        Me.NOTEGroupBox.Size = New System.Drawing.Size(154, 86)
        Me.NOTEGroupBox.TabIndex = 16
        Me.NOTEGroupBox.TabStop = False
        Me.NOTEGroupBox.Text = "Note type"
        '
        'NOTERadioButton3
        '
        Me.NOTERadioButton3.AutoSize = True
        Me.NOTERadioButton3.Location = New System.Drawing.Point(13, 56)
        Me.NOTERadioButton3.Margin = New System.Windows.Forms.Padding(0)
        Me.NOTERadioButton3.Name = "NOTERadioButton3"
        Me.NOTERadioButton3.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.NOTERadioButton3.Size = New System.Drawing.Size(96, 20)
        Me.NOTERadioButton3.TabIndex = 10
        Me.NOTERadioButton3.Text = "Std. PROJECT"
        Me.NOTERadioButton3.UseVisualStyleBackColor = True
        '
        'NOTERadioButton1
        '
        Me.NOTERadioButton1.AutoSize = True
        Me.NOTERadioButton1.Checked = True
        Me.NOTERadioButton1.Location = New System.Drawing.Point(13, 19)
        Me.NOTERadioButton1.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.NOTERadioButton1.Name = "NOTERadioButton1"
        Me.NOTERadioButton1.Size = New System.Drawing.Size(114, 17)
        Me.NOTERadioButton1.TabIndex = 8
        Me.NOTERadioButton1.TabStop = True
        Me.NOTERadioButton1.Text = "Std. BASIC Design"
        Me.NOTERadioButton1.UseVisualStyleBackColor = True
        '
        'NOTERadioButton2
        '
        Me.NOTERadioButton2.AutoSize = True
        Me.NOTERadioButton2.Location = New System.Drawing.Point(13, 36)
        Me.NOTERadioButton2.Margin = New System.Windows.Forms.Padding(0)
        Me.NOTERadioButton2.Name = "NOTERadioButton2"
        Me.NOTERadioButton2.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.NOTERadioButton2.Size = New System.Drawing.Size(121, 20)
        Me.NOTERadioButton2.TabIndex = 9
        Me.NOTERadioButton2.Text = "Std. DETAIL Design"
        Me.NOTERadioButton2.UseVisualStyleBackColor = True
        '
        'LOGOGroupBox
        '
        Me.LOGOGroupBox.Controls.Add(Me.LOGORadioButton1)
        Me.LOGOGroupBox.Controls.Add(Me.LOGORadioButton2)
        Me.LOGOGroupBox.Location = New System.Drawing.Point(7, 378)
        Me.LOGOGroupBox.Name = "LOGOGroupBox"
        Me.LOGOGroupBox.Size = New System.Drawing.Size(155, 66)
        Me.LOGOGroupBox.TabIndex = 15
        Me.LOGOGroupBox.TabStop = False
        Me.LOGOGroupBox.Text = "Logo"
        '
        'LOGORadioButton1
        '
        Me.LOGORadioButton1.AutoSize = True
        Me.LOGORadioButton1.Checked = True
        Me.LOGORadioButton1.Location = New System.Drawing.Point(13, 19)
        Me.LOGORadioButton1.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.LOGORadioButton1.Name = "LOGORadioButton1"
        Me.LOGORadioButton1.Size = New System.Drawing.Size(129, 17)
        Me.LOGORadioButton1.TabIndex = 13
        Me.LOGORadioButton1.TabStop = True
        Me.LOGORadioButton1.Text = "SOLVANEX Construction"
        Me.LOGORadioButton1.UseVisualStyleBackColor = True
        '
        'LOGORadioButton2
        '
        Me.LOGORadioButton2.AutoSize = True
        Me.LOGORadioButton2.Location = New System.Drawing.Point(13, 39)
        Me.LOGORadioButton2.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.LOGORadioButton2.Name = "LOGORadioButton2"
        Me.LOGORadioButton2.Size = New System.Drawing.Size(123, 17)
        Me.LOGORadioButton2.TabIndex = 14
        Me.LOGORadioButton2.Text = "SOLVANEX Automation"
        Me.LOGORadioButton2.UseVisualStyleBackColor = True
        '
        'PrintQRCode2
        '
        Me.PrintQRCode2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintQRCode2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintQRCode2.Location = New System.Drawing.Point(84, 84)
        Me.PrintQRCode2.Margin = New System.Windows.Forms.Padding(0)
        Me.PrintQRCode2.Name = "PrintQRCode2"
        Me.PrintQRCode2.Size = New System.Drawing.Size(80, 25)
        Me.PrintQRCode2.TabIndex = 12
        Me.PrintQRCode2.Text = "QR Code 2"
        Me.PrintQRCode2.UseVisualStyleBackColor = True
        '
        'PrintQRCode1
        '
        Me.PrintQRCode1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintQRCode1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintQRCode1.Location = New System.Drawing.Point(6, 84)
        Me.PrintQRCode1.Margin = New System.Windows.Forms.Padding(0)
        Me.PrintQRCode1.Name = "PrintQRCode1"
        Me.PrintQRCode1.Size = New System.Drawing.Size(80, 25)
        Me.PrintQRCode1.TabIndex = 11
        Me.PrintQRCode1.Text = "QR Code 1"
        Me.PrintQRCode1.UseVisualStyleBackColor = True
        '
        'ExportQtCodeE3D
        '
        Me.ExportQtCodeE3D.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExportQtCodeE3D.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportQtCodeE3D.Location = New System.Drawing.Point(6, 247)
        Me.ExportQtCodeE3D.Margin = New System.Windows.Forms.Padding(1)
        Me.ExportQtCodeE3D.Name = "ExportQtCodeE3D"
        Me.ExportQtCodeE3D.Size = New System.Drawing.Size(158, 35)
        Me.ExportQtCodeE3D.TabIndex = 7
        Me.ExportQtCodeE3D.Text = "Export Sum. list of cable qt. E3D order by 'CODE'"
        Me.ExportQtCodeE3D.UseVisualStyleBackColor = True
        '
        'ExportQtCode
        '
        Me.ExportQtCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExportQtCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportQtCode.Location = New System.Drawing.Point(6, 210)
        Me.ExportQtCode.Margin = New System.Windows.Forms.Padding(1)
        Me.ExportQtCode.Name = "ExportQtCode"
        Me.ExportQtCode.Size = New System.Drawing.Size(158, 35)
        Me.ExportQtCode.TabIndex = 6
        Me.ExportQtCode.Text = "Export Sum. list of cable qt. order by 'CODE'"
        Me.ExportQtCode.UseVisualStyleBackColor = True
        '
        'CableLengthfromE3D
        '
        Me.CableLengthfromE3D.AutoSize = True
        Me.CableLengthfromE3D.Location = New System.Drawing.Point(8, 189)
        Me.CableLengthfromE3D.Name = "CableLengthfromE3D"
        Me.CableLengthfromE3D.Size = New System.Drawing.Size(136, 17)
        Me.CableLengthfromE3D.TabIndex = 5
        Me.CableLengthfromE3D.Text = "Cable Length from E3D"
        Me.CableLengthfromE3D.UseVisualStyleBackColor = True
        '
        'ExportDocumentPDF
        '
        Me.ExportDocumentPDF.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExportDocumentPDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportDocumentPDF.Location = New System.Drawing.Point(6, 134)
        Me.ExportDocumentPDF.Margin = New System.Windows.Forms.Padding(0)
        Me.ExportDocumentPDF.Name = "ExportDocumentPDF"
        Me.ExportDocumentPDF.Size = New System.Drawing.Size(158, 25)
        Me.ExportDocumentPDF.TabIndex = 3
        Me.ExportDocumentPDF.Text = "Export Document PDF"
        Me.ExportDocumentPDF.UseVisualStyleBackColor = True
        '
        'ExportDocumentXLS
        '
        Me.ExportDocumentXLS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExportDocumentXLS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportDocumentXLS.Location = New System.Drawing.Point(6, 109)
        Me.ExportDocumentXLS.Margin = New System.Windows.Forms.Padding(0)
        Me.ExportDocumentXLS.Name = "ExportDocumentXLS"
        Me.ExportDocumentXLS.Size = New System.Drawing.Size(158, 25)
        Me.ExportDocumentXLS.TabIndex = 2
        Me.ExportDocumentXLS.Text = "Export Document XLS"
        Me.ExportDocumentXLS.UseVisualStyleBackColor = True
        '
        'OpenFolder
        '
        Me.OpenFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OpenFolder.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenFolder.Location = New System.Drawing.Point(6, 159)
        Me.OpenFolder.Margin = New System.Windows.Forms.Padding(0)
        Me.OpenFolder.Name = "OpenFolder"
        Me.OpenFolder.Size = New System.Drawing.Size(158, 25)
        Me.OpenFolder.TabIndex = 4
        Me.OpenFolder.Text = "Open Folder Print Doc."
        Me.OpenFolder.UseVisualStyleBackColor = True
        '
        'PrintDocument
        '
        Me.PrintDocument.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintDocument.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintDocument.Location = New System.Drawing.Point(6, 59)
        Me.PrintDocument.Margin = New System.Windows.Forms.Padding(0)
        Me.PrintDocument.Name = "PrintDocument"
        Me.PrintDocument.Size = New System.Drawing.Size(158, 25)
        Me.PrintDocument.TabIndex = 1
        Me.PrintDocument.Text = "Print Document"
        Me.PrintDocument.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(3, 490)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(164, 23)
        Me.ProgressBar1.TabIndex = 3
        '
        'CreateDatabase
        '
        Me.CreateDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CreateDatabase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CreateDatabase.Location = New System.Drawing.Point(6, 10)
        Me.CreateDatabase.Margin = New System.Windows.Forms.Padding(6, 10, 6, 6)
        Me.CreateDatabase.Name = "CreateDatabase"
        Me.CreateDatabase.Size = New System.Drawing.Size(158, 40)
        Me.CreateDatabase.TabIndex = 0
        Me.CreateDatabase.Text = "Create Database Document"
        Me.CreateDatabase.UseVisualStyleBackColor = True
        '
        'C1SplitterPanel4
        '
        Me.C1SplitterPanel4.Controls.Add(Me.C1TrueDBGrid1)
        Me.C1SplitterPanel4.Height = 540
        Me.C1SplitterPanel4.Location = New System.Drawing.Point(171, 21)
        Me.C1SplitterPanel4.MinWidth = 5000
        Me.C1SplitterPanel4.Name = "C1SplitterPanel4"
        Me.C1SplitterPanel4.Size = New System.Drawing.Size(971, 519)
        Me.C1SplitterPanel4.SizeRatio = 100.0R
        Me.C1SplitterPanel4.TabIndex = 2
        Me.C1SplitterPanel4.Text = "Database Printing Document"
        Me.C1SplitterPanel4.Width = 971
        '
        'C1FlexReport1
        '
        Me.C1FlexReport1.ReportDefinition = resources.GetString("C1FlexReport1.ReportDefinition")
        Me.C1FlexReport1.ReportName = "C1FlexReport1"
        '
        'PrintCableDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1142, 635)
        Me.Controls.Add(Me.C1SplitContainer2)
        Me.Controls.Add(Me.C1SplitContainer1)
        Me.Controls.Add(Me.C1TrueDBDropdown1)
        Me.Controls.Add(Me.C1StatusBar1)
        Me.Controls.Add(Me.BindingNavigator1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PrintCableDatabase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print Cable Database"
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1TrueDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingNavigator1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BindingNavigator1.ResumeLayout(False)
        Me.BindingNavigator1.PerformLayout()
        CType(Me.C1SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1SplitContainer1.ResumeLayout(False)
        Me.C1SplitterPanel1.ResumeLayout(False)
        CType(Me.C1TrueDBDropdown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1SplitContainer2.ResumeLayout(False)
        Me.C1SplitterPanel2.ResumeLayout(False)
        Me.C1SplitterPanel2.PerformLayout()
        Me.NOTEGroupBox.ResumeLayout(False)
        Me.NOTEGroupBox.PerformLayout()
        Me.LOGOGroupBox.ResumeLayout(False)
        Me.LOGOGroupBox.PerformLayout()
        Me.C1SplitterPanel4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
