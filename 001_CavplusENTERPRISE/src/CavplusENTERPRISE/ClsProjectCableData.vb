Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports System.Security
Imports System.Security.Cryptography
Imports System.Data.SQLite

Namespace CavplusENTERPRISE
''' <summary>
''' Holds one project cable record as plain strings, including values that read as numbers such as
''' diameter, wire count and timestamp, so callers parse and check them themselves. The Category and
''' Description attributes decide how a property-grid viewer groups and labels each value.
''' ReadOnlyAttribute(True) only blocks editing in such a viewer; code can still assign through
''' every setter shown.
''' </summary>
Public Class ClsProjectCableData

    ''' <summary>
    ''' Like the other backing fields, this starts as Nothing until its setter runs, so a value that
    ''' was never loaded reads back as Nothing, not as an empty string.
    ''' </summary>
    Private i_CableName As String
    ''' <summary>
    ''' Kept as text, not as a number, so any numeric ordering or comparison needs a parse first.
    ''' </summary>
    Private i_CableId As String
    Private i_CableIdTimestamp As String
    Private i_CableProjectFramework As String
    Private i_CableRevision As String
    ''' <summary>
    ''' Shown in the "Cable Code" category next to the code's section, type, diameter and
    ''' descriptions.
    ''' </summary>
    Private i_CableCode As String
    Private i_CableReferenceBoard As String
    Private i_CableFromBoard As String
    Private i_CableFromTerminal As String
    Private i_CableToBoard As String
    Private i_CableToTerminal As String
    Private i_CableNoiseLevel As String
    Private i_CableLengthInitial As String
    Private i_CableLengthFinal As String
    Private i_CableLength3D As String
    Private i_CableCheck As String
    Private i_CableNote As String
    Private i_Cable3DImport As String
    Private i_CableReelRevision As String
    Private i_CableReelName As String
    ''' <summary>
    ''' Backs CableCodeSection, which has no ReadOnlyAttribute, so a property grid lets the user
    ''' edit it directly.
    ''' </summary>
    Private i_CableCodeSection As String
    Private i_CableCodeType As String
    Private i_CableCodeDiameter As String
    Private i_CableCodeDescription1 As String
    Private i_CableCodeDescription2 As String
    Private i_CableCodeDescription3 As String
    Private i_CableCodeGroupCable As String
    Private i_CableCodeGroupFavourite As String
    Private i_CableCodeWpCableType As String
    Private i_CableCodeWpCableTypology As String
    Private i_CableCodeWpSectionGroup As String
    Private i_CableCodeWpCableWires As String
    Private i_CableCodeWireCode As String
    Private i_CableCodeWireCodeDescription As String
    Private i_CableCodeWireCodeNumber As String


    ' private field variable [Cable Revision]
    <System.ComponentModel.CategoryAttribute("Cable"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("Cable Revision")>
    Public Property CableRevision() As String
        Get
            ' Returns the stored string unchanged, with no formatting or defaulting.
            Return Me.i_CableRevision
        End Get

        Set(ByVal value As String)
            ' Stores the value as given, with no trimming or checking; Nothing is accepted.
            Me.i_CableRevision = value
        End Set

    End Property

    ' privale field variable [Cable Name]
    <System.ComponentModel.CategoryAttribute("Cable"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("Cable Name")>
    Public Property CableName() As String
        Get
            ' Gives back exactly what the last assignment stored, or Nothing if none happened.
            Return Me.i_CableName
        End Get

        Set(ByVal value As String)
            Me.i_CableName = value
        End Set

    End Property

    ' private field variable [Cable Code]
    <System.ComponentModel.CategoryAttribute("Cable Code"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("System Cable - Code")>
    Public Property CableCode() As String
        Get
            ' The code is exposed read-only in the grid, but its parts below sit in the same
            ' "Cable Code" category, so the grid lists them together.
            Return Me.i_CableCode
        End Get

        Set(ByVal value As String)
            Me.i_CableCode = value
        End Set

    End Property

#Region "RECORD DATA - CABLE CODE"

    ' private field variable [Cable Code SECTION]
    <System.ComponentModel.CategoryAttribute("Cable Code"),
     System.ComponentModel.DescriptionAttribute("System Cable - Section")>
    Public Property CableCodeSection() As String
        Get
            Return Me.i_CableCodeSection
        End Get

        Set(ByVal value As String)
            ' Unlike most neighbours, this property has no ReadOnlyAttribute, so edits made in a
            ' property grid land here directly.
            Me.i_CableCodeSection = value
        End Set

    End Property

    ' private field variable [Cable Code TYPE]
    <System.ComponentModel.CategoryAttribute("Cable Code"),
     System.ComponentModel.DescriptionAttribute("System Cable - Type")>
    Public Property CableCodeType() As String
        Get
            Return Me.i_CableCodeType
        End Get

        Set(ByVal value As String)
            ' Also editable in a property grid because it has no ReadOnlyAttribute; the new text
            ' is stored without any check against the cable code.
            Me.i_CableCodeType = value
        End Set

    End Property

    ' private field variable [Cable Code DIAMETER]
    <System.ComponentModel.CategoryAttribute("Cable Code"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("System Cable - Diameter")>
    Public Property CableCodeDiameter() As String
        Get
            ' The diameter stays text, so "10" sorts before "9" unless the caller parses it first.
            Return Me.i_CableCodeDiameter
        End Get

        Set(ByVal value As String)
            Me.i_CableCodeDiameter = value
        End Set

    End Property

    ' private field variable [Cable Code DESCRIPTION 1]
    <System.ComponentModel.CategoryAttribute("Cable Code Description"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("System Cable - Description 1")>
    Public Property CableCodeDescription1() As String
        Get
            ' Descriptions 1 to 3 and the two group values share the "Cable Code Description"
            ' category, so a grid shows them in one block apart from the code itself.
            Return Me.i_CableCodeDescription1
        End Get

        Set(ByVal value As String)
            Me.i_CableCodeDescription1 = value
        End Set

    End Property

    ' private field variable [Cable Code DESCRIPTION 2]
    <System.ComponentModel.CategoryAttribute("Cable Code Description"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("System Cable - Description 2")>
    Public Property CableCodeDescription2() As String
        Get
            Return Me.i_CableCodeDescription2
        End Get

        Set(ByVal value As String)
            ' Stored independently of the other descriptions, so setting one leaves the other two
            ' as they were.
            Me.i_CableCodeDescription2 = value
        End Set

    End Property

    ' private field variable [Cable Code DESCRIPTION 3]
    <System.ComponentModel.CategoryAttribute("Cable Code Description"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("System Cable - Description 3")>
    Public Property CableCodeDescription3() As String
        Get
            Return Me.i_CableCodeDescription3
        End Get

        Set(ByVal value As String)
            Me.i_CableCodeDescription3 = value
        End Set

    End Property

    ' private field variable [Cable Code GROUP CABLE]
    <System.ComponentModel.CategoryAttribute("Cable Code Description"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("System Cable - Group Cable")>
    Public Property CableCodeGroupCable() As String
        Get
            ' Text only; this setter performs no lookup or validation of the group.
            Return Me.i_CableCodeGroupCable
        End Get

        Set(ByVal value As String)
            Me.i_CableCodeGroupCable = value
        End Set

    End Property

    ' private field variable [Cable Code GROUP FAVOURITE]
    <System.ComponentModel.CategoryAttribute("Cable Code Description"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("System Cable - Group Favourite")>
    Public Property CableCodeGroupFavourite() As String
        Get
            ' Same category as the group cable, so a grid shows both side by side.
            Return Me.i_CableCodeGroupFavourite
        End Get

        Set(ByVal value As String)
            Me.i_CableCodeGroupFavourite = value
        End Set

    End Property

#End Region


#Region "RECORD DATA - CABLE WIRE CODE"

    ' private field variable [Cable WIRE Code]
    <System.ComponentModel.CategoryAttribute("Wire Code"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("System Wire - Code")>
    Public Property CableCodeWireCode() As String
        Get
            ' The three wire properties form their own "Wire Code" category in a grid.
            Return Me.i_CableCodeWireCode
        End Get

        Set(ByVal value As String)
            Me.i_CableCodeWireCode = value
        End Set

    End Property

    ' private field variable [Cable WIRE Code Description]
    <System.ComponentModel.CategoryAttribute("Wire Code"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("System Wire - Description")>
    Public Property CableCodeWireCodeDescription() As String
        Get
            Return Me.i_CableCodeWireCodeDescription
        End Get

        Set(ByVal value As String)
            ' Stored as given, with no link checked against CableCodeWireCode.
            Me.i_CableCodeWireCodeDescription = value
        End Set

    End Property

    ' private field variable [Cable WIRE Number]
    <System.ComponentModel.CategoryAttribute("Wire Code"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("System Wire - Number of wire")>
    Public Property CableCodeWireCodeNumber() As String
        Get
            ' Held as text such as "7"; arithmetic needs Integer.TryParse first, and a non-numeric
            ' value is stored unchanged.
            Return Me.i_CableCodeWireCodeNumber
        End Get

        Set(ByVal value As String)
            Me.i_CableCodeWireCodeNumber = value
        End Set

    End Property

#End Region

#Region "RECORD DATA - CABLE ID"

    ' private field variable [Cable Id]
    <System.ComponentModel.CategoryAttribute("Cable Id"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("Cable ID")>
    Public Property CableId() As String
        Get
            ' Returned exactly as stored; the class does not generate ids.
            Return Me.i_CableId
        End Get

        Set(ByVal value As String)
            Me.i_CableId = value
        End Set

    End Property

    ' private field variable [Cable Timestamp]
    <System.ComponentModel.CategoryAttribute("Cable Id"),
     System.ComponentModel.ReadOnlyAttribute(True),
     System.ComponentModel.DescriptionAttribute("Cable Timestamp")>
    Public Property CableIdTimestamp() As String
        Get
            ' Stored as text in whatever format the writer supplied; nothing here parses or checks
            ' it.
            Return Me.i_CableIdTimestamp
        End Get

        Set(ByVal value As String)
            Me.i_CableIdTimestamp = value
        End Set

    End Property

#End Region

End Class
End Namespace
