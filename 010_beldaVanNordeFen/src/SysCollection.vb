Imports Microsoft.ApplicationBlocks
''' <summary>
''' Keeps items in a 1-based Collection and, beside it, a Hashtable from each key to the item count
''' at the time it was added.
''' </summary>
Public MustInherit Class SysCollection
    Implements IEnumerable, IDisposable
    '-- Collection used internally
    Protected _Items As Collection = New Collection
    '-- hashtable for client programming reasons
    Protected _Value As Hashtable = New Hashtable
    Public Sub New()
        MyBase.New()
    End Sub
    ' -- Defined as lots of things rely on its existence from here (AAAARRGH!!!)    
    Public Sub ResetCollection()
        _Items = New Collection
        _Value = New Hashtable
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            ' Recreates the store if Dispose has dropped it, so Count returns 0 rather than
            ' throwing.
            If _Items Is Nothing Then _Items = New Collection
            Return _Items.Count
        End Get
    End Property
    ''' <summary>
    ''' Returns False when nothing is removed or an error is published.
    ''' </summary>
    Public Overloads Function Remove(ByVal IndexOrValue As Integer, Optional ByVal IsElements As Boolean = True) As Boolean
        Try
            '-- see if we remove by making the specified value the index or the raw implementation
            If (IsElements = True) Then
                If (_Value.ContainsKey(CStr(IndexOrValue))) Then
                    _Items.Remove(CStr(IndexOrValue))
                    _Value.Remove(CStr(IndexOrValue))
                    '-- TRUE
                    Return True
                End If
            Else
                If ((IndexOrValue <= _Items.Count) And (IndexOrValue >= 0)) Then
                    _Value.Remove(KeyAt(IndexOrValue))
                    _Items.Remove(IndexOrValue)
                    '-- TRUE
                    Return True
                Else
                    '-- FALSE
                    Return False
                End If
            End If
        Catch ex As Exception
            ExceptionManagement.ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Function
    ''' <summary>
    ''' Errors from the inner removal are swallowed without publishing, and the result is False.
    ''' </summary>
    Public Overloads Function Remove(ByVal ID As String) As Boolean
        '***** COSMETIC TYPE CALL ONLY *\
        Try
            If _Value.ContainsKey(ID) Then
                Try
                    _Items.Remove(ID)
                    _Value.Remove(ID)
                    ' -- TRUE
                    Return True
                Catch ex2 As Exception
                    Err.Clear()
                End Try
            Else
                '--FALSE
                Return False
            End If
        Catch ex As Exception
            ExceptionManagement.ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Function
    Private Function KeyAt(ByVal Index As Integer) As String
        Dim target As Object = _Items.Item(Index)
        For Each k As String In _Value.Keys
            If _Items.Item(k) Is target Then Return k
        Next
        Return Nothing
    End Function
    Public Function Add(ByRef obj As Object, ByVal Key As String) As Boolean
        ' A Nothing key throws here, outside the Try.
        If Key.Length = 0 Then
            '-- FALSE
            Return False
        End If
        Try
            ' The Collection is added to first, so a duplicate key throws before the Hashtable
            ' changes. The error is published and False returned.
            _Items.Add(obj, Key)
            ' Stores the position after adding, e.g. the third item maps to 3.
            _Value.Add(Key, _Items.Count)
            '-- TRUE
            Return True
        Catch ex2 As Exception
            ExceptionManagement.ExceptionManager.Publish(ex2)
            Err.Clear()
        End Try
    End Function
    Public Function IsExist(ByVal IndexOrValue As Integer, Optional ByVal IsElements As Boolean = True) As Boolean
        Try
            If (IsElements = True) Then
                '-- Value is the index passed off the callers item
                Return _Value.ContainsKey(CStr(IndexOrValue))
            Else
                '-- Its as advertised  
                '( BAd choice of words I suppose) raw index need not accessed as client's dont do this
                If ((IndexOrValue <= _Items.Count) And (IndexOrValue >= 1)) Then
                    Return True
                Else
                    Return False
                End If
            End If
        Catch
            Return False
        End Try
    End Function
    Public Function IsExist(ByVal tValue As String) As Boolean
        Try
            Return _Value.ContainsKey(tValue)
        Catch
            Return False
        End Try
    End Function
    '-- allows use of FOR EACH with collection
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        If _Items Is Nothing Then _Items = New Collection
        GetEnumerator = _Items.GetEnumerator
    End Function
    ''' <summary>
    ''' Afterwards Count and GetEnumerator recreate an empty Collection, but the Hashtable stays
    ''' Nothing until ResetCollection.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _Items = Nothing
        _Value = Nothing
    End Sub
End Class
