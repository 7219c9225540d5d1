' Loads the status items of one status bar from a data reader into an ArrayList and keeps their
' display order. GetStatusItems numbers the items in read order with gaps of two, so an item can
' be given an order between two neighbours. OrderItems then sorts the list through CompareTo,
' which compares Order only, and renumbers it with odd values spaced by two.
Imports System
Imports System.Data.SqlClient

Namespace Data

    Public Class StatusItem
        Implements IComparable

        Private _order As Integer
        Private _title As String
        Private _id As Integer
        Private _release As Integer

        ''' <summary>
        ''' Returns an empty list when the reader is Nothing or has no rows. The second argument is
        ''' True unless PortalID is 0, so the default of -1 passes True.
        ''' </summary>
        Public Function GetStatusItems(ByVal mConnection As String, ByVal StatusBarID As Integer, Optional ByVal PortalID As Integer = -1) As ArrayList
            Dim i As Integer = 0
            Dim result As New ArrayList
            Dim sr As SqlDataReader
            Dim db As New StatusBarDB(mConnection)

            sr = db.GetStatusItemSR(StatusBarID, PortalID <> 0)

            Try

            If Not sr Is Nothing Then
                If sr.HasRows Then
                    Dim item As StatusItem

                    While sr.Read()
                        item = New StatusItem

                        item.Id = CType(sr.Item("IDStatusItem"), Integer)
                        item.Title = CType(sr.Item("Title"), String)
                        item.Order = i
                        result.Add(item)

                        'Insert gaps between items
                        i = i + 2
                    End While
                End If
            End If

            Finally
            ' Runs even if a read or cast throws, so the reader is closed before the exception
            ' leaves.
            If Not sr Is Nothing Then
                sr.Close()
            End If
            End Try

            'Return resulting ArrayList
            Return result

        End Function

        ''' <summary>
        ''' For example, orders 0, 2 and 1 (an item moved between the first two) sort to 0, 1, 2 and
        ''' become 1, 3, 5, which restores the gaps.
        ''' </summary>
        Public Sub OrderItems(ByVal list As ArrayList)
            Dim i As Integer = 1

            list.Sort()
            For Each item As StatusItem In list
                item.Order = i
                i = i + 2
            Next
        End Sub

        ''' <summary>
        ''' GetStatusItems never sets this, so loaded items keep 0.
        ''' </summary>
        Public Property Release As Integer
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
        ''' Orders by Order alone. Nothing counts as smaller, and any object that is not a
        ''' StatusItem makes the cast throw.
        ''' </summary>
        Protected Overridable Function CompareTo(ByVal value As Object) As Integer Implements System.IComparable.CompareTo
            If value Is Nothing Then
                Return 1
            End If
            Dim compareOrder As Integer = CType(value, StatusItem).Order
            If Me.Order = compareOrder Then
                Return 0
            ElseIf Me.Order < compareOrder Then
                Return -1
            ElseIf Me.Order > compareOrder Then
                Return 1
            End If
        End Function

    End Class

End Namespace
