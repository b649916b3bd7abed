' Defines in-memory record types for cable connections, cable routes and cable data from an Eplan
' panel archive, each paired with a public List in a module. Any code in the namespace can reach
' these lists by name without passing them around. The three classes are property bags whose only
' constructor sets every property in declaration order. The ID properties of the connection and
' route types expose an Integer field through a String property, so values are converted on every
' get and set.
Namespace CavplusENTERPRISE
Module CavplusMemoryData
    'MODULE WHERE I CAN DEFINE NEW CLASS/OBJECT

    'CABLE CONNECTION ECHO TABLES
    Public CEtype_CableConnection As New List(Of CE_CableConnection)
    ''' <summary>
    ''' One cable connection: ID, revision, cable, from end, to end and note. All but the ID are
    ''' stored exactly as passed.
    ''' </summary>
    Public Class CE_CableConnection
        Private _CECableConnection_ID As Integer = 0
        ''' <summary>
        ''' A String goes in and an Integer is stored: setting "7" stores 7 and reads back "7", and
        ''' "3.7" is rounded to 4. A non-numeric or empty string throws InvalidCastException at the
        ''' set.
        ''' </summary>
        Property CECableConnection_ID As String
            Get
                Return _CECableConnection_ID
            End Get
            Set(value As String)
                _CECableConnection_ID = value
            End Set
        End Property
        ''' <summary>
        ''' The "" starting value is always replaced by the constructor, the only one, so passing
        ''' Nothing leaves Nothing here rather than "".
        ''' </summary>
        Private _CECableConnection_Rev As String = ""
        Property CECableConnection_Rev As String
            Get
                Return _CECableConnection_Rev
            End Get
            Set(value As String)
                _CECableConnection_Rev = value
            End Set
        End Property
        Private _CECableConnection_Cable As String = ""
        Property CECableConnection_Cable As String
            Get
                Return _CECableConnection_Cable
            End Get
            Set(value As String)
                _CECableConnection_Cable = value
            End Set
        End Property
        Private _CECableConnection_From As String = ""
        Property CECableConnection_From As String
            Get
                Return _CECableConnection_From
            End Get
            Set(value As String)
                _CECableConnection_From = value
            End Set
        End Property
        Private _CECableConnection_To As String = ""
        Property CECableConnection_To As String
            Get
                Return _CECableConnection_To
            End Get
            Set(value As String)
                _CECableConnection_To = value
            End Set
        End Property
        Private _CECableConnection_Note As String = ""
        Property CECableConnection_Note As String
            Get
                Return _CECableConnection_Note
            End Get
            Set(value As String)
                _CECableConnection_Note = value
            End Set
        End Property


        ''' <summary>
        ''' The Integer ID passes through the String property: 12 becomes "12" and is converted back
        ''' to 12, so any Integer round-trips unchanged.
        ''' </summary>
        Sub New(CECableConnection_ID As Integer,
                CECableConnection_Rev As String,
                CECableConnection_Cable As String,
                CECableConnection_From As String,
                CECableConnection_To As String,
                CECableConnection_Note As String)

            ' Assigns through the properties rather than the fields, so the ID goes through the
            ' String conversion in its setter.
            Me.CECableConnection_ID = CECableConnection_ID
            Me.CECableConnection_Rev = CECableConnection_Rev
            Me.CECableConnection_Cable = CECableConnection_Cable
            Me.CECableConnection_From = CECableConnection_From
            Me.CECableConnection_To = CECableConnection_To
            Me.CECableConnection_Note = CECableConnection_Note
        End Sub
    End Class

    'CABLE ROUTE ECHO TABLES
    Public CEtype_CableRoute As New List(Of CE_CableRoute)
    ''' <summary>
    ''' A cable route: ID, route revision and route name.
    ''' </summary>
    Public Class CE_CableRoute
        Private _CECableRoute_ID As Integer = 0
        ''' <summary>
        ''' Uses the same Integer-behind-String conversion as the connection ID, with the same
        ''' rounding and the same exception on non-numeric text.
        ''' </summary>
        Property CECableRoute_ID As String
            Get
                Return _CECableRoute_ID
            End Get
            Set(value As String)
                _CECableRoute_ID = value
            End Set
        End Property
        Private _CECableRoute_RouteRevision As String = ""
        Property CECableRoute_RouteRevision As String
            Get
                Return _CECableRoute_RouteRevision
            End Get
            Set(value As String)
                _CECableRoute_RouteRevision = value
            End Set
        End Property
        Private _CECableRoute_RouteName As String = ""
        Property CECableRoute_RouteName As String
            Get
                Return _CECableRoute_RouteName
            End Get
            Set(value As String)
                _CECableRoute_RouteName = value
            End Set
        End Property
        ''' <summary>
        ''' The Integer ID reaches the Integer field through the String property unchanged, as in
        ''' the connection constructor.
        ''' </summary>
        Sub New(CECableRoute_ID As Integer,
                CECableRoute_RouteRevision As String,
                CECableRoute_RouteName As String)

            Me.CECableRoute_ID = CECableRoute_ID
            Me.CECableRoute_RouteRevision = CECableRoute_RouteRevision
            Me.CECableRoute_RouteName = CECableRoute_RouteName
        End Sub
    End Class

    'EPLAN PANEL ARCHIVE DATA CABLE (en Cavplus)
    Public CEtype_EplanCable As New List(Of CE_EplanCable)
    ''' <summary>
    ''' A single cable with seventeen string properties, covering identity, section, type, noise
    ''' level, both board-and-terminal ends, several reference fields, framework and revision. No ID
    ''' field is held and no value is converted.
    ''' </summary>
    Public Class CE_EplanCable
        Private _CEEplanCable_CableName As String = ""
        Property CEEplanCable_CableName As String
            Get
                Return _CEEplanCable_CableName
            End Get
            Set(value As String)
                _CEEplanCable_CableName = value
            End Set
        End Property

        Private _CEEplanCable_CableCode As String = ""
        Property CEEplanCable_CableCode As String
            Get
                Return _CEEplanCable_CableCode
            End Get
            Set(value As String)
                _CEEplanCable_CableCode = value
            End Set
        End Property

        Private _CEEplanCable_CableSection As String = ""
        Property CEEplanCable_CableSection As String
            Get
                Return _CEEplanCable_CableSection
            End Get
            Set(value As String)
                _CEEplanCable_CableSection = value
            End Set
        End Property

        Private _CEEplanCable_CableType As String = ""
        Property CEEplanCable_CableType As String
            Get
                Return _CEEplanCable_CableType
            End Get
            Set(value As String)
                _CEEplanCable_CableType = value
            End Set
        End Property

        Private _CEEplanCable_CableNoiseLevel As String = ""
        Property CEEplanCable_CableNoiseLevel As String
            Get
                Return _CEEplanCable_CableNoiseLevel
            End Get
            Set(value As String)
                _CEEplanCable_CableNoiseLevel = value
            End Set
        End Property

        ''' <summary>
        ''' The from and to ends are each split into a board property and a terminal property.
        ''' </summary>
        Private _CEEplanCable_CableFromBoard As String = ""
        Property CEEplanCable_CableFromBoard As String
            Get
                Return _CEEplanCable_CableFromBoard
            End Get
            Set(value As String)
                _CEEplanCable_CableFromBoard = value
            End Set
        End Property

        Private _CEEplanCable_CableFromTerminal As String = ""
        Property CEEplanCable_CableFromTerminal As String
            Get
                Return _CEEplanCable_CableFromTerminal
            End Get
            Set(value As String)
                _CEEplanCable_CableFromTerminal = value
            End Set
        End Property

        Private _CEEplanCable_CableToBoard As String = ""
        Property CEEplanCable_CableToBoard As String
            Get
                Return _CEEplanCable_CableToBoard
            End Get
            Set(value As String)
                _CEEplanCable_CableToBoard = value
            End Set
        End Property

        Private _CEEplanCable_CableToTerminal As String = ""
        Property CEEplanCable_CableToTerminal As String
            Get
                Return _CEEplanCable_CableToTerminal
            End Get
            Set(value As String)
                _CEEplanCable_CableToTerminal = value
            End Set
        End Property

        ''' <summary>
        ''' The five properties from here to CableRefRemark hold reference data; the setters store
        ''' whatever text arrives, including Nothing.
        ''' </summary>
        Private _CEEplanCable_CableRefNConnection As String = ""
        Property CEEplanCable_CableRefNConnection As String
            Get
                Return _CEEplanCable_CableRefNConnection
            End Get
            Set(value As String)
                _CEEplanCable_CableRefNConnection = value
            End Set
        End Property

        Private _CEEplanCable_CableRefObtainDB As String = ""
        Property CEEplanCable_CableRefObtainDB As String
            Get
                Return _CEEplanCable_CableRefObtainDB
            End Get
            Set(value As String)
                _CEEplanCable_CableRefObtainDB = value
            End Set
        End Property

        Private _CEEplanCable_CableRefPage As String = ""
        Property CEEplanCable_CableRefPage As String
            Get
                Return _CEEplanCable_CableRefPage
            End Get
            Set(value As String)
                _CEEplanCable_CableRefPage = value
            End Set
        End Property

        Private _CEEplanCable_CableRefBoard As String = ""
        Property CEEplanCable_CableRefBoard As String
            Get
                Return _CEEplanCable_CableRefBoard
            End Get
            Set(value As String)
                _CEEplanCable_CableRefBoard = value
            End Set
        End Property

        Private _CEEplanCable_CableRefCheck As String = ""
        Property CEEplanCable_CableRefCheck As String
            Get
                Return _CEEplanCable_CableRefCheck
            End Get
            Set(value As String)
                _CEEplanCable_CableRefCheck = value
            End Set
        End Property

        Private _CEEplanCable_CableRefRemark As String = ""
        Property CEEplanCable_CableRefRemark As String
            Get
                Return _CEEplanCable_CableRefRemark
            End Get
            Set(value As String)
                _CEEplanCable_CableRefRemark = value
            End Set
        End Property

        ''' <summary>
        ''' Framework and revision come last, both here and in the constructor's parameter list.
        ''' </summary>
        Private _CEEplanCable_CableFramework As String = ""
        Property CEEplanCable_CableFramework As String
            Get
                Return _CEEplanCable_CableFramework
            End Get
            Set(value As String)
                _CEEplanCable_CableFramework = value
            End Set
        End Property

        Private _CEEplanCable_CableRevision As String = ""
        Property CEEplanCable_CableRevision As String
            Get
                Return _CEEplanCable_CableRevision
            End Get
            Set(value As String)
                _CEEplanCable_CableRevision = value
            End Set
        End Property

        ''' <summary>
        ''' Every parameter is a String, so two arguments swapped at a call site still compile and
        ''' land in the wrong properties. Callers must keep this exact order of seventeen.
        ''' </summary>
        Sub New(CEEplanCable_CableName As String,
                CEEplanCable_CableCode As String,
                CEEplanCable_CableSection As String,
                CEEplanCable_CableType As String,
                CEEplanCable_CableNoiseLevel As String,
                CEEplanCable_CableFromBoard As String,
                CEEplanCable_CableFromTerminal As String,
                CEEplanCable_CableToBoard As String,
                CEEplanCable_CableToTerminal As String,
                CEEplanCable_CableRefNConnection As String,
                CEEplanCable_CableRefObtainDB As String,
                CEEplanCable_CableRefPage As String,
                CEEplanCable_CableRefBoard As String,
                CEEplanCable_CableRefCheck As String,
                CEEplanCable_CableRefRemark As String,
                CEEplanCable_CableFramework As String,
                CEEplanCable_CableRevision As String)

            ' Assigns through the property setters, which only store the value, so the result
            ' matches setting each field directly.
            Me.CEEplanCable_CableName = CEEplanCable_CableName
            Me.CEEplanCable_CableCode = CEEplanCable_CableCode
            Me.CEEplanCable_CableSection = CEEplanCable_CableSection
            Me.CEEplanCable_CableType = CEEplanCable_CableType
            Me.CEEplanCable_CableNoiseLevel = CEEplanCable_CableNoiseLevel
            Me.CEEplanCable_CableFromBoard = CEEplanCable_CableFromBoard
            Me.CEEplanCable_CableFromTerminal = CEEplanCable_CableFromTerminal
            Me.CEEplanCable_CableToBoard = CEEplanCable_CableToBoard
            Me.CEEplanCable_CableToTerminal = CEEplanCable_CableToTerminal
            Me.CEEplanCable_CableRefNConnection = CEEplanCable_CableRefNConnection
            Me.CEEplanCable_CableRefObtainDB = CEEplanCable_CableRefObtainDB
            Me.CEEplanCable_CableRefPage = CEEplanCable_CableRefPage
            Me.CEEplanCable_CableRefBoard = CEEplanCable_CableRefBoard
            Me.CEEplanCable_CableRefCheck = CEEplanCable_CableRefCheck
            Me.CEEplanCable_CableRefRemark = CEEplanCable_CableRefRemark
            Me.CEEplanCable_CableFramework = CEEplanCable_CableFramework
            ' The last parameter maps to the revision; no property is left at its "" starting
            ' value.
            Me.CEEplanCable_CableRevision = CEEplanCable_CableRevision
        End Sub
    End Class

End Module
End Namespace
