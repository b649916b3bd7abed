' Declares the designer-managed part of a ribbon form: its buttons, text boxes, check list,
' splitter panels and progress bar, along with string, integer and SQLite data-access fields. The
' constructor builds the controls before anything else can reach them. Dispose releases the
' component container and then hands off to the base form.
Imports System.Data
Imports System.Data.Common
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports C1.Win.C1TrueDBGrid
Imports System.ComponentModel
Imports System.Data.SQLite
Imports LorsaNor.CAVUSERS
Imports CavplusE_Lic

Namespace CavplusENTERPRISE
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CavplusImportCEVOXML
    Inherits C1.Win.Ribbon.C1RibbonForm

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses receive these controls' events, and assigning a
    ''' new object to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents C1SplitContainer2 As C1.Win.C1SplitContainer.C1SplitContainer
    Friend WithEvents C1SplitterPanel1 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents C1SplitterPanel2 As C1.Win.C1SplitContainer.C1SplitterPanel
    Friend WithEvents ExitBtn As Button
    Friend WithEvents FileButton As Button
    Friend WithEvents CevoProjectTextBox As TextBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents C1CheckList1 As C1.Win.TreeView.C1CheckList
    Friend WithEvents ImportCHAPTERTableofInterconnectionButton As Button
    Friend WithEvents ImportCHAPTERTableofCableButton As Button
    Friend WithEvents ImportHEADINGTableofRouteButton As Button
    Friend WithEvents ImportHEADINGTableofInterconnectionButton As Button
    Friend WithEvents ImportHEADINGTableofCableButton As Button
    Friend WithEvents ImportREFERENCEDRAWINGSButton As Button
    Friend WithEvents ImportCABLEINSTALLATIONButton As Button
    Friend WithEvents ImportROUTEButton As Button
    Friend WithEvents ImportCONNECTIONButton As Button
    Friend WithEvents ImportTABLEOFCABLEButton As Button
    Friend WithEvents ImportSYSTEMROUTECodeButton As Button
    Friend WithEvents ImportSYSTEMCABLECodeButton As Button
    Friend WithEvents ImportSYSTEMWIRECodeConnectionButton As Button
    Friend WithEvents ImportSYSTEMWIRECodeButton As Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents DeleteSISTEMWIREButton As Button
    Friend WithEvents DeleteCHAPTERTABLEINTERCONNECTIONButton As Button
    Friend WithEvents DeleteCHAPTERTABLECABLEButton As Button
    Friend WithEvents DeleteHEADINGTABLEROUTEButton As Button
    Friend WithEvents DeleteHEADINGTABLEINTERCONNECTIONButton As Button
    Friend WithEvents DeleteHEADINGTABLECABLEButton As Button
    Friend WithEvents DeleteHEADINGREFERENCEDRAWINGSButton As Button
    Friend WithEvents DeleteTABLECABLEINSTALLATIONButton As Button
    Friend WithEvents DelteTABLEROUTEButton As Button
    Friend WithEvents DeleteTABLEINTERCONNECTIONButton As Button
    Friend WithEvents DeleteTABLEOFCABLEButton As Button
    Friend WithEvents DeleteSYSTEMROUTEButton As Button
    Friend WithEvents DeleteSYSTEMCABLEButton As Button
    Friend WithEvents DeleteSISTEMWIRECONNECTIONButton As Button
    Friend WithEvents ReportClipboardButton As Button

    ''' <summary>
    ''' These start as Nothing and zero and keep those values until some code assigns them.
    ''' </summary>
    Private CevoXMLprojectNAME As String = Nothing
    Private CevoXMLimportLOGFILE As String = Nothing
    Private CE_DimW As Integer = 0
    Private CE_DimH As Integer = 0

    ''' <summary>
    ''' Dim at class level makes these fields Private. An SQLiteCommandBuilder generates insert,
    ''' update and delete commands for the SQLiteDataAdapter it is attached to, based on that
    ''' adapter's select command.
    ''' </summary>
    Dim CESqlite_Connection As SQLiteConnection
    Dim CESqlite_Dataset As DataSet
    Dim CESqlite_DataAdapter As SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As SQLiteCommandBuilder
    ''' <summary>
    ''' Only this binding source is created with the form; the other SQLite fields stay Nothing
    ''' until assigned.
    ''' </summary>
    Dim CESqlite_BindigSource As New BindingSource

    ''' <summary>
    ''' Every control field is Nothing until InitializeComponent runs, so it must come first.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False, the call comes from the finalizer, and managed objects must not
        ' be touched then. The components container can be Nothing when the form holds no
        ' container-owned components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs in both cases, so the base form always releases its own resources.
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
