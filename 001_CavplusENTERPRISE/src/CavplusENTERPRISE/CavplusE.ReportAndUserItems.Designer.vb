Namespace CavplusENTERPRISE
Partial Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

    Friend WithEvents ExitGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents RibbonButton4 As C1.Win.Ribbon.RibbonButton
    Friend WithEvents ProjectdbToolsButton As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents RibbonMenu3 As C1.Win.Ribbon.RibbonMenu
    Friend WithEvents ConfigFolderGrid As C1.Win.Ribbon.RibbonButton
    Friend WithEvents ConfigFolderReport As C1.Win.Ribbon.RibbonButton
    Friend WithEvents ViewFolderGrid As C1.Win.Ribbon.RibbonButton
    Friend WithEvents ViewFolderReport As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator2 As C1.Win.Ribbon.RibbonSeparator
    Friend WithEvents RibbonMenu4 As C1.Win.Ribbon.RibbonMenu
    Friend WithEvents ConnectionSlimViewButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents ConnectionMediumViewButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator4 As C1.Win.Ribbon.RibbonSeparator
    Friend WithEvents PrintTCIRibbonButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents ProjectEplanGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents EplanCablesButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents UserManagmentGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents AccountButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents UsersLoggedButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RefDrawingsGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents ReferenceDrawingsRibbonButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents SystemVariableButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents SummaryDocumentGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents SumCableTrayRibbonButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator3 As C1.Win.Ribbon.RibbonSeparator
    Friend WithEvents RibbonMenu5 As C1.Win.Ribbon.RibbonMenu
    Friend WithEvents UsersDbEncrypt As C1.Win.Ribbon.RibbonButton
    Friend WithEvents UsersDbDecrypt As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonSeparator5 As C1.Win.Ribbon.RibbonSeparator
    Friend WithEvents DataEncrypt As C1.Win.Ribbon.RibbonButton
    Friend WithEvents DataDecrypt As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonMenu6 As C1.Win.Ribbon.RibbonMenu
    Friend WithEvents SumCableCodeProject As C1.Win.Ribbon.RibbonButton
    Friend WithEvents SumCableCodeFramework As C1.Win.Ribbon.RibbonButton
    Friend WithEvents UsersManagementButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents C1XLBook1 As C1.C1Excel.C1XLBook
    Friend WithEvents CompactDatabaseButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonMenu7 As C1.Win.Ribbon.RibbonMenu
    Friend WithEvents XLSReportMTOButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents XLSReportROUTEFillingButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonMenu8 As C1.Win.Ribbon.RibbonMenu
    Friend WithEvents CSVReportQTInterconnectionButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents CSVReportPLANNINGButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents ChapterInteconnectionFROM_TO_BOARDButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents ChapterInteconnectionREF_BOARDButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents RibbonTab11 As C1.Win.Ribbon.RibbonTab
    Friend WithEvents InfoGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents AboutCavplusButton As C1.Win.Ribbon.RibbonButton
End Class
End Namespace
