' Reads one group's global types from the database into GlobalTypeItem objects and keeps their
' display order in the Order field. GetGlobalTypes numbers the items in read order 0, 2, 4 and so
' on. OrderItems later sorts a list by Order through CompareTo and renumbers it 1, 3, 5 and so on.
' The gap of two leaves a free value between neighbours, so one item can be moved between two
' others before the list is renumbered.
Imports System
Imports System.Collections
Imports System.Data.SqlClient

Namespace Data
Public Class GlobalTypeItem
    Implements IComparable

    Private _order As Integer
    Private _title As String
    Private _id As Integer
    Private _release As Integer

    Public Property Release() As Integer
        Get
            Return _release
        End Get
        Set(ByVal value As Integer)
            _release = value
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
    ''' <summary>
    ''' Returns an empty list when the reader is Nothing or has no rows. For example, three rows get
    ''' Order 0, 2 and 4, so giving an item Order 3 places it between the second and third rows.
    ''' </summary>
    Public Function GetGlobalTypes(ByVal mConnection As String, ByVal GroupType As Integer, Optional ByVal PortalID As Integer = -1) As ArrayList
        Dim sdr As SqlDataReader
        Dim dGlobalType As GlobalTypesDB
        Dim gType As GlobalTypeItem
        Dim arr As ArrayList
        Dim i As Integer = 0

        arr = New ArrayList

        dGlobalType = New GlobalTypesDB(mConnection)
        sdr = dGlobalType.GetGlobalTypesSR(GroupType, PortalID, False, True)
        Try
            If Not sdr Is Nothing Then
                If sdr.HasRows Then
                    Do While sdr.Read
                        gType = New GlobalTypeItem
                        gType.Id = sdr.Item("IDGlobalTypes")
                        gType.Title = sdr.Item("Title")
                        gType.Order = i
                        arr.Add(gType)
                        i = i + 2
                    Loop
                End If
            End If
        Finally
            ' Runs in Finally, so the reader is closed even when a read or a field conversion
            ' throws.
            If Not sdr Is Nothing Then
                sdr.Close()
            End If
        End Try
        dGlobalType = Nothing

        Return arr
    End Function
    ''' <summary>
    ''' Sorts the list in place, then renumbers it. For example, Orders 0, 3, 2 sort to 0, 2, 3 and
    ''' become 1, 3, 5. Every element must be a GlobalTypeItem, or the DirectCast in CompareTo
    ''' throws.
    ''' </summary>
    Public Sub OrderItems(ByVal list As ArrayList)
        Dim gType As GlobalTypeItem
        Dim i As Integer = 1

        list.Sort()
        For Each gType In list
            gType.Order = i
            i = i + 2
        Next
    End Sub
    ' Following methods are provided to support the IComparable
    ' interface and will allow usage of the Framework's Array.Sort(),
    ' ArrayList.Sort(), List.Sort(), and List.BinarySearch method.
    ' They are also used for any comparison of GlobalTypeItem types, wherewith
    ' it is recommended to use the IComparable interface and CompareTo()
    ' method as a general good practice.
    Protected Overridable Function CompareTo(ByVal value As Object) As Integer Implements IComparable.CompareTo
        Dim person As GlobalTypeItem

        ' Nothing counts as smaller, so this item sorts after it.
        If (value Is Nothing) Then
            Return 1
        End If

        person = DirectCast(value, GlobalTypeItem)
        If (Me.Order = person.Order) Then
            Return 0
        ElseIf (Me.Order < person.Order) Then
            Return -1
        ElseIf (Me.Order > person.Order) Then
            Return 1
        End If

        Return 0
    End Function

End Class
End Namespace
