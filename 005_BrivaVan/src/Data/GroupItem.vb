' GroupItem holds an id, a title, an order and a release value for one group link. GetItems reads
' the group's link rows through GroupDB and builds a list of new GroupItem objects with orders
' spaced two apart. OrderItems sorts such a list by Order through CompareTo and renumbers it.
' Neighbouring orders therefore always differ by two, so an integer lies between them.
Namespace Data
Public Class GroupItem
Implements IComparable
    Private _order As Integer
    Private _title As String
    Private _id As Integer
    Private _release As Integer

#Region " Public Methods "
    Public Sub New()
        MyBase.New()
    End Sub

    Public Function GetItems(ByVal mConnection As String, ByVal GroupID As Integer) As ArrayList
        Dim reader As SqlClient.SqlDataReader
        Dim item As GroupItem
        Dim mGDB As GroupDB
        ' ct starts at 0 and rises by 2 per row, so items get orders 0, 2, 4 in reader order.
        Dim ct As Integer = 0
        Dim list As New ArrayList

        mGDB = New GroupDB(mConnection)
        reader = mGDB.GetGroupLinkSR(GroupID, True)
        ' The Finally closes the reader even when reading a row throws.
        Try
        If Not reader Is Nothing Then
            If reader.HasRows Then
                Do While reader.Read()
                    item = New GroupItem()
                    item.Id = reader("IDGroupLink")
                    ' AndAlso runs the empty-string test only on non-null values.
                    If Not IsDBNull(reader("ShortTitle")) AndAlso reader("ShortTitle") <> "" Then
                        item.Title = reader("ShortTitle")
                    Else
                        ' Null or empty titles get this placeholder, including its leading space.
                        item.Title = " <unknown>"
                    End If
                    item.Order = ct
                    list.Add(item)
                    ct = ct + 2
                Loop
            End If
        End If
        Finally
        If Not reader Is Nothing Then
            reader.Close()
        End If
        End Try

        Return list
    End Function
    Public Sub OrderItems(ByVal list As ArrayList)
        'Reorders the list to restore 'proper' ordering
        Dim orderid As Integer = 1
        Dim s As GroupItem

        ' Sort calls CompareTo, so the list must hold only GroupItem objects and ends ascending by
        ' Order.
        list.Sort()
        For Each s In list
            ' For example, orders 4, 0, 2 sort to 0, 2, 4 and become 1, 3, 5.
            s.Order = orderid
            orderid = orderid + 2
        Next
    End Sub
    Public Property Release() As Integer
        Get
            Return _release
        End Get
        Set(ByVal Value As Integer)
            _release = Value
        End Set
    End Property
    Public Property Order() As Integer
        Get
            Return _order
        End Get
        Set(ByVal Value As Integer)
            _order = Value
        End Set
    End Property
    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal Value As String)
            _title = Value
        End Set
    End Property
    Public Property Id() As Integer
        Get
            Return _id
        End Get
        Set(ByVal Value As Integer)
            _id = Value
        End Set
    End Property
#End Region

#Region " ICompareable "
    Protected Overridable Function CompareTo(ByVal value As Object) As Integer
        'IComparable Interface Implementation
        If value Is Nothing Then Return 1

        ' CType throws if value is not a GroupItem.
        Dim CompareOrder As Integer = (CType(value, GroupItem)).Order
        If Me.Order = CompareOrder Then
            Return 0
        ElseIf Me.Order < CompareOrder Then
            Return -1
        ElseIf Me.Order > CompareOrder Then
            Return 1
        Else
            Return 0
        End If
    End Function
    ''' <summary>
    ''' The private interface member forwards to the overridable CompareTo, so a subclass can change
    ''' the comparison.
    ''' </summary>
    Private Function System_IComparable_CompareTo(ByVal value As Object) As Integer Implements IComparable.CompareTo
        'IComparable Interface Implementation
        Return Me.CompareTo(value)
    End Function

#End Region

End Class
End Namespace
