Imports System.Data.SQLite
Imports C1.C1Excel.C1CellStyleFlag
Imports C1.C1Excel
Imports PelrerioE_db.SQL_db

Namespace CavplusENTERPRISE
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProjectConnection
    Inherits C1.Win.Ribbon.C1RibbonForm

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container exists only when the designer added components that need disposing, so
        ' this check avoids a null reference on forms without them.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form must be disposed even when disposing is False, so that it releases its
        ' window handle on the finalizer path too.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer


    '***************************
    Private CE_ReloadData As Boolean = False
    '***************************
    ''' <summary>
    ''' Each of these fields has a counterpart without the Linked suffix above, with the same type
    ''' and starting value.
    ''' </summary>
    Private CE_VerifyNewRowLinked As Boolean = False
    Private CE_CheckFirstRowLinked As Integer = 0
    Private CE_ReloadDataLinked As Boolean = False
    '***************************

    '**************************************
    Private ConnectionExport As New ArrayList
    ''' <summary>
    ''' These lists are created with the form, so they start empty rather than Nothing.
    ''' </summary>
    Private ConnectionExportFrom As New ArrayList
    Private ConnectionExportTo As New ArrayList

    '-----------------------------------------------------------
    Private CESqlite_Connection As SQLiteConnection
    Private CESqlite_Dataset As DataSet
    Private CESqlite_DataAdapter As SQLiteDataAdapter
    ''' <summary>
    ''' The command builder generates insert, update and delete commands from the adapter's select
    ''' command. That query must return a primary key or unique column, or updates and deletes
    ''' cannot be generated.
    ''' </summary>
    Private CESqlite_CommandBuilder As SQLiteCommandBuilder
    ''' <summary>
    ''' This binding source is created with the form and is separate from BindingSource1 and
    ''' BindingSource2 placed by the designer.
    ''' </summary>
    Private CESqlite_BindigSource As New BindingSource

    ''' <summary>
    ''' InitializeComponent must run first, because every WithEvents control stays Nothing until it
    ''' creates and assigns them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
