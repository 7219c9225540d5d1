' Stand-in for Janus GridEX: the GridEX grid control, shown on a WinForms DataGridView (bound rows, group headers, child rows, cell editing, column buttons, row and cell events).
Imports System.Data
Imports System.Drawing

Namespace GridEX

    ''' <summary>
    ''' A grid over a DataSet member. Its tables and columns come from the current layout (or from the data);
    ''' records show one per line, grouped under headers where the table groups, with child-table records under
    ''' their parent when Hierarchical. Edits go to the bound DataRowView and raise the GridEX events.
    ''' </summary>
    Public Class GridEX
        Inherits DataGridView

        Private ReadOnly m_layouts As GridEXLayoutCollection
        Private m_current As GridEXLayout
        Private m_designLayout As GridEXLayout
        Private m_root As GridEXTable
        Private m_source As Object
        Private m_member As String = ""
        Private m_view As View = View.TableView
        Private m_top As New List(Of GridEXRow)
        Private ReadOnly m_shown As New List(Of GridEXRow)
        Private ReadOnly m_colMap As New List(Of GridEXColumn)
        Private m_allowEdit As InheritableBoolean = InheritableBoolean.Default
        Private m_allowDelete As InheritableBoolean = InheritableBoolean.Default
        Private m_hierarchical As Boolean
        Private m_filling As Boolean
        Private m_dirty As GridEXRow
        Private m_editInitial As Object

        Public Event ColumnButtonClick As ColumnActionEventHandler
        Public Event CellValueChanged As ColumnActionEventHandler
        Public Event LoadingRow As RowLoadEventHandler
        Public Event FormattingRow As RowLoadEventHandler
        Public Event ExpandingRow As RowActionCancelEventHandler
        Public Event UpdatingCell As UpdatingCellEventHandler
        Public Event EditingCell As EditingCellEventHandler
        Public Event UpdatingRecord As CancelEventHandler
        Public Event RecordUpdated As EventHandler
        Public Event DeletingRecords As CancelEventHandler

        Public Sub New()
            m_layouts = New GridEXLayoutCollection(Me)
            m_root = NewTable()
            AllowUserToAddRows = False
            AllowUserToDeleteRows = True
            AllowUserToResizeRows = False
            RowHeadersWidth = 24
            SelectionMode = SelectionMode.SingleSelection
            BackgroundColor = SystemColors.Window
            EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
        End Sub

        Public ReadOnly Property ControlStyle() As New GridEXControlStyle()
        Public ReadOnly Property EditorsControlStyle() As New GridEXControlStyle()
        Public Property CenterSingleCard() As Boolean
        Public Property GroupByBoxVisible() As Boolean = True

        Public ReadOnly Property Layouts() As GridEXLayoutCollection
            Get
                Return m_layouts
            End Get
        End Property

        ''' <summary>The layout the grid takes when it is bound with no other layout current.</summary>
        Public Property DesignTimeLayout() As GridEXLayout
            Get
                Return m_designLayout
            End Get
            Set(ByVal value As GridEXLayout)
                m_designLayout = value
                If value IsNot Nothing Then
                    value.m_grid = Me
                    UseTables(value.RootTable)
                End If
            End Set
        End Property

        Friend Property CurrentLayout() As GridEXLayout
            Get
                Return m_current
            End Get
            Set(ByVal value As GridEXLayout)
                m_current = value
                If value IsNot Nothing Then ApplyLayout(value)
            End Set
        End Property

        Friend Sub ApplyLayout(ByVal layout As GridEXLayout)
            m_view = layout.View
            UseTables(layout.RootTable)
            m_source = layout.DataSource
            m_member = layout.DataMember
            Rebind()
        End Sub

        Private Sub UseTables(ByVal root As GridEXTable)
            m_root = root
            SetGrid(m_root)
        End Sub

        Private Sub SetGrid(ByVal t As GridEXTable)
            t.GridEX = Me
            For Each c As GridEXTable In t.ChildTables
                SetGrid(c)
            Next
        End Sub

        Private Function NewTable() As GridEXTable
            Dim t As New GridEXTable()
            t.GridEX = Me
            Return t
        End Function

        Public Property RootTable() As GridEXTable
            Get
                Return m_root
            End Get
            Set(ByVal value As GridEXTable)
                UseTables(If(value, NewTable()))
                Rebind()
            End Set
        End Property

        ''' <summary>Every table of the grid: the root table, then its child tables, depth first.</summary>
        Public ReadOnly Property Tables() As GridEXTableCollection
            Get
                Dim all As New GridEXTableCollection(Nothing)
                AddTables(m_root, all)
                Return all
            End Get
        End Property

        Private Shared Sub AddTables(ByVal t As GridEXTable, ByVal all As GridEXTableCollection)
            all.Add(t)
            For Each c As GridEXTable In t.ChildTables
                AddTables(c, all)
            Next
        End Sub

        Public Property View() As View
            Get
                Return m_view
            End Get
            Set(ByVal value As View)
                m_view = value
            End Set
        End Property

        Public Property Hierarchical() As Boolean
            Get
                Return m_hierarchical
            End Get
            Set(ByVal value As Boolean)
                If m_hierarchical <> value Then
                    m_hierarchical = value
                    ShowRows()
                End If
            End Set
        End Property

        Public Property AllowEdit() As InheritableBoolean
            Get
                Return m_allowEdit
            End Get
            Set(ByVal value As InheritableBoolean)
                m_allowEdit = value
                ApplyReadOnly()
            End Set
        End Property

        Public Property AllowDelete() As InheritableBoolean
            Get
                Return m_allowDelete
            End Get
            Set(ByVal value As InheritableBoolean)
                m_allowDelete = value
            End Set
        End Property

        Public Shadows Property SelectionMode() As SelectionMode
            Get
                Return If(MultiSelect, SelectionMode.MultipleSelection, SelectionMode.SingleSelection)
            End Get
            Set(ByVal value As SelectionMode)
                MyBase.SelectionMode = DataGridViewSelectionMode.FullRowSelect
                MultiSelect = (value = SelectionMode.MultipleSelection)
            End Set
        End Property

        ''' <summary>Binds the grid to a member of a data set (or to a table or view); Nothing empties it.</summary>
        Public Sub SetDataBinding(ByVal dataSource As Object, ByVal dataMember As String)
            m_source = dataSource
            m_member = If(dataMember, "")
            If m_current IsNot Nothing Then
                m_current.DataSource = dataSource
                m_current.DataMember = m_member
            End If
            If m_root.Columns.Count = 0 AndAlso SourceTable() IsNot Nothing Then
                BuildStructure(False)
            End If
            Rebind()
        End Sub

        ''' <summary>Builds the root table's columns from the bound data; with children, a child table per relation.</summary>
        Public Sub RetrieveStructure(Optional ByVal includeChildTables As Boolean = False)
            BuildStructure(includeChildTables)
            Rebind()
        End Sub

        Private Sub BuildStructure(ByVal includeChildTables As Boolean)
            Dim dt As DataTable = SourceTable()
            Dim t As GridEXTable = NewTable()
            If dt IsNot Nothing Then FillTable(t, dt, m_member, includeChildTables)
            UseTables(t)
        End Sub

        Private Shared Sub FillTable(ByVal t As GridEXTable, ByVal dt As DataTable, ByVal member As String, ByVal includeChildTables As Boolean)
            t.Key = dt.TableName
            t.Caption = dt.TableName
            t.DataMember = member
            For Each dc As DataColumn In dt.Columns
                Dim c As New GridEXColumn(dc.ColumnName)
                c.Position = t.Columns.Count
                If dc.DataType Is GetType(Boolean) Then c.ColumnType = ColumnType.CheckBox
                If dc.AutoIncrement OrElse dc.ReadOnly Then c.EditType = EditType.NoEdit
                t.Columns.Add(c)
            Next
            If includeChildTables Then
                For Each rel As DataRelation In dt.ChildRelations
                    Dim ct As New GridEXTable()
                    t.ChildTables.Add(ct)
                    FillTable(ct, rel.ChildTable, rel.RelationName, True)
                    ct.Key = rel.ChildTable.TableName
                Next
            End If
        End Sub

        Private Function SourceTable() As DataTable
            If TypeOf m_source Is DataSet Then
                Dim ds As DataSet = CType(m_source, DataSet)
                If m_member <> "" AndAlso ds.Tables.Contains(m_member) Then Return ds.Tables(m_member)
                If m_member = "" AndAlso ds.Tables.Count > 0 Then Return ds.Tables(0)
                Return Nothing
            End If
            If TypeOf m_source Is DataTable Then Return CType(m_source, DataTable)
            If TypeOf m_source Is DataView Then Return CType(m_source, DataView).Table
            Return Nothing
        End Function

        ''' <summary>Reads the bound records again (sorted and grouped as the root table says) and shows them.</summary>
        Private Sub Rebind()
            m_top = New List(Of GridEXRow)
            m_dirty = Nothing
            Dim dt As DataTable = SourceTable()
            If dt IsNot Nothing Then
                Dim view As New DataView(dt)
                Dim sort As New List(Of String)
                For Each c As GridEXColumn In m_root.SortColumns
                    If c.DataMember <> "" AndAlso dt.Columns.Contains(c.DataMember) Then sort.Add("[" & c.DataMember & "]")
                Next
                If sort.Count > 0 Then view.Sort = String.Join(", ", sort.ToArray())
                Dim records As New List(Of GridEXRow)
                For Each drv As DataRowView In view
                    Dim r As New GridEXRow(m_root, RowType.Record, drv)
                    records.Add(r)
                    RaiseEvent LoadingRow(Me, New RowLoadEventArgs(r))
                Next
                Dim g As GridEXColumn = If(m_root.GroupColumns.Count > 0, m_root.GroupColumns(0), Nothing)
                If g Is Nothing Then
                    m_top = records
                Else
                    Dim groups As New SortedDictionary(Of String, GridEXRow)(StringComparer.CurrentCultureIgnoreCase)
                    For Each r As GridEXRow In records
                        Dim v As Object = r.GetValue(g)
                        Dim k As String = g.DisplayText(v)
                        Dim header As GridEXRow = Nothing
                        If Not groups.TryGetValue(k, header) Then
                            header = New GridEXRow(m_root, RowType.GroupHeader, Nothing)
                            header.m_children = New List(Of GridEXRow)
                            header.m_groupColumn = g
                            header.m_groupValue = v
                            groups.Add(k, header)
                        End If
                        r.m_parent = header
                        header.m_children.Add(r)
                    Next
                    m_top.AddRange(groups.Values)
                End If
            End If
            ShowRows()
        End Sub

        ''' <summary>Rows at the top level: records, or group headers when the root table groups.</summary>
        Public Function GetRows() As GridEXRow()
            Return m_top.ToArray()
        End Function

        ''' <summary>The shown row at a position (as Row gives), or the current row.</summary>
        Public Function GetRow(Optional ByVal position As Integer = -2) As GridEXRow
            If position = -2 Then position = Row
            If position < 0 OrElse position >= m_shown.Count Then Return Nothing
            Return m_shown(position)
        End Function

        ''' <summary>Position of the current row among the shown rows; -1 when none.</summary>
        Public Property Row() As Integer
            Get
                If CurrentCell Is Nothing Then Return -1
                Return CurrentCell.RowIndex
            End Get
            Set(ByVal value As Integer)
                If value < 0 OrElse value >= Rows.Count Then Return
                Dim col As Integer = FirstVisibleColumn()
                If col < 0 Then Return
                CurrentCell = Rows(value).Cells(col)
            End Set
        End Property

        Public ReadOnly Property SelectedItems() As GridEXSelectedItemCollection
            Get
                Dim l As New List(Of GridEXSelectedItem)
                Dim seen As New HashSet(Of Integer)
                For Each r As DataGridViewRow In MyBase.SelectedRows
                    seen.Add(r.Index)
                Next
                For Each c As DataGridViewCell In MyBase.SelectedCells
                    seen.Add(c.RowIndex)
                Next
                Dim idx As New List(Of Integer)(seen)
                idx.Sort()
                For Each i As Integer In idx
                    If i >= 0 AndAlso i < m_shown.Count Then l.Add(New GridEXSelectedItem(m_shown(i)))
                Next
                Return New GridEXSelectedItemCollection(l)
            End Get
        End Property

        ''' <summary>Moves to the next shown record (from startRow, in direction 1 or -1) whose cell meets the condition; True when found.</summary>
        Public Function Find(ByVal column As GridEXColumn, ByVal conditionOperator As ConditionOperator, ByVal value As Object, Optional ByVal startRow As Integer = -1, Optional ByVal direction As Integer = 1) As Boolean
            If column Is Nothing Then Return False
            Dim [step] As Integer = If(direction < 0, -1, 1)
            Dim i As Integer = startRow + [step]
            While i >= 0 AndAlso i < m_shown.Count
                Dim r As GridEXRow = m_shown(i)
                If r.RowType = RowType.Record AndAlso r.Table Is column.Table AndAlso Matches(column, r.GetValue(column), conditionOperator, value) Then
                    Row = i
                    Return True
                End If
                i += [step]
            End While
            Return False
        End Function

        ''' <summary>Whether a cell meets the condition; with a Text or DisplayText target the shown text is compared.</summary>
        Private Shared Function Matches(ByVal column As GridEXColumn, ByVal cellValue As Object, ByVal op As ConditionOperator, ByVal value As Object) As Boolean
            Dim a As Object = cellValue
            If column.CompareTarget <> ColumnCompareTarget.Value Then a = column.DisplayText(cellValue)
            Return GridEXValueListItemCollection.ValuesEqual(a, value)
        End Function

        ''' <summary>Deletes the selected records (DeletingRecords may cancel), then raises RecordsDeleted.</summary>
        Public Sub Delete()
            Dim items As GridEXSelectedItemCollection = SelectedItems
            If items.Count = 0 Then Return
            Dim args As New CancelEventArgs()
            RaiseEvent DeletingRecords(Me, args)
            If args.Cancel Then Return
            For Each i As GridEXSelectedItem In items
                Dim r As GridEXRow = i.GetRow()
                If r.RowType <> RowType.Record Then Continue For
                If r Is m_dirty Then m_dirty = Nothing
                r.Delete()
                m_top.Remove(r)
                If r.m_parent IsNot Nothing AndAlso r.m_parent.m_children IsNot Nothing Then r.m_parent.m_children.Remove(r)
            Next
            ShowRows()
        End Sub

        ''' <summary>Commits the edit in progress to the bound data.</summary>
        Public Sub UpdateData()
            If IsCurrentCellInEditMode Then EndEdit()
            CommitRow()
        End Sub

        ''' <summary>Loads a layout saved as XML and makes it current.</summary>
        Public Sub LoadLayoutFile(ByVal stream As IO.Stream)
            Dim l As New GridEXLayout()
            Using r As New IO.StreamReader(stream)
                l.LayoutString = r.ReadToEnd()
            End Using
            l.DataSource = m_source
            l.DataMember = m_member
            m_layouts.Add(l)
            CurrentLayout = l
        End Sub

        ''' <summary>Shows the rows again from the model.</summary>
        Public Overrides Sub Refresh()
            ShowRows()
            MyBase.Refresh()
        End Sub

        ' ---- display ----

        Private Sub ShowRows()
            m_filling = True
            Try
                Rows.Clear()
                Columns.Clear()
                m_shown.Clear()
                m_colMap.Clear()
                AddColumns(m_root)
                If m_hierarchical Then
                    For Each ct As GridEXTable In m_root.ChildTables
                        AddColumns(ct)
                    Next
                End If
                If m_colMap.Count = 0 Then Return
                For Each r As GridEXRow In m_top
                    AddShown(r, 0)
                Next
                For i As Integer = 0 To m_shown.Count - 1
                    m_shown(i).m_position = i
                Next
                ApplyReadOnly()
            Finally
                m_filling = False
            End Try
        End Sub

        Private Sub AddColumns(ByVal t As GridEXTable)
            Dim cols As New List(Of GridEXColumn)(t.Columns)
            cols.Sort(Function(a, b) a.Position.CompareTo(b.Position))
            For Each c As GridEXColumn In cols
                Dim gc As DataGridViewColumn
                If c.ColumnType = ColumnType.CheckBox OrElse c.EditType = EditType.CheckBox Then
                    gc = New DataGridViewCheckBoxColumn()
                ElseIf c.ColumnType = ColumnType.BoundImage Then
                    Dim ic As New DataGridViewImageColumn()
                    ic.ImageLayout = DataGridViewImageCellLayout.Zoom
                    ic.DefaultCellStyle.NullValue = Nothing
                    gc = ic
                Else
                    gc = New DataGridViewTextBoxColumn()
                End If
                gc.HeaderText = If(t Is m_root, c.Caption, t.Caption & ": " & c.Caption)
                gc.Width = Math.Max(20, c.Width)
                gc.Visible = c.Visible
                gc.SortMode = DataGridViewColumnSortMode.NotSortable
                Columns.Add(gc)
                m_colMap.Add(c)
            Next
        End Sub

        Private Sub AddShown(ByVal r As GridEXRow, ByVal level As Integer)
            Dim i As Integer = Rows.Add()
            Rows(i).Tag = r
            m_shown.Add(r)
            FillRow(i, r)
            If CanExpand(r) Then Rows(i).HeaderCell.Value = If(r.Expanded, "-", "+")
            Dim first As Integer = FirstVisibleColumn()
            If level > 0 AndAlso first >= 0 Then Rows(i).Cells(first).Style.Padding = New Padding(level * 12, 0, 0, 0)
            If Not r.Expanded Then Return
            If r.RowType = RowType.GroupHeader Then
                For Each c As GridEXRow In r.m_children
                    AddShown(c, level + 1)
                Next
            ElseIf m_hierarchical AndAlso r.Table.ChildTables.Count > 0 Then
                Dim loaded As Boolean = r.ChildrenLoaded
                Dim children As GridEXRow() = r.GetChildRows()
                For Each c As GridEXRow In children
                    If Not loaded Then RaiseEvent LoadingRow(Me, New RowLoadEventArgs(c))
                    AddShown(c, level + 1)
                Next
            End If
        End Sub

        Private Sub FillRow(ByVal index As Integer, ByVal r As GridEXRow)
            Dim gr As DataGridViewRow = Rows(index)
            For ci As Integer = 0 To m_colMap.Count - 1
                Dim c As GridEXColumn = m_colMap(ci)
                Dim v As Object = Nothing
                If r.RowType = RowType.GroupHeader Then
                    If ci = FirstVisibleColumn() Then v = r.m_groupColumn.Caption & ": " & r.m_groupColumn.DisplayText(r.m_groupValue) & " (" & r.m_children.Count & ")"
                    If TypeOf Columns(ci) Is DataGridViewCheckBoxColumn OrElse TypeOf Columns(ci) Is DataGridViewImageColumn Then v = Nothing
                ElseIf c.Table Is r.Table Then
                    v = r.GetValue(c)
                    If TypeOf Columns(ci) Is DataGridViewCheckBoxColumn Then
                        v = If(v Is Nothing OrElse IsDBNull(v), False, CBool(v))
                    ElseIf TypeOf Columns(ci) Is DataGridViewImageColumn Then
                        If Not TypeOf v Is Image Then v = Nothing
                    Else
                        v = c.DisplayText(v)
                    End If
                End If
                gr.Cells(ci).Value = v
            Next
            If r.RowType = RowType.GroupHeader Then gr.DefaultCellStyle.Font = New Font(Font, FontStyle.Bold)
            RaiseEvent FormattingRow(Me, New RowLoadEventArgs(r))
            ApplyStyle(gr, r.RowStyle)
        End Sub

        Private Sub ApplyStyle(ByVal gr As DataGridViewRow, ByVal style As GridEXFormatStyle)
            If style Is Nothing Then
                gr.DefaultCellStyle.ForeColor = Color.Empty
                gr.DefaultCellStyle.BackColor = Color.Empty
                Return
            End If
            gr.DefaultCellStyle.ForeColor = style.ForeColor
            gr.DefaultCellStyle.BackColor = style.BackColor
        End Sub

        ''' <summary>Shows a row's values again after a change from code.</summary>
        Friend Sub RefreshRow(ByVal r As GridEXRow)
            If m_filling Then Return
            Dim i As Integer = m_shown.IndexOf(r)
            If i < 0 OrElse i >= Rows.Count Then Return
            m_filling = True
            Try
                FillRow(i, r)
            Finally
                m_filling = False
            End Try
        End Sub

        Private Function FirstVisibleColumn() As Integer
            For i As Integer = 0 To Columns.Count - 1
                If Columns(i).Visible Then Return i
            Next
            Return -1
        End Function

        Private Sub ApplyReadOnly()
            For ci As Integer = 0 To Math.Min(m_colMap.Count, Columns.Count) - 1
                Dim c As GridEXColumn = m_colMap(ci)
                Columns(ci).ReadOnly = c.EditType = EditType.NoEdit OrElse c.ColumnType = ColumnType.BoundImage OrElse Not c.Table.IsEditable()
            Next
        End Sub

        Private Function ColumnAt(ByVal index As Integer) As GridEXColumn
            If index < 0 OrElse index >= m_colMap.Count Then Return Nothing
            Return m_colMap(index)
        End Function

        ' ---- editing ----

        Protected Overrides Sub OnCellBeginEdit(ByVal e As DataGridViewCellCancelEventArgs)
            Dim r As GridEXRow = GetRow(e.RowIndex)
            Dim c As GridEXColumn = ColumnAt(e.ColumnIndex)
            If r Is Nothing OrElse c Is Nothing OrElse r.RowType <> RowType.Record OrElse c.Table IsNot r.Table Then
                e.Cancel = True
                Return
            End If
            m_editInitial = r.GetValue(c)
            Dim args As New EditingCellEventArgs(c, m_editInitial)
            RaiseEvent EditingCell(Me, args)
            e.Cancel = args.Cancel
            If Not e.Cancel Then MyBase.OnCellBeginEdit(e)
        End Sub

        Protected Overrides Sub OnCellEndEdit(ByVal e As DataGridViewCellEventArgs)
            MyBase.OnCellEndEdit(e)
            Dim r As GridEXRow = GetRow(e.RowIndex)
            Dim c As GridEXColumn = ColumnAt(e.ColumnIndex)
            If r Is Nothing OrElse c Is Nothing OrElse r.RowType <> RowType.Record Then Return
            Dim newValue As Object = ToStored(r, c, Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
            If GridEXValueListItemCollection.ValuesEqual(newValue, m_editInitial) Then
                RefreshRow(r)
                Return
            End If
            Dim args As New UpdatingCellEventArgs(c, m_editInitial, newValue)
            RaiseEvent UpdatingCell(Me, args)
            If args.Cancel Then
                RefreshRow(r)
                Return
            End If
            Dim drv As DataRowView = CType(r.DataRow, DataRowView)
            If drv IsNot Nothing AndAlso c.DataMember <> "" AndAlso drv.Row.Table.Columns.Contains(c.DataMember) Then
                drv.BeginEdit()
                drv(c.DataMember) = If(args.Value Is Nothing, CObj(DBNull.Value), args.Value)
                m_dirty = r
            Else
                r.SetValue(c, args.Value)
            End If
            RefreshRow(r)
            RaiseEvent CellValueChanged(Me, New ColumnActionEventArgs(c))
        End Sub

        ''' <summary>Turns what the cell holds into the value to store: a value-list text becomes its value; text converts to the data column's type.</summary>
        Private Function ToStored(ByVal r As GridEXRow, ByVal c As GridEXColumn, ByVal cellValue As Object) As Object
            If cellValue Is Nothing OrElse IsDBNull(cellValue) Then Return DBNull.Value
            Dim s As Object = cellValue
            If TypeOf cellValue Is String AndAlso (c.HasValueList OrElse c.ValueList.ReplaceValues) Then
                Dim item As GridEXValueListItem = c.ValueList.ItemByText(CStr(cellValue))
                If item IsNot Nothing Then s = item.Value
            End If
            Dim drv As DataRowView = CType(r.DataRow, DataRowView)
            If drv Is Nothing OrElse c.DataMember = "" OrElse Not drv.Row.Table.Columns.Contains(c.DataMember) Then Return s
            Dim t As Type = drv.Row.Table.Columns(c.DataMember).DataType
            If TypeOf s Is String AndAlso CStr(s) = "" AndAlso t IsNot GetType(String) Then Return DBNull.Value
            If t.IsInstanceOfType(s) Then Return s
            Return Convert.ChangeType(s, t, Globalization.CultureInfo.CurrentCulture)
        End Function

        Protected Overrides Sub OnDataError(ByVal displayErrorDialogIfNoHandler As Boolean, ByVal e As DataGridViewDataErrorEventArgs)
            MyBase.OnDataError(False, e)
        End Sub

        Protected Overrides Sub OnRowValidating(ByVal e As DataGridViewCellCancelEventArgs)
            MyBase.OnRowValidating(e)
            If Not m_filling Then e.Cancel = Not CommitRow()
        End Sub

        ''' <summary>Ends the pending edit of a record: UpdatingRecord may cancel it (the record goes back), else it is kept and RecordUpdated follows.</summary>
        Private Function CommitRow() As Boolean
            If m_dirty Is Nothing Then Return True
            Dim r As GridEXRow = m_dirty
            m_dirty = Nothing
            Dim drv As DataRowView = CType(r.DataRow, DataRowView)
            Dim args As New CancelEventArgs()
            RaiseEvent UpdatingRecord(Me, args)
            If args.Cancel Then
                drv.CancelEdit()
                RefreshRow(r)
                Return True
            End If
            drv.EndEdit()
            RefreshRow(r)
            RaiseEvent RecordUpdated(Me, EventArgs.Empty)
            Return True
        End Function

        Protected Overrides Sub OnUserDeletingRow(ByVal e As DataGridViewRowCancelEventArgs)
            MyBase.OnUserDeletingRow(e)
            Dim r As GridEXRow = GetRow(e.Row.Index)
            If m_allowDelete <> InheritableBoolean.True OrElse r Is Nothing OrElse r.RowType <> RowType.Record Then
                e.Cancel = True
                Return
            End If
            Dim args As New CancelEventArgs()
            RaiseEvent DeletingRecords(Me, args)
            If args.Cancel Then
                e.Cancel = True
                Return
            End If
            m_filling = True
            Try
                r.Delete()
                m_shown.Remove(r)
                m_top.Remove(r)
                If r.m_parent IsNot Nothing AndAlso r.m_parent.m_children IsNot Nothing Then r.m_parent.m_children.Remove(r)
            Finally
                m_filling = False
            End Try
        End Sub

        Protected Overrides Sub OnUserDeletedRow(ByVal e As DataGridViewRowEventArgs)
            MyBase.OnUserDeletedRow(e)
            For i As Integer = 0 To m_shown.Count - 1
                m_shown(i).m_position = i
            Next
        End Sub

        ' ---- column buttons, expanding ----

        Private Function HasButton(ByVal c As GridEXColumn, ByVal r As GridEXRow) As Boolean
            Return c IsNot Nothing AndAlso r IsNot Nothing AndAlso r.RowType = RowType.Record AndAlso c.Table Is r.Table AndAlso
                (c.ButtonStyle = ButtonStyle.DownArrow OrElse c.EditType = EditType.Custom)
        End Function

        Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
            MyBase.OnCellPainting(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            If Not HasButton(ColumnAt(e.ColumnIndex), GetRow(e.RowIndex)) Then Return
            e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
            Dim b As New Rectangle(e.CellBounds.Right - 17, e.CellBounds.Top + 1, 16, e.CellBounds.Height - 3)
            ButtonRenderer.DrawButton(e.Graphics, b, "...", Font, False, VisualStyles.PushButtonState.Normal)
            e.Handled = True
        End Sub

        Protected Overrides Sub OnCellMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
            MyBase.OnCellMouseClick(e)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            Dim c As GridEXColumn = ColumnAt(e.ColumnIndex)
            Dim r As GridEXRow = GetRow(e.RowIndex)
            If r IsNot Nothing AndAlso r.RowType = RowType.GroupHeader Then
                ToggleExpand(r)
                Return
            End If
            If HasButton(c, r) AndAlso e.X >= GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False).Width - 17 Then
                Row = e.RowIndex
                RaiseEvent ColumnButtonClick(Me, New ColumnActionEventArgs(c))
            End If
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            ' F4 presses the button of the current cell.
            If e.KeyCode = Keys.F4 AndAlso CurrentCell IsNot Nothing Then
                Dim c As GridEXColumn = ColumnAt(CurrentCell.ColumnIndex)
                If HasButton(c, GetRow(CurrentCell.RowIndex)) Then
                    RaiseEvent ColumnButtonClick(Me, New ColumnActionEventArgs(c))
                    e.Handled = True
                    Return
                End If
            End If
            MyBase.OnKeyDown(e)
        End Sub

        Private Function CanExpand(ByVal r As GridEXRow) As Boolean
            Return r.RowType = RowType.GroupHeader OrElse (m_hierarchical AndAlso r.RowType = RowType.Record AndAlso r.Table.ChildTables.Count > 0)
        End Function

        Protected Overrides Sub OnRowHeaderMouseClick(ByVal e As DataGridViewCellMouseEventArgs)
            MyBase.OnRowHeaderMouseClick(e)
            Dim r As GridEXRow = GetRow(e.RowIndex)
            If r IsNot Nothing AndAlso CanExpand(r) Then ToggleExpand(r)
        End Sub

        Private Sub ToggleExpand(ByVal r As GridEXRow)
            If Not r.Expanded Then
                Dim args As New RowActionCancelEventArgs(r)
                RaiseEvent ExpandingRow(Me, args)
                If args.Cancel Then Return
            End If
            r.Expanded = Not r.Expanded
            Dim pos As Integer = r.Position
            ShowRows()
            Row = pos
        End Sub
    End Class
End Namespace
