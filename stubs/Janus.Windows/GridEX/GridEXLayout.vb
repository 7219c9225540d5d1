' Stand-in for Janus GridEX: GridEXLayout (a saved grid layout in XML: tables, columns, value lists, sort and group keys, view) and the layout collection.
Imports System.Xml

Namespace GridEX

    ''' <summary>A named layout of the grid. Making it current applies its tables and columns and binds its data.</summary>
    Public Class GridEXLayout
        Inherits Component

        Private m_layoutString As String = ""
        Private m_root As GridEXTable
        Private m_view As View = View.TableView
        Friend m_grid As GridEX

        Public Property Key() As String = ""
        Friend Property DataSource() As Object
        Friend Property DataMember() As String = ""

        ''' <summary>The layout as XML (GridEXLayoutData: RootTable with Columns, ChildTables, SortKeys, Groups; View).</summary>
        Public Property LayoutString() As String
            Get
                Return m_layoutString
            End Get
            Set(ByVal value As String)
                m_layoutString = If(value, "")
                m_root = Nothing
                If IsCurrentLayout Then m_grid.ApplyLayout(Me)
            End Set
        End Property

        Public ReadOnly Property View() As View
            Get
                If m_root Is Nothing Then m_root = Parse()
                Return m_view
            End Get
        End Property

        ''' <summary>The root table the layout describes (parsed once from LayoutString).</summary>
        Public ReadOnly Property RootTable() As GridEXTable
            Get
                If m_root Is Nothing Then m_root = Parse()
                Return m_root
            End Get
        End Property

        Public Property IsCurrentLayout() As Boolean
            Get
                Return m_grid IsNot Nothing AndAlso m_grid.CurrentLayout Is Me
            End Get
            Set(ByVal value As Boolean)
                If m_grid Is Nothing Then Return
                If value Then
                    m_grid.CurrentLayout = Me
                ElseIf m_grid.CurrentLayout Is Me Then
                    m_grid.CurrentLayout = Nothing
                End If
            End Set
        End Property

        ''' <summary>Binds the layout to a data member; the grid shows it while the layout is current.</summary>
        Public Sub SetDataBinding(ByVal dataSource As Object, ByVal dataMember As String)
            Me.DataSource = dataSource
            Me.DataMember = If(dataMember, "")
            If IsCurrentLayout Then m_grid.ApplyLayout(Me)
        End Sub

        Private Function Parse() As GridEXTable
            Dim t As New GridEXTable()
            m_view = View.TableView
            If m_layoutString.Trim() = "" Then Return t
            Dim doc As New XmlDocument()
            doc.LoadXml(m_layoutString)
            Dim rootNode As XmlNode = doc.SelectSingleNode("/GridEXLayoutData/RootTable")
            If rootNode IsNot Nothing Then ReadTable(rootNode, t)
            Dim viewNode As XmlNode = doc.SelectSingleNode("/GridEXLayoutData/View")
            If viewNode IsNot Nothing AndAlso viewNode.InnerText = "CardView" Then m_view = View.CardView
            Return t
        End Function

        Friend Shared Sub ReadTable(ByVal node As XmlNode, ByVal t As GridEXTable)
            t.Caption = Text(node, "Caption", "")
            t.Key = Text(node, "Key", t.Caption)
            t.DataMember = Text(node, "DataMember", "")
            t.AllowEdit = ReadInheritable(Text(node, "AllowEdit", ""))
            t.AllowDelete = ReadInheritable(Text(node, "AllowDelete", ""))
            Dim cols As XmlNode = node.SelectSingleNode("Columns")
            If cols IsNot Nothing Then
                For Each cn As XmlNode In cols.ChildNodes
                    If cn.NodeType <> XmlNodeType.Element Then Continue For
                    Dim c As New GridEXColumn()
                    c.Key = Text(cn, "Key", If(cn.Attributes("ID") IsNot Nothing, cn.Attributes("ID").Value, ""))
                    c.Caption = Text(cn, "Caption", c.Key)
                    c.DataMember = Text(cn, "DataMember", "")
                    c.Bound = Text(cn, "Bound", "True") <> "False"
                    c.Visible = Text(cn, "Visible", "True") <> "False"
                    c.Width = CInt(Val(Text(cn, "Width", "100")))
                    c.Position = CInt(Val(Text(cn, "Position", CStr(t.Columns.Count))))
                    c.EditType = ReadEnum(Of EditType)(Text(cn, "EditType", ""), EditType.Default)
                    c.ColumnType = ReadEnum(Of ColumnType)(Text(cn, "ColumnType", ""), ColumnType.Text)
                    c.ButtonStyle = ReadEnum(Of ButtonStyle)(Text(cn, "ButtonStyle", ""), ButtonStyle.NoButton)
                    c.CompareTarget = ReadEnum(Of ColumnCompareTarget)(Text(cn, "CompareTarget", ""), ColumnCompareTarget.Value)
                    c.HasValueList = Text(cn, "HasValueList", "False") = "True"
                    c.FormatString = Text(cn, "FormatString", "")
                    Dim dv As XmlNode = cn.SelectSingleNode("DefaultValue")
                    If dv IsNot Nothing AndAlso dv.InnerText <> "" Then c.DefaultValue = dv.InnerText
                    Dim vl As XmlNode = cn.SelectSingleNode("ValueList")
                    If vl IsNot Nothing Then
                        For Each itemNode As XmlNode In vl.ChildNodes
                            If itemNode.NodeType = XmlNodeType.Element Then c.ValueList.Add(New GridEXValueListItem(Text(itemNode, "Value", ""), Text(itemNode, "Text", "")))
                        Next
                        c.ValueList.ReplaceValues = c.ValueList.Count > 0
                    End If
                    t.Columns.Add(c)
                Next
            End If
            Dim children As XmlNode = node.SelectSingleNode("ChildTables")
            If children IsNot Nothing Then
                For Each tn As XmlNode In children.ChildNodes
                    If tn.NodeType <> XmlNodeType.Element Then Continue For
                    Dim ct As New GridEXTable()
                    ReadTable(tn, ct)
                    If ct.Key = "" AndAlso tn.Attributes("ID") IsNot Nothing Then ct.Key = tn.Attributes("ID").Value
                    t.ChildTables.Add(ct)
                Next
            End If
            ReadColumnRefs(node.SelectSingleNode("SortKeys"), t, t.SortColumns)
            ReadColumnRefs(node.SelectSingleNode("Groups"), t, t.GroupColumns)
        End Sub

        Private Shared Sub ReadColumnRefs(ByVal node As XmlNode, ByVal t As GridEXTable, ByVal target As List(Of GridEXColumn))
            If node Is Nothing Then Return
            For Each n As XmlNode In node.ChildNodes
                If n.NodeType <> XmlNodeType.Element Then Continue For
                Dim i As Integer = CInt(Val(Text(n, "ColIndex", "-1")))
                If i >= 0 AndAlso i < t.Columns.Count Then target.Add(t.Columns(i))
            Next
        End Sub

        Private Shared Function Text(ByVal node As XmlNode, ByVal name As String, ByVal fallback As String) As String
            Dim n As XmlNode = node.SelectSingleNode(name)
            If n Is Nothing Then Return fallback
            Return n.InnerText
        End Function

        Private Shared Function ReadInheritable(ByVal s As String) As InheritableBoolean
            If s = "True" Then Return InheritableBoolean.True
            If s = "False" Then Return InheritableBoolean.False
            Return InheritableBoolean.Default
        End Function

        Private Shared Function ReadEnum(Of T As Structure)(ByVal s As String, ByVal fallback As T) As T
            Dim r As T
            If s <> "" AndAlso [Enum].TryParse(s, r) Then Return r
            Return fallback
        End Function
    End Class

    ''' <summary>The layouts of a grid, by index or key.</summary>
    Public Class GridEXLayoutCollection
        Inherits System.Collections.ObjectModel.Collection(Of GridEXLayout)

        Private ReadOnly m_grid As GridEX

        Friend Sub New(ByVal grid As GridEX)
            m_grid = grid
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal key As String) As GridEXLayout
            Get
                For Each l As GridEXLayout In Me
                    If String.Equals(l.Key, key, StringComparison.OrdinalIgnoreCase) Then Return l
                Next
                Return Nothing
            End Get
        End Property

        Public Sub AddRange(ByVal layouts As GridEXLayout())
            For Each l As GridEXLayout In layouts
                Add(l)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As GridEXLayout)
            item.m_grid = m_grid
            MyBase.InsertItem(index, item)
        End Sub
    End Class
End Namespace
