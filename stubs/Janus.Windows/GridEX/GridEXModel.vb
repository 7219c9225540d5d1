' Stand-in for Janus GridEX: the grid's model (enumerations, tables, columns, value lists, rows, cells, selected items, format style, event arguments).
Imports System.Data
Imports System.Drawing

Namespace GridEX

    Public Enum RowType
        Record
        GroupHeader
    End Enum

    Public Enum InheritableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum View
        TableView
        CardView
    End Enum

    Public Enum GroupInterval
        [Default]
        Value
        [Text]
    End Enum

    Public Enum EditType
        [Default]
        NoEdit
        TextBox
        Combo
        DropDownList
        CheckBox
        Custom
        CalendarCombo
        IntegerUpDown
        ValueListUpDown
        ValueListUpDownCombo
    End Enum

    Public Enum ColumnType
        Text
        CheckBox
        BoundImage
    End Enum

    Public Enum ColumnCompareTarget
        Value
        [Text]
        DisplayText
        ValueList
    End Enum

    Public Enum ConditionOperator
        Equal
    End Enum

    Public Enum SelectionMode
        SingleSelection
        MultipleSelection
    End Enum

    Public Enum ButtonAppearance
        [Default]
        Regular
    End Enum

    Public Enum ButtonStyle
        NoButton
        DownArrow
    End Enum

    ''' <summary>Look of the grid's buttons.</summary>
    Public Class GridEXControlStyle
        Public Property ButtonAppearance() As ButtonAppearance = ButtonAppearance.Default
    End Class

    ''' <summary>Colours and font weight a row takes.</summary>
    Public Class GridEXFormatStyle
        Public Property ForeColor() As Color = Color.Empty
        Public Property BackColor() As Color = Color.Empty
    End Class

    ''' <summary>An entry of a column's value list: the stored value and the text shown for it.</summary>
    Public Class GridEXValueListItem
        Public Sub New()
        End Sub

        Public Sub New(ByVal value As Object, ByVal text As String)
            Me.Value = value
            Me.Text = text
        End Sub

        Public Property Value() As Object
        Public Property Text() As String = ""

        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    ''' <summary>A column's value list. With ReplaceValues the grid shows an item's text for the value stored.</summary>
    Public Class GridEXValueListItemCollection
        Inherits CollectionBase

        Public Property ReplaceValues() As Boolean

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXValueListItem
            Get
                Return CType(List(index), GridEXValueListItem)
            End Get
        End Property

        Public Function Add(ByVal item As GridEXValueListItem) As Integer
            Return List.Add(item)
        End Function

        ''' <summary>The item whose value equals the given one, or Nothing.</summary>
        Friend Function GetValueListItem(ByVal value As Object) As GridEXValueListItem
            For Each i As GridEXValueListItem In Me
                If ValuesEqual(i.Value, value) Then Return i
            Next
            Return Nothing
        End Function

        Friend Function ItemByText(ByVal text As String) As GridEXValueListItem
            For Each i As GridEXValueListItem In Me
                If String.Equals(i.Text, text, StringComparison.CurrentCultureIgnoreCase) Then Return i
            Next
            Return Nothing
        End Function

        Friend Shared Function ValuesEqual(ByVal a As Object, ByVal b As Object) As Boolean
            If a Is Nothing OrElse b Is Nothing OrElse IsDBNull(a) OrElse IsDBNull(b) Then Return (a Is Nothing OrElse IsDBNull(a)) AndAlso (b Is Nothing OrElse IsDBNull(b))
            If a.Equals(b) Then Return True
            Return String.Equals(Convert.ToString(a, Globalization.CultureInfo.InvariantCulture), Convert.ToString(b, Globalization.CultureInfo.InvariantCulture))
        End Function
    End Class

    ''' <summary>A column of a grid table: the data column it shows and how it is edited.</summary>
    Public Class GridEXColumn
        Private m_valueList As New GridEXValueListItemCollection()

        Public Sub New()
        End Sub

        Public Sub New(ByVal key As String)
            Me.Key = key
            Me.DataMember = key
            Me.Caption = key
        End Sub

        Public Property Key() As String = ""
        Friend Property Caption() As String = ""
        Public Property DataMember() As String = ""
        Friend Property Visible() As Boolean = True
        Friend Property Width() As Integer = 100
        Friend Property Position() As Integer
        Public Property EditType() As EditType = EditType.Default
        Friend Property ColumnType() As ColumnType = ColumnType.Text
        ''' <summary>False for a column whose values the program sets (no data member).</summary>
        Friend Property Bound() As Boolean = True
        Friend Property ButtonStyle() As ButtonStyle = ButtonStyle.NoButton
        Public Property HasValueList() As Boolean
        Public Property CompareTarget() As ColumnCompareTarget = ColumnCompareTarget.Value
        Public Property DefaultGroupInterval() As GroupInterval = GroupInterval.Default
        Friend Property DefaultValue() As Object
        Friend Property FormatString() As String = ""
        Public Property Table() As GridEXTable

        Public ReadOnly Property ValueList() As GridEXValueListItemCollection
            Get
                Return m_valueList
            End Get
        End Property

        Public ReadOnly Property Index() As Integer
            Get
                If Table Is Nothing Then Return -1
                Return Table.Columns.IndexOf(Me)
            End Get
        End Property

        ''' <summary>The text shown for a stored value: the value list's text where it replaces values, else the value formatted.</summary>
        Friend Function DisplayText(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            If HasValueList OrElse m_valueList.ReplaceValues Then
                Dim i As GridEXValueListItem = m_valueList.GetValueListItem(value)
                If i IsNot Nothing Then Return i.Text
            End If
            If FormatString <> "" AndAlso TypeOf value Is IFormattable Then Return CType(value, IFormattable).ToString(FormatString, Nothing)
            Return Convert.ToString(value)
        End Function

        Public Overrides Function ToString() As String
            Return Key
        End Function
    End Class

    ''' <summary>Columns of a table, by index or key.</summary>
    Public Class GridEXColumnCollection
        Inherits System.Collections.ObjectModel.Collection(Of GridEXColumn)

        Private ReadOnly m_table As GridEXTable

        Friend Sub New(ByVal table As GridEXTable)
            m_table = table
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As GridEXColumn
            Get
                For Each c As GridEXColumn In Me
                    If String.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                For Each c As GridEXColumn In Me
                    If String.Equals(c.DataMember, key, StringComparison.OrdinalIgnoreCase) Then Return c
                Next
                Return Nothing
            End Get
        End Property

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As GridEXColumn)
            item.Table = m_table
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    ''' <summary>A level of the grid: the rows of one data member, its columns and its child levels.</summary>
    Public Class GridEXTable
        Private ReadOnly m_columns As GridEXColumnCollection
        Private ReadOnly m_children As GridEXTableCollection

        Public Sub New()
            m_columns = New GridEXColumnCollection(Me)
            m_children = New GridEXTableCollection(Me)
        End Sub

        Public Property Key() As String = ""
        Friend Property Caption() As String = ""
        Public Property DataMember() As String = ""
        Public Property AllowEdit() As InheritableBoolean = InheritableBoolean.Default
        Public Property AllowDelete() As InheritableBoolean = InheritableBoolean.Default
        Friend Property ParentTable() As GridEXTable
        Friend Property GridEX() As GridEX

        ''' <summary>Columns the rows are sorted by, in order.</summary>
        Friend ReadOnly SortColumns As New List(Of GridEXColumn)
        ''' <summary>Columns the rows are grouped by (the first one is used).</summary>
        Friend ReadOnly GroupColumns As New List(Of GridEXColumn)

        Public ReadOnly Property Columns() As GridEXColumnCollection
            Get
                Return m_columns
            End Get
        End Property

        Public ReadOnly Property ChildTables() As GridEXTableCollection
            Get
                Return m_children
            End Get
        End Property

        Friend Function IsEditable() As Boolean
            Select Case AllowEdit
                Case InheritableBoolean.True
                    Return True
                Case InheritableBoolean.False
                    Return False
            End Select
            If ParentTable IsNot Nothing Then Return ParentTable.IsEditable()
            Return GridEX Is Nothing OrElse GridEX.AllowEdit <> InheritableBoolean.False
        End Function

        Public Overrides Function ToString() As String
            Return Key
        End Function
    End Class

    ''' <summary>Tables by index or key.</summary>
    Public Class GridEXTableCollection
        Inherits System.Collections.ObjectModel.Collection(Of GridEXTable)

        Private ReadOnly m_parent As GridEXTable

        Friend Sub New(ByVal parent As GridEXTable)
            m_parent = parent
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As GridEXTable
            Get
                For Each t As GridEXTable In Me
                    If String.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase) Then Return t
                Next
                For Each t As GridEXTable In Me
                    If String.Equals(t.DataMember, key, StringComparison.OrdinalIgnoreCase) OrElse String.Equals(t.Caption, key, StringComparison.OrdinalIgnoreCase) Then Return t
                Next
                Return Nothing
            End Get
        End Property

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As GridEXTable)
            If m_parent IsNot Nothing Then
                item.ParentTable = m_parent
                item.GridEX = m_parent.GridEX
            End If
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    ''' <summary>A cell: the value of one column in one row.</summary>
    Public Class GridEXCell
        Private ReadOnly m_row As GridEXRow
        Private ReadOnly m_column As GridEXColumn

        Friend Sub New(ByVal row As GridEXRow, ByVal column As GridEXColumn)
            m_row = row
            m_column = column
        End Sub

        Public ReadOnly Property Column() As GridEXColumn
            Get
                Return m_column
            End Get
        End Property

        ''' <summary>The value: read from and written to the bound record where the column has a data member there, else kept in the row.</summary>
        Public Property Value() As Object
            Get
                Return m_row.GetValue(m_column)
            End Get
            Set(ByVal value As Object)
                m_row.SetValue(m_column, value)
            End Set
        End Property

        Public ReadOnly Property Text() As String
            Get
                Return m_column.DisplayText(Value)
            End Get
        End Property
    End Class

    ''' <summary>Cells of a row, by column index or key.</summary>
    Public Class GridEXCellCollection
        Implements IEnumerable

        Private ReadOnly m_row As GridEXRow

        Friend Sub New(ByVal row As GridEXRow)
            m_row = row
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As GridEXCell
            Get
                Return New GridEXCell(m_row, m_row.Table.Columns(index))
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal key As String) As GridEXCell
            Get
                Dim c As GridEXColumn = m_row.Table.Columns(key)
                If c Is Nothing Then Throw New ArgumentException("No column '" & key & "' in table '" & m_row.Table.Key & "'.")
                Return New GridEXCell(m_row, c)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal column As GridEXColumn) As GridEXCell
            Get
                Return New GridEXCell(m_row, column)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return m_row.Table.Columns.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim l As New List(Of GridEXCell)
            For Each c As GridEXColumn In m_row.Table.Columns
                l.Add(New GridEXCell(m_row, c))
            Next
            Return l.GetEnumerator()
        End Function
    End Class

    ''' <summary>A row of the grid: a record (bound to a DataRowView) or a group header holding records.</summary>
    Public Class GridEXRow
        Private ReadOnly m_table As GridEXTable
        Private ReadOnly m_type As RowType
        Private ReadOnly m_data As DataRowView
        Private ReadOnly m_cells As GridEXCellCollection
        Private ReadOnly m_unbound As New Dictionary(Of GridEXColumn, Object)
        Friend m_children As List(Of GridEXRow)
        Friend m_parent As GridEXRow
        Friend m_groupValue As Object
        Friend m_groupColumn As GridEXColumn
        Friend m_position As Integer = -1
        Private m_editing As Boolean

        Friend Sub New(ByVal table As GridEXTable, ByVal type As RowType, ByVal data As DataRowView)
            m_table = table
            m_type = type
            m_data = data
            m_cells = New GridEXCellCollection(Me)
            Expanded = (type = RowType.GroupHeader)
        End Sub

        Public ReadOnly Property Table() As GridEXTable
            Get
                Return m_table
            End Get
        End Property

        Public ReadOnly Property RowType() As RowType
            Get
                Return m_type
            End Get
        End Property

        ''' <summary>The bound record (a DataRowView); Nothing for a group header.</summary>
        Public ReadOnly Property DataRow() As Object
            Get
                Return m_data
            End Get
        End Property

        Public ReadOnly Property Cells() As GridEXCellCollection
            Get
                Return m_cells
            End Get
        End Property

        Public ReadOnly Property Parent() As GridEXRow
            Get
                Return m_parent
            End Get
        End Property

        ''' <summary>Index of the row in the grid's shown rows; -1 when hidden.</summary>
        Public ReadOnly Property Position() As Integer
            Get
                Return m_position
            End Get
        End Property

        Public ReadOnly Property ChildrenLoaded() As Boolean
            Get
                Return m_children IsNot Nothing
            End Get
        End Property

        ''' <summary>Whether the rows under it are shown (group headers start expanded, records collapsed).</summary>
        Friend Property Expanded() As Boolean

        ''' <summary>Style the grid paints the row with; Nothing for the default.</summary>
        Public Property RowStyle() As GridEXFormatStyle

        ''' <summary>Records under a group header, or the child-table records of a record.</summary>
        Public Function GetChildRows() As GridEXRow()
            If m_children Is Nothing Then
                m_children = New List(Of GridEXRow)
                If m_type = RowType.Record AndAlso m_data IsNot Nothing Then
                    For Each ct As GridEXTable In m_table.ChildTables
                        Dim rel As DataRelation = If(m_data.Row.Table.ChildRelations.Contains(ct.DataMember), m_data.Row.Table.ChildRelations(ct.DataMember), Nothing)
                        If rel Is Nothing Then Continue For
                        Dim view As DataView = m_data.CreateChildView(rel)
                        For Each drv As DataRowView In view
                            Dim r As New GridEXRow(ct, RowType.Record, drv)
                            r.m_parent = Me
                            m_children.Add(r)
                        Next
                    Next
                End If
            End If
            Return m_children.ToArray()
        End Function

        Friend Function GetValue(ByVal column As GridEXColumn) As Object
            If m_type = RowType.GroupHeader Then
                Return If(column Is m_groupColumn, m_groupValue, Nothing)
            End If
            If m_unbound.ContainsKey(column) Then Return m_unbound(column)
            If m_data IsNot Nothing AndAlso column.DataMember <> "" AndAlso m_data.Row.Table.Columns.Contains(column.DataMember) Then
                Return m_data(column.DataMember)
            End If
            Return Nothing
        End Function

        Friend Sub SetValue(ByVal column As GridEXColumn, ByVal value As Object)
            If m_data IsNot Nothing AndAlso column.DataMember <> "" AndAlso m_data.Row.Table.Columns.Contains(column.DataMember) Then
                If Not m_editing Then m_data.BeginEdit()
                m_data(column.DataMember) = If(value Is Nothing, CObj(DBNull.Value), value)
                If Not m_editing Then m_data.EndEdit()
            Else
                m_unbound(column) = value
            End If
            If m_table.GridEX IsNot Nothing Then m_table.GridEX.RefreshRow(Me)
        End Sub

        ''' <summary>Holds cell changes in the record until EndEdit.</summary>
        Public Sub BeginEdit()
            If m_data Is Nothing OrElse m_editing Then Return
            m_data.BeginEdit()
            m_editing = True
        End Sub

        ''' <summary>Commits the cell changes made since BeginEdit to the record.</summary>
        Public Sub EndEdit()
            If m_data Is Nothing OrElse Not m_editing Then Return
            m_editing = False
            m_data.EndEdit()
            If m_table.GridEX IsNot Nothing Then m_table.GridEX.RefreshRow(Me)
        End Sub

        Friend Sub Delete()
            If m_data IsNot Nothing Then m_data.Delete()
        End Sub
    End Class

    ''' <summary>A selected row of the grid.</summary>
    Public Class GridEXSelectedItem
        Private ReadOnly m_row As GridEXRow

        Friend Sub New(ByVal row As GridEXRow)
            m_row = row
        End Sub

        Public Function GetRow() As GridEXRow
            Return m_row
        End Function

        Public ReadOnly Property RowType() As RowType
            Get
                Return m_row.RowType
            End Get
        End Property

        Public ReadOnly Property Position() As Integer
            Get
                Return m_row.Position
            End Get
        End Property

        Public ReadOnly Property Table() As GridEXTable
            Get
                Return m_row.Table
            End Get
        End Property
    End Class

    ''' <summary>The grid's selected rows.</summary>
    Public Class GridEXSelectedItemCollection
        Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of GridEXSelectedItem)

        Friend Sub New(ByVal items As IList(Of GridEXSelectedItem))
            MyBase.New(items)
        End Sub
    End Class

    Public Class ColumnActionEventArgs
        Inherits EventArgs

        Public Sub New(ByVal column As GridEXColumn)
            Me.Column = column
        End Sub

        Public ReadOnly Property Column() As GridEXColumn
    End Class

    Public Class RowLoadEventArgs
        Inherits EventArgs

        Public Sub New(ByVal row As GridEXRow)
            Me.Row = row
        End Sub

        Public ReadOnly Property Row() As GridEXRow
    End Class

    Public Class RowActionCancelEventArgs
        Inherits CancelEventArgs

        Public Sub New(ByVal row As GridEXRow)
            Me.Row = row
        End Sub

        Public ReadOnly Property Row() As GridEXRow
    End Class

    ''' <summary>Raised before a new cell value is written; the handler may change Value or cancel.</summary>
    Public Class UpdatingCellEventArgs
        Inherits CancelEventArgs

        Public Sub New(ByVal column As GridEXColumn, ByVal initialValue As Object, ByVal value As Object)
            Me.Column = column
            Me.InitialValue = initialValue
            Me.Value = value
        End Sub

        Public ReadOnly Property Column() As GridEXColumn
        Friend ReadOnly Property InitialValue() As Object
        Public Property Value() As Object
    End Class

    ''' <summary>Raised before a cell enters edit mode.</summary>
    Public Class EditingCellEventArgs
        Inherits CancelEventArgs

        Public Sub New(ByVal column As GridEXColumn, ByVal value As Object)
            Me.Column = column
            Me.Value = value
        End Sub

        Public ReadOnly Property Column() As GridEXColumn
        Public ReadOnly Property Value() As Object
    End Class

    Public Delegate Sub ColumnActionEventHandler(ByVal sender As Object, ByVal e As ColumnActionEventArgs)
    Public Delegate Sub RowLoadEventHandler(ByVal sender As Object, ByVal e As RowLoadEventArgs)
    Public Delegate Sub RowActionCancelEventHandler(ByVal sender As Object, ByVal e As RowActionCancelEventArgs)
    Public Delegate Sub UpdatingCellEventHandler(ByVal sender As Object, ByVal e As UpdatingCellEventArgs)
    Public Delegate Sub EditingCellEventHandler(ByVal sender As Object, ByVal e As EditingCellEventArgs)
End Namespace
