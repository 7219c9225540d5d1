' Stand-in for Infragistics.Win.UltraWinGrid (the data grid, its layout, bands, columns, rows and cells), written from its callers.
Imports System.Collections.Generic
Imports Infragistics.Win

Namespace Global.Infragistics.Win.UltraWinGrid

    Public Enum SelectType
        [Default]
        None
        Extended
    End Enum

    Public Enum CellClickAction
        [Default]
        RowSelect
    End Enum

    Public Enum AllowAddNew
        [Default]
        No
        TemplateOnTop
    End Enum

    Public Enum AllowColMoving
        [Default]
        WithinGroup
    End Enum

    Public Enum ViewStyleBand
        [Default]
        OutlookGroupBy
    End Enum

    Public Enum HeaderClickAction
        [Default]
        SortSingle
        SortMulti
    End Enum

    Public Enum ChildRow
        First
    End Enum

    Public Enum SiblingRow
        [Next]
    End Enum

    Public Enum ScrollStyle
        [Default]
        Immediate
    End Enum

    Public Enum ScrollBounds
        [Default]
        ScrollToLastItem
    End Enum

    Public Enum TabNavigation
        [Default]
        NextControl
        NextControlOnLastCell
    End Enum

    Public Enum RowLayoutSizing
        [Default]
    End Enum

    Public Enum Activation
        [Default]
        Disabled
    End Enum

    Public Enum ColumnAutoSizeMode
        [Default]
        AllRowsInBand
    End Enum

    Public Enum AutoFitStyle
        [Default]
    End Enum

    Public Enum SortIndicator
        [Default]
        Ascending
    End Enum

    Public Enum UltraGridAction
        EnterEditMode
    End Enum

    ''' <summary>The header of a column or group.</summary>
    Public Class ColumnHeader
        Private ReadOnly _column As UltraGridColumn
        Private _caption As String

        Friend Sub New(ByVal column As UltraGridColumn)
            _column = column
        End Sub

        Public Property Appearance As New Appearance()
        Public Property VisiblePosition As Integer = -1

        ''' <summary>The caption; the key when none is set.</summary>
        Public Property Caption As String
            Get
                If _caption Is Nothing AndAlso _column IsNot Nothing Then Return _column.Key
                Return _caption
            End Get
            Set(ByVal value As String)
                _caption = value
                If _column IsNot Nothing Then _column.ApplyToGrid()
            End Set
        End Property
    End Class

    Public Class RowLayoutColumnInfo
        Public Property OriginX As Integer
        Public Property OriginY As Integer
        Public Property SpanX As Integer
        Public Property SpanY As Integer
        Public Property PreferredCellSize As Size
    End Class

    ''' <summary>A column of a band, matched by key to a field of the bound data.</summary>
    Public Class UltraGridColumn
        Private ReadOnly _key As String
        Private ReadOnly _header As ColumnHeader
        Private _hidden As Boolean
        Private _width As Integer
        Private _activation As Activation
        Private _valueList As ValueList
        Friend Band As UltraGridBand

        Public Sub New(ByVal key As String)
            _key = key
            _header = New ColumnHeader(Me)
        End Sub

        ''' <summary>The designer's layout numbers after the key are kept out of use.</summary>
        Public Sub New(ByVal key As String, ByVal ParamArray layoutInfo() As Object)
            Me.New(key)
        End Sub

        Public ReadOnly Property Key As String
            Get
                Return _key
            End Get
        End Property

        Public ReadOnly Property Header As ColumnHeader
            Get
                Return _header
            End Get
        End Property

        Public Property AutoEdit As Boolean = True
        Public Property AutoSizeMode As ColumnAutoSizeMode
        Public Property CellAppearance As New Appearance()
        Public Property RowLayoutColumnInfo As New RowLayoutColumnInfo()
        Public Property SupportDataErrorInfo As Integer
        Public Property Format As String
        Public Property Tag As Object
        Friend SortDescending As Boolean

        ''' <summary>A control whose kind draws the cells: a ProgressBar shows the value as a bar.</summary>
        Public Property EditorControl As Control
        Public Property Style As Integer

        Public Property Hidden As Boolean
            Get
                Return _hidden
            End Get
            Set(ByVal value As Boolean)
                _hidden = value
                ApplyToGrid()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Dim c As DataGridViewColumn = GridColumn()
                If c IsNot Nothing Then Return c.Width
                Return _width
            End Get
            Set(ByVal value As Integer)
                _width = value
                ApplyToGrid()
            End Set
        End Property

        Public Property CellActivation As Activation
            Get
                Return _activation
            End Get
            Set(ByVal value As Activation)
                _activation = value
                ApplyToGrid()
            End Set
        End Property

        ''' <summary>Values shown through this list: a cell shows the DisplayText of the item holding its value.</summary>
        Public Property ValueList As ValueList
            Get
                Return _valueList
            End Get
            Set(ByVal value As ValueList)
                _valueList = value
                Dim g As UltraGrid = If(Band Is Nothing, Nothing, Band.Grid)
                If g IsNot Nothing Then g.Invalidate()
            End Set
        End Property

        Public ReadOnly Property Index As Integer
            Get
                If Band Is Nothing Then Return -1
                Return Band.Columns.IndexOf(Me)
            End Get
        End Property

        Friend Function GridColumn() As DataGridViewColumn
            If Band Is Nothing OrElse Band.Grid Is Nothing OrElse Band.Index <> 0 Then Return Nothing
            Dim g As UltraGrid = Band.Grid
            For Each c As DataGridViewColumn In g.Columns
                If String.Equals(c.DataPropertyName, _key, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(c.Name, _key, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function

        ''' <summary>Puts caption, visibility, width, order and editability on the shown column.</summary>
        Friend Sub ApplyToGrid()
            Dim c As DataGridViewColumn = GridColumn()
            If c Is Nothing Then Return
            c.HeaderText = _header.Caption
            c.Visible = Not _hidden
            If _width > 0 Then c.Width = _width
            If _header.VisiblePosition >= 0 AndAlso _header.VisiblePosition < c.DataGridView.Columns.Count Then c.DisplayIndex = _header.VisiblePosition
            c.ReadOnly = _activation = Activation.Disabled
            If CellAppearance IsNot Nothing Then
                If Not CellAppearance.BackColor.IsEmpty Then c.DefaultCellStyle.BackColor = CellAppearance.BackColor
                If Not CellAppearance.ForeColor.IsEmpty Then c.DefaultCellStyle.ForeColor = CellAppearance.ForeColor
            End If
            If _activation = Activation.Disabled Then c.DefaultCellStyle.ForeColor = SystemColors.GrayText
        End Sub

        Public Overrides Function ToString() As String
            Return _key
        End Function
    End Class

    Public Class ColumnsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraGridColumn)
        Private ReadOnly _band As UltraGridBand

        Friend Sub New(ByVal band As UltraGridBand)
            _band = band
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As UltraGridColumn
            Get
                Dim c As UltraGridColumn = Find(key)
                If c Is Nothing Then Throw New ArgumentException("No column has the key " & key)
                Return c
            End Get
        End Property

        Friend Function Find(ByVal key As String) As UltraGridColumn
            For Each c As UltraGridColumn In Me
                If String.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Return Nothing
        End Function

        Public Function Exists(ByVal key As String) As Boolean
            Return Not String.IsNullOrEmpty(key) AndAlso Find(key) IsNot Nothing
        End Function

        Public Overloads Function Add(ByVal key As String) As UltraGridColumn
            Dim c As New UltraGridColumn(key)
            Add(c)
            Return c
        End Function

        Public Sub AddRange(ByVal columns() As Object)
            For Each c As Object In columns
                If TypeOf c Is UltraGridColumn Then Add(DirectCast(c, UltraGridColumn))
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As UltraGridColumn)
            item.Band = _band
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class GroupHeader
        Public Property VisiblePosition As Integer
        Public Property Caption As String
        Public Property Appearance As New Appearance()
    End Class

    Public Class UltraGridGroup
        Public Sub New()
        End Sub

        Public Sub New(ByVal id As Integer)
        End Sub

        Public Sub New(ByVal key As String, ByVal id As Integer)
            Me.Key = key
        End Sub

        Public Property Key As String
        Public Property Hidden As Boolean
        Public Property Header As New GroupHeader()
    End Class

    Public Class GroupsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraGridGroup)

        Public Sub AddRange(ByVal groups() As Object)
            For Each g As Object In groups
                If TypeOf g Is UltraGridGroup Then Add(DirectCast(g, UltraGridGroup))
            Next
        End Sub
    End Class

    ''' <summary>Defaults for what a user may do and how rows look, for the layout or one band.</summary>
    Public Class UltraGridOverride
        Public Property ActiveRowAppearance As Appearance
        Public Property CellAppearance As Appearance
        Public Property HeaderAppearance As Appearance
        Public Property AllowAddNew As AllowAddNew
        Public Property AllowDelete As DefaultableBoolean
        Public Property AllowUpdate As DefaultableBoolean
        Public Property AllowGroupBy As DefaultableBoolean
        Public Property AllowColMoving As AllowColMoving
        Public Property AllowRowLayoutCellSizing As RowLayoutSizing
        Public Property AllowRowLayoutLabelSizing As RowLayoutSizing
        Public Property BorderStyleCell As UIElementBorderStyle
        Public Property BorderStyleRow As UIElementBorderStyle
        Public Property CellClickAction As CellClickAction
        Public Property HeaderClickAction As HeaderClickAction
        Public Property RowSelectors As DefaultableBoolean
        Public Property SelectTypeCell As SelectType
        Public Property SelectTypeCol As SelectType
        Public Property SelectTypeRow As SelectType
        Public Property SelectTypeGroupByRow As SelectType
    End Class

    Public Class SortedColumnsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraGridColumn)
        Private ReadOnly _band As UltraGridBand

        Friend Sub New(ByVal band As UltraGridBand)
            _band = band
        End Sub

        ''' <summary>Sorts the band by this column (the last one added wins on a flat grid).</summary>
        Public Overloads Function Add(ByVal key As String, ByVal descending As Boolean) As UltraGridColumn
            Dim col As UltraGridColumn = _band.Columns.Find(key)
            If col Is Nothing Then
                col = New UltraGridColumn(key)
                col.Band = _band
            End If
            col.SortDescending = descending
            Add(col)
            _band.ApplySort()
            Return col
        End Function
    End Class

    ''' <summary>A level of the data: band 0 holds the rows of the bound list.</summary>
    Public Class UltraGridBand
        Private ReadOnly _key As String
        Private ReadOnly _columns As ColumnsCollection
        Private ReadOnly _sorted As SortedColumnsCollection
        Friend Grid As UltraGrid

        Public Sub New(ByVal key As String, ByVal parentIndex As Integer)
            _key = key
            _columns = New ColumnsCollection(Me)
            _sorted = New SortedColumnsCollection(Me)
        End Sub

        Public ReadOnly Property Key As String
            Get
                Return _key
            End Get
        End Property

        Public ReadOnly Property Columns As ColumnsCollection
            Get
                Return _columns
            End Get
        End Property

        Public ReadOnly Property SortedColumns As SortedColumnsCollection
            Get
                Return _sorted
            End Get
        End Property

        Public Property Groups As New GroupsCollection()
        Public Property GroupHeadersVisible As Boolean = True
        Public Property UseRowLayout As Boolean
        Public Property Override As New UltraGridOverride()
        Public Property Hidden As Boolean

        Public ReadOnly Property Index As Integer
            Get
                If Grid Is Nothing Then Return 0
                Return Grid.DisplayLayout.Bands.IndexOf(Me)
            End Get
        End Property

        Friend Sub ApplySort()
            If Grid Is Nothing OrElse _sorted.Count = 0 Then Return
            Dim last As UltraGridColumn = _sorted(_sorted.Count - 1)
            Dim c As DataGridViewColumn = last.GridColumn()
            If c Is Nothing OrElse Grid.DataSource Is Nothing Then Return
            Grid.Sort(c, If(last.SortDescending, System.ComponentModel.ListSortDirection.Descending, System.ComponentModel.ListSortDirection.Ascending))
        End Sub
    End Class

    Public Class BandsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraGridBand)
        Private ReadOnly _grid As UltraGrid

        Friend Sub New(ByVal grid As UltraGrid)
            _grid = grid
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As UltraGridBand
            Get
                For Each b As UltraGridBand In Me
                    If String.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase) Then Return b
                Next
                Throw New ArgumentException("No band has the key " & key)
            End Get
        End Property

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As UltraGridBand)
            item.Grid = _grid
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    ''' <summary>Where the designer hands in its band definitions.</summary>
    Public Class BandsSerializer
        Private ReadOnly _bands As BandsCollection

        Friend Sub New(ByVal bands As BandsCollection)
            _bands = bands
        End Sub

        Public Sub Add(ByVal band As UltraGridBand)
            _bands.Add(band)
        End Sub
    End Class

    Public Class GroupByBox
        Public Property Appearance As New Appearance()
        Public Property PromptAppearance As New Appearance()
        Public Property Hidden As Boolean = True
    End Class

    ''' <summary>The whole grid as a hit-test root.</summary>
    Public Class GridUIElement
        Inherits UIElement
        Private ReadOnly _grid As UltraGrid

        Friend Sub New(ByVal grid As UltraGrid)
            MyBase.New(grid)
            _grid = grid
        End Sub

        ''' <summary>The header, cell or row element under a point in grid coordinates.</summary>
        Public Function ElementFromPoint(ByVal pt As Point) As UIElement
            Return _grid.ElementAt(pt)
        End Function
    End Class

    Public Class HeaderUIElement
        Inherits UIElement

        Public Sub New(ByVal ParamArray contexts() As Object)
            MyBase.New(contexts)
        End Sub
    End Class

    Public Class CellUIElement
        Inherits UIElement

        Public Sub New(ByVal ParamArray contexts() As Object)
            MyBase.New(contexts)
        End Sub
    End Class

    ''' <summary>How the grid looks and behaves: its bands and their defaults.</summary>
    Public Class UltraGridLayout
        Private ReadOnly _grid As UltraGrid
        Private ReadOnly _bands As BandsCollection
        Private ReadOnly _uiElement As GridUIElement

        Friend Sub New(ByVal grid As UltraGrid)
            _grid = grid
            _bands = New BandsCollection(grid)
            _uiElement = New GridUIElement(grid)
        End Sub

        Public ReadOnly Property Bands As BandsCollection
            Get
                Return _bands
            End Get
        End Property

        Public ReadOnly Property BandsSerializer As BandsSerializer
            Get
                Return New BandsSerializer(_bands)
            End Get
        End Property

        Public ReadOnly Property UIElement As GridUIElement
            Get
                Return _uiElement
            End Get
        End Property

        Public ReadOnly Property Grid As UltraGrid
            Get
                Return _grid
            End Get
        End Property

        Public Property Override As New UltraGridOverride()
        Public Property Appearance As New Appearance()
        Public Property GroupByBox As New GroupByBox()
        Public Property BorderStyle As UIElementBorderStyle
        Public Property BorderStyleCaption As UIElementBorderStyle
        Public Property ViewStyleBand As ViewStyleBand
        Public Property ScrollStyle As ScrollStyle
        Public Property ScrollBounds As ScrollBounds
        Public Property TabNavigation As TabNavigation
        Public Property AutoFitStyle As AutoFitStyle
    End Class

    ''' <summary>A cell: the value of one column in one row.</summary>
    Public Class UltraGridCell
        Private ReadOnly _row As UltraGridRow
        Private ReadOnly _column As UltraGridColumn

        Friend Sub New(ByVal row As UltraGridRow, ByVal column As UltraGridColumn)
            _row = row
            _column = column
        End Sub

        Public ReadOnly Property Row As UltraGridRow
            Get
                Return _row
            End Get
        End Property

        Public ReadOnly Property Column As UltraGridColumn
            Get
                Return _column
            End Get
        End Property

        Public ReadOnly Property Appearance As Appearance
            Get
                Return _row.CellAppearance(_column.Key)
            End Get
        End Property

        Friend Function GridCell() As DataGridViewCell
            Dim c As DataGridViewColumn = _column.GridColumn()
            If c Is Nothing OrElse _row.GridRow Is Nothing Then Return Nothing
            Return _row.GridRow.Cells(c.Index)
        End Function

        ''' <summary>The value in the bound record (or the grid cell when the column is not bound).</summary>
        Public Property Value As Object
            Get
                Dim view As DataRowView = TryCast(_row.ListObject, DataRowView)
                If view IsNot Nothing AndAlso view.Row.Table.Columns.Contains(_column.Key) Then Return view(_column.Key)
                Dim cell As DataGridViewCell = GridCell()
                If cell Is Nothing Then Return Nothing
                Return cell.Value
            End Get
            Set(ByVal value As Object)
                Dim view As DataRowView = TryCast(_row.ListObject, DataRowView)
                If view IsNot Nothing AndAlso view.Row.Table.Columns.Contains(_column.Key) Then
                    view(_column.Key) = If(value, DBNull.Value)
                    Dim cell As DataGridViewCell = GridCell()
                    If cell IsNot Nothing Then cell.DataGridView.InvalidateCell(cell)
                    Return
                End If
                Dim c As DataGridViewCell = GridCell()
                If c IsNot Nothing Then c.Value = value
            End Set
        End Property

        Public ReadOnly Property Text As String
            Get
                Dim v As Object = Value
                If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
                If _column.ValueList IsNot Nothing Then
                    Dim item As ValueListItem = _column.ValueList.ValueListItems.FindByValue(v)
                    If item IsNot Nothing Then Return item.DisplayText
                End If
                Return v.ToString()
            End Get
        End Property

        Public Property Selected As Boolean
            Get
                Dim c As DataGridViewCell = GridCell()
                Return c IsNot Nothing AndAlso c.Selected
            End Get
            Set(ByVal value As Boolean)
                Dim c As DataGridViewCell = GridCell()
                If c IsNot Nothing Then c.Selected = value
            End Set
        End Property

        Public Sub Activate()
            Dim c As DataGridViewCell = GridCell()
            If c IsNot Nothing Then c.DataGridView.CurrentCell = c
        End Sub
    End Class

    Public Class CellsCollection
        Implements IEnumerable
        Private ReadOnly _row As UltraGridRow

        Friend Sub New(ByVal row As UltraGridRow)
            _row = row
        End Sub

        Private Function Band() As UltraGridBand
            Return _row.Band
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return Band().Columns.Count
            End Get
        End Property

        Public Function Exists(ByVal key As String) As Boolean
            Return Band().Columns.Exists(key)
        End Function

        Default Public ReadOnly Property Item(ByVal key As String) As UltraGridCell
            Get
                Return New UltraGridCell(_row, Band().Columns(key))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridCell
            Get
                Return New UltraGridCell(_row, Band().Columns(index))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal column As UltraGridColumn) As UltraGridCell
            Get
                Return New UltraGridCell(_row, column)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim cells As New List(Of UltraGridCell)
            For Each c As UltraGridColumn In Band().Columns
                cells.Add(New UltraGridCell(_row, c))
            Next
            Return cells.GetEnumerator()
        End Function
    End Class

    ''' <summary>A row of band 0: one record of the bound list.</summary>
    Public Class UltraGridRow
        Private ReadOnly _grid As UltraGrid
        Friend ReadOnly GridRow As DataGridViewRow
        Private ReadOnly _cellAppearances As New Dictionary(Of String, Appearance)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal grid As UltraGrid, ByVal row As DataGridViewRow)
            _grid = grid
            GridRow = row
        End Sub

        Public Property Appearance As New Appearance()
        Public Property Tag As Object

        Public ReadOnly Property Band As UltraGridBand
            Get
                Return _grid.DisplayLayout.Bands(0)
            End Get
        End Property

        Public ReadOnly Property Cells As CellsCollection
            Get
                Return New CellsCollection(Me)
            End Get
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return GridRow.Index
            End Get
        End Property

        Friend ReadOnly Property ListObject As Object
            Get
                Return GridRow.DataBoundItem
            End Get
        End Property

        Public Property Hidden As Boolean
            Get
                Return Not GridRow.Visible
            End Get
            Set(ByVal value As Boolean)
                If GridRow.DataGridView.CurrentRow Is GridRow AndAlso value Then GridRow.DataGridView.CurrentCell = Nothing
                GridRow.Visible = Not value
            End Set
        End Property

        Public Property Selected As Boolean
            Get
                Return GridRow.Selected
            End Get
            Set(ByVal value As Boolean)
                GridRow.Selected = value
            End Set
        End Property

        Friend Function CellAppearance(ByVal key As String) As Appearance
            Dim a As Appearance = Nothing
            If Not _cellAppearances.TryGetValue(key, a) Then
                a = New Appearance()
                _cellAppearances(key) = a
            End If
            Return a
        End Function

        Friend Function FindCellAppearance(ByVal key As String) As Appearance
            Dim a As Appearance = Nothing
            _cellAppearances.TryGetValue(key, a)
            Return a
        End Function

        Public Sub Activate()
            _grid.ActiveRow = Me
        End Sub

        ''' <summary>Removes the record from the bound list.</summary>
        Public Function Delete() As Boolean
            Return Delete(False)
        End Function

        Public Function Delete(ByVal displayPrompt As Boolean) As Boolean
            If GridRow.IsNewRow Then Return False
            If displayPrompt AndAlso MessageBox.Show("Delete this row?", "", MessageBoxButtons.YesNo) <> DialogResult.Yes Then Return False
            GridRow.DataGridView.Rows.RemoveAt(GridRow.Index)
            Return True
        End Function

        ''' <summary>Commits the edit in progress on this row.</summary>
        Public Function Update() As Boolean
            Return _grid.EndEdit()
        End Function

        Public Function GetSibling(ByVal which As SiblingRow) As UltraGridRow
            Dim rows As DataGridViewRowCollection = GridRow.DataGridView.Rows
            Dim i As Integer = GridRow.Index + 1
            If i < 0 OrElse i > LastDataRow(GridRow.DataGridView) Then Return Nothing
            Return _grid.WrapRow(rows(i))
        End Function

        Friend Shared Function LastDataRow(ByVal g As DataGridView) As Integer
            Dim n As Integer = g.Rows.Count - 1
            If n >= 0 AndAlso g.Rows(n).IsNewRow Then n -= 1
            Return n
        End Function
    End Class

    Public Class RowsCollection
        Implements IEnumerable
        Private ReadOnly _grid As UltraGrid

        Friend Sub New(ByVal grid As UltraGrid)
            _grid = grid
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return UltraGridRow.LastDataRow(_grid) + 1
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As UltraGridRow
            Get
                Return _grid.WrapRow(DirectCast(_grid, DataGridView).Rows(index))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim list As New List(Of UltraGridRow)
            For i As Integer = 0 To Count - 1
                list.Add(Item(i))
            Next
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class SelectedRowsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraGridRow)
    End Class

    Public Class SelectedCellsCollection
        Inherits System.Collections.ObjectModel.Collection(Of UltraGridCell)
    End Class

    ''' <summary>What is selected in a grid at the time it is asked (also what a drag carries).</summary>
    Public Class Selected
        Private ReadOnly _rows As New SelectedRowsCollection()
        Private ReadOnly _cells As New SelectedCellsCollection()

        Public ReadOnly Property Rows As SelectedRowsCollection
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Cells As SelectedCellsCollection
            Get
                Return _cells
            End Get
        End Property
    End Class

    Public Class InitializeLayoutEventArgs
        Inherits EventArgs
        Private ReadOnly _layout As UltraGridLayout

        Public Sub New(ByVal layout As UltraGridLayout)
            _layout = layout
        End Sub

        Public ReadOnly Property Layout As UltraGridLayout
            Get
                Return _layout
            End Get
        End Property
    End Class

    Public Class InitializeRowEventArgs
        Inherits EventArgs
        Private ReadOnly _row As UltraGridRow

        Public Sub New(ByVal row As UltraGridRow)
            _row = row
        End Sub

        Public ReadOnly Property Row As UltraGridRow
            Get
                Return _row
            End Get
        End Property
    End Class

    Public Class RowEventArgs
        Inherits EventArgs
        Private ReadOnly _row As UltraGridRow

        Public Sub New(ByVal row As UltraGridRow)
            _row = row
        End Sub

        Public ReadOnly Property Row As UltraGridRow
            Get
                Return _row
            End Get
        End Property
    End Class

    Public Class CellEventArgs
        Inherits EventArgs
        Private ReadOnly _cell As UltraGridCell

        Public Sub New(ByVal cell As UltraGridCell)
            _cell = cell
        End Sub

        Public ReadOnly Property Cell As UltraGridCell
            Get
                Return _cell
            End Get
        End Property
    End Class

    Public Class BeforeCellUpdateEventArgs
        Inherits CancelEventArgs
        Private ReadOnly _cell As UltraGridCell
        Private ReadOnly _newValue As Object

        Public Sub New(ByVal cell As UltraGridCell, ByVal newValue As Object)
            _cell = cell
            _newValue = newValue
        End Sub

        Public ReadOnly Property Cell As UltraGridCell
            Get
                Return _cell
            End Get
        End Property

        Public ReadOnly Property NewValue As Object
            Get
                Return _newValue
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A grid on a DataGridView: it shows and edits the rows of its DataSource. Binding raises
    ''' InitializeLayout and then InitializeRow per row; moving to a row raises BeforeRowActivate and
    ''' AfterRowActivate; an edit raises BeforeCellUpdate (cancelable) and AfterCellUpdate.
    ''' </summary>
    Public Class UltraGrid
        Inherits DataGridView

        Private ReadOnly _layout As UltraGridLayout
        Private _updating As Integer
        Private _lastActive As DataGridViewRow
        Private _hover As UIElement
        Private _boundSource As Object

        Public Event InitializeLayout As EventHandler(Of InitializeLayoutEventArgs)
        Public Event InitializeRow As EventHandler(Of InitializeRowEventArgs)
        Public Event AfterRowActivate As EventHandler
        Public Event BeforeRowActivate As EventHandler(Of RowEventArgs)
        Public Event BeforeCellUpdate As EventHandler(Of BeforeCellUpdateEventArgs)
        Public Event AfterCellUpdate As EventHandler(Of CellEventArgs)
        Public Event MouseEnterElement As EventHandler(Of UIElementEventArgs)
        Public Event MouseLeaveElement As EventHandler(Of UIElementEventArgs)
        Public Event SelectionDrag As CancelEventHandler

        Public Sub New()
            _layout = New UltraGridLayout(Me)
            AutoGenerateColumns = True
            AllowUserToResizeRows = False
            RowHeadersWidth = 24
            For Each c As Control In Controls
                If TypeOf c Is ScrollBar Then
                    AddHandler c.MouseEnter, Sub(s, e) EnterElement(New Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement())
                End If
            Next
        End Sub

        Public ReadOnly Property DisplayLayout As UltraGridLayout
            Get
                Return _layout
            End Get
        End Property


        Public Shadows ReadOnly Property Rows As RowsCollection
            Get
                Return New RowsCollection(Me)
            End Get
        End Property

        Friend Function WrapRow(ByVal r As DataGridViewRow) As UltraGridRow
            If r Is Nothing Then Return Nothing
            Dim w As UltraGridRow = TryCast(r.Tag, UltraGridRow)
            If w Is Nothing OrElse w.GridRow IsNot r Then
                w = New UltraGridRow(Me, r)
                r.Tag = w
            End If
            Return w
        End Function

        Public Property ActiveRow As UltraGridRow
            Get
                If CurrentRow Is Nothing OrElse CurrentRow.IsNewRow Then Return Nothing
                Return WrapRow(CurrentRow)
            End Get
            Set(ByVal value As UltraGridRow)
                If value Is Nothing Then
                    CurrentCell = Nothing
                    Return
                End If
                Dim col As Integer = If(CurrentCell IsNot Nothing, CurrentCell.ColumnIndex, FirstVisibleColumn())
                If col >= 0 Then CurrentCell = value.GridRow.Cells(col)
            End Set
        End Property

        Public Property ActiveCell As UltraGridCell
            Get
                If CurrentCell Is Nothing OrElse CurrentRow Is Nothing OrElse CurrentRow.IsNewRow Then Return Nothing
                Dim col As UltraGridColumn = ColumnFor(Columns(CurrentCell.ColumnIndex))
                If col Is Nothing Then Return Nothing
                Return New UltraGridCell(WrapRow(CurrentRow), col)
            End Get
            Set(ByVal value As UltraGridCell)
                If value Is Nothing Then
                    CurrentCell = Nothing
                Else
                    value.Activate()
                End If
            End Set
        End Property

        Public Shadows ReadOnly Property Selected As Selected
            Get
                Dim s As New Selected()
                Dim rows As New List(Of DataGridViewRow)
                For Each r As DataGridViewRow In SelectedRows
                    If Not r.IsNewRow Then rows.Add(r)
                Next
                rows.Sort(Function(a, b) a.Index.CompareTo(b.Index))
                For Each r As DataGridViewRow In rows
                    s.Rows.Add(WrapRow(r))
                Next
                If SelectionMode <> DataGridViewSelectionMode.FullRowSelect Then
                    For Each c As DataGridViewCell In SelectedCells
                        Dim col As UltraGridColumn = ColumnFor(Columns(c.ColumnIndex))
                        If col IsNot Nothing AndAlso Not c.OwningRow.IsNewRow Then s.Cells.Add(New UltraGridCell(WrapRow(c.OwningRow), col))
                    Next
                End If
                Return s
            End Get
        End Property

        Public Function GetRow(ByVal which As ChildRow) As UltraGridRow
            Dim last As Integer = UltraGridRow.LastDataRow(Me)
            If last < 0 Then Return Nothing
            Return WrapRow(MyBase.Rows(0))
        End Function

        Public Sub BeginUpdate()
            _updating += 1
            SuspendLayout()
        End Sub

        Public Sub EndUpdate()
            If _updating = 0 Then Return
            _updating -= 1
            ResumeLayout(True)
            Invalidate()
        End Sub

        ''' <summary>Binds again to the DataSource and raises the layout and row events.</summary>
        Public Sub DataBind()
            Dim src As Object = DataSource
            _boundSource = Nothing
            If src IsNot Nothing Then
                DataSource = Nothing
                DataSource = src
            End If
        End Sub

        Public Function PerformAction(ByVal action As UltraGridAction) As Boolean
            Return PerformAction(action, False, False)
        End Function

        Public Function PerformAction(ByVal action As UltraGridAction, ByVal shift As Boolean, ByVal control As Boolean) As Boolean
            ' other action codes have no meaning here and do nothing
            If action = UltraGridAction.EnterEditMode Then Return BeginEdit(True)
            Return False
        End Function

        Friend Function ColumnFor(ByVal c As DataGridViewColumn) As UltraGridColumn
            If c Is Nothing OrElse _layout.Bands.Count = 0 Then Return Nothing
            Dim key As String = If(String.IsNullOrEmpty(c.DataPropertyName), c.Name, c.DataPropertyName)
            Return _layout.Bands(0).Columns.Find(key)
        End Function

        Private Function FirstVisibleColumn() As Integer
            For Each c As DataGridViewColumn In Columns
                If c.Visible Then Return c.Index
            Next
            Return -1
        End Function

        Friend Function ElementAt(ByVal pt As Point) As UIElement
            Dim hit As HitTestInfo = HitTest(pt.X, pt.Y)
            Dim col As UltraGridColumn = If(hit.ColumnIndex >= 0, ColumnFor(Columns(hit.ColumnIndex)), Nothing)
            Select Case hit.Type
                Case DataGridViewHitTestType.ColumnHeader
                    Return New HeaderUIElement(col)
                Case DataGridViewHitTestType.Cell, DataGridViewHitTestType.RowHeader
                    If hit.RowIndex < 0 OrElse MyBase.Rows(hit.RowIndex).IsNewRow Then Return New UIElement()
                    Dim row As UltraGridRow = WrapRow(MyBase.Rows(hit.RowIndex))
                    Return New CellUIElement(row, If(col Is Nothing, Nothing, New UltraGridCell(row, col)), col)
                Case DataGridViewHitTestType.HorizontalScrollBar, DataGridViewHitTestType.VerticalScrollBar
                    Return New Infragistics.Win.UltraWinScrollBar.ScrollBarUIElement()
            End Select
            Return New UIElement()
        End Function

        ''' <summary>Makes the band-0 columns follow the data and puts the layout on the grid.</summary>
        Private Sub ApplyLayout()
            If _layout.Bands.Count = 0 Then _layout.Bands.Add(New UltraGridBand("Band 0", -1))
            Dim band As UltraGridBand = _layout.Bands(0)
            For Each c As DataGridViewColumn In Columns
                Dim key As String = If(String.IsNullOrEmpty(c.DataPropertyName), c.Name, c.DataPropertyName)
                If Not band.Columns.Exists(key) Then band.Columns.Add(key)
            Next
            For Each col As UltraGridColumn In band.Columns
                col.ApplyToGrid()
            Next
            Dim o As UltraGridOverride = band.Override
            Dim lo As UltraGridOverride = _layout.Override
            Dim allowUpdate As DefaultableBoolean = If(o.AllowUpdate <> DefaultableBoolean.Default, o.AllowUpdate, lo.AllowUpdate)
            MyBase.ReadOnly = allowUpdate = DefaultableBoolean.False
            Dim addNew As AllowAddNew = If(o.AllowAddNew <> AllowAddNew.Default, o.AllowAddNew, lo.AllowAddNew)
            AllowUserToAddRows = addNew = AllowAddNew.TemplateOnTop
            Dim allowDelete As DefaultableBoolean = If(o.AllowDelete <> DefaultableBoolean.Default, o.AllowDelete, lo.AllowDelete)
            AllowUserToDeleteRows = allowDelete <> DefaultableBoolean.False
            Dim rowSelectors As DefaultableBoolean = If(o.RowSelectors <> DefaultableBoolean.Default, o.RowSelectors, lo.RowSelectors)
            RowHeadersVisible = rowSelectors <> DefaultableBoolean.False
            Dim click As CellClickAction = If(o.CellClickAction <> CellClickAction.Default, o.CellClickAction, lo.CellClickAction)
            SelectionMode = If(click = CellClickAction.RowSelect, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.RowHeaderSelect)
            Dim selRow As SelectType = If(o.SelectTypeRow <> SelectType.Default, o.SelectTypeRow, lo.SelectTypeRow)
            MultiSelect = selRow <> SelectType.None
            AllowUserToOrderColumns = (If(o.AllowColMoving <> AllowColMoving.Default, o.AllowColMoving, lo.AllowColMoving)) = AllowColMoving.WithinGroup
            If _layout.Appearance IsNot Nothing AndAlso Not _layout.Appearance.BackColor.IsEmpty Then BackgroundColor = _layout.Appearance.BackColor
            band.ApplySort()
        End Sub

        ''' <summary>A DataSet bound with no DataMember shows its first table, as the grid's first band.</summary>
        Protected Overrides Sub OnDataSourceChanged(ByVal e As EventArgs)
            Dim ds As System.Data.DataSet = TryCast(DataSource, System.Data.DataSet)
            If ds IsNot Nothing AndAlso String.IsNullOrEmpty(DataMember) AndAlso ds.Tables.Count > 0 Then DataMember = ds.Tables(0).TableName
            MyBase.OnDataSourceChanged(e)
        End Sub

        Protected Overrides Sub OnDataBindingComplete(ByVal e As DataGridViewBindingCompleteEventArgs)
            MyBase.OnDataBindingComplete(e)
            Dim newSource As Boolean = _boundSource IsNot DataSource
            _boundSource = DataSource
            ApplyLayout()
            If newSource Then RaiseEvent InitializeLayout(Me, New InitializeLayoutEventArgs(_layout))
            ApplyLayout()
            For Each r As DataGridViewRow In MyBase.Rows
                If Not r.IsNewRow Then RaiseEvent InitializeRow(Me, New InitializeRowEventArgs(WrapRow(r)))
            Next
        End Sub

        Protected Overrides Sub OnRowEnter(ByVal e As DataGridViewCellEventArgs)
            Dim r As DataGridViewRow = MyBase.Rows(e.RowIndex)
            If r IsNot _lastActive AndAlso Not r.IsNewRow Then RaiseEvent BeforeRowActivate(Me, New RowEventArgs(WrapRow(r)))
            MyBase.OnRowEnter(e)
        End Sub

        Protected Overrides Sub OnCurrentCellChanged(ByVal e As EventArgs)
            MyBase.OnCurrentCellChanged(e)
            Dim r As DataGridViewRow = CurrentRow
            If r IsNot Nothing AndAlso r IsNot _lastActive AndAlso Not r.IsNewRow Then
                _lastActive = r
                RaiseEvent AfterRowActivate(Me, EventArgs.Empty)
            ElseIf r Is Nothing Then
                _lastActive = Nothing
            End If
        End Sub

        Protected Overrides Sub OnCellValidating(ByVal e As DataGridViewCellValidatingEventArgs)
            MyBase.OnCellValidating(e)
            If e.Cancel OrElse Not IsCurrentCellDirty Then Return
            Dim col As UltraGridColumn = ColumnFor(Columns(e.ColumnIndex))
            If col Is Nothing OrElse MyBase.Rows(e.RowIndex).IsNewRow Then Return
            Dim args As New BeforeCellUpdateEventArgs(New UltraGridCell(WrapRow(MyBase.Rows(e.RowIndex)), col), e.FormattedValue)
            RaiseEvent BeforeCellUpdate(Me, args)
            If args.Cancel Then
                e.Cancel = True
                CancelEdit()
                EndEdit()
                e.Cancel = False
            End If
        End Sub

        Protected Overrides Sub OnCellValueChanged(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellValueChanged(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim col As UltraGridColumn = ColumnFor(Columns(e.ColumnIndex))
            If col IsNot Nothing AndAlso Not MyBase.Rows(e.RowIndex).IsNewRow Then RaiseEvent AfterCellUpdate(Me, New CellEventArgs(New UltraGridCell(WrapRow(MyBase.Rows(e.RowIndex)), col)))
        End Sub

        ''' <summary>Shows value-list texts, cell colours and images (an index into ImageList) for cells.</summary>
        Protected Overrides Sub OnCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
            MyBase.OnCellFormatting(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim col As UltraGridColumn = ColumnFor(Columns(e.ColumnIndex))
            If col Is Nothing Then Return
            If col.ValueList IsNot Nothing AndAlso e.Value IsNot Nothing AndAlso Not TypeOf e.Value Is DBNull Then
                Dim item As ValueListItem = col.ValueList.ValueListItems.FindByValue(e.Value)
                If item IsNot Nothing Then
                    e.Value = item.DisplayText
                    e.FormattingApplied = True
                End If
            End If
            Dim w As UltraGridRow = TryCast(MyBase.Rows(e.RowIndex).Tag, UltraGridRow)
            If w Is Nothing Then Return
            Dim a As Appearance = w.FindCellAppearance(col.Key)
            If a IsNot Nothing Then
                If Not a.BackColor.IsEmpty Then e.CellStyle.BackColor = a.BackColor
                If Not a.ForeColor.IsEmpty Then e.CellStyle.ForeColor = a.ForeColor
                Dim img As Image = a.GetImage(ImageList)
                If img IsNot Nothing Then e.CellStyle.Padding = New Padding(img.Width + 2, 0, 0, 0)
            End If
        End Sub

        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim col As UltraGridColumn = ColumnFor(Columns(e.ColumnIndex))
            Dim bar As ProgressBar = If(col Is Nothing, Nothing, TryCast(col.EditorControl, ProgressBar))
            If bar IsNot Nothing AndAlso e.Value IsNot Nothing AndAlso IsNumeric(e.Value) Then
                e.Paint(e.CellBounds, DataGridViewPaintParts.Background Or DataGridViewPaintParts.Border)
                Dim span As Double = Math.Max(1, bar.Maximum - bar.Minimum)
                Dim part As Double = Math.Min(1, Math.Max(0, (CDbl(e.Value) - bar.Minimum) / span))
                Dim r As Rectangle = Rectangle.Inflate(e.CellBounds, -2, -3)
                e.Graphics.FillRectangle(SystemBrushes.Highlight, r.X, r.Y, CInt(r.Width * part), r.Height)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r)
                e.Handled = True
                Return
            End If
            If ImageList Is Nothing Then Return
            Dim w As UltraGridRow = TryCast(MyBase.Rows(e.RowIndex).Tag, UltraGridRow)
            If w Is Nothing OrElse col Is Nothing Then Return
            Dim a As Appearance = w.FindCellAppearance(col.Key)
            Dim img As Image = If(a Is Nothing, Nothing, a.GetImage(ImageList))
            If img Is Nothing Then Return
            e.Paint(e.CellBounds, DataGridViewPaintParts.All)
            e.Graphics.DrawImage(img, e.CellBounds.Left + 1, e.CellBounds.Top + (e.CellBounds.Height - img.Height) \ 2)
            e.Handled = True
        End Sub

        ''' <summary>A typed text that is an item's DisplayText is stored as that item's value.</summary>
        Protected Overrides Sub OnCellParsing(ByVal e As DataGridViewCellParsingEventArgs)
            MyBase.OnCellParsing(e)
            Dim col As UltraGridColumn = ColumnFor(Columns(e.ColumnIndex))
            If col Is Nothing OrElse col.ValueList Is Nothing OrElse e.Value Is Nothing Then Return
            For Each item As ValueListItem In col.ValueList.ValueListItems
                If item.DisplayText = e.Value.ToString() Then
                    e.Value = item.DataValue
                    e.ParsingApplied = True
                    Return
                End If
            Next
        End Sub

        ''' <summary>The images that cell appearances point into by index.</summary>
        Public Property ImageList As ImageList

        Private Sub EnterElement(ByVal el As UIElement)
            If _hover IsNot Nothing Then RaiseEvent MouseLeaveElement(Me, New UIElementEventArgs(_hover))
            _hover = el
            RaiseEvent MouseEnterElement(Me, New UIElementEventArgs(el))
        End Sub

        Protected Overrides Sub OnCellMouseEnter(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellMouseEnter(e)
            Dim col As UltraGridColumn = If(e.ColumnIndex >= 0, ColumnFor(Columns(e.ColumnIndex)), Nothing)
            If e.RowIndex < 0 Then
                EnterElement(New HeaderUIElement(col))
            ElseIf Not MyBase.Rows(e.RowIndex).IsNewRow Then
                Dim row As UltraGridRow = WrapRow(MyBase.Rows(e.RowIndex))
                EnterElement(New CellUIElement(row, If(col Is Nothing, Nothing, New UltraGridCell(row, col)), col))
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
            MyBase.OnMouseLeave(e)
            If _hover IsNot Nothing Then
                RaiseEvent MouseLeaveElement(Me, New UIElementEventArgs(_hover))
                _hover = Nothing
            End If
        End Sub

        ''' <summary>Dragging with the left button over selected rows raises SelectionDrag.</summary>
        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If e.Button <> MouseButtons.Left OrElse SelectedRows.Count = 0 OrElse IsCurrentCellInEditMode Then Return
            Dim hit As HitTestInfo = HitTest(e.X, e.Y)
            If hit.RowIndex < 0 OrElse Not MyBase.Rows(hit.RowIndex).Selected Then Return
            RaiseEvent SelectionDrag(Me, New CancelEventArgs())
        End Sub
    End Class

End Namespace
