' Stand-in for ComponentOne Themes (not available from any registry): only the members the program calls, written from its callers.
Imports System.ComponentModel

Namespace C1.Win.C1Themes

    ''' <summary>A named colour scheme: a back colour and a fore colour given to a control tree.</summary>
    Public Class C1Theme
        Public ReadOnly Property Name As String
        Public ReadOnly Property BackColor As Color
        Public ReadOnly Property ForeColor As Color

        Friend Sub New(name As String, backColor As Color, foreColor As Color)
            Me.Name = name
            Me.BackColor = backColor
            Me.ForeColor = foreColor
        End Sub
    End Class

    ''' <summary>Lists the themes and applies one to a form and its controls.</summary>
    Public Class C1ThemeController
        Inherits Component
        Implements ISupportInitialize

        Private Shared ReadOnly themes As C1Theme() = {
            New C1Theme("White", Color.White, Color.Black),
            New C1Theme("Light Gray", Color.FromArgb(243, 243, 243), Color.Black),
            New C1Theme("Silver", Color.FromArgb(233, 237, 241), Color.Black),
            New C1Theme("Blue", Color.FromArgb(207, 221, 238), Color.Black),
            New C1Theme("Dark Gray", Color.FromArgb(100, 100, 100), Color.White)}

        Public Shared Function GetThemes() As String()
            Return themes.Select(Function(t) t.Name).ToArray()
        End Function

        ''' <summary>The theme of that name (case ignored), or Nothing when there is none.</summary>
        Public Shared Function GetThemeByName(name As String, Optional ignoreCase As Boolean = False) As C1Theme
            If String.IsNullOrEmpty(name) Then Return Nothing
            Return themes.FirstOrDefault(Function(t) String.Equals(t.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Gives the control and every control under it the theme's colours.</summary>
        Public Shared Sub ApplyThemeToControlTree(control As Control, theme As C1Theme, Optional filter As Object = Nothing, Optional applyToChildForms As Boolean = False)
            If control Is Nothing OrElse theme Is Nothing Then Return
            Apply(control, theme)
        End Sub

        Private Shared Sub Apply(control As Control, theme As C1Theme)
            If TypeOf control Is Form OrElse TypeOf control Is Panel OrElse TypeOf control Is ToolStrip _
               OrElse TypeOf control Is TabPage OrElse TypeOf control Is GroupBox OrElse TypeOf control Is Label Then
                If control.BackColor <> Color.Transparent Then control.BackColor = theme.BackColor
                control.ForeColor = theme.ForeColor
            End If
            For Each child As Control In control.Controls
                Apply(child, theme)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
