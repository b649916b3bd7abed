' Designer-declared half of a ribbon form: it holds WithEvents ribbon buttons and groups, a
' recent-document list, and a Dispose override that releases the designer's component container
' before the base form cleans up.
Namespace CavplusENTERPRISE
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CavplusE
    Inherits C1.Win.Ribbon.C1RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit dispose with a created container releases components; finalizer calls
        ' (disposing False) leave managed objects alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Always runs, so the form's own resources are freed even without a container.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers elsewhere in the class bind to these controls through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents SystemInfoButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents SolvanexGroup1 As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents SOLVANEXwebButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents DAwebButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents DAemailButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents QuavanorSoftwareSolutionsGroup1 As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents SupportButton As C1.Win.Ribbon.RibbonButton
    Friend WithEvents CevoXMLGroup As C1.Win.Ribbon.RibbonGroup
    Friend WithEvents ImportCevoXMLButton As C1.Win.Ribbon.RibbonButton

    Private recentDocuments As RecentDocumentList

End Class
End Namespace
