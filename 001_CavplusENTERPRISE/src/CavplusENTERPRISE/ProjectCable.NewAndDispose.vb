' Holds this ribbon form's state fields, builds its designer controls on construction, and frees
' the designer's component container on dispose.
Namespace CavplusENTERPRISE
Partial Public Class ProjectCable
    Inherits C1.Win.Ribbon.C1RibbonForm

    'Required by the Windows Form Designer

    Private CE_VerifyNewRow As Boolean = False
    Private CE_CheckFirstRow As Integer = 0
    Private CE_ReloadData As Boolean = False
    Private CE_DimW As Integer = 0
    Private CE_DimH As Integer = 0
    Public CLIENT_AREA_W As Integer = 0
    Public CLIENT_AREA_H As Integer = 0
    Private CE_OrderCable As String = "ID "
    Dim ProjectCableData As New ClsProjectCableData
    Private CESqlite_BindigSource As New System.Windows.Forms.BindingSource

    ''' <summary>
    ''' The field initializers above run before this body, so they are already set when the controls
    ''' are built.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only an explicit Dispose call frees the components, and a null container is skipped.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed in every case.
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
