Namespace CavplusENTERPRISE
Partial Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

    Friend WithEvents C1Ribbon1 As C1.Win.Ribbon.C1Ribbon
    Friend WithEvents RibbonApplicationMenu1 As C1.Win.Ribbon.RibbonApplicationMenu
    Friend WithEvents RibbonBottomToolBar1 As C1.Win.Ribbon.RibbonBottomToolBar
    Friend WithEvents RibbonConfigToolBar1 As C1.Win.Ribbon.RibbonConfigToolBar
    Friend WithEvents RibbonQat1 As C1.Win.Ribbon.RibbonQat
    Friend WithEvents RibbonTab1 As C1.Win.Ribbon.RibbonTab
    Friend WithEvents AdminToolsGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents RibbonTopToolBar1 As C1.Win.Ribbon.RibbonTopToolBar
    Friend WithEvents C1StatusBar1 As C1.Win.Ribbon.C1StatusBar
    Friend WithEvents ribbonStyleCombo As C1.Win.Ribbon.RibbonComboBox
    Friend WithEvents C1ThemeController1 As C1.Win.C1Themes.C1ThemeController
    Friend WithEvents ExitButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents NewButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents OpenButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents CloseButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonTab2 As C1.Win.Ribbon.RibbonTab
    Friend WithEvents ProjectInfoGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents ProjectDocumentButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents ProjectFolderButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents SystemDataGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents SystemCableButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents SystemRouteButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents SystemWireButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents ProjectDataGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents ProjectCableButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents CavplusCopyrightLabel As C1.Win.Ribbon.RibbonLabel
    Friend WithEvents CavplusVersionLabel As C1.Win.Ribbon.RibbonLabel
    Public WithEvents RevisionLabel As C1.Win.Ribbon.RibbonLabel
    Public WithEvents FrameworkLabel As C1.Win.Ribbon.RibbonLabel
    Friend WithEvents RibbonMenu1 As C1.Win.Ribbon.RibbonMenu
    Friend WithEvents HeadingCableButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents HeadingInterconnectionButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents HeadingRouteButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents HeadingReelButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator1 As C1.Win.Ribbon.RibbonSeparator
    Friend WithEvents LastProjectButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonButton2 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonButton3 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents HeadingInstallationButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonTab3 As C1.Win.Ribbon.RibbonTab
    Friend WithEvents ProjectChapterGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents RibbonMenu2 As C1.Win.Ribbon.RibbonMenu
    Friend WithEvents ChapterCableButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents ChapterInteconnectionFROM_BOARDButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents CavplusSettingsGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents MyDocumentFolderButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents DalvevelDocumentGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents PrintTCRibbonButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents PrintTIRibbonButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents PrintTRORibbonButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents PrintTRERibbonButton As C1.Win.Ribbon.RibbonButton
End Class
End Namespace
