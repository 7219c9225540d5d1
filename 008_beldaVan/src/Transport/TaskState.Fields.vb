Namespace Transport
    Partial Public Class TaskState

        Private _IDTaskState As Integer = 0
        Private _CreatedByUsersID As Integer = 0
        Private _CreatedDate As Date = #1/1/1970#
        Private _PortalID As Integer = 0
        Private _Scope As Integer = 0
        Private _ScopeID As Integer = 0
        Private _UsersID As Integer = 0
        Private _Message As String = ""
        Private _Release As Integer = 0
        Private _LastUpdated As Date = #1/1/1970#

    End Class
End Namespace
