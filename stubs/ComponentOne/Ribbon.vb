' Stand-in for ComponentOne Ribbon (not available from any registry): only the members the program calls, written from its callers.
' The ribbon is drawn with plain WinForms parts: a bar (application menu button, config items) above a TabControl whose
' pages hold one ToolStrip per group; menus are drop-down buttons; the status bar is a StatusStrip with a spring between its panes.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace C1.Win.Ribbon

    ''' <summary>A form that can hold a ribbon; painting can be held while many controls change.</summary>
    Public Class C1RibbonForm
        Inherits Form

        Private paintHold As Integer

        Public Property BackgroundColor As Color
            Get
                Return BackColor
            End Get
            Set(value As Color)
                BackColor = value
            End Set
        End Property

        Public Sub SuspendPainting()
            If paintHold = 0 Then SuspendLayout()
            paintHold += 1
        End Sub

        ''' <summary>Ends one SuspendPainting (a call without one only repaints).</summary>
        Public Sub ResumePainting()
            If paintHold > 0 Then
                paintHold -= 1
                If paintHold = 0 Then ResumeLayout(True)
            End If
            Invalidate(True)
        End Sub
    End Class

    ''' <summary>The icons of an item; the first one added gives the item its image.</summary>
    Public Class RibbonIconSet
        Inherits Collection(Of C1.Framework.C1BitmapIcon)

        Private ReadOnly setImage As Action(Of Image)

        Friend Sub New(setImage As Action(Of Image))
            Me.setImage = setImage
        End Sub

        ''' <summary>
        ''' Only the first icon added sets the item's image in this stub, scaled down to at most 32
        ''' pixels. Later icons are kept but never shown. ComponentOne instead picks, from all the
        ''' icons in the set, the one whose size suits the place where the item is drawn.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As C1.Framework.C1BitmapIcon)
            MyBase.InsertItem(index, item)
            If Count = 1 AndAlso item IsNot Nothing Then setImage(Fit(item))
        End Sub

        ''' <summary>The icon's image drawn at its size, at most 32 pixels (big images would not fit a ribbon).</summary>
        Private Shared Function Fit(icon As C1.Framework.C1BitmapIcon) As Image
            If icon.Image Is Nothing Then Return Nothing
            Dim side = Math.Min(32, If(icon.Size.Width > 0, icon.Size.Width, icon.Image.Width))
            If icon.Image.Width = side AndAlso icon.Image.Height = side Then Return icon.Image
            Return New Bitmap(icon.Image, side, side)
        End Function
    End Class

    ''' <summary>An ordered list of ribbon items; whoever shows them is told of every item added.</summary>
    Public Class RibbonItemCollection
        Inherits Collection(Of ToolStripItem)

        Friend Event Changed As EventHandler

        Protected Overrides Sub InsertItem(index As Integer, item As ToolStripItem)
            MyBase.InsertItem(index, item)
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class RibbonButton
        Inherits ToolStripButton

        Public ReadOnly Property IconSet As RibbonIconSet

        Public Sub New()
            IconSet = New RibbonIconSet(Sub(img) Image = img)
        End Sub

        Public Property ToolTip As String
            Get
                Return ToolTipText
            End Get
            Set(value As String)
                ToolTipText = value
            End Set
        End Property

        Public Overrides Function GetPreferredSize(constrainingSize As Size) As Size
            If TypeOf Owner Is RibbonGroup Then Return RibbonGroup.LargeItemSize(Me)
            Return MyBase.GetPreferredSize(constrainingSize)
        End Function
    End Class

    Public Class RibbonToggleButton
        Inherits ToolStripButton

        Public Sub New()
            CheckOnClick = True
        End Sub
    End Class

    Public Class RibbonLabel
        Inherits ToolStripLabel

        Public Sub New()
        End Sub

        Public Sub New(text As String)
            MyBase.New(text)
        End Sub
    End Class

    Public Class RibbonSeparator
        Inherits ToolStripSeparator
    End Class

    ''' <summary>A button that drops down its items.</summary>
    Public Class RibbonMenu
        Inherits ToolStripDropDownButton

        Public ReadOnly Property IconSet As RibbonIconSet

        Public Sub New()
            IconSet = New RibbonIconSet(Sub(img) Image = img)
            AddHandler DropDown.ItemAdded, Sub(s, e) e.Item.TextAlign = ContentAlignment.MiddleLeft
        End Sub

        Public Shadows ReadOnly Property Items As ToolStripItemCollection
            Get
                Return DropDownItems
            End Get
        End Property

        Public Overrides Function GetPreferredSize(constrainingSize As Size) As Size
            If TypeOf Owner Is RibbonGroup Then Return RibbonGroup.LargeItemSize(Me)
            Return MyBase.GetPreferredSize(constrainingSize)
        End Function

        Protected Overrides Sub OnDropDownItemClicked(e As ToolStripItemClickedEventArgs)
            MyBase.OnDropDownItemClicked(e)
            ' A plain button in the drop-down does not close it by itself.
            If TypeOf e.ClickedItem Is ToolStripButton Then HideDropDown()
        End Sub
    End Class

    ''' <summary>A combo box; ChangeCommitted is raised when the user picks an item.</summary>
    Public Class RibbonComboBox
        Inherits ToolStripComboBox

        Public Event ChangeCommitted As EventHandler

        ''' <summary>
        ''' In this stub the label is shown only for a combo box in the config toolbar, where
        ''' RefreshBar adds it as a separate ToolStripLabel. In a group it is stored but never
        ''' drawn, unlike ComponentOne, which draws the label beside the box.
        ''' </summary>
        Public Property Label As String

        Public Sub New()
            AddHandler ComboBox.SelectionChangeCommitted, Sub(s, e) RaiseEvent ChangeCommitted(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' In this stub the value sets the width of the whole box and turns off auto-sizing. In
        ''' ComponentOne it sets only the width of the text area, apart from any label.
        ''' </summary>
        Public Property TextAreaWidth As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                AutoSize = False
                Width = value
            End Set
        End Property

        Public Property ToolTip As String
            Get
                Return ToolTipText
            End Get
            Set(value As String)
                ToolTipText = value
            End Set
        End Property
    End Class

    ''' <summary>A menu entry made of other items (its text is their text).</summary>
    Public Class RibbonListItem
        Inherits ToolStripMenuItem

        Public ReadOnly Property Items As New RibbonItemCollection()

        Public Sub New()
            AddHandler Items.Changed, Sub(s, e) Text = String.Join(" ", Items.Where(Function(i) Not TypeOf i Is ToolStripSeparator).Select(Function(i) i.Text))
        End Sub

        Public Sub New(item As ToolStripItem)
            Me.New()
            Items.Add(item)
        End Sub

        Public Property AllowSelection As Boolean
            Get
                Return Enabled
            End Get
            Set(value As Boolean)
                Enabled = value
            End Set
        End Property

        Public Property ToolTip As String
            Get
                Return ToolTipText
            End Get
            Set(value As String)
                ToolTipText = value
            End Set
        End Property

        Friend ReadOnly Property IsSeparator As Boolean
            Get
                Return Items.Count > 0 AndAlso Items.All(Function(i) TypeOf i Is ToolStripSeparator)
            End Get
        End Property
    End Class

    ''' <summary>One group of a tab: a ToolStrip of large buttons with its caption drawn underneath.</summary>
    Public Class RibbonGroup
        Inherits ToolStrip

        Private Const CaptionHeight As Integer = 16

        Private Const ItemHeight As Integer = 58

        Public Sub New()
            MyBase.New(New ToolStripItem() {})
            GripStyle = ToolStripGripStyle.Hidden
            Dock = DockStyle.None
            AutoSize = False
            CanOverflow = False
            ImageScalingSize = New Size(32, 32)
            Padding = New Padding(2, 2, 2, CaptionHeight)
            Margin = New Padding(0, 0, 4, 0)
        End Sub

        ''' <summary>
        ''' Every item added is forced to a large layout with the image above the text, whereas a
        ''' ComponentOne group can also show small items with the text beside the image.
        ''' </summary>
        Protected Overrides Sub OnItemAdded(e As ToolStripItemEventArgs)
            MyBase.OnItemAdded(e)
            e.Item.TextImageRelation = TextImageRelation.ImageAboveText
            e.Item.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
        End Sub

        ''' <summary>The size of a large item (image above text) in a group.</summary>
        Friend Shared Function LargeItemSize(item As ToolStripItem) As Size
            Dim textWidth = TextRenderer.MeasureText(If(item.Text, "").Replace("&&", "&"), item.Font).Width
            Return New Size(Math.Max(textWidth + If(TypeOf item Is ToolStripDropDownButton, 22, 10), 44), ItemHeight)
        End Function

        ''' <summary>Sizes the group to hold its items side by side.</summary>
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            Dim total As Integer = Padding.Horizontal + 8
            For Each item As ToolStripItem In Items
                If item.Available Then total += item.GetPreferredSize(Size.Empty).Width + item.Margin.Horizontal
            Next
            Dim groupSize As New Size(Math.Max(total, TextRenderer.MeasureText(Text, Font).Width + 8), ItemHeight + Padding.Vertical + 4)
            If Size <> groupSize Then Size = groupSize
            MyBase.OnLayout(e)
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim caption As New Rectangle(0, Height - CaptionHeight, Width, CaptionHeight)
            TextRenderer.DrawText(e.Graphics, Text, Font, caption, If(Enabled, SystemColors.GrayText, SystemColors.InactiveCaptionText),
                                  TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            e.Graphics.DrawLine(SystemPens.ControlDark, Width - 1, 2, Width - 1, Height - 3)
        End Sub
    End Class

    ''' <summary>A ribbon tab: its groups side by side.</summary>
    Public Class RibbonTab
        Inherits TabPage

        Private ReadOnly flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True}

        Public Sub New()
            Controls.Add(flow)
        End Sub

        Public ReadOnly Property Groups As Control.ControlCollection
            Get
                Return flow.Controls
            End Get
        End Property
    End Class

    Public Enum RibbonEventType
        BackstageOpening
        BackstageClosing
        QuickAccessToolBarOptionsMenuOpening
        ContextMenuOpening
        ContextMenuClosed
    End Enum

    Public Class RibbonEventArgs
        Inherits EventArgs

        Public ReadOnly Property EventType As RibbonEventType

        Public Sub New(eventType As RibbonEventType)
            Me.EventType = eventType
        End Sub
    End Class

    ''' <summary>The application menu: left pane commands, right pane (recent documents), bottom pane.</summary>
    Public Class RibbonApplicationMenu
        Inherits Component

        Public Property Name As String
        Public Property Text As String = "File"
        Public Property Image As Image
        Public ReadOnly Property LeftPaneItems As New RibbonItemCollection()
        Public ReadOnly Property RightPaneItems As New RibbonItemCollection()
        Public ReadOnly Property BottomPaneItems As New RibbonItemCollection()
        Public ReadOnly Property IconSet As RibbonIconSet

        Friend Event Changed As EventHandler

        Public Sub New()
            IconSet = New RibbonIconSet(Sub(img)
                                            Image = img
                                            RaiseEvent Changed(Me, EventArgs.Empty)
                                        End Sub)
        End Sub
    End Class

    ''' <summary>Items shown on the right of the ribbon's bar.</summary>
    Public Class RibbonConfigToolBar
        Inherits Component

        Public Property Name As String
        Public ReadOnly Property Items As New RibbonItemCollection()
    End Class

    ''' <summary>
    ''' The quick access toolbar keeps only its name in this stub, and the ribbon never shows it,
    ''' while ComponentOne draws it on the ribbon.
    ''' </summary>
    Public Class RibbonQat
        Inherits Component

        Public Property Name As String
    End Class

    Public Class RibbonTopToolBar
        Inherits Component

        Public Property Name As String
    End Class

    Public Class RibbonBottomToolBar
        Inherits Component

        Public Property Name As String
    End Class

    ''' <summary>The ribbon: a bar with the application menu and the config items, over the tabs.</summary>
    Public Class C1Ribbon
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly bar As New ToolStrip With {.Dock = DockStyle.Top, .GripStyle = ToolStripGripStyle.Hidden}
        Private ReadOnly appButton As New ToolStripDropDownButton("File")
        Private ReadOnly tabControl As New TabControl With {.Dock = DockStyle.Fill}
        Private appMenu As RibbonApplicationMenu
        Private configBar As RibbonConfigToolBar

        ''' <summary>
        ''' Only BackstageOpening and BackstageClosing are ever raised in this stub, when the File
        ''' drop-down opens and closes. ComponentOne also raises the other event types, when its
        ''' quick access toolbar options menu or its context menu opens or closes, but they never
        ''' occur here.
        ''' </summary>
        Public Event RibbonEvent As EventHandler(Of RibbonEventArgs)

        Public Sub New()
            Dock = DockStyle.Top
            Height = 161
            Controls.Add(tabControl)
            Controls.Add(bar)
            bar.Items.Add(appButton)
            AddHandler appButton.DropDownOpening, AddressOf OpenApplicationMenu
            AddHandler appButton.DropDownClosed, Sub(s, e) RaiseEvent RibbonEvent(Me, New RibbonEventArgs(RibbonEventType.BackstageClosing))
            AddHandler appButton.DropDownItemClicked, Sub(s, e) If TypeOf e.ClickedItem Is ToolStripButton Then appButton.HideDropDown()
            ' Give the button a drop-down at once, so its first opening is seen.
            appButton.DropDownItems.Add(New ToolStripSeparator())
        End Sub

        Public ReadOnly Property Tabs As TabControl.TabPageCollection
            Get
                Return tabControl.TabPages
            End Get
        End Property

        Public ReadOnly Property ApplicationMenu As RibbonApplicationMenu
            Get
                If appMenu Is Nothing Then ApplicationMenuHolder = New RibbonApplicationMenu()
                Return appMenu
            End Get
        End Property

        Public Property ApplicationMenuHolder As RibbonApplicationMenu
            Get
                Return appMenu
            End Get
            Set(value As RibbonApplicationMenu)
                appMenu = value
                If value IsNot Nothing Then AddHandler value.Changed, Sub(s, e) RefreshBar()
                RefreshBar()
            End Set
        End Property

        Public Property ConfigToolBarHolder As RibbonConfigToolBar
            Get
                Return configBar
            End Get
            Set(value As RibbonConfigToolBar)
                configBar = value
                If value IsNot Nothing Then AddHandler value.Items.Changed, Sub(s, e) RefreshBar()
                RefreshBar()
            End Set
        End Property

        Public Property QatHolder As RibbonQat
        Public Property TopToolBarHolder As RibbonTopToolBar
        Public Property BottomToolBarHolder As RibbonBottomToolBar

        Private Sub RefreshBar()
            If appMenu IsNot Nothing Then
                appButton.Text = appMenu.Text
                appButton.Image = appMenu.Image
            End If
            For i As Integer = bar.Items.Count - 1 To 1 Step -1
                bar.Items.RemoveAt(i)
            Next
            If configBar Is Nothing Then Return
            For Each item As ToolStripItem In configBar.Items.Reverse()
                item.Alignment = ToolStripItemAlignment.Right
                bar.Items.Add(item)
                Dim combo = TryCast(item, RibbonComboBox)
                If combo IsNot Nothing AndAlso Not String.IsNullOrEmpty(combo.Label) Then
                    bar.Items.Add(New ToolStripLabel(combo.Label) With {.Alignment = ToolStripItemAlignment.Right})
                End If
            Next
        End Sub

        ''' <summary>Fills the drop-down from the three panes each time it opens (the panes may have changed).</summary>
        Private Sub OpenApplicationMenu(sender As Object, e As EventArgs)
            ' In this stub the three panes appear as one flat drop-down list split by separators,
            ' and a RibbonListItem made only of separators becomes a single separator.
            ' ComponentOne shows the right pane as a column beside the left one, with the bottom
            ' pane underneath.
            RaiseEvent RibbonEvent(Me, New RibbonEventArgs(RibbonEventType.BackstageOpening))
            Dim items = appButton.DropDownItems
            items.Clear()
            Dim menu = ApplicationMenu
            For Each item In menu.LeftPaneItems.ToList()
                items.Add(item)
            Next
            If menu.RightPaneItems.Count > 0 Then
                items.Add(New ToolStripSeparator())
                For Each item In menu.RightPaneItems.ToList()
                    Dim listItem = TryCast(item, RibbonListItem)
                    If listItem IsNot Nothing AndAlso listItem.IsSeparator Then
                        items.Add(New ToolStripSeparator())
                    Else
                        items.Add(item)
                    End If
                Next
            End If
            If menu.BottomPaneItems.Count > 0 Then
                items.Add(New ToolStripSeparator())
                For Each item In menu.BottomPaneItems.ToList()
                    items.Add(item)
                Next
            End If
            If items.Count = 0 Then items.Add(New ToolStripSeparator())
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            RefreshBar()
        End Sub
    End Class

    ''' <summary>A status bar: left pane items, a spring, then right pane items.</summary>
    Public Class C1StatusBar
        Inherits StatusStrip
        Implements ISupportInitialize

        Private ReadOnly spring As New ToolStripStatusLabel() With {.Spring = True}

        Public ReadOnly Property LeftPaneItems As New RibbonItemCollection()
        Public ReadOnly Property RightPaneItems As New RibbonItemCollection()

        Public Sub New()
            Items.Add(spring)
            AddHandler LeftPaneItems.Changed, AddressOf Rebuild
            AddHandler RightPaneItems.Changed, AddressOf Rebuild
        End Sub

        Private Sub Rebuild(sender As Object, e As EventArgs)
            SuspendLayout()
            Items.Clear()
            For Each item In LeftPaneItems.ToList()
                Items.Add(item)
            Next
            Items.Add(spring)
            For Each item In RightPaneItems.ToList()
                Items.Add(item)
            Next
            ResumeLayout(True)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
