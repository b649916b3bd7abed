' Stand-in for ComponentOne InputPanel (not available from any registry): only the members the program calls, written from its callers.
' The panel is a FlowLayoutPanel: its items flow left to right, a line ends after an item whose Break is Row
' (read when the panel ends its initialization),
' and a group header takes a whole line and hides the items under it while Collapsed.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace C1.Win.C1InputPanel

    ''' <summary>What follows an item: None = the next item on the same line, Row = a new line.</summary>
    Public Enum BreakType
        None = 0
        Row = 1
    End Enum

    Friend Interface IInputItem
        ReadOnly Property Break As BreakType
    End Interface

    Friend Module InputTips
        Friend ReadOnly Tip As New ToolTip()
    End Module

    Public Class InputOption
        Public Property Name As String
        Public Property Text As String

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class InputLabel
        Inherits Label
        Implements IInputItem

        Public Sub New()
            AutoSize = True
            Margin = New Padding(3, 6, 3, 3)
        End Sub

        Public Property Break As BreakType = BreakType.Row Implements IInputItem.Break

        ''' <summary>A set width fixes the label's width (it no longer sizes to its text).</summary>
        Public Shadows Property Width As Integer
            Get
                Return MyBase.Width
            End Get
            Set(value As Integer)
                AutoSize = False
                MyBase.Width = value
            End Set
        End Property
    End Class

    Public Class InputTextBox
        Inherits TextBox
        Implements IInputItem

        Public Property Break As BreakType = BreakType.Row Implements IInputItem.Break
    End Class

    ''' <summary>A number box whose Text may also be blank; Text and Value stay in step.</summary>
    Public Class InputNumericBox
        Inherits NumericUpDown
        Implements IInputItem

        Private showing As Boolean

        Public Sub New()
            Maximum = Decimal.MaxValue
            Minimum = Decimal.MinValue
            MyBase.Text = ""
        End Sub

        Public Property Break As BreakType = BreakType.Row Implements IInputItem.Break

        ''' <summary>Display format (kept; the box shows the number in its own spelling, at most DecimalPlaces digits).</summary>
        Public Property Format As String

        Public Property ToolTipText As String
            Get
                Return Tip.GetToolTip(Me)
            End Get
            Set(value As String)
                Tip.SetToolTip(Me, value)
            End Set
        End Property

        ''' <summary>Blank text clears the box; a number sets Value.</summary>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                Dim number As Decimal
                If showing Then
                    MyBase.Text = Decimal.Parse(value).ToString("0.############################")
                ElseIf String.IsNullOrEmpty(value) Then
                    MyBase.Text = ""
                ElseIf Decimal.TryParse(value, number) Then
                    Me.Value = number
                Else
                    MyBase.Text = value
                End If
            End Set
        End Property

        ''' <summary>A blank box stays blank until a number is typed or set: the designer's Minimum is not a value.</summary>
        Protected Overrides Sub UpdateEditText()
            If showing OrElse MyBase.Text <> "" Then MyBase.UpdateEditText()
        End Sub

        ''' <summary>The number shown (0 while blank); setting it clamps to Minimum/Maximum and shows it.</summary>
        Public Shadows Property Value As Decimal
            Get
                Dim number As Decimal
                If String.IsNullOrEmpty(MyBase.Text) Then Return 0D
                If Decimal.TryParse(MyBase.Text, number) Then Return Math.Max(Minimum, Math.Min(Maximum, number))
                Return MyBase.Value
            End Get
            Set(value As Decimal)
                showing = True
                Try
                    MyBase.Value = Math.Max(Minimum, Math.Min(Maximum, value))
                    UpdateEditText()
                Finally
                    showing = False
                End Try
            End Set
        End Property
    End Class

    Public Class InputButton
        Inherits Button
        Implements IInputItem


        Public Sub New()
            AutoSize = True
        End Sub

        Public Property Break As BreakType = BreakType.Row Implements IInputItem.Break

        Public Property ToolTipText As String
            Get
                Return Tip.GetToolTip(Me)
            End Get
            Set(value As String)
                Tip.SetToolTip(Me, value)
            End Set
        End Property

        Public Property ElementWidth As Integer
            Get
                Return Width
            End Get
            Set(value As Integer)
                Width = value
            End Set
        End Property
    End Class

    Public Class InputCheckBox
        Inherits CheckBox
        Implements IInputItem

        Public Sub New()
            AutoSize = True
        End Sub

        Public ReadOnly Property Break As BreakType = BreakType.Row Implements IInputItem.Break
    End Class

    ''' <summary>The options of an InputComboBox, kept in the combo box's own list.</summary>
    Public Class InputOptionCollection
        Private ReadOnly owner As ComboBox

        Friend Sub New(owner As ComboBox)
            Me.owner = owner
        End Sub

        Public Sub Add(item As Object)
            owner.Items.Add(item)
        End Sub

        ''' <summary>True when one option shows exactly this text.</summary>
        Public Function ContainsText(text As String) As Boolean
            For Each o In owner.Items
                If String.Equals(owner.GetItemText(o), text) Then Return True
            Next
            Return False
        End Function
    End Class

    Public Class InputComboBox
        Inherits ComboBox
        Implements IInputItem

        Public ReadOnly Property Items As InputOptionCollection

        Public Sub New()
            Items = New InputOptionCollection(Me)
        End Sub

        Public Property Break As BreakType = BreakType.Row Implements IInputItem.Break

        ''' <summary>Kept only: the options show their Text.</summary>
        Public Shadows Property DisplayMember As String
        Public Shadows Property ValueMember As String
    End Class

    Public Class InputDatePicker
        Inherits DateTimePicker
        Implements IInputItem

        Public Property Break As BreakType = BreakType.Row Implements IInputItem.Break

        ''' <summary>A date text sets the date; blank or unreadable text leaves it.</summary>
        Public Overrides Property Text As String
            Get
                Return MyBase.Text
            End Get
            Set(value As String)
                Dim d As Date
                If Date.TryParse(value, d) Then Me.Value = d
            End Set
        End Property
    End Class

    ''' <summary>A header line; while Collapsed the items under it (up to the next header) are hidden.</summary>
    Public Class InputGroupHeader
        Inherits Label
        Implements IInputItem

        Private collapsedValue As Boolean

        Public Sub New()
            AutoSize = False
            Height = 22
            TextAlign = ContentAlignment.MiddleLeft
            BorderStyle = BorderStyle.FixedSingle
            Font = New Font(SystemFonts.DefaultFont, FontStyle.Bold)
        End Sub

        Public ReadOnly Property Break As BreakType = BreakType.Row Implements IInputItem.Break
        Public Property Collapsible As Boolean

        Public Property Collapsed As Boolean
            Get
                Return collapsedValue
            End Get
            Set(value As Boolean)
                collapsedValue = value
                Invalidate()
                TryCast(Parent, C1InputPanel)?.UpdateItems()
            End Set
        End Property

        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            If Collapsible Then Collapsed = Not Collapsed
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Collapsible Then
                TextRenderer.DrawText(e.Graphics, If(collapsedValue, "+", "-"), Font, New Rectangle(Width - 20, 0, 16, Height), ForeColor,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End If
        End Sub
    End Class

    ''' <summary>A thin line across a line of the panel.</summary>
    Public Class InputSeparator
        Inherits Label
        Implements IInputItem

        Public Sub New()
            AutoSize = False
            Height = 2
            BorderStyle = BorderStyle.Fixed3D
            Margin = New Padding(3, 6, 3, 6)
        End Sub

        Public ReadOnly Property Break As BreakType = BreakType.Row Implements IInputItem.Break
    End Class

    ''' <summary>The items of a panel in order (they are its controls).</summary>
    Public Class InputComponentCollection
        Inherits Collection(Of Control)

        Private ReadOnly owner As C1InputPanel

        Friend Sub New(owner As C1InputPanel)
            Me.owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Control)
            MyBase.InsertItem(index, item)
            owner.Controls.Add(item)
            owner.UpdateItems()
        End Sub
    End Class

    Public Class C1InputPanel
        Inherits FlowLayoutPanel
        Implements ISupportInitialize

        Public ReadOnly Property Items As InputComponentCollection
        Public Property AutoSizeElement As C1.Framework.AutoSizeElement

        Public Sub New()
            Items = New InputComponentCollection(Me)
            AutoScroll = True
            WrapContents = True
        End Sub

        ''' <summary>Sets the line ends and hides the items of collapsed groups.</summary>
        Friend Sub UpdateItems()
            Dim all = Items
            Dim hidden As Boolean = False
            For i As Integer = 0 To all.Count - 1
                Dim item = all(i)
                If TypeOf item Is InputGroupHeader Then
                    hidden = DirectCast(item, InputGroupHeader).Collapsed
                Else
                    item.Visible = Not hidden
                End If
                Dim lineEnd = i = all.Count - 1 OrElse TypeOf all(i + 1) Is InputGroupHeader OrElse TypeOf all(i + 1) Is InputSeparator
                Dim withBreak = TryCast(item, IInputItem)
                If withBreak Is Nothing OrElse withBreak.Break = BreakType.Row Then lineEnd = True
                If GetFlowBreak(item) <> lineEnd Then SetFlowBreak(item, lineEnd)
            Next
        End Sub

        ''' <summary>Headers span the panel's width.</summary>
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            Dim lineWidth = Math.Max(50, ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 8)
            For Each item In Items
                If TypeOf item Is InputGroupHeader AndAlso item.Width <> lineWidth Then item.Width = lineWidth
            Next
            MyBase.OnLayout(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            UpdateItems()
        End Sub
    End Class

End Namespace
