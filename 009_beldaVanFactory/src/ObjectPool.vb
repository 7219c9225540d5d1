''' <summary>
''' A pool of reusable objects. A subclass makes, checks and disposes the objects; an object left
''' unused longer than the expiration time is disposed instead of being handed out again.
''' </summary>
Public MustInherit Class ObjectPool
    Private _ExpirationTime As TimeSpan = New TimeSpan(0, 0, 30)
    Private _Locked As New Hashtable
    Private _Unlocked As New Hashtable

    Protected MustOverride Function create() As Object
    Protected MustOverride Function validate(ByVal o As Object) As Boolean
    Protected MustOverride Sub expire(ByVal o As Object)

    Protected Function getObjectFromPool() As Object
        SyncLock Me
            For Each o As Object In New ArrayList(_Unlocked.Keys)
                Dim lastUsed As DateTime = CType(_Unlocked(o), DateTime)
                _Unlocked.Remove(o)
                If Now.Subtract(lastUsed) <= _ExpirationTime AndAlso validate(o) Then
                    _Locked.Add(o, Now)
                    Return o
                End If
                expire(o)
            Next
            Dim aNew As Object = create()
            If aNew IsNot Nothing Then _Locked.Add(aNew, Now)
            Return aNew
        End SyncLock
    End Function

    Protected Sub returnObjectToPool(ByVal o As Object)
        If o Is Nothing Then Exit Sub
        SyncLock Me
            _Locked.Remove(o)
            _Unlocked(o) = Now
        End SyncLock
    End Sub
End Class
