Namespace Data
Public Class GlossaryItem
    Implements IComparable

    ''' <summary>
    ''' Builds one GlossaryItem per row the glossary link reader returns for the given list and tree
    ''' item, and returns an empty list when the reader is Nothing or has no rows.
    ''' </summary>
    Public Function GetWords(ByVal mConnection As String, ByVal TreeItemID As Integer, ByVal GlossaryListID As Integer) As ArrayList

        Dim i As Integer = 0
        Dim Words As New ArrayList
        Dim sr As SqlClient.SqlDataReader
        Dim db As New GlossaryDB(mConnection)
        sr = db.GetGlossaryLinkSR(GlossaryListID, TreeItemID)
        Try
        If Not sr Is Nothing Then
            If sr.HasRows Then
                While sr.Read()
                    Dim myGlossaryItem As New GlossaryItem()
                    myGlossaryItem.Id = CType(sr("IDGlossaryLink"), Integer)
                    ' AndAlso keeps the DBNull check ahead of the string comparison, so a null
                    ' AltTitle never reaches the comparison.
                    If Not IsDBNull(sr("AltTitle")) AndAlso sr("AltTitle") <> "" Then
                        myGlossaryItem.Title = sr("AltTitle") & " - (" & sr("Title") & ")"
                    Else
                        ' With no alternate title, the plain title fills both parts, as in "Term -
                        ' (Term)".
                        myGlossaryItem.Title = sr("Title") & " - (" & sr("Title") & ")"
                    End If
                    myGlossaryItem.Order = i
                    Words.Add(myGlossaryItem)
                    ' Orders step by two from zero, so three rows get 0, 2 and 4.
                    i = i + 2
                End While
            End If
        End If
        Finally
        ' The reader is closed here even if building an item throws partway through the rows.
        If Not sr Is Nothing Then
            sr.Close()
        End If
        End Try
        Return Words
    End Function

    ''' <summary>
    ''' Sorts in place by Order, then renumbers the items with odd values in that sorted order, so
    ''' orders 4, 0, 2 become 1, 3, 5 on the items that held 0, 2, 4.
    ''' </summary>
    Public Sub OrderItems(ByVal list As ArrayList)
        Dim myGlossaryItem As GlossaryItem
        Dim i As Integer = 1

        ' The sort relies on CompareTo, so every element must be a GlossaryItem.
        list.Sort()

        For Each myGlossaryItem In list
            myGlossaryItem.Order = i
            i = i + 2
        Next
    End Sub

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

    Protected Overridable Function CompareTo(ByVal value As Object) As Integer _
    Implements IComparable.CompareTo
        ' If we're being asked to compare to nothing, then by 
        ' definition we're greater than that.
        If value Is Nothing Then
            Return 1
        End If

        ' A value that is not a GlossaryItem makes this cast throw an InvalidCastException.
        Dim compare As GlossaryItem = CType(value, GlossaryItem)

        Dim thisOrder As Integer = Me.Order
        Dim compareOrder As Integer = compare.Order

        ' Now sort out the ordering.
        If thisOrder = compareOrder Then
            Return 0
        ElseIf (thisOrder < compareOrder) Then
            Return -1
        ElseIf (thisOrder > compareOrder) Then
            Return 1
        Else
            Return (0)
        End If
    End Function

End Class
End Namespace
