' Loads the child nodes of a parent item from a data reader into TreeItem objects and keeps them
' in a numbered sequence. GetTreeItems gives the loaded items even Order values in the order the
' reader returns them. OrderItems sorts a list through CompareTo, which compares only Order, and
' then renumbers it with odd values. The step of two leaves room for an item whose Order lies
' between two neighbours to sort between them.
Imports System.Data.SqlClient

Namespace Data


    Public Class TreeItem
        Implements IComparable

        Private _order As Integer
        Private _title As String
        Private _id As Integer
        Private _release As Integer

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

        ''' <summary>
        ''' Items get Order 0, 2, 4 and so on in reader row order. A missing or empty reader yields
        ''' an empty list, and PortalID is -1 when omitted.
        ''' </summary>
        Public Function GetTreeItems(ByVal mConnection As String, ByVal ParentItemID As Integer, Optional ByVal PortalID As Integer = -1) As ArrayList
            Dim i As Integer = 0
            Dim treeItemList As New ArrayList
            Dim treeItemDR As SqlDataReader
            Dim treeBarDB As New TreeBarDB(mConnection)

            treeItemDR = treeBarDB.GetTreeItemsSR(ParentItemID, PortalID, True)

            If Not treeItemDR Is Nothing Then

                If treeItemDR.HasRows Then

                    While treeItemDR.Read
                        Dim item As New TreeItem
                        item.Id = treeItemDR("IDTreeItem")
                        item.Title = treeItemDR("NodeName")
                        item.Order = i
                        treeItemList.Add(item)
                        i += 2
                    End While
                End If

            End If

            ' Closes the reader whether or not it had rows, before the list is returned.
            If Not treeItemDR Is Nothing Then treeItemDR.Close()

            Return treeItemList

        End Function


        ''' <summary>
        ''' Example: orders 0, 2, 3, 4 sort in that sequence and become 1, 3, 5, 7, so an item given
        ''' 3 lands between the former 2 and 4. The list is changed in place and must hold only
        ''' TreeItem objects.
        ''' </summary>
        Public Sub OrderItems(ByVal list As ArrayList)
            Dim i As Integer = 1
            list.Sort()

            For Each item As TreeItem In list
                item.Order = i
                i += 2
            Next

        End Sub

        Protected Overridable Function CompareTo(ByVal value As Object) As Integer Implements System.IComparable.CompareTo

            Dim compare As TreeItem
            ' Nothing counts as smaller, so it sorts before every item.
            If value Is Nothing Then Return 1
            compare = CType(value, TreeItem)

            If _order = compare.Order Then
                Return 0
            ElseIf _order < compare.Order Then
                Return -1
            ElseIf _order > compare.Order Then
                Return 1
            End If

        End Function 'CompareTo

    End Class

End Namespace
