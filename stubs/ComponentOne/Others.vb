' Stand-in for ComponentOne SuperTooltip and TreeView (not available from any registry): only the members the program calls, written from its callers.

Namespace C1.Win.C1SuperTooltip

    ''' <summary>A label (the text is shown as plain text).</summary>
    Public Class C1SuperLabel
        Inherits Label
    End Class

End Namespace

Namespace C1.Win.TreeView

    ''' <summary>One entry of a check list: its Value, shown as its text.</summary>
    Public Class C1CheckListItem
        Public Property Value As Object

        Public Sub New(value As Object)
            Me.Value = value
        End Sub

        Public Overrides Function ToString() As String
            Return If(Value, "").ToString()
        End Function
    End Class

    Public Class C1CheckListItemCollection
        Private ReadOnly owner As CheckedListBox

        Friend Sub New(owner As CheckedListBox)
            Me.owner = owner
        End Sub

        Public Function Add(value As Object) As Integer
            Return owner.Items.Add(New C1CheckListItem(value))
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return owner.Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As C1CheckListItem
            Get
                Return DirectCast(owner.Items(index), C1CheckListItem)
            End Get
        End Property
    End Class

    ''' <summary>A checked list whose items carry a Value.</summary>
    Public Class C1CheckList
        Inherits CheckedListBox

        Public ReadOnly Property Items As C1CheckListItemCollection
        Public ReadOnly Property CheckImageList As New ImageList()

        Public Sub New()
            Items = New C1CheckListItemCollection(Me)
            CheckOnClick = True
        End Sub
    End Class

End Namespace
