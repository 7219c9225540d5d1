' Routes each configuration-data request to one of two backends, chosen on every call by
' Settings.TypeOfConnection: a ConfigWS.ConfigWse web-service proxy obtained from GetProxy, or a
' beldaVan.Data.ConfigDB built on Settings.LANLocation. Every method has the same shape. It
' selects the backend, forwards its arguments unchanged and in the same order, and returns the
' backend's result as its own return value. Nothing is held between calls, so the setting is
' reread and, on the LAN path, a new ConfigDB is created each time. Exceptions caught in either
' path go through Exceptions.HandleError and are rethrown as an ApplicationException carrying the
' text it returns.
Imports System.Data.SqlClient
Imports beldaVan.Data
Imports beldaVan.Security
Imports beldaVan.Transport
Imports beldaVan.Utils
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace beldaVan.Connector
Partial Public Class Config
    Inherits BaseClass

#Region "Config Settings"

    ''' <summary>
    ''' Returns the DataSet for ConfigID from whichever backend the connection setting names. If the
    ''' setting is neither "WS" nor "LAN", no branch assigns the return value, so the function
    ''' returns Nothing and raises no error.
    ''' </summary>
    Public Function GetConfigSettingsDS(ByVal ConfigID As Integer) As DataSet

        Try
            ' The setting is read on each call rather than cached, so changing
            ' Settings.TypeOfConnection at run time switches the backend from the next call on,
            ' even for the same Config object.
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    ' The proxy is fetched inside the branch for this call only and kept in a
                    ' local variable, so nothing here reuses it across methods.
                    dl = GetProxy()
                    ' Assigning to the function name sets the return value without leaving the
                    ' function; control still runs to End Select and End Function inside the Try,
                    ' so no later code may overwrite the result.
                    GetConfigSettingsDS = dl.GetConfigSettingsDS(ConfigID)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    ' ThrowErrors is set on the new instance before its query method runs, so the
                    ' setting is already in place for the one call made on it.
                    dl.ThrowErrors = True
                    GetConfigSettingsDS = dl.GetConfigSettingsDS(ConfigID)
                ' Worked case: with TypeOfConnection set to "FILE", this branch is taken, nothing
                ' is assigned, and GetConfigSettingsDS(3) returns Nothing instead of a DataSet.
                Case Else

            End Select

        Catch ex As Exception

            ' The ApplicationException is built only from the string HandleError returns, with no
            ' inner exception attached, so callers get that message but not the original exception
            ' type or its stack trace.
            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Same routing as GetConfigSettingsDS, but returns the ConfigSettings array the backend
    ''' produces. An unrecognized connection type yields Nothing rather than an empty array, so
    ''' callers that loop over the result meet a null reference in that case.
    ''' </summary>
    Public Function GetConfigSettingsOBJ(ByVal ConfigID As Integer) As ConfigSettings()

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    ' The proxy's return value is assigned straight to ConfigSettings(), with no
                    ' conversion step in between, so the proxy method's declared return type must
                    ' be assignable to this one.
                    GetConfigSettingsOBJ = dl.GetConfigSettingsOBJ(ConfigID)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    ' The LAN path returns the ConfigDB array as is, so both paths hand callers
                    ' the backend's own array object.
                    GetConfigSettingsOBJ = dl.GetConfigSettingsOBJ(ConfigID)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function


    ''' <summary>
    ''' Looks up by IDConfigSettings, a single record's key, not by ConfigID. The DataSet comes
    ''' straight from the backend, so its table and column layout are whatever that backend builds.
    ''' </summary>
    Public Function GetSingleConfigSettingsDS(ByVal IDConfigSettings As Integer) As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    GetSingleConfigSettingsDS = dl.GetSingleConfigSettingsDS(IDConfigSettings)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    GetSingleConfigSettingsDS = dl.GetSingleConfigSettingsDS(IDConfigSettings)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function


    ''' <summary>
    ''' Worked case: under "LAN", GetSingleConfigSettingsOBJ(12) calls
    ''' ConfigDB.GetSingleConfigSettingsOBJ(12) and returns that object unchanged. Under an
    ''' unrecognized setting it returns Nothing.
    ''' </summary>
    Public Function GetSingleConfigSettingsOBJ(ByVal IDConfigSettings As Integer) As ConfigSettings

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    GetSingleConfigSettingsOBJ = dl.GetSingleConfigSettingsOBJ(IDConfigSettings)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    GetSingleConfigSettingsOBJ = dl.GetSingleConfigSettingsOBJ(IDConfigSettings)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function


    '	''--------------------------------------------------------------------
    '	''		Stored Proc
    '	''--------------------------------------------------------------------
#End Region
#Region "Stored Proc"
    ''' <summary>
    ''' Returns the backend's Boolean. When the connection type is unrecognized, the function
    ''' returns False, which a caller cannot tell apart from a False reported by the backend itself.
    ''' </summary>
    Public Function DeleteConfigSP(ByVal IDConfigSP As Integer) As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    DeleteConfigSP = dl.DeleteConfigSP(IDConfigSP)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    DeleteConfigSP = dl.DeleteConfigSP(IDConfigSP)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Forwards all eight arguments to AddConfigSP on the backend and returns its Integer, or 0 for
    ''' an unrecognized connection type. On the LAN path, spBody reaches ConfigDB as the same array
    ''' object the caller passed.
    ''' </summary>
    Public Function AddConfigSP(ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal spType As Integer, ByVal spMajor As Integer, ByVal spMinor As Integer, ByVal Description As String, ByVal spBody As Byte()) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    ' Several neighbouring parameters share a type (spType, spMajor and spMinor as
                    ' Integer; Title, Name and Description as String), so swapping two in this
                    ' call would still compile. The order must be checked against the proxy's
                    ' parameter list by hand.
                    AddConfigSP = dl.AddConfigSP(ConfigID, Title, Name, spType, spMajor, spMinor, Description, spBody)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    AddConfigSP = dl.AddConfigSP(ConfigID, Title, Name, spType, spMajor, spMinor, Description, spBody)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function


    ''' <summary>
    ''' objConfigSP is declared ByRef, so the caller's array variable itself is passed on. Whether
    ''' the caller gets back a replaced array depends on the called method also taking it ByRef. The
    ''' Integer result is 0 for an unrecognized connection type.
    ''' </summary>
    Public Function SaveAllConfigSP(ByRef objConfigSP() As ConfigSP) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    ' The same variable received ByRef is passed straight through, with no local
                    ' copy made first.
                    SaveAllConfigSP = dl.SaveAllConfigSP(objConfigSP)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    SaveAllConfigSP = dl.SaveAllConfigSP(objConfigSP)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Single-object counterpart of SaveAllConfigSP, with the same ByRef passing and the same
    ''' Integer result, which is 0 when neither branch runs.
    ''' </summary>
    Public Function SaveConfigSP(ByRef objConfigSP As ConfigSP) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    SaveConfigSP = dl.SaveConfigSP(objConfigSP)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    SaveConfigSP = dl.SaveConfigSP(objConfigSP)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Takes the same eight values as AddConfigSP, with IDConfigSP added in front. Returns the
    ''' backend's Boolean, or False when the connection type is unrecognized.
    ''' </summary>
    Public Function UpdateConfigSP(ByVal IDConfigSP As Integer, ByVal ConfigID As Integer, ByVal Title As String, ByVal Name As String, ByVal spType As Integer, ByVal spMajor As Integer, ByVal spMinor As Integer, ByVal Description As String, ByVal spBody As Byte()) As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    ' The argument order here is the same as in the LAN branch below, so any
                    ' change to one call must be made to the other as well.
                    UpdateConfigSP = dl.UpdateConfigSP(IDConfigSP, ConfigID, Title, Name, spType, spMajor, spMinor, Description, spBody)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    UpdateConfigSP = dl.UpdateConfigSP(IDConfigSP, ConfigID, Title, Name, spType, spMajor, spMinor, Description, spBody)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Passes only IDConfigSP. Worked case: under "WS", CopyConfigSP(7) returns exactly what
    ''' ConfigWse.CopyConfigSP(7) returns; under an unrecognized setting it returns 0.
    ''' </summary>
    Public Function CopyConfigSP(ByVal IDConfigSP As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    CopyConfigSP = dl.CopyConfigSP(IDConfigSP)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    CopyConfigSP = dl.CopyConfigSP(IDConfigSP)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Takes ConfigID, like GetConfigSettingsDS, and returns the backend's DataSet for it, or
    ''' Nothing for an unrecognized connection type.
    ''' </summary>
    Public Function GetConfigSPDS(ByVal ConfigID As Integer) As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    GetConfigSPDS = dl.GetConfigSPDS(ConfigID)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    GetConfigSPDS = dl.GetConfigSPDS(ConfigID)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Array counterpart of GetConfigSPDS for the same ConfigID. The elements are whatever ConfigSP
    ''' objects the backend builds.
    ''' </summary>
    Public Function GetConfigSPOBJ(ByVal ConfigID As Integer) As ConfigSP()

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    GetConfigSPOBJ = dl.GetConfigSPOBJ(ConfigID)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    GetConfigSPOBJ = dl.GetConfigSPOBJ(ConfigID)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function


    ''' <summary>
    ''' Keyed by IDConfigSP rather than ConfigID, so it asks the backend for one record. The DataSet
    ''' is passed back untouched.
    ''' </summary>
    Public Function GetSingleConfigSPDS(ByVal IDConfigSP As Integer) As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    GetSingleConfigSPDS = dl.GetSingleConfigSPDS(IDConfigSP)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    GetSingleConfigSPDS = dl.GetSingleConfigSPDS(IDConfigSP)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function


    ''' <summary>
    ''' Object counterpart of GetSingleConfigSPDS. It returns a single ConfigSP, or Nothing when the
    ''' connection type matches neither branch.
    ''' </summary>
    Public Function GetSingleConfigSPOBJ(ByVal IDConfigSP As Integer) As ConfigSP

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    GetSingleConfigSPOBJ = dl.GetSingleConfigSPOBJ(IDConfigSP)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    GetSingleConfigSPOBJ = dl.GetSingleConfigSPOBJ(IDConfigSP)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function


    '	''--------------------------------------------------------------------
    '	''		Stored Proc Link
    '	''--------------------------------------------------------------------
#End Region
#Region "Stored Proc Link"
    ''' <summary>
    ''' Forwards IDConfigSPLink and returns the backend's Boolean. As with DeleteConfigSP, an
    ''' unrecognized connection type gives False without raising an error.
    ''' </summary>
    Public Function DeleteConfigSPLink(ByVal IDConfigSPLink As Integer) As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    DeleteConfigSPLink = dl.DeleteConfigSPLink(IDConfigSPLink)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    DeleteConfigSPLink = dl.DeleteConfigSPLink(IDConfigSPLink)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' All four parameters are Integer, so the compiler cannot catch a reordering of
    ''' ConfigTablesID, ConfigSPID, Force and Release. Force and Release are passed on exactly as
    ''' given, and the method returns the backend's Integer, or 0.
    ''' </summary>
    Public Function AddConfigSPLink(ByVal ConfigTablesID As Integer, ByVal ConfigSPID As Integer, ByVal Force As Integer, ByVal Release As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    AddConfigSPLink = dl.AddConfigSPLink(ConfigTablesID, ConfigSPID, Force, Release)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    AddConfigSPLink = dl.AddConfigSPLink(ConfigTablesID, ConfigSPID, Force, Release)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function


    ''' <summary>
    ''' Array form with ByRef passing, matching SaveAllConfigSP. The Integer result comes from the
    ''' backend, or is 0 for an unrecognized connection type.
    ''' </summary>
    Public Function SaveAllConfigSPLink(ByRef objConfigSPLink() As ConfigSPLink) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    SaveAllConfigSPLink = dl.SaveAllConfigSPLink(objConfigSPLink)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    SaveAllConfigSPLink = dl.SaveAllConfigSPLink(objConfigSPLink)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Single-object form of SaveAllConfigSPLink. The caller's variable is forwarded ByRef in both
    ''' branches.
    ''' </summary>
    Public Function SaveConfigSPLink(ByRef objConfigSPLink As ConfigSPLink) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    SaveConfigSPLink = dl.SaveConfigSPLink(objConfigSPLink)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    SaveConfigSPLink = dl.SaveConfigSPLink(objConfigSPLink)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Five Integer arguments, with IDConfigSPLink first, then the four that AddConfigSPLink takes.
    ''' Returns the backend's Boolean, or False when neither branch runs.
    ''' </summary>
    Public Function UpdateConfigSPLink(ByVal IDConfigSPLink As Integer, ByVal ConfigTablesID As Integer, ByVal ConfigSPID As Integer, ByVal Force As Integer, ByVal Release As Integer) As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    UpdateConfigSPLink = dl.UpdateConfigSPLink(IDConfigSPLink, ConfigTablesID, ConfigSPID, Force, Release)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    UpdateConfigSPLink = dl.UpdateConfigSPLink(IDConfigSPLink, ConfigTablesID, ConfigSPID, Force, Release)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Only the link's ID is sent; any change to the stored values happens in the backend. This
    ''' method just returns the backend's Integer, or 0.
    ''' </summary>
    Public Function FlipConfigSPLinkRelease(ByVal IDConfigSPLink As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    FlipConfigSPLinkRelease = dl.FlipConfigSPLinkRelease(IDConfigSPLink)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    FlipConfigSPLinkRelease = dl.FlipConfigSPLinkRelease(IDConfigSPLink)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Forwards IDConfigSPLink and returns the backend's Integer unchanged, or 0 for an
    ''' unrecognized connection type.
    ''' </summary>
    Public Function CopyConfigSPLink(ByVal IDConfigSPLink As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    CopyConfigSPLink = dl.CopyConfigSPLink(IDConfigSPLink)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    CopyConfigSPLink = dl.CopyConfigSPLink(IDConfigSPLink)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Takes no arguments, unlike the GetConfigSP methods that filter by ConfigID, so the DataSet
    ''' covers whatever the backend returns for a call with no parameters.
    ''' </summary>
    Public Function GetConfigSPLinkDS() As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    GetConfigSPLinkDS = dl.GetConfigSPLinkDS()
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    GetConfigSPLinkDS = dl.GetConfigSPLinkDS()
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Parameterless array counterpart of GetConfigSPLinkDS. It returns Nothing, not an empty
    ''' array, when the connection type is unrecognized.
    ''' </summary>
    Public Function GetConfigSPLinkOBJ() As ConfigSPLink()

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    GetConfigSPLinkOBJ = dl.GetConfigSPLinkOBJ()
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    GetConfigSPLinkOBJ = dl.GetConfigSPLinkOBJ()
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Fetches one link by IDConfigSPLink as a DataSet built by the backend.
    ''' </summary>
    Public Function GetSingleConfigSPLinkDS(ByVal IDConfigSPLink As Integer) As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    GetSingleConfigSPLinkDS = dl.GetSingleConfigSPLinkDS(IDConfigSPLink)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    GetSingleConfigSPLinkDS = dl.GetSingleConfigSPLinkDS(IDConfigSPLink)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' Object form of GetSingleConfigSPLinkDS, returning one ConfigSPLink or Nothing.
    ''' </summary>
    Public Function GetSingleConfigSPLinkOBJ(ByVal IDConfigSPLink As Integer) As ConfigSPLink

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    GetSingleConfigSPLinkOBJ = dl.GetSingleConfigSPLinkOBJ(IDConfigSPLink)
                Case "LAN"
                    'get the local database
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    GetSingleConfigSPLinkOBJ = dl.GetSingleConfigSPLinkOBJ(IDConfigSPLink)
                Case Else

            End Select

        Catch ex As Exception

            Throw New System.ApplicationException(Exceptions.HandleError(ex))

        End Try

    End Function

    ''' <summary>
    ''' PortalID defaults to -1 when omitted and reaches either backend unchanged. In VB the default
    ''' of an Optional parameter is compiled into each calling site, so changing it here only
    ''' affects callers once they are rebuilt.
    ''' </summary>
    Public Function GetConfigPathsDS(Optional ByVal PortalID As Integer = -1) As DataSet
        Try
            ' There is no Case Else here, but the effect is the same as in the methods above: an
            ' unrecognized setting leaves the return value at Nothing.
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    GetConfigPathsDS = dl.GetConfigPathsDS(PortalID)
                Case "LAN"
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    GetConfigPathsDS = dl.GetConfigPathsDS(PortalID)
            End Select
        Catch ex As Exception
            Throw New System.ApplicationException(Exceptions.HandleError(ex))
        End Try
    End Function

    ''' <summary>
    ''' Same PortalID default and pass-through as GetConfigPathsDS. The backend's DataSet is
    ''' returned, or Nothing when neither branch matches.
    ''' </summary>
    Public Function GetConfigByPortalDS(Optional ByVal PortalID As Integer = -1) As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    GetConfigByPortalDS = dl.GetConfigByPortalDS(PortalID)
                Case "LAN"
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    dl.ThrowErrors = True
                    GetConfigByPortalDS = dl.GetConfigByPortalDS(PortalID)
            End Select
        Catch ex As Exception
            Throw New System.ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function


    ''' <summary>
    ''' Returns an Integer from the backend rather than a Boolean, so callers must interpret the
    ''' number themselves. The result is 0 when the connection type matches neither branch.
    ''' </summary>
    Public Function IsConfigUnique(ByVal Name As String, ByVal IDConfig As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim dl As ConfigWS.ConfigWse
                    dl = GetProxy()
                    ' Name and IDConfig are forwarded in that order to both backends, so the proxy
                    ' and ConfigDB signatures must agree on it.
                    IsConfigUnique = dl.IsConfigUnique(Name, IDConfig)
                Case "LAN"
                    Dim dl As New beldaVan.Data.ConfigDB(Settings.LANLocation)
                    IsConfigUnique = dl.IsConfigUnique(Name, IDConfig)
            End Select
        Catch ex As Exception
            Throw New System.ApplicationException(Exceptions.HandleError(ex))
        End Try

    End Function
#End Region

End Class

End Namespace
