' Provides a serializable cache refresh action whose Refresh method takes no action on the removed
' key or value.
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Namespace Cache
    <Serializable()> Public Class CacheRefreshAction
        Implements ICacheItemRefreshAction

        Public Sub Refresh(ByVal removedKey As String, ByVal expiredValue As Object, ByVal removalReason As CacheItemRemovedReason) Implements ICacheItemRefreshAction.Refresh

        End Sub
    End Class

End Namespace
