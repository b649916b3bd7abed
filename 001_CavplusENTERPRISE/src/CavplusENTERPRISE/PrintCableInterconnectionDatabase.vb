' Designer half of a ribbon form. Its Dispose override releases the designer component container.
' It also declares the radio-button option controls and form-level fields for text settings, a
' query, a timestamp, dimensions and a SQLite connection with its dataset, adapter and command
' builder.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1TrueDBGrid
Imports C1.C1Excel
Imports C1.Win.FlexReport
Imports System.Data.SQLite
Imports CE = CavplusENTERPRISE.Module_CavEnterprise
Imports DB = CavplusENTERPRISE.CavEnterprise_DB
Imports System.ComponentModel
Imports C1.Win.C1Command
Imports System.IO.Directory

Namespace CavplusENTERPRISE
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PrintCableInterconnectionDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on explicit disposal (disposing True), not on the
        ' finalizer path; the Nothing check covers a form whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own controls and handle are released
        ' even without a container.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers declared with Handles clauses bind to these controls.
    ''' </summary>
    Friend WithEvents NOTERadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents NOTERadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents NOTERadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents LOGOGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LOGORadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents LOGORadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents IntTYPERadioButton0 As System.Windows.Forms.RadioButton
    Friend WithEvents IntTYPERadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents IntTYPERadioButton2 As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' Dim at class level in a class gives Private access, the same as the Private fields below.
    ''' </summary>
    Dim CE_TableName As String
    Dim CE_FilePrinting As String
    Dim CE_NoteType As String
    Dim CE_Logo As String
    Private CE_LastQuery As String
    Private CE_CheckFirstRow As Integer
    Private CE_ReloadData As Boolean
    Private CE_CheckTimestamp As Date
    Dim CE_DimW As Integer
    Dim CE_DimH As Integer
    Dim CESqlite_Connection As SQLiteConnection
    Dim CESqlite_Dataset As DataSet
    ''' <summary>
    ''' An SQLiteCommandBuilder attached to an adapter generates that adapter's insert, update and
    ''' delete commands from its select command.
    ''' </summary>
    Dim CESqlite_DataAdapter As SQLiteDataAdapter
    Dim CESqlite_CommandBuilder As SQLiteCommandBuilder
End Class
End Namespace
