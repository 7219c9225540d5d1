' Stand-in for Microsoft.Practices.EnterpriseLibrary.Caching (Enterprise Library Caching Application Block: CacheFactory,
' CacheManager, CacheItemPriority, ICacheItemRefreshAction, CacheItemRemovedReason, ICacheItemExpiration), written from
' its callers: an in-memory cache whose items leave as their expirations say, calling their refresh action on removal.
Imports System.Collections.Generic
Imports System.Threading

Namespace Global.Microsoft.Practices.EnterpriseLibrary.Caching

    Public Enum CacheItemPriority
        None = 0
        Low = 1
        Normal = 2
        High = 3
        NotRemovable = 4
    End Enum

    Public Enum CacheItemRemovedReason
        Expired = 0
        Removed = 1
        Scavenged = 2
        Unknown = 9999
    End Enum

    ''' <summary>Told when an item leaves the cache, with the item's key, its value and why it left.</summary>
    Public Interface ICacheItemRefreshAction
        Sub Refresh(ByVal removedKey As String, ByVal expiredValue As Object, ByVal removalReason As CacheItemRemovedReason)
    End Interface

    ''' <summary>Decides when an item has expired. Notify is called each time the item is read.</summary>
    Public Interface ICacheItemExpiration
        Function HasExpired() As Boolean
        Sub Notify()
    End Interface

    ''' <summary>Hands out the application's default cache manager (one per application domain).</summary>
    Public Class CacheFactory
        Private Shared _default As CacheManager
        Private Shared ReadOnly _lock As New Object

        Public Shared Function GetCacheManager() As CacheManager
            SyncLock _lock
                If _default Is Nothing Then _default = New CacheManager(New CacheStore())
                Return _default
            End SyncLock
        End Function
    End Class

    Public Class CacheManager
        Private ReadOnly _store As CacheStore

        Friend Sub New(ByVal store As CacheStore)
            _store = store
        End Sub

        ''' <summary>A manager over the same items as the given one.</summary>
        Public Sub New(ByVal cacheManager As CacheManager)
            _store = cacheManager._store
        End Sub

        Public Sub Add(ByVal key As String, ByVal value As Object)
            Add(key, value, CacheItemPriority.Normal, Nothing)
        End Sub

        ''' <summary>Adds or replaces an item; a replaced item's refresh action is told it was Removed.</summary>
        Public Sub Add(ByVal key As String, ByVal value As Object, ByVal scavengingPriority As CacheItemPriority, ByVal refreshAction As ICacheItemRefreshAction, ByVal ParamArray expirations() As ICacheItemExpiration)
            If key Is Nothing OrElse key.Length = 0 Then Throw New ArgumentException("The key must not be empty.", "key")
            Dim exps As New List(Of ICacheItemExpiration)
            If Not expirations Is Nothing Then
                For Each e As ICacheItemExpiration In expirations
                    If Not e Is Nothing Then exps.Add(e)
                Next
            End If
            _store.Add(New CacheItem(key, value, scavengingPriority, refreshAction, exps))
        End Sub

        Public Function Contains(ByVal key As String) As Boolean
            Return _store.Read(key, False) IsNot Nothing
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Return _store.Count
            End Get
        End Property

        ''' <summary>Removes every item.</summary>
        Public Sub Flush()
            _store.Flush()
        End Sub

        ''' <summary>The item's value, or Nothing when it is absent or has expired.</summary>
        Public Function GetData(ByVal key As String) As Object
            Dim item As CacheItem = _store.Read(key, True)
            If item Is Nothing Then Return Nothing
            Return item.Value
        End Function

        Default Public ReadOnly Property Item(ByVal key As String) As Object
            Get
                Return GetData(key)
            End Get
        End Property

        Public Sub Remove(ByVal key As String)
            _store.Remove(key, CacheItemRemovedReason.Removed)
        End Sub
    End Class

    Friend Class CacheItem
        Public ReadOnly Key As String
        Public ReadOnly Value As Object
        Public ReadOnly Priority As CacheItemPriority
        Public ReadOnly RefreshAction As ICacheItemRefreshAction
        Public ReadOnly Expirations As List(Of ICacheItemExpiration)

        Public Sub New(ByVal key As String, ByVal value As Object, ByVal priority As CacheItemPriority, ByVal refreshAction As ICacheItemRefreshAction, ByVal expirations As List(Of ICacheItemExpiration))
            Me.Key = key
            Me.Value = value
            Me.Priority = priority
            Me.RefreshAction = refreshAction
            Me.Expirations = expirations
        End Sub

        Public Function HasExpired() As Boolean
            For Each e As ICacheItemExpiration In Expirations
                If e.HasExpired() Then Return True
            Next
            Return False
        End Function
    End Class

    ''' <summary>The items, checked for expiry when read and by a timer every second.</summary>
    Friend Class CacheStore
        Private ReadOnly _items As New Dictionary(Of String, CacheItem)
        Private ReadOnly _timer As Timer

        Public Sub New()
            _timer = New Timer(AddressOf Sweep, Nothing, 1000, 1000)
        End Sub

        Public Sub Add(ByVal item As CacheItem)
            Dim old As CacheItem = Nothing
            SyncLock _items
                _items.TryGetValue(item.Key, old)
                _items(item.Key) = item
            End SyncLock
            If Not old Is Nothing Then Notify(old, CacheItemRemovedReason.Removed)
        End Sub

        Public Function Read(ByVal key As String, ByVal touch As Boolean) As CacheItem
            Dim item As CacheItem = Nothing
            SyncLock _items
                If Not _items.TryGetValue(key, item) Then Return Nothing
                If item.HasExpired() Then
                    _items.Remove(key)
                Else
                    If touch Then
                        For Each e As ICacheItemExpiration In item.Expirations
                            e.Notify()
                        Next
                    End If
                    Return item
                End If
            End SyncLock
            Notify(item, CacheItemRemovedReason.Expired)
            Return Nothing
        End Function

        Public ReadOnly Property Count() As Integer
            Get
                Sweep(Nothing)
                SyncLock _items
                    Return _items.Count
                End SyncLock
            End Get
        End Property

        Public Sub Remove(ByVal key As String, ByVal reason As CacheItemRemovedReason)
            Dim item As CacheItem = Nothing
            SyncLock _items
                If Not _items.TryGetValue(key, item) Then Return
                _items.Remove(key)
            End SyncLock
            Notify(item, reason)
        End Sub

        Public Sub Flush()
            SyncLock _items
                _items.Clear()
            End SyncLock
        End Sub

        Private Sub Sweep(ByVal state As Object)
            Dim expired As New List(Of CacheItem)
            SyncLock _items
                For Each item As CacheItem In _items.Values
                    If item.HasExpired() Then expired.Add(item)
                Next
                For Each item As CacheItem In expired
                    _items.Remove(item.Key)
                Next
            End SyncLock
            For Each item As CacheItem In expired
                Notify(item, CacheItemRemovedReason.Expired)
            Next
        End Sub

        ''' <summary>Tells the item's refresh action that it left; a failing action does not disturb the cache.</summary>
        Private Shared Sub Notify(ByVal item As CacheItem, ByVal reason As CacheItemRemovedReason)
            If item.RefreshAction Is Nothing Then Return
            Try
                item.RefreshAction.Refresh(item.Key, item.Value, reason)
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine("Cache refresh action failed for " & item.Key & ": " & ex.Message)
            End Try
        End Sub
    End Class

End Namespace
