' Routes customer, role, permission, preference, user-role and user operations to one of two
' backends, chosen on each call by Settings.TypeOfConnection. "WS" builds a web service proxy
' through GetProxy; "LAN" builds a beldaVan.Data.UsersDB on Settings.LANLocation. Write methods
' first drop cached data: the shared list named after the table and, when an ID is known, the
' single entry keyed table:ID. They then forward the call. Read methods go straight to the
' backend. The Friend ReadDataSet and ReadRecord are the only code here that stores results in
' Cache. Every caught exception is rethrown as an ApplicationException whose message comes from
' Exceptions.HandleError.
Imports System
Imports System.Data
Imports Microsoft.Practices.EnterpriseLibrary.Caching
Imports beldaVan.Connector.Base
Imports Microsoft.ApplicationBlocks.ExceptionManagement


Namespace beldaVan.Connector

''' <summary>
''' Settings, Cache, SetProxy, PurgeItem and PurgeList are used here through inheritance from
''' BaseClass. Nothing in this class declares them. Every backend choice and cache key below relies
''' on that inherited state.
''' </summary>
Public Class Users
    Inherits BaseClass

    ''' <summary>
    ''' Only stores the settings object. Nothing is checked here, so an unknown TypeOfConnection
    ''' shows up only later, when a method falls through its Select and returns its type's default.
    ''' </summary>
    Public Sub New(ByRef Settings As AppSettings)
        ' Every method reads TypeOfConnection and LANLocation from this stored value at call time,
        ' not at construction.
        Me.Settings = Settings
    End Sub

#Region "Proxy"

    ''' <summary>
    ''' Creates a new proxy on every call instead of keeping one. Each operation therefore gets an
    ''' object freshly passed through SetProxy, and no proxy state carries over between calls.
    ''' </summary>
    Public Function GetProxy() As UsersWS.UsersWse
        Dim prox As New UsersWS.UsersWse
        ' SetProxy receives the new proxy and the relative path "services/users.asmx" before the
        ' proxy is handed back. This is the single place where the WS branches get their endpoint.
        SetProxy(prox, "services/users.asmx")
        Return prox
    End Function

#End Region

#Region " Customers - Methods "

    'Delete a single Customers
    Public Function DeleteCustomers(ByVal IDCustomers As Integer) As Boolean
        ' The Try also covers building the proxy or the UsersDB, so a failure to construct either
        ' is wrapped the same way as a failure in the delete itself.
        Try
            ' Only "WS" and "LAN" have a Case. A value matching neither leaves the Function
            ' without a Return, so this Boolean method gives False and nothing is purged.
            Select Case Settings.TypeOfConnection
                Case "WS"
                    ' The proxy is built before the purges. If GetProxy throws, the cache is left
                    ' untouched.
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge Cache for the single item
                    PurgeItem(0, "customers:" & IDCustomers)
                    'Purge the fill list
                    PurgeList("customers")
                    ' The purges run before the delete. For IDCustomers = 5 the key "customers:5"
                    ' and the "customers" list are gone even if this remote call then throws, so
                    ' the next read goes back to the backend.
                    Return prox.DeleteCustomers(IDCustomers)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    ' Set on the data object before its first use in this branch, so it is in
                    ' force for the delete below.
                    prox.ThrowErrors = True
                    'Purge Cache for the single item
                    PurgeItem(0, "customers:" & IDCustomers)
                    'Purge the fill list
                    PurgeList("customers")
                    ' The Boolean comes straight from the data layer. A False result still follows
                    ' the purges above, so the cache is cleared either way.
                    Return prox.DeleteCustomers(IDCustomers)
            End Select
        Catch ex As Exception
            ' HandleError gets the original exception and its result becomes the message of the
            ' new ApplicationException. The original is not passed as InnerException, so callers
            ' see only that message.
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Add a new Customers
    Public Function AddCustomers(ByVal csGUID As String, ByVal UsersID As Integer, ByVal CreatedDate As Date, ByVal IsValid As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal Recognize As Integer, ByVal PossibleMatch As Integer, ByVal IPAddress As String, ByVal tempName As String) As Integer
        ' Adding creates a record whose ID is not known yet, so there is no single-record key to
        ' drop. Only the shared "customers" list is purged.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("customers")

                    ' Arguments are passed by position. A field added to or reordered in this
                    ' signature has to be changed in the same spot in both branches.
                    Return prox.AddCustomers(csGUID, UsersID, CreatedDate, IsValid, LoginAttempt, AttemptDate, Recognize, PossibleMatch, IPAddress, tempName)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("customers")

                    ' Returns whatever Integer the data layer gives back. An unmatched connection
                    ' type returns 0 instead.
                    Return prox.AddCustomers(csGUID, UsersID, CreatedDate, IsValid, LoginAttempt, AttemptDate, Recognize, PossibleMatch, IPAddress, tempName)
            End Select
        Catch ex As Exception
            ' Same wrapping as every other method: callers get an ApplicationException, never the
            ' backend's own exception type.
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Save Customers
    Public Function SaveAllCustomers(ByRef objCustomers() As beldaVan.Transport.Customers) As Integer
        ' objCustomers is ByRef and handed on unchanged. This method neither reads nor replaces
        ' the array, so any change the caller sees comes from the backend call.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("customers")

                    ' The IDs inside the array are not read here, so no "customers:ID" key is
                    ' purged for a batch save. Only the list is dropped.
                    Return prox.SaveAllCustomers(objCustomers)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("customers")

                    ' With an empty array, the list is still purged before the data layer is
                    ' called.
                    Return prox.SaveAllCustomers(objCustomers)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function
    'Save a single Customers
    Public Function SaveCustomers(ByRef objCustomers As beldaVan.Transport.Customers) As Integer
        ' Like SaveAllCustomers but for one record. The object's ID is not inspected, so only the
        ' list key is purged.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("customers")

                    ' objCustomers is ByRef, so a reference reassigned by a ByRef backend
                    ' parameter reaches the caller's variable.
                    Return prox.SaveCustomers(objCustomers)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("customers")

                    ' The Integer result is passed through untouched. An unmatched connection type
                    ' yields 0.
                    Return prox.SaveCustomers(objCustomers)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Update a single Customers
    Public Function UpdateCustomers(ByVal IDCustomers As Integer, ByVal csGUID As String, ByVal UsersID As Integer, ByVal CreatedDate As Date, ByVal IsValid As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal Recognize As Integer, ByVal PossibleMatch As Integer, ByVal IPAddress As String, ByVal tempName As String) As Boolean
        ' The ID is known, so both caches go. For IDCustomers = 12 the purged key is
        ' "customers:12", the same string ReadRecord builds for table "customers" and ID 12.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge cache for the single item
                    PurgeItem(0, "customers:" & IDCustomers)
                    'Purge the List
                    PurgeList("customers")

                    ' Purging before the update means a reader that arrives between the purge and
                    ' the write may reload the old row into the cache.
                    Return prox.UpdateCustomers(IDCustomers, csGUID, UsersID, CreatedDate, IsValid, LoginAttempt, AttemptDate, Recognize, PossibleMatch, IPAddress, tempName)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge cache for the single item
                    PurgeItem(0, "customers:" & IDCustomers)
                    'Purge the List
                    PurgeList("customers")

                    ' Both branches send the same eleven values in the same order, so the two
                    ' backends must accept an identical argument list.
                    Return prox.UpdateCustomers(IDCustomers, csGUID, UsersID, CreatedDate, IsValid, LoginAttempt, AttemptDate, Recognize, PossibleMatch, IPAddress, tempName)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Copy a single Customers
    Public Function CopyCustomers(ByVal IDCustomers As Integer) As Integer
        ' A copy leaves the source record unchanged, so its "customers:ID" entry stays valid. Only
        ' the list, which gains a row, is purged.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("customers")

                    ' The Integer from the backend is returned as is. Nothing here reads it or
                    ' uses it as a key.
                    Return prox.CopyCustomers(IDCustomers)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("customers")

                    Return prox.CopyCustomers(IDCustomers)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Get all Customers
    Public Function GetCustomersDS(ByVal UsersID As Integer) As DataSet
        ' Neither branch looks in the cache. This result is stored only when ReadDataSet runs it
        ' for table "customers" and function "getcustomersds".
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    ' UsersID filters the backend query and is forwarded unchanged. An unmatched
                    ' connection type returns Nothing.
                    Return prox.GetCustomersDS(UsersID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetCustomersDS(UsersID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get all Customers
    Public Function GetCustomersOBJ(ByVal UsersID As Integer) As beldaVan.Transport.Customers()
        ' Same filter as GetCustomersDS but returned as a Transport array. ReadDataSet has no case
        ' for this form, so it is never cached here.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetCustomersOBJ(UsersID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetCustomersOBJ(UsersID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Get a single Customers
    Public Function GetSingleCustomersDS(ByVal IDCustomers As Integer) As DataSet
        ' ReadRecord stores this DataSet under "customers:ID", which is the key the update and
        ' delete above purge.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetSingleCustomersDS(IDCustomers)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetSingleCustomersDS(IDCustomers)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get a single Customers
    Public Function GetSingleCustomersOBJ(ByVal IDCustomers As Integer) As beldaVan.Transport.Customers
        ' Object form of the single read. The cache does not store it, so every call reaches the
        ' backend.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetSingleCustomersOBJ(IDCustomers)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetSingleCustomersOBJ(IDCustomers)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

#End Region

#Region " Roles - Methods "

    'Delete a single Roles
    Public Function DeleteRoles(ByVal IDRoles As Integer) As Boolean
        ' The roles methods follow the customers pattern with the prefix "roles". Deleting ID 3
        ' purges "roles:3" and the "roles" list before the call.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge Cache for the single item
                    PurgeItem(0, "roles:" & IDRoles)
                    'Purge the fill list
                    PurgeList("roles")
                    ' Purging comes first, so a delete that fails remotely still leaves both roles
                    ' cache keys cleared.
                    Return prox.DeleteRoles(IDRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge Cache for the single item
                    PurgeItem(0, "roles:" & IDRoles)
                    'Purge the fill list
                    PurgeList("roles")
                    Return prox.DeleteRoles(IDRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Add a new Roles
    Public Function AddRoles(ByVal RoleCode As String, ByVal RoleName As String, ByVal PortalID As Integer, ByVal Description As String, ByVal BlockAccess As Integer, ByVal Release As Integer, ByVal IgnoreStats As Integer, ByVal IsPublic As Integer, ByVal RequestText As String, ByVal AuthorizedRoles As String) As Integer
        ' No ID exists before the add, so only the "roles" list is dropped. Cached single roles
        ' are untouched.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("roles")

                    ' RoleCode is passed unchanged. Checking it for uniqueness is a separate call
                    ' to IsRoleUnique, made by the caller when needed.
                    Return prox.AddRoles(RoleCode, RoleName, PortalID, Description, BlockAccess, Release, IgnoreStats, IsPublic, RequestText, AuthorizedRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("roles")

                    Return prox.AddRoles(RoleCode, RoleName, PortalID, Description, BlockAccess, Release, IgnoreStats, IsPublic, RequestText, AuthorizedRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Save Roles
    Public Function SaveAllRoles(ByRef objRoles() As beldaVan.Transport.Roles) As Integer
        ' A batch save purges only the list. The IDs of the roles in objRoles are not read, so no
        ' "roles:ID" key is removed.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("roles")

                    Return prox.SaveAllRoles(objRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("roles")

                    Return prox.SaveAllRoles(objRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function
    'Save a single Roles
    Public Function SaveRoles(ByRef objRoles As beldaVan.Transport.Roles) As Integer
        ' Single save, same rule: list purged, no per-item key, because the object's ID is not
        ' read here.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("roles")

                    Return prox.SaveRoles(objRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("roles")

                    Return prox.SaveRoles(objRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Update a single Roles
    Public Function UpdateRoles(ByVal IDRoles As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal PortalID As Integer, ByVal Description As String, ByVal BlockAccess As Integer, ByVal Release As Integer, ByVal IgnoreStats As Integer, ByVal IsPublic As Integer, ByVal RequestText As String, ByVal AuthorizedRoles As String) As Boolean
        ' With IDRoles = 7 the key "roles:7" is purged, which matches ReadRecord("roles") for ID
        ' 7. The "roles" list is purged too.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge cache for the single item
                    PurgeItem(0, "roles:" & IDRoles)
                    'Purge the List
                    PurgeList("roles")

                    ' Eleven arguments go out by position, starting with IDRoles. Both branches
                    ' must keep the same order.
                    Return prox.UpdateRoles(IDRoles, RoleCode, RoleName, PortalID, Description, BlockAccess, Release, IgnoreStats, IsPublic, RequestText, AuthorizedRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge cache for the single item
                    PurgeItem(0, "roles:" & IDRoles)
                    'Purge the List
                    PurgeList("roles")

                    Return prox.UpdateRoles(IDRoles, RoleCode, RoleName, PortalID, Description, BlockAccess, Release, IgnoreStats, IsPublic, RequestText, AuthorizedRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Update the Approved/Disapproved flag for the Roles
    Public Function FlipRolesRelease(ByVal IDRoles As Integer) As Integer
        ' A flip changes one existing record, so it purges the single key and the list exactly
        ' like an update.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge cache for the single item
                    PurgeItem(0, "roles:" & IDRoles)
                    'Purge the List
                    PurgeList("roles")

                    ' The Integer from the backend is returned unread. This layer gives no meaning
                    ' to its value.
                    Return prox.FlipRolesRelease(IDRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge cache for the single item
                    PurgeItem(0, "roles:" & IDRoles)
                    'Purge the List
                    PurgeList("roles")

                    Return prox.FlipRolesRelease(IDRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Copy a single Roles
    Public Function CopyRoles(ByVal IDRoles As Integer) As Integer
        ' Copying adds a row but leaves the source untouched, so only the "roles" list is purged.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("roles")

                    Return prox.CopyRoles(IDRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("roles")

                    Return prox.CopyRoles(IDRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Get all online users related to this site
    Public Function GetRoleCompleteOnlineDS(ByVal PortalID As Integer, ByVal Timespan As DateTime) As DataSet
        ' Timespan is a DateTime value. ReadDataSet passes Parameters(1, Now).Value for it, so a
        ' cached call made through it gets a DateTime in that slot.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetRoleCompleteOnlineDS(PortalID, Timespan)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    ' Read-only, no purge. The DataSet is cached only when ReadDataSet handles
                    ' "getrolecompleteonlineds" under table "roles".
                    Return prox.GetRoleCompleteOnlineDS(PortalID, Timespan)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get all online users related to this site based on IDPageHistory
    Public Function GetRoleCompleteOnlineIDDS(ByVal IDPageHistory As Integer, ByVal PortalID As Integer) As DataSet
        ' Argument order is IDPageHistory then PortalID. ReadDataSet fills them from positions 0
        ' and 1 in that order.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetRoleCompleteOnlineIDDS(IDPageHistory, PortalID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetRoleCompleteOnlineIDDS(IDPageHistory, PortalID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get all Roles
    Public Function GetRolesDS(ByVal PortalID As Integer) As DataSet
        ' PortalID is forwarded unchanged. ReadDataSet reaches this method for table "roles" with
        ' function "getrolesds".
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetRolesDS(PortalID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetRolesDS(PortalID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get all Roles
    Public Function GetRolesOBJ(ByVal PortalID As Integer) As beldaVan.Transport.Roles()
        ' Array form of GetRolesDS. It is not cached by ReadDataSet, so each call reaches the
        ' backend.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetRolesOBJ(PortalID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetRolesOBJ(PortalID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Get a single Roles
    Public Function GetSingleRolesDS(ByVal IDRoles As Integer) As DataSet
        ' The DataSet for one role. ReadRecord caches it as "roles:ID", matching the purge keys
        ' above.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetSingleRolesDS(IDRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetSingleRolesDS(IDRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get a single Roles
    Public Function GetSingleRolesOBJ(ByVal IDRoles As Integer) As beldaVan.Transport.Roles
        ' Object form of the single role read. Nothing here caches it.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetSingleRolesOBJ(IDRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetSingleRolesOBJ(IDRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

#End Region

#Region " UserPermission - Methods "

    'Delete a single UserPermission
    Public Function DeleteUserPermission(ByVal IDUserPermission As Integer) As Boolean
        ' The prefix here is "userpermission". Deleting ID 20 purges "userpermission:20" and the
        ' "userpermission" list before the remote call.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge Cache for the single item
                    PurgeItem(0, "userpermission:" & IDUserPermission)
                    'Purge the fill list
                    PurgeList("userpermission")
                    ' A failure in this call still leaves both keys purged, since the purges ran
                    ' first.
                    Return prox.DeleteUserPermission(IDUserPermission)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge Cache for the single item
                    PurgeItem(0, "userpermission:" & IDUserPermission)
                    'Purge the fill list
                    PurgeList("userpermission")
                    Return prox.DeleteUserPermission(IDUserPermission)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Add a new UserPermission
    Public Function AddUserPermission(ByVal CreatedUserID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal expireDate As Date, ByVal Message As String, ByVal RequestCount As Integer, ByVal AttemptCount As Integer, ByVal NumRequests As Integer, ByVal Block As Boolean, ByVal Release As Integer, ByVal Manage As Integer) As Integer
        ' Block is Boolean while Release and Manage are Integer. All thirteen values pass through
        ' unchanged in both branches.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("userpermission")

                    ' A new record has no cached single entry yet, so only the list is dropped.
                    Return prox.AddUserPermission(CreatedUserID, CreatedDate, UsersID, ItemType, ItemID, expireDate, Message, RequestCount, AttemptCount, NumRequests, Block, Release, Manage)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("userpermission")

                    Return prox.AddUserPermission(CreatedUserID, CreatedDate, UsersID, ItemType, ItemID, expireDate, Message, RequestCount, AttemptCount, NumRequests, Block, Release, Manage)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Save UserPermission
    Public Function SaveAllUserPermission(ByRef objUserPermission() As beldaVan.Transport.UserPermission) As Integer
        ' Batch save: only the list key is purged, because the array's IDs are not read.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("userpermission")

                    Return prox.SaveAllUserPermission(objUserPermission)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("userpermission")

                    Return prox.SaveAllUserPermission(objUserPermission)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function
    'Save a single UserPermission
    Public Function SaveUserPermission(ByRef objUserPermission As beldaVan.Transport.UserPermission) As Integer
        ' Single save purges only the list and passes the ByRef object straight to the backend.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("userpermission")

                    Return prox.SaveUserPermission(objUserPermission)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("userpermission")

                    Return prox.SaveUserPermission(objUserPermission)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Update a single UserPermission
    Public Function UpdateUserPermission(ByVal IDUserPermission As Integer, ByVal CreatedUserID As Integer, ByVal CreatedDate As Date, ByVal UsersID As Integer, ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal expireDate As Date, ByVal Message As String, ByVal RequestCount As Integer, ByVal AttemptCount As Integer, ByVal NumRequests As Integer, ByVal Block As Boolean, ByVal Release As Integer, ByVal Manage As Integer) As Boolean
        ' For IDUserPermission = 20 the purged key is "userpermission:20", the same key ReadRecord
        ' writes for that table and ID.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge cache for the single item
                    PurgeItem(0, "userpermission:" & IDUserPermission)
                    'Purge the List
                    PurgeList("userpermission")

                    ' The arguments follow the Add signature, with the ID placed first.
                    Return prox.UpdateUserPermission(IDUserPermission, CreatedUserID, CreatedDate, UsersID, ItemType, ItemID, expireDate, Message, RequestCount, AttemptCount, NumRequests, Block, Release, Manage)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge cache for the single item
                    PurgeItem(0, "userpermission:" & IDUserPermission)
                    'Purge the List
                    PurgeList("userpermission")

                    Return prox.UpdateUserPermission(IDUserPermission, CreatedUserID, CreatedDate, UsersID, ItemType, ItemID, expireDate, Message, RequestCount, AttemptCount, NumRequests, Block, Release, Manage)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Update the Approved/Disapproved flag for the UserPermission
    Public Function FlipUserPermissionRelease(ByVal IDUserPermission As Integer) As Integer
        ' Flipping Release on one record purges it like an update, because the cached row would
        ' otherwise keep the old flag.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge cache for the single item
                    PurgeItem(0, "userpermission:" & IDUserPermission)
                    'Purge the List
                    PurgeList("userpermission")

                    Return prox.FlipUserPermissionRelease(IDUserPermission)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge cache for the single item
                    PurgeItem(0, "userpermission:" & IDUserPermission)
                    'Purge the List
                    PurgeList("userpermission")

                    Return prox.FlipUserPermissionRelease(IDUserPermission)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Copy a single UserPermission
    Public Function CopyUserPermission(ByVal IDUserPermission As Integer) As Integer
        ' The copy's source record is unchanged, so only the list is purged.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("userpermission")

                    Return prox.CopyUserPermission(IDUserPermission)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("userpermission")

                    Return prox.CopyUserPermission(IDUserPermission)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Get all UserPermission
    Public Function GetUserPermissionDS(ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal UsersID As Integer, ByVal PortalID As Integer) As DataSet
        ' The filters are ItemType, ItemID, UsersID and PortalID in that order. ReadDataSet fills
        ' them from positions 0 to 3.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetUserPermissionDS(ItemType, ItemID, UsersID, PortalID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetUserPermissionDS(ItemType, ItemID, UsersID, PortalID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get all UserPermission
    Public Function GetUserPermissionOBJ(ByVal ItemType As Integer, ByVal ItemID As Integer, ByVal UsersID As Integer, ByVal PortalID As Integer) As beldaVan.Transport.UserPermission()
        ' Array form of the filtered read, with the same four filters. ReadDataSet does not cache
        ' it.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetUserPermissionOBJ(ItemType, ItemID, UsersID, PortalID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetUserPermissionOBJ(ItemType, ItemID, UsersID, PortalID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Get a single UserPermission
    Public Function GetSingleUserPermissionDS(ByVal IDUserPermission As Integer) As DataSet
        ' ReadRecord caches this DataSet as "userpermission:ID".
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetSingleUserPermissionDS(IDUserPermission)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetSingleUserPermissionDS(IDUserPermission)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get a single UserPermission
    Public Function GetSingleUserPermissionOBJ(ByVal IDUserPermission As Integer) As beldaVan.Transport.UserPermission
        ' Object form of the single permission read. It is never cached here.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetSingleUserPermissionOBJ(IDUserPermission)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetSingleUserPermissionOBJ(IDUserPermission)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

#End Region

#Region " UserPreference - Methods "

    'Delete a single UserPreference
    Public Function DeleteUserPreference(ByVal IDUserPreference As Integer) As Boolean
        ' The prefix here is "userpreference". Deleting ID 4 removes "userpreference:4" and the
        ' list before the call.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge Cache for the single item
                    PurgeItem(0, "userpreference:" & IDUserPreference)
                    'Purge the fill list
                    PurgeList("userpreference")
                    ' Purging is not undone if this call fails, so the next read always goes to
                    ' the backend.
                    Return prox.DeleteUserPreference(IDUserPreference)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge Cache for the single item
                    PurgeItem(0, "userpreference:" & IDUserPreference)
                    'Purge the fill list
                    PurgeList("userpreference")
                    Return prox.DeleteUserPreference(IDUserPreference)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Add a new UserPreference
    Public Function AddUserPreference(ByVal UsersID As Integer, ByVal FaceGroupsID As Integer, ByVal SkinsID As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Integer
        ' Five plain values are forwarded. Only the "userpreference" list is purged, because a new
        ' record has no single key yet.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("userpreference")

                    Return prox.AddUserPreference(UsersID, FaceGroupsID, SkinsID, PortalID, Release)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("userpreference")

                    Return prox.AddUserPreference(UsersID, FaceGroupsID, SkinsID, PortalID, Release)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Save UserPreference
    Public Function SaveAllUserPreference(ByRef objUserPreference() As beldaVan.Transport.UserPreference) As Integer
        ' Batch save clears the list only. No single-record key is derived from the array.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("userpreference")

                    Return prox.SaveAllUserPreference(objUserPreference)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("userpreference")

                    Return prox.SaveAllUserPreference(objUserPreference)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function
    'Save a single UserPreference
    Public Function SaveUserPreference(ByRef objUserPreference As beldaVan.Transport.UserPreference) As Integer
        ' Single save clears only the list. The object's ID is not read here.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("userpreference")

                    Return prox.SaveUserPreference(objUserPreference)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("userpreference")

                    Return prox.SaveUserPreference(objUserPreference)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Update a single UserPreference
    Public Function UpdateUserPreference(ByVal IDUserPreference As Integer, ByVal UsersID As Integer, ByVal FaceGroupsID As Integer, ByVal SkinsID As Integer, ByVal PortalID As Integer, ByVal Release As Integer) As Boolean
        ' The update purges "userpreference:ID" and the list. With ID 4, ReadRecord's key
        ' "userpreference:4" is the one removed.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge cache for the single item
                    PurgeItem(0, "userpreference:" & IDUserPreference)
                    'Purge the List
                    PurgeList("userpreference")

                    Return prox.UpdateUserPreference(IDUserPreference, UsersID, FaceGroupsID, SkinsID, PortalID, Release)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge cache for the single item
                    PurgeItem(0, "userpreference:" & IDUserPreference)
                    'Purge the List
                    PurgeList("userpreference")

                    Return prox.UpdateUserPreference(IDUserPreference, UsersID, FaceGroupsID, SkinsID, PortalID, Release)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Update the Approved/Disapproved flag for the UserPreference
    Public Function FlipUserPreferenceRelease(ByVal IDUserPreference As Integer) As Integer
        ' A flip changes a record in place, so it takes the update's two purges.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge cache for the single item
                    PurgeItem(0, "userpreference:" & IDUserPreference)
                    'Purge the List
                    PurgeList("userpreference")

                    Return prox.FlipUserPreferenceRelease(IDUserPreference)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge cache for the single item
                    PurgeItem(0, "userpreference:" & IDUserPreference)
                    'Purge the List
                    PurgeList("userpreference")

                    Return prox.FlipUserPreferenceRelease(IDUserPreference)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Copy a single UserPreference
    Public Function CopyUserPreference(ByVal IDUserPreference As Integer) As Integer
        ' A copy adds a new row, so only the list key is affected.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("userpreference")

                    Return prox.CopyUserPreference(IDUserPreference)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("userpreference")

                    Return prox.CopyUserPreference(IDUserPreference)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Get all UserPreference
    Public Function GetUserPreferenceDS(Optional ByVal PortalID As Integer = -1) As DataSet
        ' PortalID defaults to -1 when omitted. The value is forwarded unchanged, so whatever -1
        ' selects is decided by the backend.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetUserPreferenceDS(PortalID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetUserPreferenceDS(PortalID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get all UserPreference
    Public Function GetUserPreferenceOBJ(Optional ByVal PortalID As Integer = -1) As beldaVan.Transport.UserPreference()
        ' Array form with the same optional PortalID. It is not cached by ReadDataSet.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetUserPreferenceOBJ(PortalID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetUserPreferenceOBJ(PortalID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Get a single UserPreference
    Public Function GetSingleUserPreferenceDS(ByVal IDUserPreference As Integer) As DataSet
        ' ReadRecord stores this DataSet as "userpreference:ID".
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetSingleUserPreferenceDS(IDUserPreference)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetSingleUserPreferenceDS(IDUserPreference)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get a single UserPreference
    Public Function GetSingleUserPreferenceOBJ(ByVal IDUserPreference As Integer) As beldaVan.Transport.UserPreference
        ' Object form of the single read. It has no cache path.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetSingleUserPreferenceOBJ(IDUserPreference)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetSingleUserPreferenceOBJ(IDUserPreference)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

#End Region

#Region " UserRoles - Methods "

    'Delete a single UserRoles
    Public Function DeleteUserRoles(ByVal IDUserRoles As Integer) As Boolean
        ' The prefix here is "userroles". Deleting ID 9 removes "userroles:9" and the list first.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge Cache for the single item
                    PurgeItem(0, "userroles:" & IDUserRoles)
                    'Purge the fill list
                    PurgeList("userroles")
                    Return prox.DeleteUserRoles(IDUserRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge Cache for the single item
                    PurgeItem(0, "userroles:" & IDUserRoles)
                    'Purge the fill list
                    PurgeList("userroles")
                    Return prox.DeleteUserRoles(IDUserRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Add a new UserRoles
    Public Function AddUserRoles(ByVal UsersID As Integer, ByVal RolesID As Integer, ByVal Release As Integer, ByVal Request As Integer, ByVal RequestMessage As String) As Integer
        ' Adding a user-role link purges the "userroles" list only. No ID exists yet for a single
        ' key.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("userroles")

                    Return prox.AddUserRoles(UsersID, RolesID, Release, Request, RequestMessage)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("userroles")

                    Return prox.AddUserRoles(UsersID, RolesID, Release, Request, RequestMessage)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Save UserRoles
    Public Function SaveAllUserRoles(ByRef objUserRoles() As beldaVan.Transport.UserRoles) As Integer
        ' Batch save purges the list. The IDs in objUserRoles are not used to purge single
        ' entries.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("userroles")

                    Return prox.SaveAllUserRoles(objUserRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("userroles")

                    Return prox.SaveAllUserRoles(objUserRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function
    'Save a single UserRoles
    Public Function SaveUserRoles(ByRef objUserRoles As beldaVan.Transport.UserRoles) As Integer
        ' Single save purges the list only and forwards the ByRef object.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("userroles")

                    Return prox.SaveUserRoles(objUserRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("userroles")

                    Return prox.SaveUserRoles(objUserRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Update a single UserRoles
    Public Function UpdateUserRoles(ByVal IDUserRoles As Integer, ByVal UsersID As Integer, ByVal RolesID As Integer, ByVal Release As Integer, ByVal Request As Integer, ByVal RequestMessage As String) As Boolean
        ' For IDUserRoles = 9 the key "userroles:9" is dropped, matching ReadRecord for table
        ' "userroles".
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge cache for the single item
                    PurgeItem(0, "userroles:" & IDUserRoles)
                    'Purge the List
                    PurgeList("userroles")

                    Return prox.UpdateUserRoles(IDUserRoles, UsersID, RolesID, Release, Request, RequestMessage)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge cache for the single item
                    PurgeItem(0, "userroles:" & IDUserRoles)
                    'Purge the List
                    PurgeList("userroles")

                    Return prox.UpdateUserRoles(IDUserRoles, UsersID, RolesID, Release, Request, RequestMessage)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Update the Approved/Disapproved flag for the UserRoles
    Public Function FlipUserRolesRelease(ByVal IDUserRoles As Integer) As Integer
        ' The flip is treated as an update for caching: single key and list both purged before the
        ' call.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge cache for the single item
                    PurgeItem(0, "userroles:" & IDUserRoles)
                    'Purge the List
                    PurgeList("userroles")

                    Return prox.FlipUserRolesRelease(IDUserRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge cache for the single item
                    PurgeItem(0, "userroles:" & IDUserRoles)
                    'Purge the List
                    PurgeList("userroles")

                    Return prox.FlipUserRolesRelease(IDUserRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get all UserRoles
    Public Function GetUserRolesDS(ByVal TheID As Integer, ByVal IsUser As Boolean, ByVal ShowAll As Boolean) As DataSet
        ' TheID, IsUser and ShowAll travel unchanged. This layer gives no meaning to the flags.
        ' ReadDataSet passes them from positions 0, 1 and 2.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetUserRolesDS(TheID, IsUser, ShowAll)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetUserRolesDS(TheID, IsUser, ShowAll)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get all UserRoles
    Public Function GetUserRolesOBJ(ByVal TheID As Integer, ByVal IsUser As Boolean, ByVal ShowAll As Boolean) As beldaVan.Transport.UserRoles()
        ' Array form of the same query. It has no cache path here.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetUserRolesOBJ(TheID, IsUser, ShowAll)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetUserRolesOBJ(TheID, IsUser, ShowAll)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Get a single UserRoles
    Public Function GetSingleUserRolesDS(ByVal IDUserRoles As Integer) As DataSet
        ' ReadRecord caches this DataSet as "userroles:ID".
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetSingleUserRolesDS(IDUserRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetSingleUserRolesDS(IDUserRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get a single UserRoles
    Public Function GetSingleUserRolesOBJ(ByVal IDUserRoles As Integer) As beldaVan.Transport.UserRoles
        ' Object form of the single user-role read. It is never cached here.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetSingleUserRolesOBJ(IDUserRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetSingleUserRolesOBJ(IDUserRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

#End Region

#Region " Users - Methods "

    'Delete a single Users
    Public Function DeleteUsers(ByVal IDUsers As Integer) As Boolean
        ' The prefix here is "users". Deleting ID 30 purges "users:30" and the "users" list before
        ' calling the backend.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge Cache for the single item
                    PurgeItem(0, "users:" & IDUsers)
                    'Purge the fill list
                    PurgeList("users")
                    Return prox.DeleteUsers(IDUsers)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge Cache for the single item
                    PurgeItem(0, "users:" & IDUsers)
                    'Purge the fill list
                    PurgeList("users")
                    Return prox.DeleteUsers(IDUsers)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Add a new Users
    Public Function AddUsers(ByVal FullName As String, ByVal ScreenName As String, ByVal Username As String, ByVal Password As String, ByVal URL As String, ByVal Location As String, ByVal Occupation As String, ByVal Interests As String, ByVal Email As String, ByVal MSNIM As String, ByVal YahooIM As String, ByVal ICQ As String, ByVal AIM As String, ByVal JoinDate As Date, ByVal FirstPageDate As Date, ByVal LastPageDate As Date, ByVal LastLoginDate As Date, ByVal Biography As String, ByVal Signature As String, ByVal PhotoURL As String, ByVal Approved As Integer, ByVal Style As String, ByVal DateFormat As String, ByVal TimeZone As Integer, ByVal FakeEmail As String, ByVal ProfileApproved As Boolean, ByVal PortalID As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal IsAnonymous As Boolean, ByVal PossibleMatch As Integer, ByVal pxcGUID As String, ByVal PreferredContact As Integer, ByVal SystemContact As Integer, ByVal RememberMe As Boolean, ByVal ViewModules As Integer, ByVal StateModule As Integer, ByVal PersonateRoles As String, ByVal TempGUID As String, ByVal UserTypeID As Integer, ByVal LanguageID As Integer, ByVal FirstName As String, ByVal MessageFormat As Integer) As Integer
        ' A long positional argument list. Adding or moving a field means editing both branch
        ' calls in the same place, or values shift into the wrong parameters.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("users")

                    ' Only the "users" list was purged above. A new user has no cached single
                    ' entry yet.
                    Return prox.AddUsers(FullName, ScreenName, Username, Password, URL, Location, Occupation, Interests, Email, MSNIM, YahooIM, ICQ, AIM, JoinDate, FirstPageDate, LastPageDate, LastLoginDate, Biography, Signature, PhotoURL, Approved, Style, DateFormat, TimeZone, FakeEmail, ProfileApproved, PortalID, LoginAttempt, AttemptDate, IsAnonymous, PossibleMatch, pxcGUID, PreferredContact, SystemContact, RememberMe, ViewModules, StateModule, PersonateRoles, TempGUID, UserTypeID, LanguageID, FirstName, MessageFormat)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("users")

                    Return prox.AddUsers(FullName, ScreenName, Username, Password, URL, Location, Occupation, Interests, Email, MSNIM, YahooIM, ICQ, AIM, JoinDate, FirstPageDate, LastPageDate, LastLoginDate, Biography, Signature, PhotoURL, Approved, Style, DateFormat, TimeZone, FakeEmail, ProfileApproved, PortalID, LoginAttempt, AttemptDate, IsAnonymous, PossibleMatch, pxcGUID, PreferredContact, SystemContact, RememberMe, ViewModules, StateModule, PersonateRoles, TempGUID, UserTypeID, LanguageID, FirstName, MessageFormat)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Save Users
    Public Function SaveAllUsers(ByRef objUsers() As beldaVan.Transport.Users) As Integer
        ' Batch save purges the list only. The user IDs in the array are not read.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("users")

                    Return prox.SaveAllUsers(objUsers)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("users")

                    Return prox.SaveAllUsers(objUsers)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function
    'Save a single Users
    Public Function SaveUsers(ByRef objUsers As beldaVan.Transport.Users) As Integer
        ' Single save purges the list only. No "users:ID" key is touched, because the object's ID
        ' is not read.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("users")

                    Return prox.SaveUsers(objUsers)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("users")

                    Return prox.SaveUsers(objUsers)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Update a single Users
    Public Function UpdateUsers(ByVal IDUsers As Integer, ByVal FullName As String, ByVal ScreenName As String, ByVal Username As String, ByVal Password As String, ByVal URL As String, ByVal Location As String, ByVal Occupation As String, ByVal Interests As String, ByVal Email As String, ByVal MSNIM As String, ByVal YahooIM As String, ByVal ICQ As String, ByVal AIM As String, ByVal JoinDate As Date, ByVal FirstPageDate As Date, ByVal LastPageDate As Date, ByVal LastLoginDate As Date, ByVal Biography As String, ByVal Signature As String, ByVal PhotoURL As String, ByVal Approved As Integer, ByVal Style As String, ByVal DateFormat As String, ByVal TimeZone As Integer, ByVal FakeEmail As String, ByVal ProfileApproved As Boolean, ByVal PortalID As Integer, ByVal LoginAttempt As Integer, ByVal AttemptDate As Date, ByVal IsAnonymous As Boolean, ByVal PossibleMatch As Integer, ByVal pxcGUID As String, ByVal PreferredContact As Integer, ByVal SystemContact As Integer, ByVal RememberMe As Boolean, ByVal ViewModules As Integer, ByVal StateModule As Integer, ByVal PersonateRoles As String, ByVal TempGUID As String, ByVal UserTypeID As Integer, ByVal LanguageID As Integer, ByVal FirstName As String, ByVal MessageFormat As Integer) As Boolean
        ' With IDUsers = 30 the single key "users:30" and the list are purged, matching
        ' ReadRecord's key for table "users".
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge cache for the single item
                    PurgeItem(0, "users:" & IDUsers)
                    'Purge the List
                    PurgeList("users")

                    ' Arguments go out by position. Both branches use the same argument list, so
                    ' changing one call needs the identical change in the other.
                    Return prox.UpdateUsers(IDUsers, FullName, ScreenName, Username, URL, Location, Occupation, Interests, Email, MSNIM, YahooIM, ICQ, AIM, JoinDate, FirstPageDate, LastPageDate, LastLoginDate, Biography, Signature, PhotoURL, Approved, Style, DateFormat, TimeZone, FakeEmail, ProfileApproved, PortalID, LoginAttempt, AttemptDate, IsAnonymous, PossibleMatch, pxcGUID, PreferredContact, SystemContact, RememberMe, ViewModules, StateModule, PersonateRoles, TempGUID, UserTypeID, LanguageID, FirstName, MessageFormat)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge cache for the single item
                    PurgeItem(0, "users:" & IDUsers)
                    'Purge the List
                    PurgeList("users")

                    Return prox.UpdateUsers(IDUsers, FullName, ScreenName, Username, URL, Location, Occupation, Interests, Email, MSNIM, YahooIM, ICQ, AIM, JoinDate, FirstPageDate, LastPageDate, LastLoginDate, Biography, Signature, PhotoURL, Approved, Style, DateFormat, TimeZone, FakeEmail, ProfileApproved, PortalID, LoginAttempt, AttemptDate, IsAnonymous, PossibleMatch, pxcGUID, PreferredContact, SystemContact, RememberMe, ViewModules, StateModule, PersonateRoles, TempGUID, UserTypeID, LanguageID, FirstName, MessageFormat)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Copy a single Users
    Public Function CopyUsers(ByVal IDUsers As Integer) As Integer
        ' A copy leaves the source user unchanged, so only the list is purged.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge the List
                    PurgeList("users")

                    Return prox.CopyUsers(IDUsers)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    'Purge the List
                    PurgeList("users")

                    Return prox.CopyUsers(IDUsers)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Get all Users
    Public Function GetUsersDS(ByVal PortalID As Integer, ByVal IDRoles As Integer) As DataSet
        ' PortalID and IDRoles are forwarded in that order. ReadDataSet fills them from positions
        ' 0 and 1 for "getusersds".
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetUsersDS(PortalID, IDRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetUsersDS(PortalID, IDRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get all Users
    Public Function GetUsersOBJ(ByVal PortalID As Integer, ByVal IDRoles As Integer) As beldaVan.Transport.Users()
        ' Array form of GetUsersDS. It is not cached by ReadDataSet.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetUsersOBJ(PortalID, IDRoles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetUsersOBJ(PortalID, IDRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function


    'Get a single Users
    Public Function GetSingleUsersDS(ByVal IDUsers As Integer) As DataSet
        ' ReadRecord caches this DataSet as "users:ID".
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetSingleUsersDS(IDUsers)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetSingleUsersDS(IDUsers)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get a single Users
    Public Function GetSingleUsersOBJ(ByVal IDUsers As Integer) As beldaVan.Transport.Users
        ' Object form of the single user read. It has no cache path.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetSingleUsersOBJ(IDUsers)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    prox.ThrowErrors = True
                    Return prox.GetSingleUsersOBJ(IDUsers)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Login --> for Login use, when password are encoded
    Public Function LoginEncoded(ByVal Email As String, ByVal Password As String) As beldaVan.Data.UserLoginStatus
        ' No cache is read or purged. Both branches return beldaVan.Data.UserLoginStatus, so the
        ' proxy's return type must convert to it.
        Try
            ' An unmatched connection type returns Nothing for this result.
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.LoginEncoded(Email, Password)
                Case "LAN"
                    ' Unlike the record methods above, ThrowErrors is not set on the UsersDB
                    ' before this call.
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.LoginEncoded(Email, Password)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get a single User for Email
    Public Function GetSingleUserByEmailDS(ByVal Email As String) As DataSet
        ' Lookup by Email, forwarded as given. The cache is neither read nor purged.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetSingleUserByEmailDS(Email)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.GetSingleUserByEmailDS(Email)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function
    'Get a single User Roles for Email
    Public Function GetRolesByEmailDS(ByVal Email As String, Optional ByVal PortalID As Integer = -1) As DataSet
        ' PortalID defaults to -1. ReadDataSet reaches this method for table "roles" as
        ' "getrolesbyemailds", with Email at position 0 and PortalID at position 1.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetRolesByEmailDS(Email, PortalID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.GetRolesByEmailDS(Email, PortalID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Get the Users matching the filters
    Public Function GetAllUsers(ByVal NumberofRecs As Integer, Optional ByVal [Partial] As String = "", Optional ByVal PortalID As Integer = -1, Optional ByVal Filters As Integer = 0, Optional ByVal Roles As Integer = -1) As DataSet
        ' [Partial] is bracketed because Partial is a Visual Basic keyword. The defaults "", -1, 0
        ' and -1 apply to whichever filters the caller omits.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetAllUsers(NumberofRecs, [Partial], PortalID, Filters, Roles)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.GetAllUsers(NumberofRecs, [Partial], PortalID, Filters, Roles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Used to verify the password
    Public Function ComparePWD(ByVal IDUsers As Integer, ByVal Password As String) As Integer
        ' The Integer comparison result comes straight from the backend. This layer neither
        ' interprets it nor changes any cache.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.ComparePWD(IDUsers, Password)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.ComparePWD(IDUsers, Password)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Prepare data for forget password
    Public Function GetForgetPwdDS(ByVal IDUsers As Integer, ByVal Link As String) As DataSet
        ' IDUsers and Link are forwarded together. ReadDataSet caches this result under table
        ' "users" as "getforgetpwdds", with Link at position 1.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetForgetPwdDS(IDUsers, Link)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.GetForgetPwdDS(IDUsers, Link)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Update the Approved/Disapproved flag for the Users
    Public Function FlipUsersApproved(ByVal IDUsers As Integer) As Integer
        ' Approval is flipped on one record, so both the "users:ID" key and the list are purged
        ' before the call, as in UpdateUsers.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    'Purge cache for the single item
                    PurgeItem(0, "users:" & IDUsers)
                    'Purge the List
                    PurgeList("users")
                    Return prox.FlipUsersApproved(IDUsers)
                Case "LAN"
                    ' This LAN branch does not set ThrowErrors before its purges and call.
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    'Purge cache for the single item
                    PurgeItem(0, "users:" & IDUsers)
                    'Purge the List
                    PurgeList("users")
                    Return prox.FlipUsersApproved(IDUsers)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Count amount of Roles associated with a user
    Public Function CountRoles(ByVal IDRoles As Integer, Optional ByVal UserTypeID As Integer = -1) As Integer
        ' UserTypeID defaults to -1. The count is computed by the backend and returned unchanged.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.CountRoles(IDRoles, UserTypeID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.CountRoles(IDRoles, UserTypeID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Verify if the RoleCode is unique
    Public Function IsRoleUnique(ByVal IDRoles As Integer, ByVal RoleCode As String, Optional ByVal PortalID As Integer = -1) As Integer
        ' IDRoles is sent with RoleCode and PortalID, so the backend receives both the code and
        ' the role being edited. The Integer answer is returned as is.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.IsRoleUnique(IDRoles, RoleCode, PortalID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.IsRoleUnique(IDRoles, RoleCode, PortalID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Show all for combo
    Public Function GetAllRolesDS() As DataSet
        ' Takes no arguments. ReadDataSet has no case for this method, so it always goes to the
        ' backend.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetAllRolesDS()
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.GetAllRolesDS()
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Show all Roles not associated
    Public Function GetUserNotRolesDS(ByVal UsersID As Integer, Optional ByVal ShowAll As Boolean = True) As DataSet
        ' ShowAll defaults to True when omitted. ReadDataSet reaches this method for table
        ' "userroles" as "getusernotrolesds".
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.GetUserNotRolesDS(UsersID, ShowAll)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.GetUserNotRolesDS(UsersID, ShowAll)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Add a new Customers - Only GUID
    Public Function AddCustomerShort(ByVal csGUID As String, ByVal UsersID As Integer) As Integer
        ' Unlike AddCustomers, no cache purge happens here, so the "customers" list is not cleared
        ' by this call.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.AddCustomerShort(csGUID, UsersID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.AddCustomerShort(csGUID, UsersID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'prepare the record for forget password
    Public Function PrepareForgetPWD(ByVal Email As String, ByRef tempGUID As String) As Integer
        ' tempGUID is ByRef. When the backend's parameter is ByRef too, a value it assigns comes
        ' back in the caller's variable.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.PrepareForgetPWD(Email, tempGUID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.PrepareForgetPWD(Email, tempGUID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Verify if the tempGUID is exist
    Public Function IsTempGUIDExist(ByVal tempGUID As String) As Integer
        ' The Integer answer is returned unread. Nothing here is cached or purged.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.IsTempGUIDExist(tempGUID)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.IsTempGUIDExist(tempGUID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Function that will be used when processing registration
    Public Function IsEmailExist(ByVal Email As String) As Integer
        ' Email is forwarded as given, and the Integer from the backend is passed straight back.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.IsEmailExist(Email)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.IsEmailExist(Email)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    'Used to get the attempts and also update
    Public Function CheckLoginAttempts(ByVal IDCustomers As Integer, Optional ByRef UserAttempts As Integer = Nothing, Optional ByRef AttemptDate As Date = #1/1/1970#) As Integer
        ' UserAttempts defaults to 0 (Nothing for an Integer) and AttemptDate to the date literal
        ' in the signature. Both are ByRef, so values set by a ByRef backend parameter return to
        ' the caller.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.CheckLoginAttempts(IDCustomers, UserAttempts, AttemptDate)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.CheckLoginAttempts(IDCustomers, UserAttempts, AttemptDate)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function
    'Used to get the exact Email and Pwd
    Public Function CheckEmailLogin(ByVal IDCustomers As Integer, ByVal Email As String, ByVal Password As String, Optional ByRef UserAttempts As Integer = Nothing, Optional ByRef AttemptDate As Date = #1/1/1970#) As Integer
        ' Same ByRef outputs as CheckLoginAttempts, with Email and Password added. The Integer
        ' result is not interpreted here.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim prox As UsersWS.UsersWse = GetProxy()
                    Return prox.CheckEmailLogin(IDCustomers, Email, Password, UserAttempts, AttemptDate)
                Case "LAN"
                    Dim prox As New beldaVan.Data.UsersDB(Settings.LANLocation)
                    Return prox.CheckEmailLogin(IDCustomers, Email, Password, UserAttempts, AttemptDate)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

#End Region

#Region "NEWCODE"
    ''' <summary>
    ''' Runs the DataSet read chosen by Table and FunctionName and stores the result in Cache under
    ''' the key CacheManager.ReturnKey builds from the same three inputs, with expInfo. A pair with
    ''' no Case adds nothing and raises nothing. A read that throws does so before Cache.Add runs,
    ''' so nothing is stored.
    ''' </summary>
    Friend Sub ReadDataSet(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As Cache.expParamters, ByRef exError As Exception, ByVal Parameters As Cache.funcParameters)
        ' Only the comparison uses ToLower. The original Table and FunctionName strings are what
        ' ReturnKey receives, so "Roles" and "roles" match the same Case.
        Select Case Table.ToLower
            Case "customers"
                Select Case FunctionName.ToLower
                    Case "getcustomersds"
                        ' For Table "customers" and FunctionName "GetCustomersDS", the UsersID
                        ' comes from position 0 of Parameters and the DataSet is cached under
                        ' ReturnKey's key.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetCustomersDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "roles"
                Select Case FunctionName.ToLower
                    Case "getrolesds"
                        ' Position 0 supplies PortalID for GetRolesDS.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetRolesDS(Parameters(0, -1).Value), expInfo)
                    Case "getrolecompleteonlineidds"
                        ' Positions 0 and 1 feed IDPageHistory and PortalID, in the method's own
                        ' order.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetRoleCompleteOnlineIDDS(Parameters(0, -1).Value, Parameters(1, -1).Value), expInfo)
                    Case "getrolecompleteonlineds"
                        ' Position 1 is indexed with Now, matching the DateTime type of the
                        ' Timespan parameter.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetRoleCompleteOnlineDS(Parameters(0, -1).Value, Parameters(1, Now).Value), expInfo)
                    Case "getrolesbyemailds"
                        ' Position 0 is indexed with "" for the String Email, and position 1 with
                        ' -1 for PortalID.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetRolesByEmailDS(Parameters(0, "").Value, Parameters(1, -1).Value), expInfo)
                End Select
            Case "userpermission"
                Select Case FunctionName.ToLower
                    Case "getuserpermissionds"
                        ' The four positions map to ItemType, ItemID, UsersID and PortalID in that
                        ' order.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetUserPermissionDS(Parameters(0, -1).Value, Parameters(1, -1).Value, Parameters(2, -1).Value, Parameters(3, -1).Value), expInfo)
                End Select
            Case "userpreference"
                Select Case FunctionName.ToLower
                    Case "getuserpreferenceds"
                        ' Position 0 fills the optional PortalID, so the method's own -1 default
                        ' is never used on this path.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetUserPreferenceDS(Parameters(0, -1).Value), expInfo)
                End Select
            Case "userroles"
                Select Case FunctionName.ToLower
                    Case "getuserrolesds"
                        ' Positions 1 and 2 are indexed with False, matching the Boolean IsUser
                        ' and ShowAll parameters.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetUserRolesDS(Parameters(0, -1).Value, Parameters(1, False).Value, Parameters(2, False).Value), expInfo)
                    Case "getusernotrolesds"
                        ' Position 1 fills ShowAll, so the method's default of True is not used on
                        ' this path.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetUserNotRolesDS(Parameters(0, -1).Value, Parameters(1, False).Value), expInfo)
                End Select
            Case "users"
                Select Case FunctionName.ToLower
                    Case "getusersds"
                        ' Positions 0 and 1 supply PortalID and IDRoles.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetUsersDS(Parameters(0, -1).Value, Parameters(1, -1).Value), expInfo)
                    Case "getforgetpwdds"
                        ' Position 1 is indexed with "" for the String Link.
                        Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetForgetPwdDS(Parameters(0, -1).Value, Parameters(1, "").Value), expInfo)
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Caches one record's DataSet under Table &amp; ":" &amp; ID. Table "roles" with ID 7 gives
    ''' "roles:7", the key UpdateRoles(7, ...) purges. The key uses Table as given, so passing it in
    ''' lowercase keeps it equal to the purge keys.
    ''' </summary>
    Friend Sub ReadRecord(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As Cache.expParamters, ByRef exError As Exception)
        ' An unknown table matches no Case and caches nothing. A read that throws does so before
        ' Cache.Add, so no entry is written.
        Select Case Table.ToLower
            Case "customers"
                ' ID is converted to text by &, so ID 5 gives "customers:5" when Table is
                ' "customers".
                Cache.Add(Table & ":" & ID, GetSingleCustomersDS(ID), expInfo)
            Case "roles"
                ' Matches the "roles:ID" key purged by DeleteRoles, UpdateRoles and
                ' FlipRolesRelease.
                Cache.Add(Table & ":" & ID, GetSingleRolesDS(ID), expInfo)
            Case "userpermission"
                ' Matches the "userpermission:ID" key purged by the permission delete, update and
                ' flip.
                Cache.Add(Table & ":" & ID, GetSingleUserPermissionDS(ID), expInfo)
            Case "userpreference"
                ' Matches the "userpreference:ID" key purged by the preference delete, update and
                ' flip.
                Cache.Add(Table & ":" & ID, GetSingleUserPreferenceDS(ID), expInfo)
            Case "userroles"
                ' Matches the "userroles:ID" key purged by DeleteUserRoles, UpdateUserRoles and
                ' FlipUserRolesRelease.
                Cache.Add(Table & ":" & ID, GetSingleUserRolesDS(ID), expInfo)
            Case "users"
                ' Matches the "users:ID" key purged by DeleteUsers, UpdateUsers and
                ' FlipUsersApproved.
                Cache.Add(Table & ":" & ID, GetSingleUsersDS(ID), expInfo)
        End Select
    End Sub
#End Region

End Class
End Namespace
