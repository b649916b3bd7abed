' Stand-in for ComponentOne List (not available from any registry): only the members the program calls, written from its callers.
' A read-only DataGridView filled row by row with AddItem ("a;b" split on AddItemSeparator), one row selected at a time.
Imports System.Drawing.Printing

Namespace C1.Win.C1List

    Public Enum LineStyleEnum
        None = 0
    End Enum

    Public Enum CellTipEnum
        None = 0
        Floating = 1
        DelayedCellTips = 2
    End Enum

    Public Enum DataModeEnum
        AddItem = 1
    End Enum

    Public Class FetchCellTipsEventArgs
        Inherits EventArgs

        Public ReadOnly Property ColIndex As Integer
        Public ReadOnly Property Row As Integer
        Public Property CellTip As String

        Public Sub New(colIndex As Integer, row As Integer)
            Me.ColIndex = colIndex
            Me.Row = row
        End Sub
    End Class

    Public Class UnboundColumnFetchEventArgs
        Inherits EventArgs

        Public ReadOnly Property Col As Integer
        Public ReadOnly Property Row As Integer

        Public Sub New(col As Integer, row As Integer)
            Me.Col = col
            Me.Row = row
        End Sub
    End Class

    Public Class C1ListPreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double
    End Class

    Public Class C1ListPrintInfo
        Public Property PageSettings As PageSettings
    End Class

    Public Class C1ListRowDivider
        Public Property Style As LineStyleEnum
    End Class

    ''' <summary>One column of the list: its text and value on any row, or on the selected row.</summary>
    Public Class C1ListColumn
        Private ReadOnly list As C1List
        Private ReadOnly column As DataGridViewColumn

        Friend Sub New(list As C1List, column As DataGridViewColumn)
            Me.list = list
            Me.column = column
        End Sub

        Public Function CellValue(row As Integer) As Object
            If row < 0 OrElse row >= list.Rows.Count Then Return Nothing
            Return list.Rows(row).Cells(column.Index).Value
        End Function

        Public Function CellText(row As Integer) As String
            Dim v = CellValue(row)
            Return If(v Is Nothing, "", v.ToString())
        End Function

        ''' <summary>The value on the selected row ("" when no row is selected).</summary>
        Public ReadOnly Property Value As Object
            Get
                Return If(CellValue(list.SelectedIndex), "")
            End Get
        End Property

        Public Property Width As Integer
            Get
                Return column.Width
            End Get
            Set(value As Integer)
                column.Width = value
            End Set
        End Property
    End Class

    Public Class C1ListColumnCollection
        Private ReadOnly list As C1List

        Friend Sub New(list As C1List)
            Me.list = list
        End Sub

        Default Public ReadOnly Property Item(index As Integer) As C1ListColumn
            Get
                Return New C1ListColumn(list, list.GridColumns(index))
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As C1ListColumn
            Get
                Return New C1ListColumn(list, list.GridColumns(name))
            End Get
        End Property
    End Class

    ''' <summary>Split 0 of the list: its display columns.</summary>
    Public Class C1ListSplit
        Private ReadOnly list As C1List

        Friend Sub New(list As C1List)
            Me.list = list
        End Sub

        Public ReadOnly Property DisplayColumns As C1ListColumnCollection
            Get
                Return list.Columns
            End Get
        End Property
    End Class

    Public Class C1ListSplitCollection
        Private ReadOnly list As C1List

        Friend Sub New(list As C1List)
            Me.list = list
        End Sub

        ''' <summary>
        ''' The index is ignored in this stub: every index gives a split whose display columns are
        ''' all of the list's columns. In C1List, each split keeps its own display columns.
        ''' </summary>
        Default Public ReadOnly Property Item(index As Integer) As C1ListSplit
            Get
                Return New C1ListSplit(list)
            End Get
        End Property
    End Class

    Public Class C1List
        Inherits DataGridView

        Public Event FetchCellTips As EventHandler(Of FetchCellTipsEventArgs)
        ''' <summary>
        ''' This stub never raises UnboundColumnFetch. C1List raises it to fetch the values of
        ''' unbound columns.
        ''' </summary>
        Public Event UnboundColumnFetch As EventHandler(Of UnboundColumnFetchEventArgs)

        Public ReadOnly Property PreviewInfo As New C1ListPreviewInfo()
        Public ReadOnly Property PrintInfo As New C1ListPrintInfo()
        Public ReadOnly Property RowDivider As New C1ListRowDivider()
        Public ReadOnly Property Images As New List(Of Image)
        Public ReadOnly Property Columns As C1ListColumnCollection
        Public ReadOnly Property Splits As C1ListSplitCollection

        Public Property AddItemSeparator As Char = ";"c
        Public Property Caption As String
        Public Property CellTips As CellTipEnum
        Public Property DataMode As DataModeEnum
        Public Property MatchEntryTimeout As Long
        Public Property PropBag As String
        Public Property ShowHeaderCheckBox As Boolean

        Public Sub New()
            Columns = New C1ListColumnCollection(Me)
            Splits = New C1ListSplitCollection(Me)
            [ReadOnly] = True
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            RowHeadersVisible = False
            MultiSelect = False
            SelectionMode = DataGridViewSelectionMode.FullRowSelect
        End Sub

        Friend ReadOnly Property GridColumns As DataGridViewColumnCollection
            Get
                Return MyBase.Columns
            End Get
        End Property

        ''' <summary>The selected row (-1 when none).</summary>
        Public ReadOnly Property SelectedIndex As Integer
            Get
                Return If(CurrentRow Is Nothing, -1, CurrentRow.Index)
            End Get
        End Property

        Public Property ItemHeight As Integer
            Get
                Return RowTemplate.Height
            End Get
            Set(value As Integer)
                RowTemplate.Height = value
            End Set
        End Property

        Public Property DeadAreaBackColor As Color
            Get
                Return BackgroundColor
            End Get
            Set(value As Color)
                BackgroundColor = value
            End Set
        End Property

        Public Property RowSubDividerColor As Color
            Get
                Return GridColor
            End Get
            Set(value As Color)
                GridColor = value
            End Set
        End Property

        Public Property AlternatingRows As Boolean
            Get
                Return Not AlternatingRowsDefaultCellStyle.BackColor.IsEmpty
            End Get
            Set(value As Boolean)
                AlternatingRowsDefaultCellStyle.BackColor = If(value, Color.FromArgb(240, 244, 250), Color.Empty)
            End Set
        End Property

        ''' <summary>Creates one column per title (titles split on ';' or the item separator).</summary>
        Public Sub AddItemTitles(titles As String)
            MyBase.Columns.Clear()
            For Each title In titles.Split(";"c, AddItemSeparator)
                MyBase.Columns.Add(title, title)
            Next
        End Sub

        ''' <summary>Adds a row: the text split on AddItemSeparator, one piece per column of AddItemTitles (extra pieces dropped).</summary>
        Public Sub AddItem(item As String)
            Dim pieces = item.Split(AddItemSeparator)
            Dim values(MyBase.Columns.Count - 1) As Object
            For i As Integer = 0 To Math.Min(pieces.Length, values.Length) - 1
                values(i) = pieces(i)
            Next
            Rows(Rows.Add(values)).Height = RowTemplate.Height
        End Sub

        Public Sub ClearItems()
            Rows.Clear()
        End Sub

        ''' <summary>Asks the form for a cell's tip when the mouse enters it.</summary>
        Protected Overrides Sub OnCellMouseEnter(e As DataGridViewCellEventArgs)
            MyBase.OnCellMouseEnter(e)
            If CellTips = CellTipEnum.None OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim args As New FetchCellTipsEventArgs(e.ColumnIndex, e.RowIndex)
            RaiseEvent FetchCellTips(Me, args)
            Rows(e.RowIndex).Cells(e.ColumnIndex).ToolTipText = If(args.CellTip, "")
        End Sub
    End Class

End Namespace
