Imports System.Data.SqlClient
Imports C1.Win.Ribbon
Imports C1.Framework
Imports C1.C1Excel
Imports System.Drawing.Printing
Imports C1.C1Excel.XLSheet
Imports System.Data.OleDb
Imports C1.Win.C1TrueDBGrid
Imports System.ComponentModel
Imports C1.Win.C1Command
Imports System.Text

Namespace CavplusENTERPRISE

Partial Class ProjectConnection
    Inherits C1.Win.Ribbon.C1RibbonForm

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProjectConnection))
        Dim Style1 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style2 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style3 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style4 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style5 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style6 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style7 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style8 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style9 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style10 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Dim Style11 As C1.Win.C1TrueDBGrid.Style = New C1.Win.C1TrueDBGrid.Style
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)

        Me.C1StatusBar1 = New C1.Win.Ribbon.C1StatusBar
        Me.RibbonButton1 = New C1.Win.Ribbon.RibbonButton
        Me.RibbonLabel1 = New C1.Win.Ribbon.RibbonLabel
        Me.RibbonLabel2 = New C1.Win.Ribbon.RibbonLabel
        Me.C1TrueDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.Rec_Timestamp = New System.Windows.Forms.Label
        Me.BindingNavigator1 = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.AddNewButton = New System.Windows.Forms.ToolStripButton
        Me.DeleteButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton
        Me.ViewAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.DeleteFilterdDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExportDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton
        Me.UI_VerifyDoubleTerminalMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ResizeFormButton = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitButton = New System.Windows.Forms.ToolStripButton
        Me.Rec_ID = New System.Windows.Forms.Label
        Me.C1TrueDBDropdown1 = New C1.Win.C1TrueDBGrid.C1TrueDBDropdown
        Me.C1SplitContainer1 = New C1.Win.C1SplitContainer.C1SplitContainer
        Me.C1SplitterPanel1 = New C1.Win.C1SplitContainer.C1SplitterPanel
        Me.NewQueryButton = New System.Windows.Forms.Button
        Me.QueryButton = New System.Windows.Forms.Button
        Me.QueryComboBox = New System.Windows.Forms.ComboBox
        Me.BindingSource2 = New System.Windows.Forms.BindingSource(Me.components)


        Me.C1TrueDBGrid2 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.C1SplitContainer2 = New C1.Win.C1SplitContainer.C1SplitContainer
        Me.C1SplitterPanel2 = New C1.Win.C1SplitContainer.C1SplitterPanel
        Me.C1SplitterPanel3 = New C1.Win.C1SplitContainer.C1SplitterPanel
        Me.C1SplitterPanel4 = New C1.Win.C1SplitContainer.C1SplitterPanel
        Me.C1OutBar1 = New C1.Win.C1Command.C1OutBar
        Me.C1OutPage1 = New C1.Win.C1Command.C1OutPage
        Me.C1ToolBar1 = New C1.Win.C1Command.C1ToolBar
        Me.C1CommandHolder1 = New C1.Win.C1Command.C1CommandHolder
        Me.CmdCablePrevious = New C1.Win.C1Command.C1Command
        Me.CmdCableNext = New C1.Win.C1Command.C1Command
        Me.CmdBridgeInsert = New C1.Win.C1Command.C1Command
        Me.CmdBridgeDelete = New C1.Win.C1Command.C1Command
        Me.CmdExportFrom = New C1.Win.C1Command.C1Command
        Me.CmdExportTo = New C1.Win.C1Command.C1Command
        Me.CmdExportAll = New C1.Win.C1Command.C1Command
        Me.CmdImportFrom = New C1.Win.C1Command.C1Command
        Me.CmdImportTo = New C1.Win.C1Command.C1Command
        Me.CmdImportAll = New C1.Win.C1Command.C1Command
        Me.C1CommandLink1 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink2 = New C1.Win.C1Command.C1CommandLink
        Me.C1OutPage2 = New C1.Win.C1Command.C1OutPage
        Me.C1ToolBar2 = New C1.Win.C1Command.C1ToolBar
        Me.C1CommandLink3 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink4 = New C1.Win.C1Command.C1CommandLink
        Me.C1OutPage3 = New C1.Win.C1Command.C1OutPage
        Me.C1ToolBar3 = New C1.Win.C1Command.C1ToolBar
        Me.C1CommandLink5 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink6 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink7 = New C1.Win.C1Command.C1CommandLink
        Me.C1OutPage4 = New C1.Win.C1Command.C1OutPage
        Me.C1ToolBar4 = New C1.Win.C1Command.C1ToolBar
        Me.C1CommandLink8 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink9 = New C1.Win.C1Command.C1CommandLink
        Me.C1CommandLink10 = New C1.Win.C1Command.C1CommandLink
        Me.C1StatusBar2 = New C1.Win.Ribbon.C1StatusBar
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1TrueDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BindingNavigator1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BindingNavigator1.SuspendLayout()
        CType(Me.C1TrueDBDropdown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1SplitContainer1.SuspendLayout()
        Me.C1SplitterPanel1.SuspendLayout()
        CType(Me.BindingSource2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1TrueDBGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1SplitContainer2.SuspendLayout()
        Me.C1SplitterPanel2.SuspendLayout()
        Me.C1SplitterPanel3.SuspendLayout()
        Me.C1SplitterPanel4.SuspendLayout()
        CType(Me.C1OutBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1OutBar1.SuspendLayout()
        Me.C1OutPage1.SuspendLayout()
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1OutPage2.SuspendLayout()
        Me.C1OutPage3.SuspendLayout()
        Me.C1OutPage4.SuspendLayout()
        CType(Me.C1StatusBar2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1StatusBar1
        '
        Me.C1StatusBar1.Location = New System.Drawing.Point(0, 549)
        Me.C1StatusBar1.Name = "C1StatusBar1"
        Me.C1StatusBar1.RightPaneItems.Add(Me.RibbonButton1)
        Me.C1StatusBar1.RightPaneItems.Add(Me.RibbonLabel1)
        Me.C1StatusBar1.RightPaneItems.Add(Me.RibbonLabel2)
        Me.C1StatusBar1.Size = New System.Drawing.Size(808, 22)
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
        Me.C1TrueDBGrid1.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.DottedCellBorder
        Me.C1TrueDBGrid1.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.None
        Me.C1TrueDBGrid1.Name = "C1TrueDBGrid1"
        Me.C1TrueDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.C1TrueDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.C1TrueDBGrid1.PreviewInfo.ZoomFactor = 75
        Me.C1TrueDBGrid1.PrintInfo.MeasurementDevice = C1.Win.C1TrueDBGrid.PrintInfo.MeasurementDeviceEnum.Screen
        Me.C1TrueDBGrid1.PrintInfo.MeasurementPrinterName = Nothing
        Me.C1TrueDBGrid1.RowHeight = 17
        Me.C1TrueDBGrid1.RowSubDividerColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.C1TrueDBGrid1.Size = New System.Drawing.Size(676, 455)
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
        Me.BindingNavigator1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.AddNewButton, Me.DeleteButton, Me.ToolStripSeparator1, Me.ToolStripDropDownButton1, Me.ToolStripDropDownButton2, Me.ResizeFormButton, Me.ToolStripSeparator2, Me.ExitButton})
        Me.BindingNavigator1.Location = New System.Drawing.Point(0, 0)
        Me.BindingNavigator1.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.BindingNavigator1.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.BindingNavigator1.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.BindingNavigator1.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.BindingNavigator1.Name = "BindingNavigator1"
        Me.BindingNavigator1.PositionItem = Me.BindingNavigatorPositionItem
        Me.BindingNavigator1.Size = New System.Drawing.Size(808, 25)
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
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewAllToolStripMenuItem, Me.ToolStripSeparator3, Me.DeleteFilterdDataToolStripMenuItem, Me.ExportDataToolStripMenuItem})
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
        'ExportDataToolStripMenuItem
        '
        Me.ExportDataToolStripMenuItem.Name = "ExportDataToolStripMenuItem"
        Me.ExportDataToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.ExportDataToolStripMenuItem.Text = "Export Data"
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UI_VerifyDoubleTerminalMenuItem})
        Me.ToolStripDropDownButton2.Image = CType(resources.GetObject("ToolStripDropDownButton2.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Size = New System.Drawing.Size(72, 22)
        Me.ToolStripDropDownButton2.Text = "Config"
        '
        'UI_VerifyDoubleTerminalMenuItem
        '
        Me.UI_VerifyDoubleTerminalMenuItem.Checked = True
        Me.UI_VerifyDoubleTerminalMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.UI_VerifyDoubleTerminalMenuItem.Name = "UI_VerifyDoubleTerminalMenuItem"
        Me.UI_VerifyDoubleTerminalMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.UI_VerifyDoubleTerminalMenuItem.Text = "Verify Double Terminal"
        '
        'ResizeFormButton
        '
        Me.ResizeFormButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ResizeFormButton.Image = CType(resources.GetObject("ResizeFormButton.Image"), System.Drawing.Image)
        Me.ResizeFormButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ResizeFormButton.Name = "ResizeFormButton"
        Me.ResizeFormButton.Size = New System.Drawing.Size(23, 22)
        Me.ResizeFormButton.Text = "ToolStripButton1"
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
        'C1TrueDBDropdown1
        '
        Me.C1TrueDBDropdown1.AllowColMove = True
        Me.C1TrueDBDropdown1.AllowColSelect = True
        Me.C1TrueDBDropdown1.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.AllRows
        Me.C1TrueDBDropdown1.AlternatingRows = False
        Me.C1TrueDBDropdown1.CaptionStyle = Style1
        Me.C1TrueDBDropdown1.ColumnCaptionHeight = 17
        Me.C1TrueDBDropdown1.ColumnFooterHeight = 17
        Me.C1TrueDBDropdown1.ColumnSelectorStyle = Style2
        Me.C1TrueDBDropdown1.EvenRowStyle = Style3
        Me.C1TrueDBDropdown1.FetchRowStyles = False
        Me.C1TrueDBDropdown1.FooterStyle = Style4
        Me.C1TrueDBDropdown1.HeadingHotStyle = Style5
        Me.C1TrueDBDropdown1.HeadingStyle = Style6
        Me.C1TrueDBDropdown1.HighLightRowStyle = Style7
        Me.C1TrueDBDropdown1.Images.Add(CType(resources.GetObject("C1TrueDBDropdown1.Images"), System.Drawing.Image))
        Me.C1TrueDBDropdown1.Location = New System.Drawing.Point(50, 390)
        Me.C1TrueDBDropdown1.Name = "C1TrueDBDropdown1"
        Me.C1TrueDBDropdown1.OddRowStyle = Style8
        Me.C1TrueDBDropdown1.RecordSelectorStyle = Style9
        Me.C1TrueDBDropdown1.RowDivider.Color = System.Drawing.Color.DarkGray
        Me.C1TrueDBDropdown1.RowDivider.Style = C1.Win.C1TrueDBGrid.LineStyleEnum.Single
        Me.C1TrueDBDropdown1.RowSelectorStyle = Style10
        Me.C1TrueDBDropdown1.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.C1TrueDBDropdown1.ScrollTips = False
        Me.C1TrueDBDropdown1.Size = New System.Drawing.Size(100, 150)
        Me.C1TrueDBDropdown1.Style = Style11
        Me.C1TrueDBDropdown1.TabIndex = 8
        Me.C1TrueDBDropdown1.TabStop = False
        Me.C1TrueDBDropdown1.Visible = False
        Me.C1TrueDBDropdown1.PropBag = resources.GetString("C1TrueDBDropdown1.PropBag")
        '
        'C1SplitContainer1
        '
        Me.C1SplitContainer1.AutoSizeElement = C1.Framework.AutoSizeElement.Both
        Me.C1SplitContainer1.BackColor = System.Drawing.Color.Transparent
        Me.C1SplitContainer1.CollapsingAreaColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.C1SplitContainer1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.C1SplitContainer1.FixedLineColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.C1SplitContainer1.Location = New System.Drawing.Point(0, 501)
        Me.C1SplitContainer1.Name = "C1SplitContainer1"
        Me.C1SplitContainer1.Panels.Add(Me.C1SplitterPanel1)
        Me.C1SplitContainer1.Size = New System.Drawing.Size(808, 48)
        Me.C1SplitContainer1.SplitterColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer1.TabIndex = 12
        Me.C1SplitContainer1.ToolTipGradient = C1.Win.C1SplitContainer.ToolTipGradient.Blue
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
        Me.C1SplitterPanel1.Size = New System.Drawing.Size(808, 27)
        Me.C1SplitterPanel1.TabIndex = 0
        Me.C1SplitterPanel1.Text = "Administrator Tools"
        '
        'NewQueryButton
        '
        Me.NewQueryButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NewQueryButton.Location = New System.Drawing.Point(666, 3)
        Me.NewQueryButton.Name = "NewQueryButton"
        Me.NewQueryButton.Size = New System.Drawing.Size(139, 21)
        Me.NewQueryButton.TabIndex = 11
        Me.NewQueryButton.Text = "New Query from Clipboard"
        Me.NewQueryButton.UseVisualStyleBackColor = True
        '
        'QueryButton
        '
        Me.QueryButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.QueryButton.Location = New System.Drawing.Point(560, 3)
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
        Me.QueryComboBox.Size = New System.Drawing.Size(362, 21)
        Me.QueryComboBox.TabIndex = 7
        '
        'C1TrueDBGrid2
        '
        Me.C1TrueDBGrid2.AllowColMove = False
        Me.C1TrueDBGrid2.AllowUpdate = False
        Me.C1TrueDBGrid2.BorderColor = System.Drawing.Color.FromArgb(CType(CType(76, Byte), Integer), CType(CType(83, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.C1TrueDBGrid2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1TrueDBGrid2.FilterBar = True
        Me.C1TrueDBGrid2.Images.Add(CType(resources.GetObject("C1TrueDBGrid2.Images"), System.Drawing.Image))
        Me.C1TrueDBGrid2.Location = New System.Drawing.Point(0, 0)
        Me.C1TrueDBGrid2.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.DottedCellBorder
        Me.C1TrueDBGrid2.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.None
        Me.C1TrueDBGrid2.Name = "C1TrueDBGrid2"
        Me.C1TrueDBGrid2.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.C1TrueDBGrid2.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.C1TrueDBGrid2.PreviewInfo.ZoomFactor = 75
        Me.C1TrueDBGrid2.PrintInfo.MeasurementDevice = C1.Win.C1TrueDBGrid.PrintInfo.MeasurementDeviceEnum.Screen
        Me.C1TrueDBGrid2.PrintInfo.MeasurementPrinterName = Nothing
        Me.C1TrueDBGrid2.RowHeight = 17
        Me.C1TrueDBGrid2.RowSubDividerColor = System.Drawing.Color.FromArgb(CType(CType(208, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(229, Byte), Integer))
        Me.C1TrueDBGrid2.Size = New System.Drawing.Size(70, 455)
        Me.C1TrueDBGrid2.TabAction = C1.Win.C1TrueDBGrid.TabActionEnum.GridNavigation
        Me.C1TrueDBGrid2.TabIndex = 14
        Me.C1TrueDBGrid2.PropBag = resources.GetString("C1TrueDBGrid2.PropBag")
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
        Me.C1SplitContainer2.Panels.Add(Me.C1SplitterPanel3)
        Me.C1SplitContainer2.Panels.Add(Me.C1SplitterPanel4)
        Me.C1SplitContainer2.Size = New System.Drawing.Size(808, 476)
        Me.C1SplitContainer2.SplitterColor = System.Drawing.Color.FromArgb(CType(CType(119, Byte), Integer), CType(CType(147, Byte), Integer), CType(CType(185, Byte), Integer))
        Me.C1SplitContainer2.TabIndex = 15
        Me.C1SplitContainer2.ToolTipGradient = C1.Win.C1SplitContainer.ToolTipGradient.Blue
        '
        'C1SplitterPanel2
        '
        Me.C1SplitterPanel2.Controls.Add(Me.C1TrueDBGrid2)
        Me.C1SplitterPanel2.Dock = C1.Win.C1SplitContainer.PanelDockStyle.Left
        Me.C1SplitterPanel2.HeaderTextAlign = C1.Win.C1SplitContainer.PanelTextAlign.Center
        Me.C1SplitterPanel2.KeepRelativeSize = False
        Me.C1SplitterPanel2.Location = New System.Drawing.Point(0, 21)
        Me.C1SplitterPanel2.MinWidth = 70
        Me.C1SplitterPanel2.Name = "C1SplitterPanel2"
        Me.C1SplitterPanel2.Resizable = False
        Me.C1SplitterPanel2.Size = New System.Drawing.Size(70, 455)
        Me.C1SplitterPanel2.SizeRatio = 7.856R
        Me.C1SplitterPanel2.TabIndex = 0
        Me.C1SplitterPanel2.Text = "Wire"
        Me.C1SplitterPanel2.Width = 70
        '
        'C1SplitterPanel3
        '
        Me.C1SplitterPanel3.Controls.Add(Me.C1TrueDBGrid1)
        Me.C1SplitterPanel3.Dock = C1.Win.C1SplitContainer.PanelDockStyle.Left
        Me.C1SplitterPanel3.Location = New System.Drawing.Point(71, 21)
        Me.C1SplitterPanel3.MinWidth = 180
        Me.C1SplitterPanel3.Name = "C1SplitterPanel3"
        Me.C1SplitterPanel3.Resizable = False
        Me.C1SplitterPanel3.Size = New System.Drawing.Size(676, 455)
        Me.C1SplitterPanel3.SizeRatio = 100.0R
        Me.C1SplitterPanel3.TabIndex = 1
        Me.C1SplitterPanel3.Text = "Connection terminal"
        Me.C1SplitterPanel3.Width = 676
        '
        'C1SplitterPanel4
        '
        Me.C1SplitterPanel4.Controls.Add(Me.C1OutBar1)
        Me.C1SplitterPanel4.Height = 476
        Me.C1SplitterPanel4.Location = New System.Drawing.Point(748, 21)
        Me.C1SplitterPanel4.MinWidth = 60
        Me.C1SplitterPanel4.Name = "C1SplitterPanel4"
        Me.C1SplitterPanel4.Size = New System.Drawing.Size(60, 455)
        Me.C1SplitterPanel4.TabIndex = 2
        Me.C1SplitterPanel4.Text = "Tools"
        '
        'C1OutBar1
        '
        Me.C1OutBar1.Controls.Add(Me.C1OutPage1)
        Me.C1OutBar1.Controls.Add(Me.C1OutPage2)
        Me.C1OutBar1.Controls.Add(Me.C1OutPage3)
        Me.C1OutBar1.Controls.Add(Me.C1OutPage4)
        Me.C1OutBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1OutBar1.Location = New System.Drawing.Point(0, 0)
        Me.C1OutBar1.Name = "C1OutBar1"
        Me.C1OutBar1.SelectedIndex = 2
        Me.C1OutBar1.Size = New System.Drawing.Size(60, 455)
        Me.C1OutBar1.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        Me.C1OutBar1.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'C1OutPage1
        '
        Me.C1OutPage1.Controls.Add(Me.C1ToolBar1)
        Me.C1OutPage1.Name = "C1OutPage1"
        Me.C1OutPage1.Size = New System.Drawing.Size(60, 383)
        Me.C1OutPage1.Text = "Cable"
        Me.C1OutPage1.ToolTipText = "Cable management"
        '
        'C1ToolBar1
        '
        Me.C1ToolBar1.AccessibleName = "Tool Bar"
        Me.C1ToolBar1.AutoSize = False
        Me.C1ToolBar1.ButtonLookVert = CType((C1.Win.C1Command.ButtonLookFlags.Text Or C1.Win.C1Command.ButtonLookFlags.Image), C1.Win.C1Command.ButtonLookFlags)
        Me.C1ToolBar1.CommandHolder = Me.C1CommandHolder1
        Me.C1ToolBar1.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink1, Me.C1CommandLink2})
        Me.C1ToolBar1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1ToolBar1.Horizontal = False
        Me.C1ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.C1ToolBar1.Movable = False
        Me.C1ToolBar1.Name = "C1ToolBar1"
        Me.C1ToolBar1.Size = New System.Drawing.Size(60, 383)
        Me.C1ToolBar1.Text = "Page1"
        Me.C1ToolBar1.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        Me.C1ToolBar1.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'C1CommandHolder1
        '
        Me.C1CommandHolder1.Commands.Add(Me.CmdCablePrevious)
        Me.C1CommandHolder1.Commands.Add(Me.CmdCableNext)
        Me.C1CommandHolder1.Commands.Add(Me.CmdBridgeInsert)
        Me.C1CommandHolder1.Commands.Add(Me.CmdBridgeDelete)
        Me.C1CommandHolder1.Commands.Add(Me.CmdExportFrom)
        Me.C1CommandHolder1.Commands.Add(Me.CmdExportTo)
        Me.C1CommandHolder1.Commands.Add(Me.CmdExportAll)
        Me.C1CommandHolder1.Commands.Add(Me.CmdImportFrom)
        Me.C1CommandHolder1.Commands.Add(Me.CmdImportTo)
        Me.C1CommandHolder1.Commands.Add(Me.CmdImportAll)
        Me.C1CommandHolder1.Owner = Me
        '
        'CmdCablePrevious
        '
        Me.CmdCablePrevious.Name = "CmdCablePrevious"
        Me.CmdCablePrevious.ShortcutText = ""
        '
        'CmdCableNext
        '
        Me.CmdCableNext.Name = "CmdCableNext"
        Me.CmdCableNext.ShortcutText = ""
        '
        'CmdBridgeInsert
        '
        Me.CmdBridgeInsert.Name = "CmdBridgeInsert"
        Me.CmdBridgeInsert.ShortcutText = ""
        '
        'CmdBridgeDelete
        '
        Me.CmdBridgeDelete.Name = "CmdBridgeDelete"
        Me.CmdBridgeDelete.ShortcutText = ""
        '
        'CmdExportFrom
        '
        Me.CmdExportFrom.Name = "CmdExportFrom"
        Me.CmdExportFrom.ShortcutText = ""
        '
        'CmdExportTo
        '
        Me.CmdExportTo.Name = "CmdExportTo"
        Me.CmdExportTo.ShortcutText = ""
        '
        'CmdExportAll
        '
        Me.CmdExportAll.Name = "CmdExportAll"
        Me.CmdExportAll.ShortcutText = ""
        '
        'CmdImportFrom
        '
        Me.CmdImportFrom.Name = "CmdImportFrom"
        Me.CmdImportFrom.ShortcutText = ""
        '
        'CmdImportTo
        '
        Me.CmdImportTo.Name = "CmdImportTo"
        Me.CmdImportTo.ShortcutText = ""
        '
        'CmdImportAll
        '
        Me.CmdImportAll.Name = "CmdImportAll"
        Me.CmdImportAll.ShortcutText = ""
        '
        'C1CommandLink1
        '
        Me.C1CommandLink1.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink1.Command = Me.CmdCablePrevious
        Me.C1CommandLink1.Text = "Previous"
        Me.C1CommandLink1.ToolTipText = "Previous Cable F11"
        '
        'C1CommandLink2
        '
        Me.C1CommandLink2.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink2.Command = Me.CmdCableNext
        Me.C1CommandLink2.SortOrder = 1
        Me.C1CommandLink2.Text = "Next"
        Me.C1CommandLink2.ToolTipText = "Next Cable F12"
        '
        'C1OutPage2
        '
        Me.C1OutPage2.Controls.Add(Me.C1ToolBar2)
        Me.C1OutPage2.Name = "C1OutPage2"
        Me.C1OutPage2.Size = New System.Drawing.Size(60, 383)
        Me.C1OutPage2.Text = "Bridge"
        Me.C1OutPage2.ToolTipText = "Dynamic Bridge"
        '
        'C1ToolBar2
        '
        Me.C1ToolBar2.AccessibleName = "Tool Bar"
        Me.C1ToolBar2.AutoSize = False
        Me.C1ToolBar2.ButtonLookVert = CType((C1.Win.C1Command.ButtonLookFlags.Text Or C1.Win.C1Command.ButtonLookFlags.Image), C1.Win.C1Command.ButtonLookFlags)
        Me.C1ToolBar2.CommandHolder = Me.C1CommandHolder1
        Me.C1ToolBar2.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink3, Me.C1CommandLink4})
        Me.C1ToolBar2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1ToolBar2.Horizontal = False
        Me.C1ToolBar2.Location = New System.Drawing.Point(0, 0)
        Me.C1ToolBar2.Movable = False
        Me.C1ToolBar2.Name = "C1ToolBar2"
        Me.C1ToolBar2.Size = New System.Drawing.Size(60, 383)
        Me.C1ToolBar2.Text = "Page2"
        Me.C1ToolBar2.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        Me.C1ToolBar2.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'C1CommandLink3
        '
        Me.C1CommandLink3.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink3.Command = Me.CmdBridgeInsert
        Me.C1CommandLink3.Text = "Insert"
        Me.C1CommandLink3.ToolTipText = "Dynamic Bridge insert F5"
        '
        'C1CommandLink4
        '
        Me.C1CommandLink4.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink4.Command = Me.CmdBridgeDelete
        Me.C1CommandLink4.SortOrder = 1
        Me.C1CommandLink4.Text = "Delete"
        Me.C1CommandLink4.ToolTipText = "Dynamic Bridge insert F6"
        '
        'C1OutPage3
        '
        Me.C1OutPage3.Controls.Add(Me.C1ToolBar3)
        Me.C1OutPage3.Name = "C1OutPage3"
        Me.C1OutPage3.Size = New System.Drawing.Size(60, 383)
        Me.C1OutPage3.Text = "Export"
        '
        'C1ToolBar3
        '
        Me.C1ToolBar3.AccessibleName = "Tool Bar"
        Me.C1ToolBar3.AutoSize = False
        Me.C1ToolBar3.ButtonLookVert = CType((C1.Win.C1Command.ButtonLookFlags.Text Or C1.Win.C1Command.ButtonLookFlags.Image), C1.Win.C1Command.ButtonLookFlags)
        Me.C1ToolBar3.CommandHolder = Me.C1CommandHolder1
        Me.C1ToolBar3.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink5, Me.C1CommandLink6, Me.C1CommandLink7})
        Me.C1ToolBar3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1ToolBar3.Horizontal = False
        Me.C1ToolBar3.Location = New System.Drawing.Point(0, 0)
        Me.C1ToolBar3.Movable = False
        Me.C1ToolBar3.Name = "C1ToolBar3"
        Me.C1ToolBar3.Size = New System.Drawing.Size(60, 383)
        Me.C1ToolBar3.Text = "Page3"
        Me.C1ToolBar3.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        Me.C1ToolBar3.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'C1CommandLink5
        '
        Me.C1CommandLink5.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink5.Command = Me.CmdExportFrom
        Me.C1CommandLink5.Text = "From"
        '
        'C1CommandLink6
        '
        Me.C1CommandLink6.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink6.Command = Me.CmdExportTo
        Me.C1CommandLink6.SortOrder = 1
        Me.C1CommandLink6.Text = "To"
        '
        'C1CommandLink7
        '
        Me.C1CommandLink7.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink7.Command = Me.CmdExportAll
        Me.C1CommandLink7.SortOrder = 2
        Me.C1CommandLink7.Text = "All"
        '
        'C1OutPage4
        '
        Me.C1OutPage4.Controls.Add(Me.C1ToolBar4)
        Me.C1OutPage4.Name = "C1OutPage4"
        Me.C1OutPage4.Size = New System.Drawing.Size(60, 365)
        Me.C1OutPage4.Text = "Import"
        '
        'C1ToolBar4
        '
        Me.C1ToolBar4.AccessibleName = "Tool Bar"
        Me.C1ToolBar4.AutoSize = False
        Me.C1ToolBar4.ButtonLookVert = CType((C1.Win.C1Command.ButtonLookFlags.Text Or C1.Win.C1Command.ButtonLookFlags.Image), C1.Win.C1Command.ButtonLookFlags)
        Me.C1ToolBar4.CommandHolder = Me.C1CommandHolder1
        Me.C1ToolBar4.CommandLinks.AddRange(New C1.Win.C1Command.C1CommandLink() {Me.C1CommandLink8, Me.C1CommandLink9, Me.C1CommandLink10})
        Me.C1ToolBar4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1ToolBar4.Horizontal = False
        Me.C1ToolBar4.Location = New System.Drawing.Point(0, 0)
        Me.C1ToolBar4.Movable = False
        Me.C1ToolBar4.Name = "C1ToolBar4"
        Me.C1ToolBar4.Size = New System.Drawing.Size(60, 365)
        Me.C1ToolBar4.Text = "Page4"
        Me.C1ToolBar4.VisualStyle = C1.Win.C1Command.VisualStyle.Custom
        Me.C1ToolBar4.VisualStyleBase = C1.Win.C1Command.VisualStyle.Office2010Blue
        '
        'C1CommandLink8
        '
        Me.C1CommandLink8.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink8.Command = Me.CmdImportFrom
        Me.C1CommandLink8.Text = "From"
        '
        'C1CommandLink9
        '
        Me.C1CommandLink9.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink9.Command = Me.CmdImportTo
        Me.C1CommandLink9.SortOrder = 1
        Me.C1CommandLink9.Text = "To"
        '
        'C1CommandLink10
        '
        Me.C1CommandLink10.ButtonLook = C1.Win.C1Command.ButtonLookFlags.Text
        Me.C1CommandLink10.Command = Me.CmdImportAll
        Me.C1CommandLink10.SortOrder = 2
        Me.C1CommandLink10.Text = "All"
        '
        'C1StatusBar2
        '
        Me.C1StatusBar2.Location = New System.Drawing.Point(0, 431)
        Me.C1StatusBar2.Name = "C1StatusBar2"
        Me.C1StatusBar2.Size = New System.Drawing.Size(821, 23)
        '
        'ProjectConnection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(808, 571)
        Me.Controls.Add(Me.C1SplitContainer2)
        Me.Controls.Add(Me.C1SplitContainer1)
        Me.Controls.Add(Me.C1TrueDBDropdown1)
        Me.Controls.Add(Me.C1StatusBar1)
        Me.Controls.Add(Me.BindingNavigator1)

        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "ProjectConnection"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Connection"
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1TrueDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BindingNavigator1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BindingNavigator1.ResumeLayout(False)
        Me.BindingNavigator1.PerformLayout()
        CType(Me.C1TrueDBDropdown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1SplitContainer1.ResumeLayout(False)
        Me.C1SplitterPanel1.ResumeLayout(False)
        CType(Me.BindingSource2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1TrueDBGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1SplitContainer2.ResumeLayout(False)
        Me.C1SplitterPanel2.ResumeLayout(False)
        Me.C1SplitterPanel3.ResumeLayout(False)
        Me.C1SplitterPanel4.ResumeLayout(False)
        CType(Me.C1OutBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1OutBar1.ResumeLayout(False)
        Me.C1OutPage1.ResumeLayout(False)
        CType(Me.C1CommandHolder1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.C1OutPage2.ResumeLayout(False)
        Me.C1OutPage3.ResumeLayout(False)
        Me.C1OutPage4.ResumeLayout(False)
        CType(Me.C1StatusBar2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
