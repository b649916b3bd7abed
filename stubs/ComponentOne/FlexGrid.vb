' Stand-in for ComponentOne FlexGrid (not available from any registry): only the members the
' program calls, written from its callers.
' An unbound DataGridView. Row 0 and column 0 are the fixed (header) cells: grid(0, c) is the
' header of column c, grid(r, 0) the header of row r, grid(r, c) the cell (r - 1, c - 1).
Imports System.Collections.Generic

Namespace C1.Win.C1FlexGrid

    Public Enum TextAlignEnum
        LeftTop = 0
        LeftCenter = 1
        LeftBottom = 2
        CenterTop = 3
        CenterCenter = 4
        CenterBottom = 5
        RightTop = 6
        RightCenter = 7
        RightBottom = 8
        GeneralTop = 9
        GeneralCenter = 10
        GeneralBottom = 11
    End Enum

    Public Enum TextDirectionEnum
        Up = 1
        Down = 2
    End Enum

    Public Enum VisualStyle
        Office2007Blue = 2
    End Enum

    ''' <summary>A named cell look; the grid copies it onto the cells it is given to.</summary>
    Public Class CellStyle
        Public ReadOnly Property Name As String
        Public Property BackColor As Color = SystemColors.Window
        Public Property ForeColor As Color = SystemColors.WindowText
        Public Property Font As Font
        Public Property TextAlign As TextAlignEnum = TextAlignEnum.GeneralCenter
        ''' <summary>
        ''' This value is stored, but ApplyTo never uses it, so the text is not rotated. In
        ''' C1FlexGrid, TextDirection turns the text up or down.
        ''' </summary>
        Public Property TextDirection As TextDirectionEnum
        Public Property Format As String = ""
        Public Property WordWrap As Boolean

        Friend Sub New(name As String)
            Me.Name = name
        End Sub

        Friend Sub ApplyTo(s As DataGridViewCellStyle)
            s.BackColor = BackColor
            s.ForeColor = ForeColor
            If Font IsNot Nothing Then s.Font = Font
            s.Format = Format
            s.WrapMode = If(WordWrap, DataGridViewTriState.True, DataGridViewTriState.False)
            s.Alignment = Alignment(TextAlign)
        End Sub

        Friend Shared Function Alignment(a As TextAlignEnum) As DataGridViewContentAlignment
            Select Case a
                ' All General alignments place the content on the left here, whatever the value.
                ' C1FlexGrid puts General text on the left and numbers on the right.
                Case TextAlignEnum.LeftTop, TextAlignEnum.GeneralTop : Return DataGridViewContentAlignment.TopLeft
                Case TextAlignEnum.LeftBottom, TextAlignEnum.GeneralBottom : Return DataGridViewContentAlignment.BottomLeft
                Case TextAlignEnum.CenterTop : Return DataGridViewContentAlignment.TopCenter
                Case TextAlignEnum.CenterCenter : Return DataGridViewContentAlignment.MiddleCenter
                Case TextAlignEnum.CenterBottom : Return DataGridViewContentAlignment.BottomCenter
                Case TextAlignEnum.RightTop : Return DataGridViewContentAlignment.TopRight
                Case TextAlignEnum.RightCenter : Return DataGridViewContentAlignment.MiddleRight
                Case TextAlignEnum.RightBottom : Return DataGridViewContentAlignment.BottomRight
                Case Else : Return DataGridViewContentAlignment.MiddleLeft
            End Select
        End Function
    End Class

    ''' <summary>A single cell; its Style shows on the grid and reads back.</summary>
    Public Class CellRange
        Private ReadOnly m_grid As C1FlexGrid
        Private ReadOnly m_row As Integer
        Private ReadOnly m_col As Integer
        Friend Sub New(grid As C1FlexGrid, row As Integer, col As Integer)
            m_grid = grid
            m_row = row
            m_col = col
        End Sub
        Public Property Style As CellStyle
            Get
                Dim st As CellStyle = Nothing
                m_grid.CellStyles.TryGetValue(CLng(m_row) << 32 Or m_col, st)
                Return st
            End Get
            Set(value As CellStyle)
                m_grid.SetCellStyle(m_row, m_col, value)
            End Set
        End Property
    End Class

    ''' <summary>A scrolling row (index 1 and up): the program sets its size, visibility and look.</summary>
    Public Class Row
        Private ReadOnly m_row As DataGridViewRow
        Friend Sub New(row As DataGridViewRow)
            m_row = row
        End Sub
        ''' <summary>
        ''' Height, Visible and Style are write-only in this stub. C1FlexGrid's Row lets them be
        ''' read back as well.
        ''' </summary>
        Public WriteOnly Property Height As Integer
            Set(value As Integer)
                If value > 0 Then m_row.Height = Math.Max(value, 3)
            End Set
        End Property
        Public WriteOnly Property Visible As Boolean
            Set(value As Boolean)
                m_row.Visible = value
            End Set
        End Property
        Public WriteOnly Property Style As CellStyle
            Set(value As CellStyle)
                value.ApplyTo(m_row.DefaultCellStyle)
            End Set
        End Property
    End Class

    ''' <summary>A scrolling column (index 1 and up): the program sets its size, visibility and look.</summary>
    Public Class Column
        Private ReadOnly m_col As DataGridViewColumn
        Friend Sub New(col As DataGridViewColumn)
            m_col = col
        End Sub
        Public WriteOnly Property Width As Integer
            Set(value As Integer)
                If value > 0 Then m_col.Width = Math.Max(value, 2)
            End Set
        End Property
        Public WriteOnly Property Visible As Boolean
            Set(value As Boolean)
                m_col.Visible = value
            End Set
        End Property
        Public WriteOnly Property Style As CellStyle
            Set(value As CellStyle)
                value.ApplyTo(m_col.DefaultCellStyle)
            End Set
        End Property
    End Class

    Public Class C1FlexGrid
        Inherits DataGridView

        Private ReadOnly m_rows As RowCollection
        Private ReadOnly m_cols As ColumnCollection
        Private ReadOnly m_styles As CellStyleCollection
        Friend ReadOnly CellStyles As New Dictionary(Of Long, CellStyle)   ' by CLng(row) << 32 Or col
        Private m_rowCount As Integer = 1

        Public Sub New()
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToOrderColumns = False
            m_rows = New RowCollection(Me)
            m_cols = New ColumnCollection(Me)
            m_styles = New CellStyleCollection(Me)
            Cols.Count = 11
            Rows.Count = 51
        End Sub

        ''' <summary>
        ''' These four are only stored and never reach the display, so there is no merging, column
        ''' info, style info or visual style. In C1FlexGrid each of them changes how the grid looks.
        ''' </summary>
        Public Property AllowMerging As Integer
        Public Property ColumnInfo As String
        Public Property StyleInfo As String
        Public Property VisualStyle As VisualStyle

        Public Shadows ReadOnly Property Rows As RowCollection
            Get
                Return m_rows
            End Get
        End Property

        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return m_cols
            End Get
        End Property

        Public ReadOnly Property Styles As CellStyleCollection
            Get
                Return m_styles
            End Get
        End Property

        Friend ReadOnly Property GridRows As DataGridViewRowCollection
            Get
                Return MyBase.Rows
            End Get
        End Property

        Friend ReadOnly Property GridColumns As DataGridViewColumnCollection
            Get
                Return MyBase.Columns
            End Get
        End Property

        ''' <summary>Current row/column, counting the fixed row/column.</summary>
        Public ReadOnly Property Row As Integer
            Get
                Return If(CurrentCellAddress.Y < 0, -1, CurrentCellAddress.Y + 1)
            End Get
        End Property

        Public ReadOnly Property Col As Integer
            Get
                Return If(CurrentCellAddress.X < 0, -1, CurrentCellAddress.X + 1)
            End Get
        End Property

        Default Public Shadows Property Item(row As Integer, col As Integer) As Object
            Get
                If row < 0 OrElse col < 0 Then Return Nothing
                If row = 0 Then Return MyBase.Columns(col - 1).HeaderCell.Value
                If col = 0 Then Return MyBase.Rows(row - 1).HeaderCell.Value
                Return MyBase.Rows(row - 1).Cells(col - 1).Value
            End Get
            Set(value As Object)
                If row = 0 Then
                    MyBase.Columns(col - 1).HeaderText = Convert.ToString(value)
                ElseIf col = 0 Then
                    MyBase.Rows(row - 1).HeaderCell.Value = Convert.ToString(value)
                Else
                    MyBase.Rows(row - 1).Cells(col - 1).Value = value
                End If
            End Set
        End Property

        Public Function GetCellRange(row As Integer, col As Integer) As CellRange
            Return New CellRange(Me, row, col)
        End Function

        ''' <summary>Gives a scrolling cell the look of a style (the fixed cells keep theirs).</summary>
        Public Sub SetCellStyle(row As Integer, col As Integer, style As CellStyle)
            If row < 1 OrElse col < 1 Then Exit Sub
            CellStyles(CLng(row) << 32 Or col) = style
            Dim s As New DataGridViewCellStyle()
            style.ApplyTo(s)
            MyBase.Rows(row - 1).Cells(col - 1).Style = s
        End Sub

        Friend Sub SetRowCount(n As Integer)
            m_rowCount = Math.Max(n, 1)
            If MyBase.Columns.Count > 0 Then MyBase.RowCount = m_rowCount - 1
        End Sub

        Friend Sub SetColCount(n As Integer)
            n = Math.Max(n, 1) - 1
            While MyBase.Columns.Count > n
                MyBase.Columns.RemoveAt(MyBase.Columns.Count - 1)
            End While
            While MyBase.Columns.Count < n
                Dim c As New DataGridViewTextBoxColumn() With {.SortMode = DataGridViewColumnSortMode.NotSortable, .Width = m_cols.DefaultSize}
                MyBase.Columns.Add(c)
            End While
            If MyBase.Columns.Count > 0 AndAlso MyBase.RowCount <> m_rowCount - 1 Then MyBase.RowCount = m_rowCount - 1
        End Sub

        Public Class RowCollection
            Private ReadOnly m_grid As C1FlexGrid
            Friend Sub New(grid As C1FlexGrid)
                m_grid = grid
            End Sub
            Public Property Count As Integer
                Get
                    Return m_grid.m_rowCount
                End Get
                Set(value As Integer)
                    m_grid.SetRowCount(value)
                End Set
            End Property
            ''' <summary>
            ''' This is always 1 and cannot be set, unlike C1FlexGrid, where Rows.Fixed can be
            ''' changed.
            ''' </summary>
            Public ReadOnly Property Fixed As Integer
                Get
                    Return 1
                End Get
            End Property
            Public WriteOnly Property DefaultSize As Integer
                Set(value As Integer)
                    If value <= 0 Then Exit Property
                    m_grid.RowTemplate.Height = Math.Max(value, 3)
                    For Each r As DataGridViewRow In m_grid.GridRows
                        r.Height = m_grid.RowTemplate.Height
                    Next
                End Set
            End Property
            Default Public ReadOnly Property Item(index As Integer) As Row
                Get
                    Return New Row(m_grid.GridRows(index - 1))
                End Get
            End Property
        End Class

        Public Class ColumnCollection
            Private ReadOnly m_grid As C1FlexGrid
            Private m_default As Integer = 64
            Friend Sub New(grid As C1FlexGrid)
                m_grid = grid
            End Sub
            Public Property Count As Integer
                Get
                    Return m_grid.GridColumns.Count + 1
                End Get
                Set(value As Integer)
                    m_grid.SetColCount(value)
                End Set
            End Property
            ''' <summary>
            ''' This is always 1 and cannot be set, unlike C1FlexGrid, where Cols.Fixed can be
            ''' changed.
            ''' </summary>
            Public ReadOnly Property Fixed As Integer
                Get
                    Return 1
                End Get
            End Property
            Public Property DefaultSize As Integer
                Get
                    Return m_default
                End Get
                Set(value As Integer)
                    If value <= 0 Then Exit Property
                    m_default = Math.Max(value, 2)
                    For Each c As DataGridViewColumn In m_grid.GridColumns
                        c.Width = m_default
                    Next
                End Set
            End Property
            Default Public ReadOnly Property Item(index As Integer) As Column
                Get
                    Return New Column(m_grid.GridColumns(index - 1))
                End Get
            End Property
        End Class

        Public Class CellStyleCollection
            Private ReadOnly m_styles As New Dictionary(Of String, CellStyle)(StringComparer.OrdinalIgnoreCase)
            Private ReadOnly m_fixed As FixedStyle
            Friend Sub New(grid As C1FlexGrid)
                m_fixed = New FixedStyle(grid)
            End Sub
            ''' <summary>The named style, or Nothing.</summary>
            Default Public ReadOnly Property Item(name As String) As CellStyle
                Get
                    Dim s As CellStyle = Nothing
                    m_styles.TryGetValue(name, s)
                    Return s
                End Get
            End Property
            Public Function Add(name As String) As CellStyle
                Dim s As New CellStyle(name)
                m_styles(name) = s
                Return s
            End Function
            ''' <summary>The look of the fixed (header) cells.</summary>
            Public ReadOnly Property Fixed As FixedStyle
                Get
                    Return m_fixed
                End Get
            End Property
        End Class

        ''' <summary>
        ''' Only TextAlign is offered, and it goes to the header default styles. In C1FlexGrid,
        ''' Styles.Fixed is a full CellStyle.
        ''' </summary>
        Public Class FixedStyle
            Private ReadOnly m_grid As C1FlexGrid
            Friend Sub New(grid As C1FlexGrid)
                m_grid = grid
            End Sub
            Public WriteOnly Property TextAlign As TextAlignEnum
                Set(value As TextAlignEnum)
                    m_grid.ColumnHeadersDefaultCellStyle.Alignment = CellStyle.Alignment(value)
                    m_grid.RowHeadersDefaultCellStyle.Alignment = CellStyle.Alignment(value)
                End Set
            End Property
        End Class
    End Class

End Namespace
