' Reads the rows of one custom table as RowItem objects with a sortable Order. GetRows numbers
' items 0, 2, 4 in the order the reader returns them, and OrderItems sorts a list through
' CompareTo and renumbers it 1, 3, 5.
Imports Microsoft.VisualBasic

Namespace Data
Public Class RowItem
    Implements IComparable

    Private _order As Integer
    Private _title As String
    Private _id As Integer
    Private _release As Integer

    ''' <summary>
    ''' Each new item gets only Id and Order, and this instance's own fields are left unchanged.
    ''' When the reader is Nothing or empty, the list comes back empty.
    ''' </summary>
    Public Function GetRows(ByVal mConnection As String, ByVal TableID As Integer) As ArrayList

        Dim counter As Integer = 0
        GetRows = New ArrayList()
        Dim db As New CustomTablesDB(mConnection)

        Dim SR As SqlClient.SqlDataReader
        SR = db.GetCustomRowsSR(TableID, True)

        If Not SR Is Nothing AndAlso SR.HasRows Then
            While SR.Read
                Dim RowItem As New RowItem()
                RowItem.Id = SR.Item("IDCustomRows")
                RowItem.Order = counter
                GetRows.Add(RowItem)
                counter += 2
            End While
        End If
        If Not SR Is Nothing Then SR.Close()

    End Function

    ''' <summary>
    ''' Reorders the list passed in. With orders 1, 3, 5 and the last item changed to 2, the sort
    ''' gives 1, 2, 3, renumbered 1, 3, 5, because the gap of 2 lets an item slot between
    ''' neighbours.
    ''' </summary>
    Public Sub OrderItems(ByVal list As ArrayList)

        Dim counter As Integer = 1
        list.Sort()
        For Each ele As RowItem In list
            ele.Order = counter
            counter += 2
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

    Public Property [Order]() As Integer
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


    ''' <summary>
    ''' Uses Order as the only sort key. Nothing sorts first, a non-RowItem argument fails at the
    ''' cast, and ties return 0 with no stable order.
    ''' </summary>
    Protected Overridable Function CompareTo(ByVal value As Object) As Integer
        If value Is Nothing Then Return 1

        Dim compareOrder As Integer = CType(value, RowItem).Order
        If Me.Order = compareOrder Then
            Return 0
        ElseIf Me.Order < compareOrder Then
            Return -1
        ElseIf Me.Order > compareOrder Then
            Return 1
        End If

    End Function ' CompareTo

#Region "IComparable"

    ''' <summary>
    ''' Forwards to the overridable method, so subclasses can change the sort.
    ''' </summary>
    Private Overloads Function System_IComparable_CompareTo(ByVal value As Object) As Integer _
        Implements IComparable.CompareTo

        Return CompareTo(value)

    End Function ' System_IComparable_CompareTo


#End Region ' IComparable

End Class
End Namespace
