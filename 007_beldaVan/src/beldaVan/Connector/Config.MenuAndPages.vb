' Sends reads and writes of configuration records (menus, pages, roles and one config-file lookup)
' to one of two backends, picked on each call from Settings.TypeOfConnection. The value "WS"
' routes the call to the ConfigWse object returned by GetProxy, and "LAN" routes it to a new
' Data.ConfigDB built from Settings.LANLocation. Every method has the same shape: it passes its
' arguments through unchanged and returns the backend's result as it comes. No state is kept
' between calls, because each LAN call builds and drops its own ConfigDB. Any exception on either
' path becomes an ApplicationException carrying the text produced by Exceptions.HandleError.
Imports System.Data.SqlClient
Imports beldaVan.Core

Namespace beldaVan.Connector
Partial Public Class Config
    Inherits BaseClass

#Region " ConfigFile "

    ''' <summary>
    ''' Returns the Transport.ConfigFile that the chosen backend gives for this ID. When
    ''' TypeOfConnection is neither "WS" nor "LAN", no Return runs and the function yields Nothing
    ''' instead of raising an error.
    ''' </summary>
    Public Function GetSingleConfigFileOBJ(ByVal IDConfigFile As Integer) As beldaVan.Transport.ConfigFile
        Try
            ' The connection type is read on every call and never cached, so changing
            ' Settings.TypeOfConnection at run time switches the next call to the other backend
            ' without rebuilding this object.
            Select Case Settings.TypeOfConnection
                Case "WS"
                    ' A proxy is fetched through GetProxy on each call and used only for this one
                    ' request.
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.GetSingleConfigFileOBJ(IDConfigFile)
                Case "LAN"
                    ' A new ConfigDB is built for each call from the LAN location setting, so no
                    ' data-layer object is shared between methods or between calls.
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    ' Set on the fresh instance before the data call. Because the instance is
                    ' never reused, this assignment is repeated in every LAN branch of the class
                    ' and has to be kept in any new method.
                    objLAN.ThrowErrors = True
                    Return objLAN.GetSingleConfigFileOBJ(IDConfigFile)
            End Select
        Catch ex As Exception
            ' Wraps a failure from either branch, including one thrown by GetProxy or the ConfigDB
            ' constructor, in an ApplicationException whose message is the string HandleError
            ' returns. The original exception is not attached as InnerException, so callers see
            ' only that text.
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

#End Region

#Region " ConfigMenu "

    ''' <summary>
    ''' Returns the Boolean reported by the backend for removing this menu ID. If the connection
    ''' type matches neither case, the function ends without a Return and yields False rather than
    ''' an exception.
    ''' </summary>
    Public Function DeleteConfigMenu(ByVal IDConfigMenu As Integer) As Boolean
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.DeleteConfigMenu(IDConfigMenu)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    ' Makes the same call as the WS branch, but in process through the LAN data
                    ' layer. The proxy and ConfigDB must therefore keep matching method signatures
                    ' for this class to compile.
                    Return objLAN.DeleteConfigMenu(IDConfigMenu)
            End Select
        Catch ex As Exception
            ' The Try covers the whole Select, so construction and proxy errors are wrapped here
            ' exactly like errors from the delete itself.
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Creates a menu entry from eleven separate values and returns the Integer the backend
    ''' reports. An unmatched connection type returns 0, which a caller cannot tell apart from a
    ''' backend result of 0.
    ''' </summary>
    Public Function AddConfigMenu(ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal Name As String, ByVal GroupName As String, ByVal imgMenu As String, ByVal urlMenu As String, ByVal UserDataString As String, ByVal Description As String, ByVal Release As Integer, ByVal ConfigFileID As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    ' The arguments are positional and several neighbours share a type (Title,
                    ' Name and GroupName are all String). A swapped pair would still compile and
                    ' would store the wrong data, so this list must follow the signature above
                    ' exactly.
                    Return objProxy.AddConfigMenu(ConfigID, PortalID, Title, Name, GroupName, imgMenu, urlMenu, UserDataString, Description, Release, ConfigFileID)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    ' Must stay in the same order as the WS call above, so both backends receive
                    ' identical values.
                    Return objLAN.AddConfigMenu(ConfigID, PortalID, Title, Name, GroupName, imgMenu, urlMenu, UserDataString, Description, Release, ConfigFileID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Hands a whole array of ConfigMenu objects to the backend in one call and returns its
    ''' Integer. The array is taken ByRef, so a backend method that also takes it ByRef can replace
    ''' the caller's reference. An unmatched connection type returns 0 and leaves the array as it
    ''' was.
    ''' </summary>
    Public Function SaveAllConfigMenu(ByRef objConfigMenu() As beldaVan.Transport.ConfigMenu) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    ' No check for Nothing or an empty array is made here, so how those inputs are
                    ' treated is decided by the backend.
                    Return objProxy.SaveAllConfigMenu(objConfigMenu)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.SaveAllConfigMenu(objConfigMenu)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Single-object counterpart of SaveAllConfigMenu. It uses the same ByRef passing and also
    ''' returns 0 when no backend is selected.
    ''' </summary>
    Public Function SaveConfigMenu(ByRef objConfigMenu As beldaVan.Transport.ConfigMenu) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.SaveConfigMenu(objConfigMenu)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.SaveConfigMenu(objConfigMenu)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Takes AddConfigMenu's parameters with IDConfigMenu placed in front, and returns the
    ''' backend's Boolean, or False when neither backend is selected.
    ''' </summary>
    Public Function UpdateConfigMenu(ByVal IDConfigMenu As Integer, ByVal ConfigID As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal Name As String, ByVal GroupName As String, ByVal imgMenu As String, ByVal urlMenu As String, ByVal UserDataString As String, ByVal Description As String, ByVal Release As Integer, ByVal ConfigFileID As Integer) As Boolean
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    ' Twelve positional arguments, many of them Integer or String side by side, so
                    ' the compiler cannot catch a misordered pair. Keep this call, the LAN call
                    ' and the signature aligned.
                    Return objProxy.UpdateConfigMenu(IDConfigMenu, ConfigID, PortalID, Title, Name, GroupName, imgMenu, urlMenu, UserDataString, Description, Release, ConfigFileID)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.UpdateConfigMenu(IDConfigMenu, ConfigID, PortalID, Title, Name, GroupName, imgMenu, urlMenu, UserDataString, Description, Release, ConfigFileID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Forwards the menu ID to the backend's FlipConfigMenuRelease and returns its Integer
    ''' untouched. No value is computed here, so the meaning of the number is set entirely by the
    ''' backend; 0 also comes back when no backend is selected.
    ''' </summary>
    Public Function FlipConfigMenuRelease(ByVal IDConfigMenu As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.FlipConfigMenuRelease(IDConfigMenu)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.FlipConfigMenuRelease(IDConfigMenu)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Forwards one menu ID to the backend's CopyConfigMenu and returns the Integer it produces, or
    ''' 0 on an unmatched connection type.
    ''' </summary>
    Public Function CopyConfigMenu(ByVal IDConfigMenu As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.CopyConfigMenu(IDConfigMenu)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.CopyConfigMenu(IDConfigMenu)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Returns menu rows filtered by both ConfigID and PortalID as a DataSet. On the WS path the
    ''' DataSet arrives through the proxy; on the LAN path it comes from the in-process ConfigDB. An
    ''' unmatched type returns Nothing.
    ''' </summary>
    Public Function GetConfigMenuDS(ByVal ConfigID As Integer, ByVal PortalID As Integer) As DataSet
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.GetConfigMenuDS(ConfigID, PortalID)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.GetConfigMenuDS(ConfigID, PortalID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Uses the same two filters as GetConfigMenuDS but returns an array of Transport.ConfigMenu.
    ''' Callers should allow for Nothing, which comes back when no backend case matches.
    ''' </summary>
    Public Function GetConfigMenuOBJ(ByVal ConfigID As Integer, ByVal PortalID As Integer) As beldaVan.Transport.ConfigMenu()
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.GetConfigMenuOBJ(ConfigID, PortalID)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.GetConfigMenuOBJ(ConfigID, PortalID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Returns a DataSet for one menu ID, or Nothing when TypeOfConnection matches neither case.
    ''' </summary>
    Public Function GetSingleConfigMenuDS(ByVal IDConfigMenu As Integer) As DataSet
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.GetSingleConfigMenuDS(IDConfigMenu)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.GetSingleConfigMenuDS(IDConfigMenu)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Object form of GetSingleConfigMenuDS: it returns one Transport.ConfigMenu from whichever
    ''' backend is selected, and Nothing otherwise.
    ''' </summary>
    Public Function GetSingleConfigMenuOBJ(ByVal IDConfigMenu As Integer) As beldaVan.Transport.ConfigMenu
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.GetSingleConfigMenuOBJ(IDConfigMenu)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.GetSingleConfigMenuOBJ(IDConfigMenu)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

#End Region

#Region " ConfigPages "

    ''' <summary>
    ''' Returns the backend's Boolean for removing one page record, with the same dispatch, error
    ''' wrapping and False fallback as DeleteConfigMenu.
    ''' </summary>
    Public Function DeleteConfigPages(ByVal IDConfigPages As Integer) As Boolean
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.DeleteConfigPages(IDConfigPages)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.DeleteConfigPages(IDConfigPages)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Creates a page record from ten values and returns the backend's Integer, or 0 with no
    ''' backend selected. Release and IsValid are Integer, not Boolean, and are forwarded without
    ''' any range check.
    ''' </summary>
    Public Function AddConfigPages(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tabIndex As Integer, ByVal tabid As Integer, ByVal elid As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal IsValid As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    ' tabIndex, tabid, elid, ModuleDefID, Release and IsValid are all Integer and
                    ' sit next to each other. Argument order is the only thing keeping them apart,
                    ' so match it to the signature and to the LAN call.
                    Return objProxy.AddConfigPages(ConfigID, Title, Name, Description, tabIndex, tabid, elid, ModuleDefID, Release, IsValid)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.AddConfigPages(ConfigID, Title, Name, Description, tabIndex, tabid, elid, ModuleDefID, Release, IsValid)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Array save for page objects. The array is passed ByRef, so a backend that also takes it
    ''' ByRef can hand a different array back to the caller. The result is the backend's Integer, or
    ''' 0 when neither case matches.
    ''' </summary>
    Public Function SaveAllConfigPages(ByRef objConfigPages() As beldaVan.Transport.ConfigPages) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.SaveAllConfigPages(objConfigPages)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.SaveAllConfigPages(objConfigPages)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Single-object save for pages. It uses the same ByRef passing and the same 0 fallback as
    ''' SaveAllConfigPages.
    ''' </summary>
    Public Function SaveConfigPages(ByRef objConfigPages As beldaVan.Transport.ConfigPages) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.SaveConfigPages(objConfigPages)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.SaveConfigPages(objConfigPages)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Takes AddConfigPages' parameters with IDConfigPages first, and returns the backend's
    ''' Boolean, or False with no backend selected.
    ''' </summary>
    Public Function UpdateConfigPages(ByVal IDConfigPages As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal Description As String, ByVal tabIndex As Integer, ByVal tabid As Integer, ByVal elid As Integer, ByVal ModuleDefID As Integer, ByVal Release As Integer, ByVal IsValid As Integer) As Boolean
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.UpdateConfigPages(IDConfigPages, ConfigID, Title, Name, Description, tabIndex, tabid, elid, ModuleDefID, Release, IsValid)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    ' Eleven positional arguments, the same list as the WS call; a change to one
                    ' call needs the same change in the other.
                    Return objLAN.UpdateConfigPages(IDConfigPages, ConfigID, Title, Name, Description, tabIndex, tabid, elid, ModuleDefID, Release, IsValid)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Forwards one page ID to FlipConfigPagesRelease on the selected backend and returns its
    ''' Integer unchanged; this method computes nothing itself.
    ''' </summary>
    Public Function FlipConfigPagesRelease(ByVal IDConfigPages As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.FlipConfigPagesRelease(IDConfigPages)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.FlipConfigPagesRelease(IDConfigPages)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Returns the Integer that CopyConfigPages produces on the selected backend, or 0 when neither
    ''' "WS" nor "LAN" is set.
    ''' </summary>
    Public Function CopyConfigPages(ByVal IDConfigPages As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.CopyConfigPages(IDConfigPages)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.CopyConfigPages(IDConfigPages)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Filters page rows by ConfigID alone, unlike the menu query, which also takes PortalID. It
    ''' returns the backend's DataSet, or Nothing on an unmatched type.
    ''' </summary>
    Public Function GetConfigPagesDS(ByVal ConfigID As Integer) As DataSet
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.GetConfigPagesDS(ConfigID)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.GetConfigPagesDS(ConfigID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Object form of GetConfigPagesDS with the same single ConfigID filter. It returns an array of
    ''' Transport.ConfigPages, or Nothing when no backend is selected.
    ''' </summary>
    Public Function GetConfigPagesOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.ConfigPages()
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.GetConfigPagesOBJ(ConfigID)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.GetConfigPagesOBJ(ConfigID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Returns a DataSet for one page ID from the selected backend, or Nothing when the connection
    ''' type matches neither case.
    ''' </summary>
    Public Function GetSingleConfigPagesDS(ByVal IDConfigPages As Integer) As DataSet
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.GetSingleConfigPagesDS(IDConfigPages)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.GetSingleConfigPagesDS(IDConfigPages)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Returns one Transport.ConfigPages for the ID, or Nothing when no backend case matches.
    ''' </summary>
    Public Function GetSingleConfigPagesOBJ(ByVal IDConfigPages As Integer) As beldaVan.Transport.ConfigPages
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.GetSingleConfigPagesOBJ(IDConfigPages)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.GetSingleConfigPagesOBJ(IDConfigPages)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

#End Region

#Region " ConfigRoles "

    ''' <summary>
    ''' Returns the backend's Boolean for removing one role record. The dispatch, error wrapping and
    ''' False fallback are the same as for menus and pages.
    ''' </summary>
    Public Function DeleteConfigRoles(ByVal IDConfigRoles As Integer) As Boolean
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.DeleteConfigRoles(IDConfigRoles)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.DeleteConfigRoles(IDConfigRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Creates a role record from five values and returns the backend's Integer, or 0 when no
    ''' backend is selected. RoleCode, RoleName and Description are adjacent Strings, so their order
    ''' in both calls below must follow this signature.
    ''' </summary>
    Public Function AddConfigRoles(ByVal ConfigID As Integer, ByVal RoleCode As String, ByVal RoleName As String, ByVal Description As String, ByVal Release As Integer) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.AddConfigRoles(ConfigID, RoleCode, RoleName, Description, Release)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.AddConfigRoles(ConfigID, RoleCode, RoleName, Description, Release)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Array save for role objects, passed ByRef like the menu and page array saves. The result is
    ''' the backend's Integer, or 0 when neither backend is chosen.
    ''' </summary>
    Public Function SaveAllConfigRoles(ByRef objConfigRoles() As beldaVan.Transport.ConfigRoles) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.SaveAllConfigRoles(objConfigRoles)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.SaveAllConfigRoles(objConfigRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

    ''' <summary>
    ''' Single-object save for roles. It returns the backend's Integer and, on an unmatched
    ''' connection type, returns 0 without touching the object.
    ''' </summary>
    Public Function SaveConfigRoles(ByRef objConfigRoles As beldaVan.Transport.ConfigRoles) As Integer
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As ConfigWS.ConfigWse = GetProxy()
                    Return objProxy.SaveConfigRoles(objConfigRoles)
                Case "LAN"
                    Dim objLAN As New Data.ConfigDB(Settings.LANLocation)
                    objLAN.ThrowErrors = True
                    Return objLAN.SaveConfigRoles(objConfigRoles)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function

#End Region

End Class
End Namespace
