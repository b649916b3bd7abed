''' <summary>
''' Keeps one shared, initially empty list of CE_Users, each wrapping a single string.
''' </summary>
Module LorsaNorMemoryData

    Public CEtype_Users As New List(Of CE_Users)

    Public Class CE_Users
        Public Property CEUsers As String = ""

        Public Sub New(CEUsers As String)
            Me.CEUsers = CEUsers
        End Sub
    End Class

End Module
