' Provides a base for keyed collections. Each object is stored in a VB Collection under a string
' key, and a Hashtable mirrors the keys so membership can be tested without touching the
' Collection. Add writes both stores, the Remove overloads delete from both, and IsExist either
' reads the Hashtable by key or checks a 1-based position against Count. Enumeration yields the
' stored objects, not their keys. Dispose drops both stores, and ResetCollection replaces them
' with empty ones.
Namespace PriteLix.Support

    Public MustInherit Class BaseCollection
        Implements IEnumerable, IDisposable

#Region "Declarations"

        ''' <summary>
        ''' Holds the stored objects by key; positions are 1-based, as in any VB Collection.
        ''' </summary>
        Protected _Items As New Collection
        ''' <summary>
        ''' Maps each key to the Count right after that key was added, so adding "a" then "b" stores
        ''' 1 and 2; only the keys are read here.
        ''' </summary>
        Protected _Value As New Hashtable
#End Region

#Region "Construction / Destruction"

        Protected Sub New()


        End Sub

        Public Sub ResetCollection()
            _Items = New Collection
            _Value = New Hashtable
        End Sub
#End Region

#Region "Public Methods"
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                ' Rebuilds an empty Collection after Dispose, so Count returns 0 instead of
                ' failing.
                If _Items Is Nothing Then _Items = New Collection
                Return _Items.Count
            End Get
        End Property

        Public Function Remove(ByVal IndexOrValue As Integer, _
                               Optional ByVal IsElements As Boolean = True) As Boolean
            Try
                ' With IsElements the integer is treated as a key, so 5 removes the entry stored
                ' under "5".
                If IsElements Then
                    If _Value.ContainsKey(CStr(IndexOrValue)) Then
                        _Items.Remove(CStr(IndexOrValue))
                        _Value.Remove(CStr(IndexOrValue))
                        Remove = True
                    End If
                Else
                    If IndexOrValue <= _Items.Count And IndexOrValue >= 0 Then
                        Dim Target As Object = _Items.Item(IndexOrValue)
                        Dim Found As Object = Nothing
                        ' Finds the key whose stored object is the same instance as the one at
                        ' that position, so the Hashtable loses the matching key too.
                        For Each K As Object In _Value.Keys
                            If _Items.Item(CStr(K)) Is Target Then
                                Found = K
                                Exit For
                            End If
                        Next
                        If Not Found Is Nothing Then _Value.Remove(Found)
                        _Items.Remove(IndexOrValue)
                        Remove = True
                    Else
                        Remove = False
                    End If
                End If
            Catch ex As Exception
                ' The failure is published through ExceptionManager, Err is cleared and the
                ' function returns its default False.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                Err.Clear()
            End Try
        End Function

        Public Function Remove(ByVal ID As String) As Boolean
            Try
                If _Value.ContainsKey(ID) = True Then
                    Try
                        _Items.Remove(ID)
                        _Value.Remove(ID)
                        Remove = True
                    Catch ex As Exception
                        Err.Clear()
                        'No need to support Exceptions
                    End Try
                Else
                    Remove = False
                End If
            Catch ex As Exception
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                Err.Clear()
            End Try
        End Function

        Public Function Add(ByRef obj As Object, ByVal Key As String) As Boolean
            ' An empty key is refused before anything is stored.
            If Key.Length = 0 Then Return False
            Try
                ' The Collection is written first, so a duplicate key throws here and the
                ' Hashtable never gets a key the Collection lacks.
                _Items.Add(obj, Key)
                _Value.Add(Key, _Items.Count)
                Add = True
            Catch ex As Exception
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                Err.Clear()
            End Try
        End Function

        'Overloaded for Count ByVal as index number ex. For x = 0 to MyColl.Count index X
        Public Function IsExist(ByVal IndexOrValue As Integer, _
                                Optional ByVal IsElements As Boolean = True) As Boolean
            Try
                If IsElements Then
                    Return _Value.ContainsKey(CStr(IndexOrValue))
                Else
                    ' Positions count from 1, so with three items 0 gives False and 3 gives True.
                    If IndexOrValue <= _Items.Count And IndexOrValue >= 1 Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function IsExist(ByVal tValue As String) As Boolean
            Try
                Return _Value.ContainsKey(tValue)
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            If _Items Is Nothing Then _Items = New Collection
            ' Enumerates the stored objects in the order they were added.
            Return _Items.GetEnumerator()
        End Function
#End Region

#Region "IDisposable Support"
        Public Sub Dispose() Implements System.IDisposable.Dispose
            ' Afterwards only Count, GetEnumerator and ResetCollection rebuild a store; the other
            ' members meet Nothing and end in their Catch blocks.
            _Items = Nothing
            _Value = Nothing
        End Sub
#End Region


    End Class

End Namespace
