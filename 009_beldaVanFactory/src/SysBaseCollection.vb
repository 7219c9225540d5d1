Imports beldaVan.Factory.Hub
Imports Microsoft.ApplicationBlocks.ExceptionManagement

''' <summary>
''' Keeps each item in a Visual Basic Collection and its key in a Hashtable. Add and both Remove
''' methods change the two stores together, so key lookups match the items.
''' </summary>
Public MustInherit Class SysBaseCollection
    Implements IEnumerable, IDisposable

#Region "   Constructor "
    Protected Sub New()
        MyBase.New()

        _Items = New Collection
        _Value = New Hashtable
    End Sub

    ''' <summary>
    ''' Replaces both stores at once. This is also the only way to make the object usable again
    ''' after Dispose.
    ''' </summary>
    Public Sub ResetCollection()
        _Items = New Collection
        _Value = New Hashtable
    End Sub
#End Region

#Region "   Declaration "
    Protected _Items As Collection
    Protected _Value As Hashtable
#End Region

#Region "   Properties "
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Count() As Integer
        Get
            ' After Dispose _Items is Nothing; recreating it here makes Count return 0 instead of
            ' throwing.
            If _Items Is Nothing Then
                _Items = New Collection
            End If

            Return _Items.Count
        End Get
    End Property
#End Region

#Region "   Operations "
    ''' <summary>Remove element by key or by position!</summary>
    ''' <param name="IndexOrValue">can be a key or a position, based on IsElements</param>
    ''' <param name="IsElements">if boolean is true, remove using the key, false remove using the position of the elements</param>
    Public Function Remove(ByVal IndexOrValue As Integer, Optional ByVal IsElements As Boolean = True) As Boolean
        ' If the key is missing, or anything throws, the function ends without a Return and gives
        ' False.
        Try
            ' The number is looked up as a key in its string form, so 42 matches only an item
            ' added with the key "42".
            If IsElements Then
                If _Value.ContainsKey(IndexOrValue.ToString) Then
                    _Items.Remove(IndexOrValue.ToString)
                    _Value.Remove(IndexOrValue.ToString)

                    Return True
                End If
            Else
                If IndexOrValue <= _Items.Count And IndexOrValue >= 0 Then
                    Dim target As Object = _Items(IndexOrValue)
                    Dim foundKey As String = Nothing
                    For Each k As Object In _Value.Keys
                        If _Items(CStr(k)) Is target Then
                            foundKey = CStr(k)
                            Exit For
                        End If
                    Next
                    If foundKey IsNot Nothing Then _Value.Remove(foundKey)
                    _Items.Remove(IndexOrValue)
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            ' Clears the Visual Basic Err object after publishing, so the handled failure does not
            ' show to callers that check Err.
            ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Function

    ''' <summary>Remove the element from the collection</summary>
    ''' <param name="ID">removing key name</param>
    Public Function Remove(ByVal ID As String) As Boolean
        Try
            If _Value.ContainsKey(ID) Then
                Try

                    _Items.Remove(ID)
                    _Value.Remove(ID)
                    Return True

                Catch ex As Exception
                    Err.Clear()

                End Try
            Else
                Return False
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Function

    Public Function Add(ByRef obj As Object, ByVal Key As String) As Boolean
        ' A Nothing key throws here, outside the Try, instead of returning False.
        If Key.Length = 0 Then Return False

        Try
            ' The Collection goes first: a duplicate key, compared without case, throws here
            ' before _Value is touched, so both stores stay in step.
            _Items.Add(obj, Key)
            ' Stores the item count after the add, e.g. 3 for the third item. Only the keys of
            ' _Value are read in this class.
            _Value.Add(Key, _Items.Count)
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Err.Clear()
            Return False
        End Try
    End Function

    ''' <summary>Check whether a value exists on the collection</summary>
    ''' <param name="IndexOrValue">can be a key or a position, based on IsElements</param>
    ''' <param name="IsElements">if boolean is true, check using the key, false check using the position of the elements</param>
    Public Function IsExist(ByVal IndexOrValue As Integer, Optional ByVal IsElements As Boolean = True) As Boolean
        Try
            If IsElements Then
                Return _Value.ContainsKey(IndexOrValue.ToString)
            Else
                If IndexOrValue <= _Items.Count And IndexOrValue >= 1 Then Return True
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Check whether a value exists on the collection</summary>
    ''' <param name="tValue">Value to be checked!</param>
    Public Function IsExist(ByVal tValue As String) As Boolean
        Try
            ' A Nothing key makes ContainsKey throw, and the catch turns that into False.
            Return _Value.ContainsKey(tValue)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        If _Items Is Nothing Then
            _Items = New Collection
        End If

        Return _Items.GetEnumerator
    End Function

    ''' <summary>
    ''' Only drops both references; the items themselves are not disposed. Afterwards Add, Remove
    ''' and IsExist return False until ResetCollection.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _Items = Nothing
        _Value = Nothing
    End Sub
#End Region
End Class
