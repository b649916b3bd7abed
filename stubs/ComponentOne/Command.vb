' Stand-in for ComponentOne Command (not available from any registry): only the members the program calls, written from its callers.
' Commands are components raising Click; a toolbar shows each command link as a button that runs its command;
' the out-bar stacks its pages under header buttons; the docking tab is a TabControl inside a docked panel.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace C1.Win.C1Command

    <Flags>
    Public Enum ButtonLookFlags
        Text = 1
        Image = 2
    End Enum

    Public Enum VisualStyle
        Custom = 0
        Office2010Blue = 1
    End Enum

    Public Enum TabSizeModeEnum
        FitToLongestText = 1
    End Enum

    Public Enum DockingStyle
        Right = 2
    End Enum

    Public Enum TabStyleEnum
        Office2003 = 1
    End Enum

    Public Class ClickEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>An action shown by command links; Click runs it.</summary>
    Public Class C1Command
        Inherits Component

        Public Property Name As String
        Public Property ShortcutText As String
        Public Property Text As String

        Public Event Click As EventHandler(Of ClickEventArgs)

        Public Sub PerformClick()
            RaiseEvent Click(Me, New ClickEventArgs())
        End Sub
    End Class

    ''' <summary>The commands of a form.</summary>
    Public Class C1CommandHolder
        Inherits Component
        Implements ISupportInitialize

        Public ReadOnly Property Commands As New Collection(Of C1Command)
        Public Property Owner As Control

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A command placed on a toolbar: shown as a button whose click runs the command.</summary>
    Public Class C1CommandLink
        Inherits Component

        Friend ReadOnly Button As New ToolStripButton()
        Private commandValue As C1Command

        Public Sub New()
            AddHandler Button.Click, Sub(s, e) commandValue?.PerformClick()
        End Sub

        Public Property Command As C1Command
            Get
                Return commandValue
            End Get
            Set(value As C1Command)
                commandValue = value
                If String.IsNullOrEmpty(Button.Text) AndAlso value IsNot Nothing Then Button.Text = value.Text
            End Set
        End Property

        Public Property Text As String
            Get
                Return Button.Text
            End Get
            Set(value As String)
                Button.Text = value
            End Set
        End Property

        Public Property ToolTipText As String
            Get
                Return Button.ToolTipText
            End Get
            Set(value As String)
                Button.ToolTipText = value
            End Set
        End Property

        Public WriteOnly Property ButtonLook As ButtonLookFlags
            Set(value As ButtonLookFlags)
                Button.DisplayStyle = If(value = ButtonLookFlags.Text, ToolStripItemDisplayStyle.Text,
                                         If(value = ButtonLookFlags.Image, ToolStripItemDisplayStyle.Image, ToolStripItemDisplayStyle.ImageAndText))
            End Set
        End Property

        Public Property SortOrder As Integer
    End Class

    Public Class C1CommandLinks
        Inherits Collection(Of C1CommandLink)

        Private ReadOnly owner As C1ToolBar

        Friend Sub New(owner As C1ToolBar)
            Me.owner = owner
        End Sub

        Public Sub AddRange(links As C1CommandLink())
            For Each link In links
                Add(link)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As C1CommandLink)
            MyBase.InsertItem(index, item)
            owner.Items.Insert(index, item.Button)
        End Sub
    End Class

    ''' <summary>A toolbar of command links (vertical when Horizontal is False).</summary>
    Public Class C1ToolBar
        Inherits ToolStrip

        Public ReadOnly Property CommandLinks As C1CommandLinks

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
            CommandLinks = New C1CommandLinks(Me)
            GripStyle = ToolStripGripStyle.Hidden
        End Sub

        ''' <summary>
        ''' ButtonLookVert and Movable are only stored in this stub. A vertical bar keeps each
        ''' button's own look, and the bar cannot be dragged, unlike ComponentOne, which uses the
        ''' vertical look and lets a movable toolbar be moved.
        ''' </summary>
        Public Property ButtonLookVert As ButtonLookFlags
        Public Property CommandHolder As C1CommandHolder
        Public Property Movable As Boolean
        ''' <summary>
        ''' VisualStyle and VisualStyleBase are only stored here and change no drawing, unlike
        ''' ComponentOne, which paints its controls in the chosen style.
        ''' </summary>
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle

        Public Property Horizontal As Boolean
            Get
                Return LayoutStyle <> ToolStripLayoutStyle.VerticalStackWithOverflow
            End Get
            Set(value As Boolean)
                LayoutStyle = If(value, ToolStripLayoutStyle.HorizontalStackWithOverflow, ToolStripLayoutStyle.VerticalStackWithOverflow)
            End Set
        End Property
    End Class

    ''' <summary>One page of an out-bar.</summary>
    Public Class C1OutPage
        Inherits Panel

        Public Property ToolTipText As String

        <Browsable(True)>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                MyBase.Text = value
                TryCast(Parent, C1OutBar)?.PageTextChanged(Me)
            End Set
        End Property
    End Class

    ''' <summary>Pages stacked under header buttons; the selected page shows below its header.</summary>
    Public Class C1OutBar
        Inherits Panel
        Implements ISupportInitialize

        Private Const HeaderHeight As Integer = 22
        Private ReadOnly pages As New List(Of C1OutPage)
        Private ReadOnly headers As New Dictionary(Of C1OutPage, Button)
        Private selected As Integer

        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle

        Public Property SelectedIndex As Integer
            Get
                Return selected
            End Get
            Set(value As Integer)
                selected = value
                PerformLayout()
            End Set
        End Property

        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim page = TryCast(e.Control, C1OutPage)
            If page Is Nothing Then Return
            pages.Add(page)
            Dim header As New Button With {.Text = page.Text, .FlatStyle = FlatStyle.Flat, .Height = HeaderHeight}
            AddHandler header.Click, Sub(s, a) SelectedIndex = pages.IndexOf(page)
            headers(page) = header
            Controls.Add(header)
            PerformLayout()
        End Sub

        Friend Sub PageTextChanged(page As C1OutPage)
            If headers.ContainsKey(page) Then headers(page).Text = page.Text
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim area = DisplayRectangle
            Dim sel = Math.Max(0, Math.Min(selected, pages.Count - 1))
            Dim top = area.Top
            Dim bottom = area.Bottom - (pages.Count - 1 - sel) * HeaderHeight
            For i As Integer = 0 To pages.Count - 1
                Dim header = headers(pages(i))
                If i <= sel Then
                    header.SetBounds(area.Left, top, area.Width, HeaderHeight)
                    top += HeaderHeight
                Else
                    header.SetBounds(area.Left, bottom + (i - sel - 1) * HeaderHeight, area.Width, HeaderHeight)
                End If
            Next
            For i As Integer = 0 To pages.Count - 1
                pages(i).Visible = (i = sel)
                If i = sel Then pages(i).SetBounds(area.Left, top, area.Width, Math.Max(0, bottom - top))
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            PerformLayout()
        End Sub
    End Class

    Public Class C1DockingTabPage
        Inherits TabPage

        Public Property CaptionVisible As Boolean
        Public Property CaptionText As String
    End Class

    ''' <summary>The tabs of a dock (TabControl filling its C1CommandDock).</summary>
    Public Class C1DockingTab
        Inherits TabControl
        Implements ISupportInitialize

        Public Sub New()
            Dock = DockStyle.Fill
        End Sub

        ''' <summary>
        ''' AutoHiding, CanAutoHide, CanCloseTabs, CanMoveTabs and ShowCaption are only stored in
        ''' this stub. Tabs never auto-hide, close or move, unlike the ComponentOne docking tab,
        ''' which acts on these settings.
        ''' </summary>
        Public Property AutoHiding As Boolean
        Public Property BorderStyle As BorderStyle
        Public Property CanAutoHide As Boolean
        Public Property CanCloseTabs As Boolean
        Public Property CanMoveTabs As Boolean
        Public Property ShowCaption As Boolean
        Public Property TabSizeMode As TabSizeModeEnum
        Public Property TabStyle As TabStyleEnum
        Public Property VisualStyle As VisualStyle
        Public Property VisualStyleBase As VisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A panel docked at a side of the form, holding a docking tab.</summary>
    Public Class C1CommandDock
        Inherits Panel
        Implements ISupportInitialize

        ''' <summary>
        ''' DockingStyle is only stored here and never sets Dock. The panel stays where its own Dock
        ''' and bounds put it, unlike ComponentOne, which docks the command dock at that side of the
        ''' form.
        ''' </summary>
        Public Property DockingStyle As DockingStyle
        Public Property Id As Integer

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
