' Stand-in for Xceed SmartUI: SmartItemCollection, the child items of a SmartUI control or item.
''' <summary>Ordered child items of a control or an item; adding an item makes this collection's owner its parent.</summary>
Public Class SmartItemCollection
    Implements IEnumerable

    Private ReadOnly m_list As New List(Of SmartItem)
    Private ReadOnly m_ownerItem As SmartItem
    Private ReadOnly m_ownerControl As SmartControl

    Friend Sub New(ByVal owner As SmartItem)
        m_ownerItem = owner
    End Sub

    Friend Sub New(ByVal owner As SmartControl)
        m_ownerControl = owner
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return m_list.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As SmartItem
        Get
            Return m_list(index)
        End Get
    End Property

    Public Function Add(ByVal item As SmartItem) As Integer
        Insert(m_list.Count, item)
        Return m_list.Count - 1
    End Function

    Public Sub AddRange(ByVal items As Object())
        For Each o As Object In items
            Add(CType(o, SmartItem))
        Next
    End Sub

    Private Sub Insert(ByVal index As Integer, ByVal item As SmartItem)
        If item Is Nothing Then Throw New ArgumentNullException("item")
        Dim old As SmartItemCollection = item.OwnerCollection()
        If old IsNot Nothing Then old.Remove(item)
        item.m_parentItem = m_ownerItem
        item.m_parentControl = m_ownerControl
        m_list.Insert(Math.Min(index, m_list.Count), item)
        Changed()
    End Sub

    Public Sub Remove(ByVal item As SmartItem)
        If item Is Nothing OrElse Not m_list.Remove(item) Then Return
        item.m_parentItem = Nothing
        item.m_parentControl = Nothing
        Changed()
    End Sub

    Public Sub Clear()
        For Each i As SmartItem In m_list
            i.m_parentItem = Nothing
            i.m_parentControl = Nothing
        Next
        m_list.Clear()
        Changed()
    End Sub

    ''' <summary>Orders the items by their text.</summary>
    Public Sub Sort()
        m_list.Sort(Function(a, b) String.Compare(a.Text, b.Text, StringComparison.CurrentCultureIgnoreCase))
        Changed()
    End Sub

    Friend Function IndexOf(ByVal item As SmartItem) As Integer
        Return m_list.IndexOf(item)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return m_list.ToArray().GetEnumerator()
    End Function

    Private Sub Changed()
        Dim root As SmartControl = If(m_ownerControl, If(m_ownerItem IsNot Nothing, m_ownerItem.RootSmartControl, Nothing))
        If root IsNot Nothing Then root.ItemChanged(m_ownerItem, True)
    End Sub
End Class
