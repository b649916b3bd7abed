' Stand-in for ComponentOne SplitContainer (not available from any registry): only the members the program calls, written from its callers.
' Panels are laid out in the order added: a Left panel takes its width (SizeRatio, KeepRelativeSize, MinWidth) side
' by side, any other panel its Height stacked downwards, and the last panel fills what is left. A panel with Text
' gets a header strip above it.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace C1.Win.C1SplitContainer

    Public Enum PanelDockStyle
        Top = 0
        Left = 1
    End Enum

    Public Enum PanelTextAlign
        Left = 0
        Center = 1
    End Enum

    ''' <summary>Colour scheme of the tooltips (cosmetic).</summary>
    Public Enum ToolTipGradient
        Blue = 0
        AutomaticByPanelColor = 1
        VS = 2
        Classic = 3
        ToolTipSystem = 4
        Office2003 = 5
        System = 6
        Visto = 7
        Visible = 8
        Legacy = 9
    End Enum

    Public Class C1SplitterPanel
        Inherits Panel

        ''' <summary>Left: the panel sits beside the previous ones; Top: below them.</summary>
        Public Shadows Property Dock As PanelDockStyle = PanelDockStyle.Top
        Public Property HeaderTextAlign As PanelTextAlign

        Public Property SizeRatio As Double
        Public Property MinWidth As Integer
        Public Property MinHeight As Integer
        Public Property Resizable As Boolean = True
        Public Property KeepRelativeSize As Boolean = True

        <Browsable(True)>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                Parent?.PerformLayout()
                Parent?.Invalidate()
            End Set
        End Property
    End Class

    Public Class C1SplitterPanelCollection
        Inherits Collection(Of C1SplitterPanel)

        Private ReadOnly owner As C1SplitContainer

        Friend Sub New(owner As C1SplitContainer)
            Me.owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As C1SplitterPanel)
            MyBase.InsertItem(index, item)
            owner.Controls.Add(item)
            owner.PerformLayout()
        End Sub
    End Class

    Public Class C1SplitContainer
        Inherits Panel
        Implements ISupportInitialize

        Private ReadOnly headers As New Dictionary(Of C1SplitterPanel, Rectangle)
        Private ReadOnly designWidths As New Dictionary(Of C1SplitterPanel, Integer)
        Private laying As Boolean

        Public ReadOnly Property Panels As C1SplitterPanelCollection

        Public Sub New()
            Panels = New C1SplitterPanelCollection(Me)
            DoubleBuffered = True
        End Sub

        Public Property AutoSizeElement As C1.Framework.AutoSizeElement
        Public Property CollapsingAreaColor As Color
        Public Property FixedLineColor As Color
        Public Property SplitterColor As Color = SystemColors.ControlDark
        Public Property ToolTipGradient As ToolTipGradient
        Public Property UseParentVisualStyle As Boolean = True

        Public Property SplitterWidth As Integer = 1
        Public Property HeaderHeight As Integer = 21

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            If laying Then Return
            laying = True
            Try
                headers.Clear()
                Dim area = DisplayRectangle
                Dim x = area.Left, y = area.Top
                For i As Integer = 0 To Panels.Count - 1
                    Dim p = Panels(i)
                    Dim header = If(String.IsNullOrEmpty(p.Text), 0, HeaderHeight)
                    Dim body As Rectangle
                    If i = Panels.Count - 1 Then
                        body = New Rectangle(x, y + header, area.Right - x, area.Bottom - y - header)
                    ElseIf p.Dock = PanelDockStyle.Left Then
                        body = New Rectangle(x, y + header, LeftWidth(i, area.Right - x), area.Bottom - y - header)
                        x += body.Width + SplitterWidth
                    Else
                        body = New Rectangle(x, y + header, area.Right - x, p.Height)
                        y += header + p.Height + SplitterWidth
                    End If
                    body.Width = Math.Max(body.Width, 0)
                    body.Height = Math.Max(body.Height, 0)
                    If header > 0 Then headers(p) = New Rectangle(body.X, body.Y - header, body.Width, header)
                    If p.Bounds <> body Then p.Bounds = body
                Next
            Finally
                laying = False
            End Try
            Invalidate()
        End Sub

        ''' <summary>
        ''' Width of a Left panel in the space left to it: its SizeRatio (percent of that space) while it keeps its
        ''' relative size, else the width the designer gave it; at most what leaves each later panel its MinWidth,
        ''' at least its own MinWidth.
        ''' </summary>
        Private Function LeftWidth(i As Integer, space As Integer) As Integer
            Dim p = Panels(i)
            Dim w As Integer = 0
            If Not designWidths.TryGetValue(p, w) Then w = p.Width
            If p.KeepRelativeSize AndAlso p.SizeRatio > 0 Then w = CInt(space * p.SizeRatio / 100)
            For j As Integer = i + 1 To Panels.Count - 1
                space -= Panels(j).MinWidth + SplitterWidth
            Next
            Return Math.Max(Math.Min(w, space), p.MinWidth)
        End Function

        ''' <summary>Draws the splitter background and each panel's header caption.</summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each pair In headers
                Dim flags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or
                    If(pair.Key.HeaderTextAlign = PanelTextAlign.Center, TextFormatFlags.HorizontalCenter, TextFormatFlags.Left)
                Using back As New SolidBrush(If(CollapsingAreaColor.IsEmpty, SystemColors.ControlLight, CollapsingAreaColor))
                    e.Graphics.FillRectangle(back, pair.Value)
                End Using
                TextRenderer.DrawText(e.Graphics, " " & pair.Key.Text, Font, pair.Value, If(ForeColor.IsEmpty, SystemColors.ControlText, ForeColor), flags)
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            For Each p In Panels
                designWidths(p) = p.Width
            Next
            PerformLayout()
        End Sub
    End Class

End Namespace
