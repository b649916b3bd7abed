Namespace CavplusENTERPRISE
Partial Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CavplusE))
        Me.C1Ribbon1 = New C1.Win.Ribbon.C1Ribbon()
        Me.RibbonApplicationMenu1 = New C1.Win.Ribbon.RibbonApplicationMenu()
        Me.ExitButton = New C1.Win.Ribbon.RibbonButton()
        Me.NewButton = New C1.Win.Ribbon.RibbonButton()
        Me.OpenButton = New C1.Win.Ribbon.RibbonButton()
        Me.CloseButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonBottomToolBar1 = New C1.Win.Ribbon.RibbonBottomToolBar()
        Me.RibbonConfigToolBar1 = New C1.Win.Ribbon.RibbonConfigToolBar()
        Me.ribbonStyleCombo = New C1.Win.Ribbon.RibbonComboBox()
        Me.RibbonQat1 = New C1.Win.Ribbon.RibbonQat()
        Me.RibbonTab2 = New C1.Win.Ribbon.RibbonTab()
        Me.ProjectInfoGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.LastProjectButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonSeparator1 = New C1.Win.Ribbon.RibbonSeparator()
        Me.ProjectDocumentButton = New C1.Win.Ribbon.RibbonButton()
        Me.ProjectFolderButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonMenu1 = New C1.Win.Ribbon.RibbonMenu()
        Me.HeadingCableButton = New C1.Win.Ribbon.RibbonButton()
        Me.HeadingInterconnectionButton = New C1.Win.Ribbon.RibbonButton()
        Me.HeadingRouteButton = New C1.Win.Ribbon.RibbonButton()
        Me.HeadingInstallationButton = New C1.Win.Ribbon.RibbonButton()
        Me.HeadingReelButton = New C1.Win.Ribbon.RibbonButton()
        Me.ProjectDataGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.ProjectCableButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonMenu4 = New C1.Win.Ribbon.RibbonMenu()
        Me.ConnectionSlimViewButton = New C1.Win.Ribbon.RibbonButton()
        Me.ConnectionMediumViewButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonButton2 = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonButton3 = New C1.Win.Ribbon.RibbonButton()
        Me.ProjectEplanGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.EplanCablesButton = New C1.Win.Ribbon.RibbonButton()
        Me.SystemDataGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.SystemWireButton = New C1.Win.Ribbon.RibbonButton()
        Me.SystemCableButton = New C1.Win.Ribbon.RibbonButton()
        Me.SystemRouteButton = New C1.Win.Ribbon.RibbonButton()
        Me.ExitGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.RibbonButton4 = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonTab3 = New C1.Win.Ribbon.RibbonTab()
        Me.ProjectChapterGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.RibbonMenu2 = New C1.Win.Ribbon.RibbonMenu()
        Me.ChapterCableButton = New C1.Win.Ribbon.RibbonButton()
        Me.ChapterInteconnectionREF_BOARDButton = New C1.Win.Ribbon.RibbonButton()
        Me.ChapterInteconnectionFROM_BOARDButton = New C1.Win.Ribbon.RibbonButton()
        Me.ChapterInteconnectionFROM_TO_BOARDButton = New C1.Win.Ribbon.RibbonButton()
        Me.RefDrawingsGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.ReferenceDrawingsRibbonButton = New C1.Win.Ribbon.RibbonButton()
        Me.DalvevelDocumentGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.PrintTCRibbonButton = New C1.Win.Ribbon.RibbonButton()
        Me.PrintTIRibbonButton = New C1.Win.Ribbon.RibbonButton()
        Me.PrintTRORibbonButton = New C1.Win.Ribbon.RibbonButton()
        Me.PrintTRERibbonButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonSeparator4 = New C1.Win.Ribbon.RibbonSeparator()
        Me.PrintTCIRibbonButton = New C1.Win.Ribbon.RibbonButton()
        Me.SummaryDocumentGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.RibbonMenu6 = New C1.Win.Ribbon.RibbonMenu()
        Me.SumCableCodeProject = New C1.Win.Ribbon.RibbonButton()
        Me.SumCableCodeFramework = New C1.Win.Ribbon.RibbonButton()
        Me.SumCableTrayRibbonButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonSeparator3 = New C1.Win.Ribbon.RibbonSeparator()
        Me.RibbonMenu7 = New C1.Win.Ribbon.RibbonMenu()
        Me.XLSReportMTOButton = New C1.Win.Ribbon.RibbonButton()
        Me.XLSReportROUTEFillingButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonMenu8 = New C1.Win.Ribbon.RibbonMenu()
        Me.CSVReportQTInterconnectionButton = New C1.Win.Ribbon.RibbonButton()
        Me.CSVReportPLANNINGButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonTab1 = New C1.Win.Ribbon.RibbonTab()
        Me.ProjectdbToolsButton = New C1.Win.Ribbon.RibbonGroup()
        Me.CompactDatabaseButton = New C1.Win.Ribbon.RibbonButton()
        Me.CavplusSettingsGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.SystemVariableButton = New C1.Win.Ribbon.RibbonButton()
        Me.MyDocumentFolderButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonMenu3 = New C1.Win.Ribbon.RibbonMenu()
        Me.ViewFolderGrid = New C1.Win.Ribbon.RibbonButton()
        Me.ViewFolderReport = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonSeparator2 = New C1.Win.Ribbon.RibbonSeparator()
        Me.ConfigFolderGrid = New C1.Win.Ribbon.RibbonButton()
        Me.ConfigFolderReport = New C1.Win.Ribbon.RibbonButton()
        Me.AdminToolsGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.UsersLoggedButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonMenu5 = New C1.Win.Ribbon.RibbonMenu()
        Me.UsersDbEncrypt = New C1.Win.Ribbon.RibbonButton()
        Me.UsersDbDecrypt = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonSeparator5 = New C1.Win.Ribbon.RibbonSeparator()
        Me.DataEncrypt = New C1.Win.Ribbon.RibbonButton()
        Me.DataDecrypt = New C1.Win.Ribbon.RibbonButton()
        Me.UsersManagementButton = New C1.Win.Ribbon.RibbonButton()
        Me.UserManagmentGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.AccountButton = New C1.Win.Ribbon.RibbonButton()
        Me.CevoXMLGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.ImportCevoXMLButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonTab11 = New C1.Win.Ribbon.RibbonTab()
        Me.InfoGroup = New C1.Win.Ribbon.RibbonGroup()
        Me.AboutCavplusButton = New C1.Win.Ribbon.RibbonButton()
        Me.SystemInfoButton = New C1.Win.Ribbon.RibbonButton()
        Me.SolvanexGroup1 = New C1.Win.Ribbon.RibbonGroup()
        Me.SOLVANEXwebButton = New C1.Win.Ribbon.RibbonButton()
        Me.DAwebButton = New C1.Win.Ribbon.RibbonButton()
        Me.DAemailButton = New C1.Win.Ribbon.RibbonButton()
        Me.QuavanorSoftwareSolutionsGroup1 = New C1.Win.Ribbon.RibbonGroup()
        Me.SupportButton = New C1.Win.Ribbon.RibbonButton()
        Me.RibbonTopToolBar1 = New C1.Win.Ribbon.RibbonTopToolBar()
        Me.C1StatusBar1 = New C1.Win.Ribbon.C1StatusBar()
        Me.CavplusCopyrightLabel = New C1.Win.Ribbon.RibbonLabel()
        Me.CavplusVersionLabel = New C1.Win.Ribbon.RibbonLabel()
        Me.FrameworkLabel = New C1.Win.Ribbon.RibbonLabel()
        Me.RevisionLabel = New C1.Win.Ribbon.RibbonLabel()
        Me.C1ThemeController1 = New C1.Win.C1Themes.C1ThemeController()
        Me.C1XLBook1 = New C1.C1Excel.C1XLBook()

        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.C1ThemeController1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1Ribbon1
        '
        Me.C1Ribbon1.ApplicationMenuHolder = Me.RibbonApplicationMenu1
        Me.C1Ribbon1.BottomToolBarHolder = Me.RibbonBottomToolBar1
        Me.C1Ribbon1.ConfigToolBarHolder = Me.RibbonConfigToolBar1
        Me.C1Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.C1Ribbon1.Name = "C1Ribbon1"
        Me.C1Ribbon1.QatHolder = Me.RibbonQat1
        Me.C1Ribbon1.Size = New System.Drawing.Size(1081, 161)
        Me.C1Ribbon1.Tabs.Add(Me.RibbonTab2)
        Me.C1Ribbon1.Tabs.Add(Me.RibbonTab3)
        Me.C1Ribbon1.Tabs.Add(Me.RibbonTab1)
        Me.C1Ribbon1.Tabs.Add(Me.RibbonTab11)
        Me.C1Ribbon1.TopToolBarHolder = Me.RibbonTopToolBar1
        '
        'RibbonApplicationMenu1
        '
        Me.RibbonApplicationMenu1.BottomPaneItems.Add(Me.ExitButton)

        Me.RibbonApplicationMenu1.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("RibbonApplicationMenu1.IconSet"), System.Drawing.Image)))
        Me.RibbonApplicationMenu1.LeftPaneItems.Add(Me.NewButton)
        Me.RibbonApplicationMenu1.LeftPaneItems.Add(Me.OpenButton)
        Me.RibbonApplicationMenu1.LeftPaneItems.Add(Me.CloseButton)

        Me.RibbonApplicationMenu1.Name = "RibbonApplicationMenu1"
        ' 
        'ExitButton
        ' 
        Me.ExitButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(16, 16), System.Drawing.Color.Transparent, CType(resources.GetObject("ExitButton.IconSet"), System.Drawing.Image)))

        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Text = "E&xit Cavplus"

        Me.NewButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("NewButton.IconSet"), System.Drawing.Image)))
        Me.NewButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(16, 16), System.Drawing.Color.Transparent, CType(resources.GetObject("NewButton.IconSet1"), System.Drawing.Image)))

        Me.NewButton.Name = "NewButton"
        Me.NewButton.Text = "&New"

        Me.OpenButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("OpenButton.IconSet"), System.Drawing.Image)))
        Me.OpenButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(16, 16), System.Drawing.Color.Transparent, CType(resources.GetObject("OpenButton.IconSet1"), System.Drawing.Image)))

        Me.OpenButton.Name = "OpenButton"
        Me.OpenButton.Text = "&Open"

        Me.CloseButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("CloseButton.IconSet"), System.Drawing.Image)))
        Me.CloseButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(16, 16), System.Drawing.Color.Transparent, CType(resources.GetObject("CloseButton.IconSet1"), System.Drawing.Image)))

        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Text = "&Close"

        'RibbonBottomToolBar1
        '
        Me.RibbonBottomToolBar1.Name = "RibbonBottomToolBar1"
        '
        'RibbonConfigToolBar1
        '
        Me.RibbonConfigToolBar1.Items.Add(Me.ribbonStyleCombo)
        Me.RibbonConfigToolBar1.Name = "RibbonConfigToolBar1"
        '
        'ribbonStyleCombo
        '
        Me.ribbonStyleCombo.Label = "Theme"
        Me.ribbonStyleCombo.Name = "ribbonStyleCombo"
        Me.ribbonStyleCombo.TextAreaWidth = 100
        '
        'RibbonQat1
        '
        Me.RibbonQat1.Name = "RibbonQat1"
        '
        'RibbonTab2
        '
        Me.RibbonTab2.Groups.Add(Me.ProjectInfoGroup)
        Me.RibbonTab2.Groups.Add(Me.ProjectDataGroup)
        Me.RibbonTab2.Groups.Add(Me.ProjectEplanGroup)
        Me.RibbonTab2.Groups.Add(Me.SystemDataGroup)
        Me.RibbonTab2.Groups.Add(Me.ExitGroup)
        Me.RibbonTab2.Name = "RibbonTab2"
        Me.RibbonTab2.Text = "Project Management"
        '
        'ProjectInfoGroup
        '
        Me.ProjectInfoGroup.Items.Add(Me.LastProjectButton)
        Me.ProjectInfoGroup.Items.Add(Me.RibbonSeparator1)
        Me.ProjectInfoGroup.Items.Add(Me.ProjectDocumentButton)
        Me.ProjectInfoGroup.Items.Add(Me.ProjectFolderButton)
        Me.ProjectInfoGroup.Items.Add(Me.RibbonMenu1)
        Me.ProjectInfoGroup.Name = "ProjectInfoGroup"
        Me.ProjectInfoGroup.Text = "Project Info"

        Me.LastProjectButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("LastProjectButton.IconSet"), System.Drawing.Image)))
        Me.LastProjectButton.Name = "LastProjectButton"
        Me.LastProjectButton.Text = "Last Project"
        '
        'RibbonSeparator1
        '
        Me.RibbonSeparator1.Name = "RibbonSeparator1"
        '
        'ProjectDocumentButton
        '
        Me.ProjectDocumentButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(256, 256), System.Drawing.Color.Transparent, CType(resources.GetObject("ProjectDocumentButton.IconSet"), System.Drawing.Image)))
        Me.ProjectDocumentButton.Name = "ProjectDocumentButton"
        Me.ProjectDocumentButton.Text = "Framework"
        '
        'ProjectFolderButton
        '
        Me.ProjectFolderButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("ProjectFolderButton.IconSet"), System.Drawing.Image)))
        Me.ProjectFolderButton.Name = "ProjectFolderButton"
        Me.ProjectFolderButton.Text = "Folder"
        '
        'RibbonMenu1
        '
        Me.RibbonMenu1.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("RibbonMenu1.IconSet"), System.Drawing.Image)))
        Me.RibbonMenu1.Items.Add(Me.HeadingCableButton)
        Me.RibbonMenu1.Items.Add(Me.HeadingInterconnectionButton)
        Me.RibbonMenu1.Items.Add(Me.HeadingRouteButton)
        Me.RibbonMenu1.Items.Add(Me.HeadingInstallationButton)
        Me.RibbonMenu1.Items.Add(Me.HeadingReelButton)
        Me.RibbonMenu1.Name = "RibbonMenu1"
        Me.RibbonMenu1.Text = "Heading"
        '
        'HeadingCableButton
        '
        Me.HeadingCableButton.Name = "HeadingCableButton"
        Me.HeadingCableButton.Text = "Table of Cable"
        '
        'HeadingInterconnectionButton
        '
        Me.HeadingInterconnectionButton.Name = "HeadingInterconnectionButton"
        Me.HeadingInterconnectionButton.Text = "Interconnection Table"
        '
        'HeadingRouteButton
        '
        Me.HeadingRouteButton.Name = "HeadingRouteButton"
        Me.HeadingRouteButton.Text = "Route Table"
        '
        'HeadingInstallationButton
        '
        Me.HeadingInstallationButton.Name = "HeadingInstallationButton"
        Me.HeadingInstallationButton.Text = "Installation Table"
        '
        'HeadingReelButton
        '
        Me.HeadingReelButton.Name = "HeadingReelButton"
        Me.HeadingReelButton.Text = "Reel Table"
        '
        'ProjectDataGroup
        '
        Me.ProjectDataGroup.Items.Add(Me.ProjectCableButton)
        Me.ProjectDataGroup.Items.Add(Me.RibbonMenu4)
        Me.ProjectDataGroup.Items.Add(Me.RibbonButton2)
        Me.ProjectDataGroup.Items.Add(Me.RibbonButton3)
        Me.ProjectDataGroup.Name = "ProjectDataGroup"
        Me.ProjectDataGroup.Text = "Project Data"
        '
        'ProjectCableButton
        '
        Me.ProjectCableButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("ProjectCableButton.IconSet"), System.Drawing.Image)))
        Me.ProjectCableButton.Name = "ProjectCableButton"
        Me.ProjectCableButton.Text = "Cable"
        '
        'RibbonMenu4
        '
        Me.RibbonMenu4.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("RibbonMenu4.IconSet"), System.Drawing.Image)))
        Me.RibbonMenu4.Items.Add(Me.ConnectionSlimViewButton)
        Me.RibbonMenu4.Items.Add(Me.ConnectionMediumViewButton)
        Me.RibbonMenu4.Name = "RibbonMenu4"
        Me.RibbonMenu4.Text = "Cable Connection"
        '
        'ConnectionSlimViewButton
        '
        Me.ConnectionSlimViewButton.Name = "ConnectionSlimViewButton"
        Me.ConnectionSlimViewButton.Text = "Connection Slim View"
        '
        'ConnectionMediumViewButton
        '
        Me.ConnectionMediumViewButton.Name = "ConnectionMediumViewButton"
        Me.ConnectionMediumViewButton.Text = "Connection Medium View"
        '
        'RibbonButton2
        '
        Me.RibbonButton2.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("RibbonButton2.IconSet"), System.Drawing.Image)))
        Me.RibbonButton2.Name = "RibbonButton2"
        Me.RibbonButton2.Text = "Route"
        '
        'RibbonButton3
        '
        Me.RibbonButton3.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("RibbonButton3.IconSet"), System.Drawing.Image)))
        Me.RibbonButton3.Name = "RibbonButton3"
        Me.RibbonButton3.Text = "Cable Installation"
        '
        'ProjectEplanGroup
        '
        Me.ProjectEplanGroup.Items.Add(Me.EplanCablesButton)
        Me.ProjectEplanGroup.Name = "ProjectEplanGroup"
        Me.ProjectEplanGroup.Text = "Project Eplan"
        '
        'EplanCablesButton
        '
        Me.EplanCablesButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("EplanCablesButton.IconSet"), System.Drawing.Image)))
        Me.EplanCablesButton.Name = "EplanCablesButton"
        Me.EplanCablesButton.Text = "Eplan Cable"
        '
        'SystemDataGroup
        '
        Me.SystemDataGroup.Items.Add(Me.SystemWireButton)
        Me.SystemDataGroup.Items.Add(Me.SystemCableButton)
        Me.SystemDataGroup.Items.Add(Me.SystemRouteButton)
        Me.SystemDataGroup.Name = "SystemDataGroup"
        Me.SystemDataGroup.Text = "System Data"
        '
        'SystemWireButton
        '
        Me.SystemWireButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("SystemWireButton.IconSet"), System.Drawing.Image)))
        Me.SystemWireButton.Name = "SystemWireButton"
        Me.SystemWireButton.Text = "Wire"
        '
        'SystemCableButton
        '
        Me.SystemCableButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("SystemCableButton.IconSet"), System.Drawing.Image)))
        Me.SystemCableButton.Name = "SystemCableButton"
        Me.SystemCableButton.Text = "Cable"
        '
        'SystemRouteButton
        '
        Me.SystemRouteButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("SystemRouteButton.IconSet"), System.Drawing.Image)))
        Me.SystemRouteButton.Name = "SystemRouteButton"
        Me.SystemRouteButton.Text = "Route"
        '
        'ExitGroup
        '
        Me.ExitGroup.Items.Add(Me.RibbonButton4)
        Me.ExitGroup.Name = "ExitGroup"
        Me.ExitGroup.Text = "Exit"
        '
        'RibbonButton4
        '
        Me.RibbonButton4.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("RibbonButton4.IconSet"), System.Drawing.Image)))
        Me.RibbonButton4.Name = "RibbonButton4"
        '
        'RibbonTab3
        '
        Me.RibbonTab3.Groups.Add(Me.ProjectChapterGroup)
        Me.RibbonTab3.Groups.Add(Me.RefDrawingsGroup)
        Me.RibbonTab3.Groups.Add(Me.DalvevelDocumentGroup)
        Me.RibbonTab3.Groups.Add(Me.SummaryDocumentGroup)
        Me.RibbonTab3.Name = "RibbonTab3"
        Me.RibbonTab3.Text = "Project && Summary Prints"
        '
        'ProjectChapterGroup
        '
        Me.ProjectChapterGroup.Items.Add(Me.RibbonMenu2)
        Me.ProjectChapterGroup.Name = "ProjectChapterGroup"
        Me.ProjectChapterGroup.Text = "Project Chapter"
        '
        'RibbonMenu2
        '
        Me.RibbonMenu2.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(256, 256), System.Drawing.Color.Transparent, CType(resources.GetObject("RibbonMenu2.IconSet"), System.Drawing.Image)))
        Me.RibbonMenu2.Items.Add(Me.ChapterCableButton)
        Me.RibbonMenu2.Items.Add(Me.ChapterInteconnectionREF_BOARDButton)
        Me.RibbonMenu2.Items.Add(Me.ChapterInteconnectionFROM_BOARDButton)
        Me.RibbonMenu2.Items.Add(Me.ChapterInteconnectionFROM_TO_BOARDButton)
        Me.RibbonMenu2.Name = "RibbonMenu2"
        Me.RibbonMenu2.Text = "Chapter"
        '
        'ChapterCableButton
        '
        Me.ChapterCableButton.Name = "ChapterCableButton"
        Me.ChapterCableButton.Text = "Chapter Table Of Cable (Ref. Board)"
        '
        'ChapterInteconnectionREF_BOARDButton
        '
        Me.ChapterInteconnectionREF_BOARDButton.Name = "ChapterInteconnectionREF_BOARDButton"
        Me.ChapterInteconnectionREF_BOARDButton.Text = "Chapter Interconnection Table  (Ref. Board)"
        '
        'ChapterInteconnectionFROM_BOARDButton
        '
        Me.ChapterInteconnectionFROM_BOARDButton.Name = "ChapterInteconnectionFROM_BOARDButton"
        Me.ChapterInteconnectionFROM_BOARDButton.Text = "Chapter Interconnection Table  (From Board)"
        '
        'ChapterInteconnectionFROM_TO_BOARDButton
        '
        Me.ChapterInteconnectionFROM_TO_BOARDButton.Name = "ChapterInteconnectionFROM_TO_BOARDButton"
        Me.ChapterInteconnectionFROM_TO_BOARDButton.Text = "Chapter Interconnection Table  (From && To Board)"
        '
        'RefDrawingsGroup
        '
        Me.RefDrawingsGroup.Items.Add(Me.ReferenceDrawingsRibbonButton)
        Me.RefDrawingsGroup.Name = "RefDrawingsGroup"
        Me.RefDrawingsGroup.Text = "Ref. Drawings"
        '
        'ReferenceDrawingsRibbonButton
        '
        Me.ReferenceDrawingsRibbonButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(256, 256), System.Drawing.Color.Transparent, CType(resources.GetObject("ReferenceDrawingsRibbonButton.IconSet"), System.Drawing.Image)))
        Me.ReferenceDrawingsRibbonButton.Name = "ReferenceDrawingsRibbonButton"
        Me.ReferenceDrawingsRibbonButton.Text = "Documents List"
        '
        'DalvevelDocumentGroup
        '
        Me.DalvevelDocumentGroup.Items.Add(Me.PrintTCRibbonButton)
        Me.DalvevelDocumentGroup.Items.Add(Me.PrintTIRibbonButton)
        Me.DalvevelDocumentGroup.Items.Add(Me.PrintTRORibbonButton)
        Me.DalvevelDocumentGroup.Items.Add(Me.PrintTRERibbonButton)
        Me.DalvevelDocumentGroup.Items.Add(Me.RibbonSeparator4)
        Me.DalvevelDocumentGroup.Items.Add(Me.PrintTCIRibbonButton)
        Me.DalvevelDocumentGroup.Name = "DalvevelDocumentGroup"
        Me.DalvevelDocumentGroup.Text = "Solvanex Document"
        '
        'PrintTCRibbonButton
        '
        Me.PrintTCRibbonButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(512, 512), System.Drawing.Color.Transparent, CType(resources.GetObject("PrintTCRibbonButton.IconSet"), System.Drawing.Image)))
        Me.PrintTCRibbonButton.Name = "PrintTCRibbonButton"
        Me.PrintTCRibbonButton.Text = "Table of Cable"
        '
        'PrintTIRibbonButton
        '
        Me.PrintTIRibbonButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(512, 512), System.Drawing.Color.Transparent, CType(resources.GetObject("PrintTIRibbonButton.IconSet"), System.Drawing.Image)))
        Me.PrintTIRibbonButton.Name = "PrintTIRibbonButton"
        Me.PrintTIRibbonButton.Text = "Interconnection Table"
        '
        'PrintTRORibbonButton
        '
        Me.PrintTRORibbonButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(512, 512), System.Drawing.Color.Transparent, CType(resources.GetObject("PrintTRORibbonButton.IconSet"), System.Drawing.Image)))
        Me.PrintTRORibbonButton.Name = "PrintTRORibbonButton"
        Me.PrintTRORibbonButton.Text = "Table of Route"
        '
        'PrintTRERibbonButton
        '
        Me.PrintTRERibbonButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(512, 512), System.Drawing.Color.Transparent, CType(resources.GetObject("PrintTRERibbonButton.IconSet"), System.Drawing.Image)))
        Me.PrintTRERibbonButton.Name = "PrintTRERibbonButton"
        Me.PrintTRERibbonButton.Text = "Table of Reel"
        '
        'RibbonSeparator4
        '
        Me.RibbonSeparator4.Name = "RibbonSeparator4"
        '
        'PrintTCIRibbonButton
        '
        Me.PrintTCIRibbonButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(512, 512), System.Drawing.Color.Transparent, CType(resources.GetObject("PrintTCIRibbonButton.IconSet"), System.Drawing.Image)))
        Me.PrintTCIRibbonButton.Name = "PrintTCIRibbonButton"
        Me.PrintTCIRibbonButton.Text = "Table of Cable && Interconnection"
        '
        'SummaryDocumentGroup
        '
        Me.SummaryDocumentGroup.Items.Add(Me.RibbonMenu6)
        Me.SummaryDocumentGroup.Items.Add(Me.SumCableTrayRibbonButton)
        Me.SummaryDocumentGroup.Items.Add(Me.RibbonSeparator3)
        Me.SummaryDocumentGroup.Items.Add(Me.RibbonMenu7)
        Me.SummaryDocumentGroup.Items.Add(Me.RibbonMenu8)
        Me.SummaryDocumentGroup.Name = "SummaryDocumentGroup"
        Me.SummaryDocumentGroup.Text = "Summary Document"
        '
        'RibbonMenu6
        '
        Me.RibbonMenu6.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, My.Resources._32Printer_CEvo_Cyan))
        Me.RibbonMenu6.Items.Add(Me.SumCableCodeProject)
        Me.RibbonMenu6.Items.Add(Me.SumCableCodeFramework)
        Me.RibbonMenu6.Name = "RibbonMenu6"
        Me.RibbonMenu6.Text = "Sum. list of cable prel. qt. order by 'CODE'"
        '
        'SumCableCodeProject
        '
        Me.SumCableCodeProject.Name = "SumCableCodeProject"
        Me.SumCableCodeProject.Text = "Global Project"
        '
        'SumCableCodeFramework
        '
        Me.SumCableCodeFramework.Name = "SumCableCodeFramework"
        Me.SumCableCodeFramework.Text = "Current Framework"
        '
        'SumCableTrayRibbonButton
        '
        Me.SumCableTrayRibbonButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("SumCableTrayRibbonButton.IconSet"), System.Drawing.Image)))
        Me.SumCableTrayRibbonButton.Name = "SumCableTrayRibbonButton"
        Me.SumCableTrayRibbonButton.Text = "Sum. list of cabletray qt. order by 'CODE'"
        '
        'RibbonSeparator3
        '
        Me.RibbonSeparator3.Name = "RibbonSeparator3"
        '
        'RibbonMenu7
        '
        Me.RibbonMenu7.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("RibbonMenu7.IconSet"), System.Drawing.Image)))
        Me.RibbonMenu7.Items.Add(Me.XLSReportMTOButton)
        Me.RibbonMenu7.Items.Add(Me.XLSReportROUTEFillingButton)
        Me.RibbonMenu7.Name = "RibbonMenu7"
        Me.RibbonMenu7.Text = "XLS Report"
        '
        'XLSReportMTOButton
        '
        Me.XLSReportMTOButton.Name = "XLSReportMTOButton"
        Me.XLSReportMTOButton.Text = "Cables Length MTO"
        '
        'XLSReportROUTEFillingButton
        '
        Me.XLSReportROUTEFillingButton.Name = "XLSReportROUTEFillingButton"
        Me.XLSReportROUTEFillingButton.Text = "Routes Filling"
        '
        'RibbonMenu8
        '
        Me.RibbonMenu8.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("RibbonMenu8.IconSet"), System.Drawing.Image)))
        Me.RibbonMenu8.Items.Add(Me.CSVReportQTInterconnectionButton)
        Me.RibbonMenu8.Items.Add(Me.CSVReportPLANNINGButton)
        Me.RibbonMenu8.Name = "RibbonMenu8"
        Me.RibbonMenu8.Text = "CSV Report"
        '
        'CSVReportQTInterconnectionButton
        '
        Me.CSVReportQTInterconnectionButton.Name = "CSVReportQTInterconnectionButton"
        Me.CSVReportQTInterconnectionButton.Text = "Quantity Interconnection"
        '
        'CSVReportPLANNINGButton
        '
        Me.CSVReportPLANNINGButton.Name = "CSVReportPLANNINGButton"
        Me.CSVReportPLANNINGButton.Text = "Planning"
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Groups.Add(Me.ProjectdbToolsButton)
        Me.RibbonTab1.Groups.Add(Me.CavplusSettingsGroup)
        Me.RibbonTab1.Groups.Add(Me.AdminToolsGroup)
        Me.RibbonTab1.Groups.Add(Me.UserManagmentGroup)
        Me.RibbonTab1.Groups.Add(Me.CevoXMLGroup)
        Me.RibbonTab1.Name = "RibbonTab1"
        Me.RibbonTab1.Text = "Support && Tools"
        '
        'ProjectdbToolsButton
        '
        Me.ProjectdbToolsButton.Items.Add(Me.CompactDatabaseButton)
        Me.ProjectdbToolsButton.Name = "ProjectdbToolsButton"
        Me.ProjectdbToolsButton.Text = "Proejct db Tools"
        '
        'CompactDatabaseButton
        '
        Me.CompactDatabaseButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("CompactDatabaseButton.IconSet"), System.Drawing.Image)))
        Me.CompactDatabaseButton.Name = "CompactDatabaseButton"
        Me.CompactDatabaseButton.Text = "Compact Database"
        '
        'CavplusSettingsGroup
        '
        Me.CavplusSettingsGroup.Items.Add(Me.SystemVariableButton)
        Me.CavplusSettingsGroup.Items.Add(Me.MyDocumentFolderButton)
        Me.CavplusSettingsGroup.Items.Add(Me.RibbonMenu3)
        Me.CavplusSettingsGroup.Name = "CavplusSettingsGroup"
        Me.CavplusSettingsGroup.Text = "Cavplus Settings"
        '
        'SystemVariableButton
        '
        Me.SystemVariableButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(256, 256), System.Drawing.Color.Transparent, CType(resources.GetObject("SystemVariableButton.IconSet"), System.Drawing.Image)))
        Me.SystemVariableButton.Name = "SystemVariableButton"
        Me.SystemVariableButton.Text = "System Variable"
        '
        'MyDocumentFolderButton
        '
        Me.MyDocumentFolderButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(256, 256), System.Drawing.Color.Transparent, CType(resources.GetObject("MyDocumentFolderButton.IconSet"), System.Drawing.Image)))
        Me.MyDocumentFolderButton.Name = "MyDocumentFolderButton"
        Me.MyDocumentFolderButton.Text = "User Document Folder"
        '
        'RibbonMenu3
        '
        Me.RibbonMenu3.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("RibbonMenu3.IconSet"), System.Drawing.Image)))
        Me.RibbonMenu3.Items.Add(Me.ViewFolderGrid)
        Me.RibbonMenu3.Items.Add(Me.ViewFolderReport)
        Me.RibbonMenu3.Items.Add(Me.RibbonSeparator2)
        Me.RibbonMenu3.Items.Add(Me.ConfigFolderGrid)
        Me.RibbonMenu3.Items.Add(Me.ConfigFolderReport)
        Me.RibbonMenu3.Name = "RibbonMenu3"
        Me.RibbonMenu3.Text = "Config Folder"
        '
        'ViewFolderGrid
        '
        Me.ViewFolderGrid.Name = "ViewFolderGrid"
        Me.ViewFolderGrid.Text = "View Folder Grid"
        '
        'ViewFolderReport
        '
        Me.ViewFolderReport.Name = "ViewFolderReport"
        Me.ViewFolderReport.Text = "View Folder Report"
        '
        'RibbonSeparator2
        '
        Me.RibbonSeparator2.Name = "RibbonSeparator2"
        '
        'ConfigFolderGrid
        '
        Me.ConfigFolderGrid.Name = "ConfigFolderGrid"
        Me.ConfigFolderGrid.Text = "Restore initial grids configuration"
        '
        'ConfigFolderReport
        '
        Me.ConfigFolderReport.Name = "ConfigFolderReport"
        Me.ConfigFolderReport.Text = "Restore initial report configuration"
        '
        'AdminToolsGroup
        '
        Me.AdminToolsGroup.Items.Add(Me.UsersLoggedButton)
        Me.AdminToolsGroup.Items.Add(Me.RibbonMenu5)
        Me.AdminToolsGroup.Items.Add(Me.UsersManagementButton)
        Me.AdminToolsGroup.Name = "AdminToolsGroup"
        Me.AdminToolsGroup.Text = "Admin Tools"
        '
        'UsersLoggedButton
        '
        Me.UsersLoggedButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("UsersLoggedButton.IconSet"), System.Drawing.Image)))
        Me.UsersLoggedButton.Name = "UsersLoggedButton"
        Me.UsersLoggedButton.Text = "Users Logged"
        '
        'RibbonMenu5
        '
        Me.RibbonMenu5.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("RibbonMenu5.IconSet"), System.Drawing.Image)))
        Me.RibbonMenu5.Items.Add(Me.UsersDbEncrypt)
        Me.RibbonMenu5.Items.Add(Me.UsersDbDecrypt)
        Me.RibbonMenu5.Items.Add(Me.RibbonSeparator5)
        Me.RibbonMenu5.Items.Add(Me.DataEncrypt)
        Me.RibbonMenu5.Items.Add(Me.DataDecrypt)
        Me.RibbonMenu5.Name = "RibbonMenu5"
        Me.RibbonMenu5.Text = "Users db"
        '
        'UsersDbEncrypt
        '
        Me.UsersDbEncrypt.Name = "UsersDbEncrypt"
        Me.UsersDbEncrypt.Text = "Users Db Encrypt"
        '
        'UsersDbDecrypt
        '
        Me.UsersDbDecrypt.Name = "UsersDbDecrypt"
        Me.UsersDbDecrypt.Text = "Users Db Decrypt"
        '
        'RibbonSeparator5
        '
        Me.RibbonSeparator5.Name = "RibbonSeparator5"
        '
        'DataEncrypt
        '
        Me.DataEncrypt.Name = "DataEncrypt"
        Me.DataEncrypt.Text = "Data Encrypt"
        '
        'DataDecrypt
        '
        Me.DataDecrypt.Name = "DataDecrypt"
        Me.DataDecrypt.Text = "Data Decrypt"
        '
        'UsersManagementButton
        '
        Me.UsersManagementButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("UsersManagementButton.IconSet"), System.Drawing.Image)))
        Me.UsersManagementButton.Name = "UsersManagementButton"
        Me.UsersManagementButton.Text = "Users Management"
        '
        'UserManagmentGroup
        '
        Me.UserManagmentGroup.Items.Add(Me.AccountButton)
        Me.UserManagmentGroup.Name = "UserManagmentGroup"
        Me.UserManagmentGroup.Text = "Users Mamagement"
        '
        'AccountButton
        '
        Me.AccountButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("AccountButton.IconSet"), System.Drawing.Image)))
        Me.AccountButton.Name = "AccountButton"
        Me.AccountButton.Text = "Account info"
        '
        'CevoXMLGroup
        '
        Me.CevoXMLGroup.Items.Add(Me.ImportCevoXMLButton)
        Me.CevoXMLGroup.Name = "CevoXMLGroup"
        Me.CevoXMLGroup.Text = "Cevo XML"
        '
        'ImportCevoXMLButton
        '
        Me.ImportCevoXMLButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("ImportCevoXMLButton.IconSet"), System.Drawing.Image)))
        Me.ImportCevoXMLButton.Name = "ImportCevoXMLButton"
        Me.ImportCevoXMLButton.Text = "Import Cevo XML db"
        '
        'RibbonTab11
        '
        Me.RibbonTab11.Groups.Add(Me.InfoGroup)
        Me.RibbonTab11.Groups.Add(Me.SolvanexGroup1)
        Me.RibbonTab11.Groups.Add(Me.QuavanorSoftwareSolutionsGroup1)
        Me.RibbonTab11.Name = "RibbonTab11"
        Me.RibbonTab11.Text = "Info"
        '
        'InfoGroup
        '
        Me.InfoGroup.Items.Add(Me.AboutCavplusButton)
        Me.InfoGroup.Items.Add(Me.SystemInfoButton)
        Me.InfoGroup.Name = "InfoGroup"
        Me.InfoGroup.Text = "Info"
        '
        'AboutCavplusButton
        '
        Me.AboutCavplusButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("AboutCavplusButton.IconSet"), System.Drawing.Image)))
        Me.AboutCavplusButton.Name = "AboutCavplusButton"
        Me.AboutCavplusButton.Text = "About Cavplus Enterprise"
        '
        'SystemInfoButton
        '
        Me.SystemInfoButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("SystemInfoButton.IconSet"), System.Drawing.Image)))
        Me.SystemInfoButton.Name = "SystemInfoButton"
        Me.SystemInfoButton.Text = "System Information"
        '
        'SolvanexGroup1
        '
        Me.SolvanexGroup1.Items.Add(Me.SOLVANEXwebButton)
        Me.SolvanexGroup1.Items.Add(Me.DAwebButton)
        Me.SolvanexGroup1.Items.Add(Me.DAemailButton)
        Me.SolvanexGroup1.Name = "SolvanexGroup1"
        Me.SolvanexGroup1.Text = "Solvanex"
        '
        'SOLVANEXwebButton
        '
        Me.SOLVANEXwebButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("SOLVANEXwebButton.IconSet"), System.Drawing.Image)))
        Me.SOLVANEXwebButton.Name = "SOLVANEXwebButton"
        Me.SOLVANEXwebButton.Text = "SOLVANEX WEB Home Page"
        '
        'DAwebButton
        '
        Me.DAwebButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("DAwebButton.IconSet"), System.Drawing.Image)))
        Me.DAwebButton.Name = "DAwebButton"
        Me.DAwebButton.Text = "DA WEB Home Page"
        '
        'DAemailButton
        '
        Me.DAemailButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("DAemailButton.IconSet"), System.Drawing.Image)))
        Me.DAemailButton.Name = "DAemailButton"
        Me.DAemailButton.Text = "DA EMail"
        '
        'QuavanorSoftwareSolutionsGroup1
        '
        Me.QuavanorSoftwareSolutionsGroup1.Items.Add(Me.SupportButton)
        Me.QuavanorSoftwareSolutionsGroup1.Name = "QuavanorSoftwareSolutionsGroup1"
        Me.QuavanorSoftwareSolutionsGroup1.Text = "Quavanor Software Solutions"
        '
        'SupportButton
        '
        Me.SupportButton.IconSet.Add(New C1.Framework.C1BitmapIcon(Nothing, New System.Drawing.Size(32, 32), System.Drawing.Color.Transparent, CType(resources.GetObject("SupportButton.IconSet"), System.Drawing.Image)))
        Me.SupportButton.Name = "SupportButton"
        Me.SupportButton.Text = "EMail Support Service"
        '
        'RibbonTopToolBar1
        '
        Me.RibbonTopToolBar1.Name = "RibbonTopToolBar1"
        '
        'C1StatusBar1
        '
        Me.C1StatusBar1.LeftPaneItems.Add(Me.CavplusCopyrightLabel)
        Me.C1StatusBar1.LeftPaneItems.Add(Me.CavplusVersionLabel)
        Me.C1StatusBar1.Location = New System.Drawing.Point(0, 735)
        Me.C1StatusBar1.Name = "C1StatusBar1"
        Me.C1StatusBar1.RightPaneItems.Add(Me.FrameworkLabel)
        Me.C1StatusBar1.RightPaneItems.Add(Me.RevisionLabel)
        Me.C1StatusBar1.Size = New System.Drawing.Size(1081, 22)
        '
        'CavplusCopyrightLabel
        '
        Me.CavplusCopyrightLabel.Name = "CavplusCopyrightLabel"
        Me.CavplusCopyrightLabel.Text = "(C)"
        '
        'CavplusVersionLabel
        '
        Me.CavplusVersionLabel.Name = "CavplusVersionLabel"
        '
        'FrameworkLabel
        '
        Me.FrameworkLabel.Name = "FrameworkLabel"
        Me.FrameworkLabel.Text = "Framework"
        '
        'RevisionLabel
        '
        Me.RevisionLabel.Name = "RevisionLabel"
        Me.RevisionLabel.Text = "Revision"
        '
        'CavplusE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1081, 757)
        Me.Controls.Add(Me.C1StatusBar1)
        Me.Controls.Add(Me.C1Ribbon1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "CavplusE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cavplus Enterprise"


        CType(Me.C1Ribbon1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.C1ThemeController1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    End Class
End Namespace
