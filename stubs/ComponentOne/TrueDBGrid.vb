' Stand-in for ComponentOne True DBGrid (not available from any registry): only the members
' the program calls, written from its callers.
' The grid is a DataGridView bound to the form's BindingSource. It keeps its own columns across
' reloads, adds the "add-new" row itself (one virtual row after the last one), and raises the
' row/cell events the forms use to write their SQL: BeforeColEdit, BeforeRowColChange (before the
' current cell moves, the editor still open), AfterColEdit, BeforeUpdate (before a changed row is
' committed), AfterUpdate (after the move, so a reload inside it is safe) and OnAddNew.
Imports System.Collections.Generic
Imports System.IO
Imports System.Xml

Namespace C1.Win.C1TrueDBGrid

    Public Enum PresentationEnum
        Normal = 0
        ComboBox = 2
        CheckBox = 4
        DropDown = 5
    End Enum

    Public Enum MultiSelectEnum
        None = 0
    End Enum

    Public Enum TabActionEnum
        GridNavigation = 2
    End Enum

    Public Enum MarqueeEnum
        DottedCellBorder = 0
        HighlightRowRaiseCell = 4
    End Enum

    Public Enum LineStyleEnum
        [Single] = 1
    End Enum

    Public Enum RowSizingEnum
        AllRows = 1
        IndividualRows = 2
    End Enum

    Public Enum CellTipEnum
        None = 0
        Floating = 1
    End Enum

    ''' <summary>Colours and font of a grid part (designer styling, tip style).</summary>
    Public Class Style
        Public Property BackColor As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property Font As Font
    End Class

    ''' <summary>One entry of a column's value list (Value is what the combo offers).</summary>
    Public Class ValueItem
        Public Property Value As String
        ''' <summary>
        ''' The displayValue argument is dropped here, so only the stored value is kept and offered.
        ''' The ComponentOne ValueItem keeps it as its DisplayValue.
        ''' </summary>
        Public Sub New(value As String, displayValue As String)
            Me.Value = value
        End Sub
    End Class

    ''' <summary>Print settings; stored only (the program never prints the grid).</summary>
    Public Class PrintInfo
        Public Enum MeasurementDeviceEnum
            Screen = 0
            Printer = 1
        End Enum
        Public Property MeasurementDevice As MeasurementDeviceEnum
        Public Property MeasurementPrinterName As String
    End Class

    ''' <summary>Print preview window settings; stored only.</summary>
    Public Class PreviewInfo
        Public Property Location As Point
        Public Property Size As Size
        Public Property ZoomFactor As Double = 1
    End Class

    Public Class CancelEventArgs
        Inherits EventArgs
        Public Property Cancel As Boolean
    End Class

    Public Class ColEventArgs
        Inherits EventArgs
    End Class

    Public Class BeforeColEditEventArgs
        Inherits EventArgs
    End Class

    Public Class FetchCellTipsEventArgs
        Inherits EventArgs
        Public Property CellTip As String
        Public Property TipStyle As New Style()
    End Class

    Public Class C1TrueDBGrid
        Inherits DataGridView

        Public Event OnAddNew As EventHandler
        Public Event BeforeColEdit As EventHandler(Of BeforeColEditEventArgs)
        Public Event AfterColEdit As EventHandler(Of ColEventArgs)
        Public Event BeforeRowColChange As EventHandler(Of CancelEventArgs)
        Public Event BeforeUpdate As EventHandler(Of CancelEventArgs)
        Public Event AfterUpdate As EventHandler
        Public Event FetchCellTips As EventHandler(Of FetchCellTipsEventArgs)

        Private ReadOnly m_columns As GridColumnCollection
        Private ReadOnly m_splits As SplitCollection
        Private ReadOnly m_layout As New Dictionary(Of String, ColumnLayout)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly m_filterBoxes As New Dictionary(Of DataGridViewColumn, TextBox)
        Private m_quiet As Integer          ' > 0 while the grid moves the current cell itself
        Private m_rowDirty As Boolean       ' the current row has a change not yet committed
        Private m_editFlag As Boolean       ' EditActive was set True by the program, or an edit ended in place
        Private m_cellChanged As Boolean    ' the open cell edit changed the value
        Private m_newRow As DataRowView     ' the add-new row, while the user stands on it
        Private m_newRowStarted As Boolean  ' OnAddNew was raised for it
        Private m_filterBar As Boolean
        Private m_filter As String = ""

        Public Sub New()
            AutoGenerateColumns = False
            AllowUserToAddRows = False
            AllowUserToDeleteRows = False
            MyBase.MultiSelect = False
            m_columns = New GridColumnCollection(Me)
            m_splits = New SplitCollection(Me)
        End Sub

#Region "Stored settings"
        Public Property PropBag As String
        Public ReadOnly Property Images As New List(Of Image)
        Public ReadOnly Property PrintInfo As New PrintInfo()
        Public ReadOnly Property PreviewInfo As New PreviewInfo()
        ''' <summary>
        ''' MarqueeStyle, AlternatingRows and the other settings in this region are only stored here
        ''' and change nothing on screen. No current-cell marquee is drawn and no alternating row
        ''' colours are painted, unlike the ComponentOne grid, where these properties change how the
        ''' current cell and the rows are drawn.
        ''' </summary>
        Public Property MarqueeStyle As MarqueeEnum = MarqueeEnum.DottedCellBorder
        Public Property TabAction As TabActionEnum
        Public Property AlternatingRows As Boolean
        Public Property RowSubDividerColor As Color
        Public Property BorderColor As Color
        Public Property AllowHorizontalSplit As Boolean
        Public Property GroupByCaption As String
        Public Property UseCompatibleTextRendering As Boolean
        Public Property CellTips As CellTipEnum
            Get
                Return m_cellTips
            End Get
            Set(value As CellTipEnum)
                m_cellTips = value
                ShowCellToolTips = (value <> CellTipEnum.None)
            End Set
        End Property
        Private m_cellTips As CellTipEnum

        Public Shadows Property MultiSelect As MultiSelectEnum

        ''' <summary>
        ''' A value of 0 or less is ignored, and a small value is raised to the font height plus 5
        ''' pixels. So RowHeight can read back larger than it was set; for example, with a 13-pixel
        ''' font, setting 15 gives 18. The ComponentOne grid uses the height it is given.
        ''' </summary>
        Public Property RowHeight As Integer
            Get
                Return RowTemplate.Height
            End Get
            Set(value As Integer)
                ' Mono draws no cell text in a row less than 5 pixels taller than the font.
                If value > 0 Then RowTemplate.Height = Math.Max(value, Font.Height + 5)
            End Set
        End Property
#End Region

#Region "Permissions"
        Public Property AllowAddNew As Boolean

        Public Property AllowUpdate As Boolean
            Get
                Return Not [ReadOnly]
            End Get
            Set(value As Boolean)
                [ReadOnly] = Not value
                ApplyLocks()
            End Set
        End Property

        Public Property AllowDelete As Boolean
            Get
                Return AllowUserToDeleteRows
            End Get
            Set(value As Boolean)
                AllowUserToDeleteRows = value
            End Set
        End Property

        Public Property AllowColMove As Boolean
            Get
                Return AllowUserToOrderColumns
            End Get
            Set(value As Boolean)
                AllowUserToOrderColumns = value
            End Set
        End Property
#End Region

#Region "Binding"
        ''' <summary>
        ''' Binds to the form's BindingSource, which already exposes its table (the member is
        ''' ignored). Columns with the same field name keep their layout across reloads.
        ''' </summary>
        Public Sub SetDataBinding(dataSource As Object, dataMember As String, holdFields As Boolean)
            ' The holdFields argument is ignored. Existing columns whose field is still in the
            ' list are always kept, and columns whose field has gone are always dropped. In the
            ' ComponentOne grid, holdFields decides whether the current columns are kept or
            ' rebuilt from the new source.
            Quietly(Sub()
                        If MyBase.DataSource IsNot dataSource Then Me.DataSource = dataSource
                        EnsureColumns()
                        m_filter = ""
                        ApplyFilter()
                    End Sub)
        End Sub

        ''' <summary>Runs work while the grid moves the current cell itself (no row/cell events).</summary>
        Private Sub Quietly(work As Action)
            m_quiet += 1
            Try
                work()
            Finally
                m_quiet -= 1
            End Try
        End Sub

        Public Shadows Property DataSource As Object
            Get
                Return MyBase.DataSource
            End Get
            Set(value As Object)
                Dim bs = TryCast(value, BindingSource)
                If bs IsNot Nothing AndAlso bs.CurrencyManager IsNot m_watched Then
                    If m_watched IsNot Nothing Then RemoveHandler m_watched.ListChanged, AddressOf Source_ListChanged
                    m_watched = bs.CurrencyManager
                    AddHandler m_watched.ListChanged, AddressOf Source_ListChanged
                End If
                MyBase.DataSource = value
            End Set
        End Property
        Private m_watched As CurrencyManager

        ''' <summary>
        ''' Runs before the base grid hears of a reset (the forms replace the BindingSource's
        ''' data on every reload): an old position past the end of the new list is brought inside
        ''' it first, otherwise the base grid moves to a row that no longer exists.
        ''' </summary>
        Private Sub Source_ListChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs)
            Select Case e.ListChangedType
                Case System.ComponentModel.ListChangedType.ItemAdded, System.ComponentModel.ListChangedType.ItemDeleted, System.ComponentModel.ListChangedType.ItemChanged
                    Exit Sub
            End Select
            Dim cm = DirectCast(sender, CurrencyManager)
            ResetRowState()
            If cm.Count > 0 AndAlso cm.Position >= cm.Count Then
                ' The Position setter would first end the edit of the vanished item.
                Dim f = GetType(CurrencyManager).GetField("listposition", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                If f IsNot Nothing Then f.SetValue(cm, cm.Count - 1)
            End If
        End Sub

        Protected Overrides Sub OnDataSourceChanged(e As EventArgs)
            Quietly(Sub()
                        ResetRowState()
                        MyBase.OnDataSourceChanged(e)
                        EnsureColumns()
                    End Sub)
        End Sub

        Private Sub ResetRowState()
            m_rowDirty = False
            m_editFlag = False
            m_newRow = Nothing
            m_newRowStarted = False
        End Sub

        Private ReadOnly Property BoundSource As BindingSource
            Get
                Return TryCast(MyBase.DataSource, BindingSource)
            End Get
        End Property

        ''' <summary>Makes one column per field of the bound list; existing ones are kept.</summary>
        Private Sub EnsureColumns()
            Dim bs = BoundSource
            If bs Is Nothing Then Exit Sub
            Dim props = bs.GetItemProperties(Nothing)
            If props Is Nothing OrElse props.Count = 0 Then Exit Sub
            Dim names As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each p As System.ComponentModel.PropertyDescriptor In props
                names.Add(p.Name)
            Next
            For i As Integer = MyBase.Columns.Count - 1 To 0 Step -1
                If Not names.Contains(MyBase.Columns(i).DataPropertyName) Then MyBase.Columns.RemoveAt(i)
            Next
            For Each p As System.ComponentModel.PropertyDescriptor In props
                If FindColumn(p.Name) Is Nothing Then
                    Dim col As DataGridViewColumn
                    If p.PropertyType Is GetType(Boolean) Then
                        col = New DataGridViewCheckBoxColumn()
                    Else
                        col = New DataGridViewTextBoxColumn()
                    End If
                    col.Name = p.Name
                    col.DataPropertyName = p.Name
                    col.HeaderText = p.Name
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    MyBase.Columns.Add(col)
                End If
            Next
            ApplyLayout()
            ApplyLocks()
            LayoutFilterBoxes()
        End Sub

        Friend Function FindColumn(name As String) As DataGridViewColumn
            For Each c As DataGridViewColumn In MyBase.Columns
                If String.Equals(c.DataPropertyName, name, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            For Each c As DataGridViewColumn In MyBase.Columns
                If String.Equals(c.HeaderText, name, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function

        ''' <summary>The column of that field or caption; a name the grid lacks is an error.</summary>
        Friend Function ColumnNamed(name As String) As DataGridViewColumn
            Dim c = FindColumn(name)
            If c Is Nothing Then Throw New ArgumentException("No column named " & name)
            Return c
        End Function

        Friend Sub ApplyLocks()
            For Each c As DataGridViewColumn In MyBase.Columns
                Dim w = GridColumn.Of(Me, c)
                c.ReadOnly = w.Locked
            Next
        End Sub

        Friend Function CurrentRowView() As DataRowView
            Dim r = CurrentCellAddress.Y
            If r < 0 OrElse r >= MyBase.Rows.Count Then Return Nothing
            Return TryCast(MyBase.Rows(r).DataBoundItem, DataRowView)
        End Function
#End Region

#Region "Current cell"
        Public Property Row As Integer
            Get
                Return Math.Max(CurrentCellAddress.Y, 0)
            End Get
            Set(value As Integer)
                If value < 0 Then Exit Property
                If value >= MyBase.Rows.Count Then
                    If AllowAddNew Then StartNewRow()
                    Exit Property
                End If
                MoveTo(value, Col)
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return Math.Max(CurrentCellAddress.X, 0)
            End Get
            Set(value As Integer)
                If value < 0 OrElse value >= MyBase.Columns.Count OrElse MyBase.Rows.Count = 0 Then Exit Property
                MoveTo(Row, value)
            End Set
        End Property

        Public Property FirstRow As Integer
            Get
                Return Math.Max(FirstDisplayedScrollingRowIndex, 0)
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < MyBase.Rows.Count Then
                    Try
                        FirstDisplayedScrollingRowIndex = value
                    Catch ex As InvalidOperationException
                    End Try
                End If
            End Set
        End Property

        Private Sub MoveTo(r As Integer, c As Integer)
            If MyBase.Rows.Count = 0 OrElse MyBase.Columns.Count = 0 Then Exit Sub
            c = Math.Min(Math.Max(c, 0), MyBase.Columns.Count - 1)
            If Not MyBase.Columns(c).Visible Then
                Dim shown = VisibleColumns()
                If shown.Count = 0 Then Exit Sub
                c = shown(0).Index
            End If
            CurrentCell = MyBase.Rows(r).Cells(c)
        End Sub

        Public Sub MoveFirst()
            If MyBase.Rows.Count > 0 Then Row = 0
        End Sub

        Public Sub MoveLast()
            If MyBase.Rows.Count > 0 Then Row = MyBase.Rows.Count - 1
        End Sub

        Public Sub MovePrevious()
            If Row > 0 AndAlso Row < MyBase.Rows.Count Then Row = Row - 1
        End Sub

        Public Sub MoveNext()
            If Row + 1 < MyBase.Rows.Count Then Row = Row + 1
        End Sub

        ''' <summary>Leaves the current row like any move, then stands on a new empty row.</summary>
        Private Sub StartNewRow()
            Dim bs = BoundSource
            If bs Is Nothing OrElse MyBase.Columns.Count = 0 Then Exit Sub
            If CurrentCell IsNot Nothing AndAlso Not LeaveCell(True) Then Exit Sub
            Quietly(Sub()
                        Dim c = Col
                        Dim item = TryCast(bs.AddNew(), DataRowView)
                        ResetRowState()
                        m_newRow = item
                        Dim r = MyBase.Rows.Count - 1
                        For i As Integer = 0 To MyBase.Rows.Count - 1
                            If MyBase.Rows(i).DataBoundItem Is item Then r = i
                        Next
                        If r >= 0 Then MoveTo(r, c)
                    End Sub)
        End Sub

        ''' <summary>Raises OnAddNew once, when the new row gets its first edit.</summary>
        Private Sub NoteEdit()
            m_rowDirty = True
            If m_newRow IsNot Nothing AndAlso Not m_newRowStarted AndAlso CurrentRowView() Is m_newRow Then
                m_newRowStarted = True
                RaiseEvent OnAddNew(Me, EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Function SetCurrentCellAddressCore(columnIndex As Integer, rowIndex As Integer, setAnchorCellAddress As Boolean, validateCurrentCell As Boolean, throughMouseClick As Boolean) As Boolean
            Dim cur = CurrentCellAddress
            If m_quiet = 0 AndAlso cur.X >= 0 AndAlso cur.Y >= 0 AndAlso columnIndex >= 0 AndAlso rowIndex >= 0 AndAlso (columnIndex <> cur.X OrElse rowIndex <> cur.Y) Then
                Dim target = If(rowIndex < MyBase.Rows.Count, MyBase.Rows(rowIndex), Nothing)
                If Not LeaveCell(rowIndex <> cur.Y) Then Return False
                ' Leaving an untouched new row removes it; find the target row again.
                If target IsNot Nothing AndAlso target.Index >= 0 Then rowIndex = target.Index
                If rowIndex >= MyBase.Rows.Count OrElse columnIndex >= MyBase.Columns.Count Then Return False
            End If
            Return MyBase.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick)
        End Function

        ''' <summary>
        ''' Runs before the current cell moves: BeforeRowColChange with the editor still open,
        ''' then the cell edit ends (AfterColEdit); on a row change the row is committed.
        ''' False keeps the current cell.
        ''' </summary>
        Private Function LeaveCell(rowChanging As Boolean) As Boolean
            m_quiet += 1
            Try
                Dim e As New CancelEventArgs()
                RaiseEvent BeforeRowColChange(Me, e)
                If e.Cancel Then Return False
                If IsCurrentCellInEditMode AndAlso Not MyBase.EndEdit() Then Return False
                m_editFlag = False
                If rowChanging Then Return LeaveRow()
                Return True
            Finally
                m_quiet -= 1
            End Try
        End Function

        Private Function LeaveRow() As Boolean
            Dim drv = CurrentRowView()
            If drv Is Nothing Then Return True
            If Not m_rowDirty Then
                If drv Is m_newRow Then drv.CancelEdit()
                ResetRowState()
                Return True
            End If
            Dim e As New CancelEventArgs()
            RaiseEvent BeforeUpdate(Me, e)
            If e.Cancel Then Return False
            If m_rowDirty Then
                Try
                    drv.EndEdit()
                    ' Mono's DataView announces a committed new row a second time: drop the extra grid row.
                    If BoundSource IsNot Nothing AndAlso MyBase.Rows.Count <> BoundSource.Count Then BoundSource.ResetBindings(False)
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "Grid", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try
            End If
            ResetRowState()
            ' Raised once the move is over: the forms reload (rebind) inside AfterUpdate.
            If IsHandleCreated Then
                BeginInvoke(New MethodInvoker(AddressOf RaiseAfterUpdate))
            Else
                RaiseAfterUpdate()
            End If
            Return True
        End Function

        Private Sub RaiseAfterUpdate()
            RaiseEvent AfterUpdate(Me, EventArgs.Empty)
        End Sub
#End Region

#Region "Editing"
        ''' <summary>True while a cell editor is open (or the program said so).</summary>
        Public Property EditActive As Boolean
            Get
                Return IsCurrentCellInEditMode OrElse m_editFlag
            End Get
            Set(value As Boolean)
                m_editFlag = value
                If Not value Then DiscardCellEdit()
            End Set
        End Property

        ''' <summary>Closes an open cell editor, dropping what was typed.</summary>
        Private Sub DiscardCellEdit()
            If IsCurrentCellInEditMode Then
                MyBase.CancelEdit()
                MyBase.EndEdit()
            End If
        End Sub

        ''' <summary>Setting False discards the pending edit of the current row.</summary>
        Public WriteOnly Property DataChanged As Boolean
            Set(value As Boolean)
                m_rowDirty = value
                If value Then Exit Property
                DiscardCellEdit()
                Dim drv = CurrentRowView()
                If drv IsNot Nothing AndAlso drv IsNot m_newRow Then drv.CancelEdit()
                If CurrentCellAddress.Y >= 0 Then InvalidateRow(CurrentCellAddress.Y)
            End Set
        End Property

        Protected Overrides Sub OnCellBeginEdit(e As DataGridViewCellCancelEventArgs)
            RaiseEvent BeforeColEdit(Me, New BeforeColEditEventArgs())
            Dim drv = CurrentRowView()
            If drv IsNot Nothing Then drv.BeginEdit()
            m_cellChanged = False
            MyBase.OnCellBeginEdit(e)
        End Sub

        Protected Overrides Sub OnCellValueChanged(e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            If e.RowIndex >= 0 AndAlso e.RowIndex = CurrentCellAddress.Y Then
                m_cellChanged = True
                NoteEdit()
            End If
        End Sub

        ''' <summary>The first keystroke in the add-new row starts it (OnAddNew), before any move.</summary>
        Protected Overrides Sub OnEditingControlShowing(e As DataGridViewEditingControlShowingEventArgs)
            MyBase.OnEditingControlShowing(e)
            RemoveHandler e.Control.TextChanged, AddressOf Editor_TextChanged
            AddHandler e.Control.TextChanged, AddressOf Editor_TextChanged
        End Sub

        Private Sub Editor_TextChanged(sender As Object, e As EventArgs)
            If Not IsCurrentCellInEditMode OrElse sender IsNot EditingControl OrElse m_newRow Is Nothing OrElse CurrentRowView() IsNot m_newRow Then Exit Sub
            If DirectCast(sender, Control).Text <> Convert.ToString(CurrentCell.FormattedValue) Then NoteEdit()
        End Sub

        Protected Overrides Sub OnCellEndEdit(e As DataGridViewCellEventArgs)
            ' An edit ended without a move (focus left the grid, Enter on the last row) stays
            ' "active" until the cell is left, so BeforeRowColChange still sees it.
            If m_cellChanged Then m_editFlag = True
            m_cellChanged = False
            MyBase.OnCellEndEdit(e)
            RaiseEvent AfterColEdit(Me, New ColEventArgs())
        End Sub

        Protected Overrides Sub OnCellToolTipTextNeeded(e As DataGridViewCellToolTipTextNeededEventArgs)
            MyBase.OnCellToolTipTextNeeded(e)
            If m_cellTips = CellTipEnum.None OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Exit Sub
            Dim a As New FetchCellTipsEventArgs()
            RaiseEvent FetchCellTips(Me, a)
            If a.CellTip IsNot Nothing Then e.ToolTipText = a.CellTip
        End Sub

        Protected Overrides Sub OnDataError(displayErrorDialogIfNoHandler As Boolean, e As DataGridViewDataErrorEventArgs)
            ' A value outside a combo list is shown as it is.
            If e.ColumnIndex >= 0 AndAlso TypeOf MyBase.Columns(e.ColumnIndex) Is DataGridViewComboBoxColumn AndAlso (e.Context And DataGridViewDataErrorContexts.Formatting) <> 0 Then
                e.ThrowException = False
                Exit Sub
            End If
            MyBase.OnDataError(displayErrorDialogIfNoHandler, e)
        End Sub

        ''' <summary>Removes a row from the bound list (the forms delete it in SQL themselves).</summary>
        Public Sub Delete(row As Integer)
            If row < 0 OrElse row >= MyBase.Rows.Count Then Exit Sub
            Dim drv = TryCast(MyBase.Rows(row).DataBoundItem, DataRowView)
            If drv Is Nothing Then Exit Sub
            Quietly(Sub()
                        DiscardCellEdit()
                        If drv Is CurrentRowView() Then ResetRowState()
                        If drv Is m_newRow Then
                            m_newRow = Nothing
                            drv.CancelEdit()
                        Else
                            If drv.IsEdit Then drv.CancelEdit()
                            drv.Delete()
                        End If
                    End Sub)
        End Sub

        ''' <summary>Value of any cell (row in view order, column by index or field name).</summary>
        Default Public Shadows ReadOnly Property Item(row As Integer, col As Integer) As Object
            Get
                If row < 0 OrElse row >= MyBase.Rows.Count OrElse col < 0 OrElse col >= MyBase.Columns.Count Then Return String.Empty
                Return CellValue(row, MyBase.Columns(col))
            End Get
        End Property

        Default Public Shadows ReadOnly Property Item(row As Integer, colName As String) As Object
            Get
                Dim c = FindColumn(colName)
                Return If(c Is Nothing, String.Empty, Item(row, c.Index))
            End Get
        End Property

        Friend Function CellValue(row As Integer, c As DataGridViewColumn) As Object
            Dim drv = TryCast(MyBase.Rows(row).DataBoundItem, DataRowView)
            If drv IsNot Nothing AndAlso c.DataPropertyName <> "" AndAlso drv.Row.Table.Columns.Contains(c.DataPropertyName) Then
                Return drv(c.DataPropertyName)
            End If
            Dim v = MyBase.Rows(row).Cells(c.Index).Value
            Return If(v, DBNull.Value)
        End Function
#End Region

#Region "Collections"
        Public Shadows ReadOnly Property Columns As GridColumnCollection
            Get
                Return m_columns
            End Get
        End Property

        Public ReadOnly Property Splits As SplitCollection
            Get
                Return m_splits
            End Get
        End Property

        ''' <summary>Rows in the view, plus the add-new row when AllowAddNew (an untouched new row is that row).</summary>
        Friend ReadOnly Property ViewRowCount As Integer
            Get
                Return MyBase.Rows.Count + If(AllowAddNew AndAlso (m_newRow Is Nothing OrElse m_newRowStarted), 1, 0)
            End Get
        End Property

        Friend ReadOnly Property GridColumns As DataGridViewColumnCollection
            Get
                Return MyBase.Columns
            End Get
        End Property

        Public Class GridColumnCollection
            Private ReadOnly m_grid As C1TrueDBGrid
            Friend Sub New(grid As C1TrueDBGrid)
                m_grid = grid
            End Sub
            Public ReadOnly Property Count As Integer
                Get
                    Return m_grid.GridColumns.Count
                End Get
            End Property
            Default Public ReadOnly Property Item(index As Integer) As GridColumn
                Get
                    Return GridColumn.Of(m_grid, m_grid.GridColumns(index))
                End Get
            End Property
            Default Public ReadOnly Property Item(name As String) As GridColumn
                Get
                    Return GridColumn.Of(m_grid, m_grid.ColumnNamed(name))
                End Get
            End Property
            Public Function IndexOf(name As String) As Integer
                Dim c = m_grid.FindColumn(name)
                Return If(c Is Nothing, -1, c.Index)
            End Function
        End Class

        ''' <summary>A column seen through the current row.</summary>
        Public Class GridColumn
            Private ReadOnly m_grid As C1TrueDBGrid
            Friend Column As DataGridViewColumn
            Private m_filterText As String = ""
            Friend Locked As Boolean
            Public ReadOnly Property ValueItems As ValueItems
            Public Property FilterDropdown As Boolean
            Public Property FilterMultiSelect As Boolean
            Public Property FilterEscape As String

            Private Sub New(grid As C1TrueDBGrid, column As DataGridViewColumn)
                m_grid = grid
                Me.Column = column
                ValueItems = New ValueItems(Me)
            End Sub

            Friend Shared Function [Of](grid As C1TrueDBGrid, column As DataGridViewColumn) As GridColumn
                Dim w = TryCast(column.Tag, GridColumn)
                If w Is Nothing Then
                    w = New GridColumn(grid, column)
                    column.Tag = w
                End If
                Return w
            End Function

            Friend ReadOnly Property Grid As C1TrueDBGrid
                Get
                    Return m_grid
                End Get
            End Property

            Public ReadOnly Property DataField As String
                Get
                    Return Column.DataPropertyName
                End Get
            End Property

            Public ReadOnly Property Caption As String
                Get
                    Return Column.HeaderText
                End Get
            End Property

            Private ReadOnly Property IsEditing As Boolean
                Get
                    Return m_grid.IsCurrentCellInEditMode AndAlso m_grid.CurrentCellAddress.X = Column.Index
                End Get
            End Property

            Private Function EditedText() As String
                If m_grid.EditingControl IsNot Nothing Then Return m_grid.EditingControl.Text
                Return Convert.ToString(m_grid.CurrentCell.EditedFormattedValue)
            End Function

            ''' <summary>Value in the current row (the editor's text while it is open).</summary>
            Public Property Value As Object
                Get
                    If IsEditing Then Return EditedText()
                    Dim r = m_grid.CurrentCellAddress.Y
                    If r < 0 OrElse r >= m_grid.Rows.Count Then Return DBNull.Value
                    Return m_grid.CellValue(r, Column)
                End Get
                Set(value As Object)
                    SetValue(value)
                End Set
            End Property

            ''' <summary>Displayed text in the current row; a date as the provider reads it back.</summary>
            Public Property Text As String
                Get
                    Dim v = Value
                    If IsDBNull(v) Then Return ""
                    ' A date always comes back in this fixed invariant form, whatever display
                    ' format the column has. The ComponentOne column's Text gives the cell as it
                    ' is displayed.
                    If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                    Return Convert.ToString(v)
                End Get
                Set(value As String)
                    SetValue(value)
                End Set
            End Property

            Private Sub SetValue(value As Object)
                If IsEditing AndAlso m_grid.EditingControl IsNot Nothing Then
                    m_grid.EditingControl.Text = Convert.ToString(value)
                    m_grid.NotifyCurrentCellDirty(True)
                    Exit Sub
                End If
                Dim drv = m_grid.CurrentRowView()
                If drv Is Nothing Then Exit Sub
                Dim dc = drv.Row.Table.Columns(Column.DataPropertyName)
                If dc Is Nothing Then Exit Sub
                If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "" AndAlso dc.DataType IsNot GetType(String)) Then value = DBNull.Value
                drv.BeginEdit()
                drv(dc.ColumnName) = value
                m_grid.NoteEdit()
                m_grid.InvalidateRow(m_grid.CurrentCellAddress.Y)
            End Sub

            ''' <summary>Text the filter bar matches in this column ("" = no filter).</summary>
            Public Property FilterText As String
                Get
                    Return m_filterText
                End Get
                Set(value As String)
                    m_filterText = If(value, "")
                    m_grid.FilterTextChanged(Me)
                End Set
            End Property
        End Class

        Public Class ValueItems
            Private ReadOnly m_col As GridColumn
            Private m_presentation As PresentationEnum
            Private m_set As Boolean
            Public Property MaxComboItems As Integer = 5
            Public ReadOnly Property Values As ValueItemCollection

            Friend Sub New(col As GridColumn)
                m_col = col
                Values = New ValueItemCollection(Me)
            End Sub

            ''' <summary>CheckBox for Boolean fields unless the program set another one.</summary>
            Public Property Presentation As PresentationEnum
                Get
                    If m_set Then Return m_presentation
                    If TypeOf m_col.Column Is DataGridViewCheckBoxColumn Then Return PresentationEnum.CheckBox
                    Return PresentationEnum.Normal
                End Get
                Set(value As PresentationEnum)
                    m_presentation = value
                    m_set = True
                    Refresh()
                End Set
            End Property

            ''' <summary>A combo presentation with values gets a combo editor.</summary>
            Friend Sub Refresh()
                Dim wantCombo = m_set AndAlso m_presentation = PresentationEnum.ComboBox AndAlso Values.Count > 0
                m_col.Grid.UseComboEditor(m_col, wantCombo)
            End Sub
        End Class

        Public Class ValueItemCollection
            Inherits System.Collections.ObjectModel.Collection(Of ValueItem)
            Private ReadOnly m_owner As ValueItems
            Friend Sub New(owner As ValueItems)
                m_owner = owner
            End Sub
            Protected Overrides Sub InsertItem(index As Integer, item As ValueItem)
                MyBase.InsertItem(index, item)
                m_owner.Refresh()
            End Sub
            Protected Overrides Sub ClearItems()
                MyBase.ClearItems()
                m_owner.Refresh()
            End Sub
        End Class

        Public Class SplitCollection
            ''' <summary>
            ''' A single split is made once per grid, and Item returns it for any index. The
            ''' ComponentOne grid keeps one split per pane, and an index with no split is not
            ''' accepted there.
            ''' </summary>
            Private ReadOnly m_split As Split
            Friend Sub New(grid As C1TrueDBGrid)
                m_split = New Split(grid)
            End Sub
            Default Public ReadOnly Property Item(index As Integer) As Split
                Get
                    Return m_split
                End Get
            End Property
        End Class

        Public Class Split
            Private ReadOnly m_grid As C1TrueDBGrid
            Public ReadOnly Property Rows As SplitRows
            Public ReadOnly Property DisplayColumns As DisplayColumnCollection
            Friend Sub New(grid As C1TrueDBGrid)
                m_grid = grid
                Rows = New SplitRows(grid)
                DisplayColumns = New DisplayColumnCollection(grid)
            End Sub
        End Class

        Public Class SplitRows
            Private ReadOnly m_grid As C1TrueDBGrid
            Friend Sub New(grid As C1TrueDBGrid)
                m_grid = grid
            End Sub
            Public ReadOnly Property Count As Integer
                Get
                    Return m_grid.ViewRowCount
                End Get
            End Property
        End Class

        Public Class DisplayColumnCollection
            Private ReadOnly m_grid As C1TrueDBGrid
            Friend Sub New(grid As C1TrueDBGrid)
                m_grid = grid
            End Sub
            Default Public ReadOnly Property Item(index As Integer) As DisplayColumn
                Get
                    Return New DisplayColumn(m_grid, m_grid.GridColumns(index))
                End Get
            End Property
            Default Public ReadOnly Property Item(name As String) As DisplayColumn
                Get
                    Return New DisplayColumn(m_grid, m_grid.ColumnNamed(name))
                End Get
            End Property
        End Class

        ''' <summary>How a column shows: visibility, width, read-only, caption.</summary>
        Public Class DisplayColumn
            Private ReadOnly m_grid As C1TrueDBGrid
            Private ReadOnly m_col As DataGridViewColumn
            Friend Sub New(grid As C1TrueDBGrid, col As DataGridViewColumn)
                m_grid = grid
                m_col = col
            End Sub
            Public ReadOnly Property Name As String
                Get
                    Return m_col.HeaderText
                End Get
            End Property
            Public Property Visible As Boolean
                Get
                    Return m_col.Visible
                End Get
                Set(value As Boolean)
                    m_col.Visible = value
                    m_grid.LayoutFilterBoxes()
                End Set
            End Property
            Public Property Locked As Boolean
                Get
                    Return GridColumn.Of(m_grid, m_col).Locked
                End Get
                Set(value As Boolean)
                    GridColumn.Of(m_grid, m_col).Locked = value
                    m_col.ReadOnly = value
                End Set
            End Property
        End Class

        ''' <summary>Swaps a column between a text and a combo editor, keeping its place.</summary>
        Friend Sub UseComboEditor(w As GridColumn, combo As Boolean)
            Dim old = w.Column
            If Not MyBase.Columns.Contains(old) Then Exit Sub
            Dim isCombo = TypeOf old Is DataGridViewComboBoxColumn
            If combo = isCombo Then
                If combo Then FillCombo(DirectCast(old, DataGridViewComboBoxColumn), w)
                Exit Sub
            End If
            If Not combo Then Exit Sub
            Dim cb As New DataGridViewComboBoxColumn() With {
                .Name = old.Name, .DataPropertyName = old.DataPropertyName, .HeaderText = old.HeaderText,
                .Width = old.Width, .Visible = old.Visible, .ReadOnly = old.ReadOnly,
                .SortMode = DataGridViewColumnSortMode.NotSortable,
                .DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing, .Tag = w}
            FillCombo(cb, w)
            Dim cur = CurrentCellAddress
            Dim idx = old.Index
            Dim disp = old.DisplayIndex
            Quietly(Sub()
                        If IsCurrentCellInEditMode Then MyBase.EndEdit()
                        MyBase.Columns.RemoveAt(idx)
                        MyBase.Columns.Insert(idx, cb)
                        cb.DisplayIndex = disp
                        w.Column = cb
                        If cur.Y >= 0 AndAlso cur.Y < MyBase.Rows.Count AndAlso cur.X >= 0 Then CurrentCell = MyBase.Rows(cur.Y).Cells(cur.X)
                    End Sub)
            LayoutFilterBoxes()
        End Sub

        Private Sub FillCombo(cb As DataGridViewComboBoxColumn, w As GridColumn)
            cb.Items.Clear()
            For Each v In w.ValueItems.Values
                If Not cb.Items.Contains(v.Value) Then cb.Items.Add(v.Value)
            Next
            cb.MaxDropDownItems = Math.Max(1, w.ValueItems.MaxComboItems)
        End Sub
#End Region

#Region "Filter bar"
        ''' <summary>Shows a row of boxes under the headers; typing filters the bound rows.</summary>
        Public Property FilterBar As Boolean
            Get
                Return m_filterBar
            End Get
            Set(value As Boolean)
                If m_filterBar = value Then Exit Property
                m_filterBar = value
                ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
                ' The caption stays in the middle, the filter box takes the lower third.
                ColumnHeadersHeight = If(value, 3 * (Font.Height + 7), Font.Height + 9)
                LayoutFilterBoxes()
            End Set
        End Property

        ''' <summary>True while the user is typing in the filter bar.</summary>
        Public ReadOnly Property FilterActive As Boolean
            Get
                For Each tb In m_filterBoxes.Values
                    If tb.Focused Then Return True
                Next
                Return False
            End Get
        End Property

        Friend Sub LayoutFilterBoxes()
            For Each c As DataGridViewColumn In New List(Of DataGridViewColumn)(m_filterBoxes.Keys)
                If Not MyBase.Columns.Contains(c) Then
                    Controls.Remove(m_filterBoxes(c))
                    m_filterBoxes(c).Dispose()
                    m_filterBoxes.Remove(c)
                End If
            Next
            If Not m_filterBar Then
                For Each tb In m_filterBoxes.Values
                    tb.Visible = False
                Next
                Exit Sub
            End If
            For Each c As DataGridViewColumn In MyBase.Columns
                Dim tb As TextBox = Nothing
                If Not m_filterBoxes.TryGetValue(c, tb) Then
                    tb = New TextBox() With {.BorderStyle = BorderStyle.FixedSingle, .Tag = c}
                    tb.Text = GridColumn.Of(Me, c).FilterText
                    AddHandler tb.TextChanged, AddressOf FilterBox_TextChanged
                    m_filterBoxes(c) = tb
                    Controls.Add(tb)
                End If
                Dim rc As Rectangle = Rectangle.Empty
                If c.Visible Then
                    Try
                        rc = GetCellDisplayRectangle(c.Index, -1, False)
                    Catch
                        rc = Rectangle.Empty
                    End Try
                End If
                If rc.Width > 4 Then
                    Dim h = Math.Min(rc.Height \ 3, Font.Height + 7)
                    tb.SetBounds(rc.X + 1, rc.Bottom - h, rc.Width - 2, h - 1)
                    tb.Visible = True
                Else
                    tb.Visible = False
                End If
            Next
        End Sub

        Private Sub FilterBox_TextChanged(sender As Object, e As EventArgs)
            Dim tb = DirectCast(sender, TextBox)
            Dim c = DirectCast(tb.Tag, DataGridViewColumn)
            If Not MyBase.Columns.Contains(c) Then Exit Sub
            Dim w = GridColumn.Of(Me, c)
            If w.FilterText <> tb.Text Then w.FilterText = tb.Text
        End Sub

        Friend Sub FilterTextChanged(w As GridColumn)
            Dim tb As TextBox = Nothing
            If m_filterBoxes.TryGetValue(w.Column, tb) AndAlso tb.Text <> w.FilterText Then tb.Text = w.FilterText
            ApplyFilter()
        End Sub

        ''' <summary>Every column's filter text becomes one BindingSource.Filter ("contains").</summary>
        Private Sub ApplyFilter()
            Dim parts As New List(Of String)
            For Each c As DataGridViewColumn In MyBase.Columns
                Dim t = GridColumn.Of(Me, c).FilterText
                If t <> "" AndAlso c.DataPropertyName <> "" Then
                    Dim field = "[" & c.DataPropertyName.Replace("\", "\\").Replace("]", "\]") & "]"
                    Dim text As New System.Text.StringBuilder()
                    For Each ch As Char In t
                        Select Case ch
                            Case "'"c : text.Append("''")
                            Case "*"c, "%"c, "["c, "]"c : text.Append("[").Append(ch).Append("]")
                            Case Else : text.Append(ch)
                        End Select
                    Next
                    parts.Add("CONVERT(" & field & ", 'System.String') LIKE '%" & text.ToString() & "%'")
                End If
            Next
            Dim expr = String.Join(" AND ", parts)
            Dim bs = BoundSource
            If bs Is Nothing OrElse expr = m_filter Then Exit Sub
            Quietly(Sub()
                        If IsCurrentCellInEditMode Then MyBase.EndEdit()
                        ' The view refreshes only with no current cell standing on a vanishing row.
                        Dim c = Col
                        CurrentCell = Nothing
                        bs.Filter = If(expr = "", Nothing, expr)
                        m_filter = expr
                        ResetRowState()
                        If MyBase.Rows.Count > 0 Then MoveTo(0, c)
                    End Sub)
        End Sub

        Protected Overrides Sub OnColumnWidthChanged(e As DataGridViewColumnEventArgs)
            MyBase.OnColumnWidthChanged(e)
            LayoutFilterBoxes()
        End Sub

        Protected Overrides Sub OnColumnDisplayIndexChanged(e As DataGridViewColumnEventArgs)
            MyBase.OnColumnDisplayIndexChanged(e)
            If m_quiet = 0 Then LayoutFilterBoxes()
        End Sub

        Protected Overrides Sub OnScroll(e As ScrollEventArgs)
            MyBase.OnScroll(e)
            LayoutFilterBoxes()
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            LayoutFilterBoxes()
        End Sub
#End Region

#Region "Layout files and export"
        Private Class ColumnLayout
            Public Width As Integer = -1
            Public Visible As Boolean = True
            Public Order As Integer = -1
            Public Caption As String
            Public Sequence As Integer     ' place of the column in the file: its index in Columns
        End Class

        ''' <summary>Reads column order/width/visibility/caption; a missing or foreign file is ignored.</summary>
        Public Sub LoadLayout(fileName As String)
            Try
                If String.IsNullOrEmpty(fileName) OrElse Not File.Exists(fileName) Then Exit Sub
                Dim doc As New XmlDocument()
                doc.Load(fileName)
                Dim nodes = doc.SelectNodes("/GridLayout/Column")
                If nodes Is Nothing OrElse nodes.Count = 0 Then Exit Sub
                m_layout.Clear()
                For Each n As XmlElement In nodes
                    Dim name = n.GetAttribute("Name")
                    If name = "" Then Continue For
                    Dim l As New ColumnLayout()
                    Integer.TryParse(n.GetAttribute("Width"), l.Width)
                    Integer.TryParse(n.GetAttribute("Order"), l.Order)
                    l.Visible = (n.GetAttribute("Visible") <> "False")
                    If n.HasAttribute("Caption") Then l.Caption = n.GetAttribute("Caption")
                    l.Sequence = m_layout.Count
                    m_layout(name) = l
                Next
            Catch ex As Exception
                Exit Sub
            End Try
            ApplyLayout()
        End Sub

        Private Sub ApplyLayout()
            If m_layout.Count = 0 Then Exit Sub
            Quietly(Sub()
                        ' Columns(i) follows the file's column sequence (the program reads columns by index).
                        Dim inFile As New List(Of DataGridViewColumn)
                        For Each c As DataGridViewColumn In MyBase.Columns
                            If m_layout.ContainsKey(c.DataPropertyName) Then inFile.Add(c)
                        Next
                        inFile.Sort(Function(a, b) m_layout(a.DataPropertyName).Sequence.CompareTo(m_layout(b.DataPropertyName).Sequence))
                        For k As Integer = 0 To inFile.Count - 1
                            If inFile(k).Index <> k Then
                                MyBase.Columns.Remove(inFile(k))
                                MyBase.Columns.Insert(k, inFile(k))
                            End If
                        Next
                        Dim ordered As New List(Of KeyValuePair(Of Integer, DataGridViewColumn))
                        For Each c As DataGridViewColumn In MyBase.Columns
                            Dim l As ColumnLayout = Nothing
                            If Not m_layout.TryGetValue(c.DataPropertyName, l) Then Continue For
                            If l.Width > 0 Then c.Width = l.Width
                            c.Visible = l.Visible
                            If l.Caption IsNot Nothing Then c.HeaderText = l.Caption
                            If l.Order >= 0 Then ordered.Add(New KeyValuePair(Of Integer, DataGridViewColumn)(l.Order, c))
                        Next
                        ordered.Sort(Function(a, b) a.Key.CompareTo(b.Key))
                        For Each kv In ordered
                            If kv.Key < MyBase.Columns.Count Then kv.Value.DisplayIndex = kv.Key
                        Next
                    End Sub)
            LayoutFilterBoxes()
        End Sub

        ''' <summary>Writes column order/width/visibility/caption as XML.</summary>
        Public Sub SaveLayout(fileName As String)
            Dim dir = Path.GetDirectoryName(fileName)
            If Not String.IsNullOrEmpty(dir) AndAlso Not Directory.Exists(dir) Then Directory.CreateDirectory(dir)
            Dim doc = If(m_closedLayout, LayoutDocument())
            doc.Save(fileName)
        End Sub

        ' Mono disposes an MDI child before raising its FormClosed, where the forms save their
        ' layout; the disposed grid has no columns left, so their layout is taken just before.
        Private m_closedLayout As XmlDocument

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso m_closedLayout Is Nothing Then m_closedLayout = LayoutDocument()
            MyBase.Dispose(disposing)
        End Sub

        Private Function LayoutDocument() As XmlDocument
            Dim doc As New XmlDocument()
            Dim root = doc.CreateElement("GridLayout")
            doc.AppendChild(root)
            For Each c As DataGridViewColumn In MyBase.Columns
                Dim n = doc.CreateElement("Column")
                n.SetAttribute("Name", c.DataPropertyName)
                n.SetAttribute("Caption", c.HeaderText)
                n.SetAttribute("Width", c.Width.ToString())
                n.SetAttribute("Visible", c.Visible.ToString())
                n.SetAttribute("Order", c.DisplayIndex.ToString())
                root.AppendChild(n)
            Next
            Return doc
        End Function

        ''' <summary>Asks for a file and writes the visible columns of the rows in view as CSV.</summary>
        Public Sub ExportTo()
            Using dlg As New SaveFileDialog()
                dlg.Filter = "CSV file (*.csv)|*.csv|All files (*.*)|*.*"
                dlg.DefaultExt = "csv"
                If dlg.ShowDialog(FindForm()) <> DialogResult.OK Then Exit Sub
                Dim cols = VisibleColumns()
                Using w As New StreamWriter(dlg.FileName, False, System.Text.Encoding.UTF8)
                    w.WriteLine(String.Join(",", cols.ConvertAll(Function(x) CsvField(x.HeaderText))))
                    For r As Integer = 0 To MyBase.Rows.Count - 1
                        Dim rr = r
                        w.WriteLine(String.Join(",", cols.ConvertAll(Function(x) CsvField(Convert.ToString(CellValue(rr, x))))))
                    Next
                End Using
            End Using
        End Sub

        ''' <summary>Visible columns in display order.</summary>
        Private Function VisibleColumns() As List(Of DataGridViewColumn)
            Dim cols As New List(Of DataGridViewColumn)
            For Each c As DataGridViewColumn In MyBase.Columns
                If c.Visible Then cols.Add(c)
            Next
            cols.Sort(Function(a, b) a.DisplayIndex.CompareTo(b.DisplayIndex))
            Return cols
        End Function

        Private Shared Function CsvField(s As String) As String
            If s Is Nothing Then Return ""
            If s.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then Return """" & s.Replace("""", """""") & """"
            Return s
        End Function
#End Region
    End Class

    ''' <summary>
    ''' The drop-down list the designers place on the forms: styling only, bound to a
    ''' BindingSource, never shown.
    ''' </summary>
    Public Class C1TrueDBDropdown
        Inherits DataGridView

        Public Sub New()
            AllowUserToAddRows = False
            [ReadOnly] = True
        End Sub

        Public Property PropBag As String
        Public ReadOnly Property Images As New List(Of Image)
        Public ReadOnly Property RowDivider As New GridLine()
        Public Property AllowColMove As Boolean
        Public Property AllowColSelect As Boolean
        Public Property AllowRowSizing As RowSizingEnum
        Public Property AlternatingRows As Boolean
        Public Property CaptionStyle As Style
        Public Property ColumnCaptionHeight As Integer
        Public Property ColumnFooterHeight As Integer
        Public Property ColumnSelectorStyle As Style
        Public Property EvenRowStyle As Style
        Public Property FetchRowStyles As Boolean
        Public Property FooterStyle As Style
        Public Property HeadingHotStyle As Style
        Public Property HeadingStyle As Style
        Public Property HighLightRowStyle As Style
        Public Property OddRowStyle As Style
        Public Property RecordSelectorStyle As Style
        Public Property RowSelectorStyle As Style
        Public Property RowSubDividerColor As Color
        Public Property ScrollTips As Boolean
        Public Property Style As Style
        Public Property UseCompatibleTextRendering As Boolean
        ''' <summary>
        ''' ValueMember is only stored, and no value is ever taken from this list, which stays
        ''' hidden. In the ComponentOne dropdown, ValueMember names the field whose value is written
        ''' into the grid cell when the user picks a row.
        ''' </summary>
        Public Property ValueMember As String

        ''' <summary>Binds to the form's BindingSource (the member is ignored, as on the grid).</summary>
        Public Sub SetDataBinding(dataSource As Object, dataMember As String, holdFields As Boolean)
            If MyBase.DataSource IsNot dataSource Then MyBase.DataSource = dataSource
        End Sub

        Protected Overrides Sub SetVisibleCore(value As Boolean)
            MyBase.SetVisibleCore(False)
        End Sub

        Public Class GridLine
            Public Property Color As Color
            Public Property Style As LineStyleEnum
        End Class
    End Class

End Namespace
