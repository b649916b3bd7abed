' Designer half of a ribbon form that holds the form's disposal logic, its radio-button and
' group-box controls, and private string, timestamp and SQLite data-access fields kept for the
' form's lifetime.
Imports System.Drawing.Printing
Imports C1.C1Excel
Imports C1.Win.FlexReport
Imports C1.Win.FlexViewer
Imports C1.Win.C1TrueDBGrid
Imports C1.Win.Ribbon
Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports CavplusE_db.CavplusE_SQLite
Imports LorsaNor
Imports CavplusE_Lic

Namespace CavplusENTERPRISE
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class PrintInterconnectionDatabase
    Inherits C1.Win.Ribbon.C1RibbonForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container can be Nothing, so it is disposed only when disposing is True
        ' and it exists.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs in every case so that the form's controls and window handle are
        ' released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind event handlers to these controls.
    ''' </summary>
    Friend WithEvents NOTERadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents NOTERadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents LOGOGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LOGORadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents LOGORadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents IntTYPERadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents IntTYPERadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents IntTYPERadioButton0 As System.Windows.Forms.RadioButton

    Private CE_TableName As String
    Private CE_FilePrinting As String
    Private CE_NoteType As String
    Private CE_Logo As String

    Private CE_LastQuery As String
    Private CE_CheckTimestamp As DateTime

    ''' <summary>
    ''' Together these objects form an ADO.NET chain: the adapter fills the dataset over the
    ''' connection, and the command builder generates the adapter's update commands.
    ''' </summary>
    Private CESqlite_Connection As SQLiteConnection
    Private CESqlite_Dataset As DataSet
    Private CESqlite_DataAdapter As SQLiteDataAdapter
    Private CESqlite_CommandBuilder As SQLiteCommandBuilder

End Class
End Namespace
