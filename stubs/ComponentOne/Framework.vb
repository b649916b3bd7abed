' Stand-in for ComponentOne Framework (not available from any registry): only the members the program calls, written from its callers.
Namespace C1.Framework

    ''' <summary>An icon of a ribbon item: the image shown, with the size it was drawn for.</summary>
    Public Class C1BitmapIcon
        Public Property Size As Size
        Public Property Image As Image

        ''' <summary>The name and the transparent colour are not used (the image is drawn as it is).</summary>
        Public Sub New(name As String, size As Size, transparentColor As Color, image As Image)
            Me.Size = size
            Me.Image = image
        End Sub
    End Class

    ''' <summary>Which dimensions a container sizes by itself (layout hint only).</summary>
    Public Enum AutoSizeElement
        Both = 3
    End Enum

End Namespace
