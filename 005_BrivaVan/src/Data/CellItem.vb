' Loads the rows of one custom table as RowItem objects and keeps them ordered by Order. GetRows
' numbers rows 0, 2, 4 in reader order, and OrderItems sorts a list through CompareTo and
' renumbers it 1, 3, 5.
Imports Microsoft.VisualBasic

Namespace Data
Public Class CellItem
    Implements IComparable

    Private _order As Integer
    Private _title As String
    Private _id As Integer
    Private _release As Integer

    ''' <summary>
    ''' Fills only Id and Order on newly created items and never touches this instance, so Title and
    ''' Release stay at their defaults. A reader that is Nothing or has no rows gives an empty list.
    ''' </summary>
    Public Function GetCells(ByVal mConnection As String, ByVal CustomRowsID As Integer) As ArrayList

        Dim counter As Integer = 0
        GetCells = New ArrayList()
        Dim db As New CustomTablesDB(mConnection)
        Dim SR As SqlClient.SqlDataReader
        SR = db.GetCustomCellsSR(CustomRowsID)

        If Not SR Is Nothing AndAlso SR.HasRows Then
            While SR.Read
                Dim CellItem As New CellItem()
                CellItem.Id = SR.Item("IDCustomCells")
                CellItem.Order = counter
                GetCells.Add(CellItem)
                counter += 2
            End While
        End If
        If Not SR Is Nothing Then SR.Close()
    End Function

    ''' <summary>
    ''' Sorts the caller's list in place. For example, orders 1, 3, 2 sort to 1, 2, 3 and are
    ''' renumbered 1, 3, 5, so the step of 2 leaves a free value to move an item between its
    ''' neighbours.
    ''' </summary>
    Public Sub OrderItems(ByVal list As ArrayList)

        Dim counter As Integer = 1
        list.Sort()

        For Each ele As CellItem In list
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
    ''' Compares by Order alone. A Nothing argument sorts first, an argument of another type fails
    ''' at the cast, and ArrayList.Sort may swap items with equal orders.
    ''' </summary>
    Protected Overridable Function CompareTo(ByVal value As Object) As Integer

        If value Is Nothing Then Return 1

        Dim compareOrder As Integer = CType(value, CellItem).Order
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
    ''' Delegates to the overridable method, so a derived class can change how lists are sorted.
    ''' </summary>
    Private Overloads Function System_IComparable_CompareTo(ByVal value As Object) As Integer _
        Implements IComparable.CompareTo

        Return CompareTo(value)

    End Function ' System_IComparable_CompareTo


#End Region ' IComparable

End Class
End Namespace
