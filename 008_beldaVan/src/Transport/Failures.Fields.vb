Namespace Transport
    Partial Public Class Failures

        Private _IDFailures As Integer = 0
        Private _CreatedByUsersID As Integer = 0
        Private _CreatedDate As Date = #1/1/1970#
        Private _PortalID As Integer = 0
        Private _FailureType As Integer = 0
        Private _CustomersID As Integer = 0
        Private _UsersID As Integer = 0
        Private _ElementsID As Integer = 0
        Private _ModuleDefID As Integer = 0
        Private _ModulesID As Integer = 0
        Private _ErrorDate As Date = #1/1/1970#
        Private _ErrorType As String = ""
        Private _ErrorTitle As String = ""
        Private _ErrorFilename As String = ""
        Private _ErrorTarget As String = ""
        Private _ErrorSource As String = ""
        Private _StackTrace As String = ""
        Private _dllName As String = ""
        Private _dllMajor As Integer = 0
        Private _dllMinor As Integer = 0
        Private _dllRev As Integer = 0
        Private _dllBuild As Integer = 0
        Private _articleGUID As String = ""
        Private _Resolved As Integer = 0
        Private _Release As Integer = 0
        Private _LastUpdated As Date = #1/1/1970#

    End Class
End Namespace
