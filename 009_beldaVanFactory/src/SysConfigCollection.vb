Imports beldaVan.Core.Configuration
Imports Microsoft.ApplicationBlocks.ExceptionManagement

''' <summary>
''' The same key-and-item store as SysBaseCollection. Add and both Remove methods change the
''' Collection and the Hashtable together.
''' </summary>
Public MustInherit Class SysConfigCollection
    Implements IEnumerable, IDisposable

#Region "   Constructor "
    Protected Sub New()
        MyBase.New()

        _Items = New Collection
        _Value = New Hashtable
    End Sub

    ''' <summary>
    ''' Replaces both stores at once; after Dispose this is the only way to make Add and Remove work
    ''' again.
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
            ' Recreated after Dispose, so Count gives 0 instead of throwing.
            If _Items Is Nothing Then
                _Items = New Collection
            End If

            Return _Items.Count
        End Get
    End Property
#End Region

#Region "   Operations "
    Public Function Add(ByRef obj As Object, ByVal Key As String) As Boolean
        ' A Nothing key throws here, outside the Try, instead of returning False.
        If Key.Length = 0 Then Return False

        Try
            ' A duplicate key, compared without case, throws here before _Value changes, so the
            ' two stores stay in step.
            _Items.Add(obj, Key)
            ' Stores the count after the add, e.g. 3 for the third item; only the keys are read
            ' here.
            _Value.Add(Key, _Items.Count)
            Return True
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Err.Clear()
            Return False
        End Try
    End Function

    ''' <summary>Remove element by key or by position!</summary>
    ''' <param name="IndexOrValue">can be a key or a position, based on IsElements</param>
    ''' <param name="IsElements">if boolean is true, remove using the key, false remove using the position of the elements</param>
    Public Function Remove(ByVal IndexOrValue As Integer, Optional ByVal IsElements As Boolean = True) As Boolean
        ' A missing key, or any exception, ends without a Return and gives False.
        Try
            If IsElements Then
                ' The number is matched by its string form, so 42 finds only the key "42".
                If _Value.ContainsKey(IndexOrValue.ToString) Then
                    _Items.Remove(IndexOrValue.ToString)
                    _Value.Remove(IndexOrValue.ToString)

                    Return True
                End If
            Else
                If IndexOrValue <= _Items.Count And IndexOrValue >= 0 Then
                    Dim item As Object = _Items(IndexOrValue)
                    Dim itemKey As Object = Nothing
                    For Each k As Object In _Value.Keys
                        If _Items(CStr(k)) Is item Then
                            itemKey = k
                            Exit For
                        End If
                    Next
                    If Not itemKey Is Nothing Then _Value.Remove(itemKey)
                    _Items.Remove(IndexOrValue)
                    Return True
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            ExceptionManager.Publish(ex)
            Err.Clear()
        End Try
    End Function

    ''' <summary>Remove the element from the collection</summary>
    ''' <param name="ID">removing key name</param>
    Public Function Remove(ByVal ID As String) As Boolean
        Try
            ' Here both the inner and the outer failure are published. A Nothing ID ends as False.
            If _Value.ContainsKey(ID) Then
                Try

                    _Items.Remove(ID)
                    _Value.Remove(ID)
                    Return True

                Catch ex As Exception
                    ExceptionManager.Publish(ex)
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
    ''' Only drops the references; the items are not disposed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _Items = Nothing
        _Value = Nothing
    End Sub
#End Region
End Class
