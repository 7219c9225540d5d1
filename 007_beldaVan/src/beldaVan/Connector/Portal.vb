' Routes portal, language, failure-record, update-log and directory operations to one of two
' backends, picked on every call from Settings.TypeOfConnection. "WS" sends the call through a new
' PortalWS.PortalWse web-service proxy, and "LAN" runs it against a new beldaVan.Data.PortalDB
' built from Settings.LANLocation. Apart from GetProxy and the two directory methods, each public
' method passes its arguments unchanged to the same-named method of the chosen backend. Any
' exception from either path is caught and rethrown as an ApplicationException whose message comes
' from Exceptions.HandleError. The two Friend methods at the end call the DataSet readers and
' store what they return in Me.Cache under keys built from the table, the function and the id or
' parameters.
Imports beldaVan.Connector.PortalWS


Namespace beldaVan.Connector
Partial Public Class Portal
    Inherits BaseClass

#Region "Constructors"

    ''' <summary>
    ''' The constructor only stores the settings and creates no proxy or database object, so a bad
    ''' TypeOfConnection or LANLocation shows up only when a data method first runs. Settings is
    ''' declared ByRef, but only its current value is assigned to Me.Settings, so reassigning the
    ''' caller's variable later does not reach this instance.
    ''' </summary>
    Public Sub New(ByRef Settings As AppSettings)
        Me.Settings = Settings
    End Sub

#End Region

    ''' <summary>
    ''' Builds a new proxy on every call and passes it to SetProxy with the relative path
    ''' "services/portal.asmx" before returning it, so every WS branch in this class targets that
    ''' one service path. Nothing is cached between calls, and because the method is public, callers
    ''' can also use the returned proxy for calls of their own.
    ''' </summary>
    Public Function GetProxy() As PortalWS.PortalWse
        Dim objProxy As New PortalWS.PortalWse

        SetProxy(objProxy, "services/portal.asmx")
        Return objProxy
    End Function

#Region "Language Mehods"

    ''' <summary>
    ''' Every data method below follows this pattern. The Select Case is evaluated on each call, so
    ''' changing Settings.TypeOfConnection switches the backend from the next call on. The
    ''' comparison is an exact string match against "WS" and "LAN". If the value matches neither, no
    ''' branch runs, control leaves the Try without a Return, and the function yields the default of
    ''' its return type without raising anything; here that is False.
    ''' </summary>
    Public Function DeleteLanguage(ByVal IDLanguage As Integer) As Boolean

        ' Creating the proxy or the PortalDB happens inside the Try, so a failure while building
        ' either backend is converted in exactly the same way as a failure in the call itself.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    ' The Boolean produced by the service is returned as it is; this layer never
                    ' reinterprets or checks a backend result.
                    Return objProxy.DeleteLanguage(IDLanguage)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    ' ThrowErrors is switched on before the call. The three backend calls in the
                    ' Other Methods region skip this step, so their PortalDB objects keep whatever
                    ' setting PortalDB starts with.
                    objDB.ThrowErrors = True
                    Return objDB.DeleteLanguage(IDLanguage)
            End Select
        Catch Exp As Exception
            ' HandleError's result becomes the message of a new ApplicationException. The original
            ' exception is not attached as InnerException, so a caller sees only that text, and
            ' the stack trace of what it catches begins in this method.
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' The eight values go to both backends in declaration order. Adding or reordering a parameter
    ''' therefore means changing this signature and both calls together. An unmatched connection
    ''' type makes the result 0.
    ''' </summary>
    Public Function AddLanguage(ByVal PortalID As Integer, ByVal Title As String, ByVal CharSet As String, ByVal ContentType As String, ByVal ContentCode As String, ByVal fontDefault As String, ByVal fontAdd As String, ByVal Release As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.AddLanguage(PortalID, Title, CharSet, ContentType, ContentCode, fontDefault, fontAdd, Release)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.AddLanguage(PortalID, Title, CharSet, ContentType, ContentCode, fontDefault, fontAdd, Release)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' The array is taken ByRef and handed on unchanged. No check for Nothing or an empty array is
    ''' made here, so how those cases turn out depends on the backend that receives them. Returns 0
    ''' when no branch matches.
    ''' </summary>
    Public Function SaveAllLanguage(ByRef objLanguage() As beldaVan.Transport.Language) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.SaveAllLanguage(objLanguage)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.SaveAllLanguage(objLanguage)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Single-record counterpart of SaveAllLanguage. The Transport.Language object is passed ByRef
    ''' to whichever backend runs, and the Integer that backend produces is passed back.
    ''' </summary>
    Public Function SaveLanguage(ByRef objLanguage As beldaVan.Transport.Language) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.SaveLanguage(objLanguage)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.SaveLanguage(objLanguage)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' IDLanguage comes first, followed by the same eight fields, in the same order, as
    ''' AddLanguage. A change to one of these two signatures usually has to be mirrored in the
    ''' other. An unmatched connection type yields False.
    ''' </summary>
    Public Function UpdateLanguage(ByVal IDLanguage As Integer, ByVal PortalID As Integer, ByVal Title As String, ByVal CharSet As String, ByVal ContentType As String, ByVal ContentCode As String, ByVal fontDefault As String, ByVal fontAdd As String, ByVal Release As Integer) As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.UpdateLanguage(IDLanguage, PortalID, Title, CharSet, ContentType, ContentCode, fontDefault, fontAdd, Release)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.UpdateLanguage(IDLanguage, PortalID, Title, CharSet, ContentType, ContentCode, fontDefault, fontAdd, Release)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Only the id is sent, and the Integer the backend returns is passed through untouched. No
    ''' value is computed on this side.
    ''' </summary>
    Public Function FlipLanguageRelease(ByVal IDLanguage As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.FlipLanguageRelease(IDLanguage)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.FlipLanguageRelease(IDLanguage)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Sends just the id. Whatever Integer the backend reports comes straight back, or 0 when
    ''' TypeOfConnection is neither "WS" nor "LAN".
    ''' </summary>
    Public Function CopyLanguage(ByVal IDLanguage As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.CopyLanguage(IDLanguage)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.CopyLanguage(IDLanguage)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' When omitted, the optional arguments keep their defaults of -1 and False, and both are
    ''' forwarded unchanged to either backend. ReadDataSet supplies those same two defaults when it
    ''' fills the cache for "getlanguageds", so a cached call without arguments matches a direct
    ''' call without arguments.
    ''' </summary>
    Public Function GetLanguageDS(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As System.Data.DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetLanguageDS(PortalID, ShowAll)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetLanguageDS(PortalID, ShowAll)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Same arguments as GetLanguageDS, but the result is a Transport.Language array instead of a
    ''' DataSet. ReadDataSet caches only the DataSet form, so this array form always goes to the
    ''' backend.
    ''' </summary>
    Public Function GetLanguageOBJ(Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = False) As beldaVan.Transport.Language()

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetLanguageOBJ(PortalID, ShowAll)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetLanguageOBJ(PortalID, ShowAll)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' ReadRecord calls this for the table name "language" (matched in any letter case) and caches
    ''' the DataSet it returns under the table name, a colon and the id.
    ''' </summary>
    Public Function GetSingleLanguageDS(ByVal IDLanguage As Integer) As System.Data.DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetSingleLanguageDS(IDLanguage)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetSingleLanguageDS(IDLanguage)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Object form of GetSingleLanguageDS. Neither cache method calls it, and it returns Nothing
    ''' when no connection branch matches.
    ''' </summary>
    Public Function GetSingleLanguageOBJ(ByVal IDLanguage As Integer) As beldaVan.Transport.Language

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetSingleLanguageOBJ(IDLanguage)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetSingleLanguageOBJ(IDLanguage)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

#End Region

#Region "Portal Methods"

    ''' <summary>
    ''' Same dispatch as DeleteLanguage, keyed by IDPortal. Yields False when TypeOfConnection is
    ''' neither "WS" nor "LAN".
    ''' </summary>
    Public Function DeletePortal(ByVal IDPortal As Integer) As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.DeletePortal(IDPortal)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.DeletePortal(IDPortal)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' All 22 arguments are positional in both backend calls. Several neighbours share a type, such
    ''' as PortalAlias and PortalName as Strings, pMajor, pMinor and pRev as Integers, or IsSkinable
    ''' and IsFacable. A swap between such neighbours still compiles and silently stores each value
    ''' in the other field, so changes here must keep the order identical in the signature and in
    ''' both calls.
    ''' </summary>
    Public Function AddPortal(ByVal PortalAlias As String, ByVal PortalName As String, ByVal AlwaysShowEditButton As Boolean, ByVal MainURL As String, ByVal PortalShort As String, ByVal DefaultPortal As Boolean, ByVal Description As String, ByVal Terms As String, ByVal Release As Integer, ByVal IsProtect As Integer, ByVal AuthorizedViewRoles As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal IsSkinable As Integer, ByVal IsFacable As Integer, ByVal LanguageID As Integer, ByVal FaceGroupsID As Integer, ByVal ptGUID As String, ByVal pMajor As Integer, ByVal pMinor As Integer, ByVal pRev As Integer, ByVal iconPortal As String) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.AddPortal(PortalAlias, PortalName, AlwaysShowEditButton, MainURL, PortalShort, DefaultPortal, Description, Terms, Release, IsProtect, AuthorizedViewRoles, SkinsID, FacesID, IsSkinable, IsFacable, LanguageID, FaceGroupsID, ptGUID, pMajor, pMinor, pRev, iconPortal)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.AddPortal(PortalAlias, PortalName, AlwaysShowEditButton, MainURL, PortalShort, DefaultPortal, Description, Terms, Release, IsProtect, AuthorizedViewRoles, SkinsID, FacesID, IsSkinable, IsFacable, LanguageID, FaceGroupsID, ptGUID, pMajor, pMinor, pRev, iconPortal)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Passes the ByRef Transport.Portal array on as it is. No per-element work happens at this
    ''' layer, so every record goes to one backend call in a single round trip.
    ''' </summary>
    Public Function SaveAllPortal(ByRef objPortal() As beldaVan.Transport.Portal) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.SaveAllPortal(objPortal)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.SaveAllPortal(objPortal)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Passes one Transport.Portal on by reference and returns the backend's Integer, or 0 when no
    ''' connection branch matches.
    ''' </summary>
    Public Function SavePortal(ByRef objPortal As beldaVan.Transport.Portal) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.SavePortal(objPortal)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.SavePortal(objPortal)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Takes IDPortal followed by the 22 AddPortal fields in the same order, 23 arguments in total.
    ''' The ordering caution given for AddPortal applies to both calls here too.
    ''' </summary>
    Public Function UpdatePortal(ByVal IDPortal As Integer, ByVal PortalAlias As String, ByVal PortalName As String, ByVal AlwaysShowEditButton As Boolean, ByVal MainURL As String, ByVal PortalShort As String, ByVal DefaultPortal As Boolean, ByVal Description As String, ByVal Terms As String, ByVal Release As Integer, ByVal IsProtect As Integer, ByVal AuthorizedViewRoles As String, ByVal SkinsID As Integer, ByVal FacesID As Integer, ByVal IsSkinable As Integer, ByVal IsFacable As Integer, ByVal LanguageID As Integer, ByVal FaceGroupsID As Integer, ByVal ptGUID As String, ByVal pMajor As Integer, ByVal pMinor As Integer, ByVal pRev As Integer, ByVal iconPortal As String) As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.UpdatePortal(IDPortal, PortalAlias, PortalName, AlwaysShowEditButton, MainURL, PortalShort, DefaultPortal, Description, Terms, Release, IsProtect, AuthorizedViewRoles, SkinsID, FacesID, IsSkinable, IsFacable, LanguageID, FaceGroupsID, ptGUID, pMajor, pMinor, pRev, iconPortal)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.UpdatePortal(IDPortal, PortalAlias, PortalName, AlwaysShowEditButton, MainURL, PortalShort, DefaultPortal, Description, Terms, Release, IsProtect, AuthorizedViewRoles, SkinsID, FacesID, IsSkinable, IsFacable, LanguageID, FaceGroupsID, ptGUID, pMajor, pMinor, pRev, iconPortal)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Forwards only IDPortal and returns the backend's Integer unchanged. An unknown connection
    ''' type gives 0.
    ''' </summary>
    Public Function FlipPortalRelease(ByVal IDPortal As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.FlipPortalRelease(IDPortal)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.FlipPortalRelease(IDPortal)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Forwards only IDPortal. Any backend failure reaches the caller as an ApplicationException
    ''' carrying the text from HandleError.
    ''' </summary>
    Public Function CopyPortal(ByVal IDPortal As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.CopyPortal(IDPortal)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.CopyPortal(IDPortal)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' IncludeDefault defaults to True. ReadDataSet passes the same True as the fallback when it
    ''' reads the first cached parameter for "getportalds".
    ''' </summary>
    Public Function GetPortalDS(Optional ByVal IncludeDefault As Boolean = True) As System.Data.DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetPortalDS(IncludeDefault)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetPortalDS(IncludeDefault)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Array counterpart of GetPortalDS with the same default. It is not cached, so each call
    ''' reaches the backend.
    ''' </summary>
    Public Function GetPortalOBJ(Optional ByVal IncludeDefault As Boolean = True) As beldaVan.Transport.Portal()

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetPortalOBJ(IncludeDefault)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetPortalOBJ(IncludeDefault)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Used by ReadRecord for the table name "portal". The DataSet returned here is the object
    ''' stored in the cache.
    ''' </summary>
    Public Function GetSinglePortalDS(ByVal IDPortal As Integer) As System.Data.DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetSinglePortalDS(IDPortal)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetSinglePortalDS(IDPortal)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Returns a single Transport.Portal, or Nothing if TypeOfConnection matches neither branch.
    ''' </summary>
    Public Function GetSinglePortalOBJ(ByVal IDPortal As Integer) As beldaVan.Transport.Portal

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetSinglePortalOBJ(IDPortal)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetSinglePortalOBJ(IDPortal)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

#End Region

#Region "Failures Methods"

    ''' <summary>
    ''' Same dispatch as the other delete methods, keyed by IDFailures. Returns False on an
    ''' unmatched connection type.
    ''' </summary>
    Public Function DeleteFailures(ByVal IDFailures As Integer) As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.DeleteFailures(IDFailures)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.DeleteFailures(IDFailures)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Takes 24 positional arguments, including two Date values, CreatedDate and ErrorDate. Both
    ''' have the same type, so swapping them compiles without complaint, and the same holds for the
    ''' run of dll version Integers, dllMajor to dllBuild.
    ''' </summary>
    Public Function AddFailures(ByVal CreatedUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal FailureType As Integer, ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModuleDefID As Integer, ByVal ModulesID As Integer, ByVal ErrorDate As Date, ByVal ErrorType As String, ByVal ErrorTitle As String, ByVal ErrorFilename As String, ByVal ErrorTarget As String, ByVal ErrorSource As String, ByVal StackTrace As String, ByVal dllName As String, ByVal dllMajor As Integer, ByVal dllMinor As Integer, ByVal dllRev As Integer, ByVal dllBuild As Integer, ByVal articleGUID As String, ByVal Resolved As Integer, ByVal Release As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.AddFailures(CreatedUsersID, CreatedDate, PortalID, FailureType, CustomersID, UsersID, ElementsID, ModuleDefID, ModulesID, ErrorDate, ErrorType, ErrorTitle, ErrorFilename, ErrorTarget, ErrorSource, StackTrace, dllName, dllMajor, dllMinor, dllRev, dllBuild, articleGUID, Resolved, Release)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.AddFailures(CreatedUsersID, CreatedDate, PortalID, FailureType, CustomersID, UsersID, ElementsID, ModuleDefID, ModulesID, ErrorDate, ErrorType, ErrorTitle, ErrorFilename, ErrorTarget, ErrorSource, StackTrace, dllName, dllMajor, dllMinor, dllRev, dllBuild, articleGUID, Resolved, Release)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' The ByRef Transport.Failures array is forwarded unchanged in one backend call.
    ''' </summary>
    Public Function SaveAllFailures(ByRef objFailures() As beldaVan.Transport.Failures) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.SaveAllFailures(objFailures)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.SaveAllFailures(objFailures)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Forwards a single Transport.Failures by reference and returns the Integer the backend
    ''' produces.
    ''' </summary>
    Public Function SaveFailures(ByRef objFailures As beldaVan.Transport.Failures) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.SaveFailures(objFailures)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.SaveFailures(objFailures)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' IDFailures is followed by the 24 AddFailures fields in the same order, 25 arguments in all,
    ''' sent identically to both backends.
    ''' </summary>
    Public Function UpdateFailures(ByVal IDFailures As Integer, ByVal CreatedUsersID As Integer, ByVal CreatedDate As Date, ByVal PortalID As Integer, ByVal FailureType As Integer, ByVal CustomersID As Integer, ByVal UsersID As Integer, ByVal ElementsID As Integer, ByVal ModuleDefID As Integer, ByVal ModulesID As Integer, ByVal ErrorDate As Date, ByVal ErrorType As String, ByVal ErrorTitle As String, ByVal ErrorFilename As String, ByVal ErrorTarget As String, ByVal ErrorSource As String, ByVal StackTrace As String, ByVal dllName As String, ByVal dllMajor As Integer, ByVal dllMinor As Integer, ByVal dllRev As Integer, ByVal dllBuild As Integer, ByVal articleGUID As String, ByVal Resolved As Integer, ByVal Release As Integer) As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.UpdateFailures(IDFailures, CreatedUsersID, CreatedDate, PortalID, FailureType, CustomersID, UsersID, ElementsID, ModuleDefID, ModulesID, ErrorDate, ErrorType, ErrorTitle, ErrorFilename, ErrorTarget, ErrorSource, StackTrace, dllName, dllMajor, dllMinor, dllRev, dllBuild, articleGUID, Resolved, Release)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.UpdateFailures(IDFailures, CreatedUsersID, CreatedDate, PortalID, FailureType, CustomersID, UsersID, ElementsID, ModuleDefID, ModulesID, ErrorDate, ErrorType, ErrorTitle, ErrorFilename, ErrorTarget, ErrorSource, StackTrace, dllName, dllMajor, dllMinor, dllRev, dllBuild, articleGUID, Resolved, Release)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Only the id is sent, and the backend's Integer result comes back as it is.
    ''' </summary>
    Public Function FlipFailuresRelease(ByVal IDFailures As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.FlipFailuresRelease(IDFailures)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.FlipFailuresRelease(IDFailures)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Forwards the id. An unknown connection type gives 0 instead of an exception.
    ''' </summary>
    Public Function CopyFailures(ByVal IDFailures As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.CopyFailures(IDFailures)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.CopyFailures(IDFailures)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' PortalID defaults to -1 and is forwarded unchanged. ReadDataSet uses -1 as the fallback for
    ''' the first parameter of "getfailuresds", matching this default.
    ''' </summary>
    Public Function GetFailuresDS(Optional ByVal PortalID As Integer = -1) As System.Data.DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetFailuresDS(PortalID)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetFailuresDS(PortalID)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Array form of GetFailuresDS with the same default. It bypasses the cache.
    ''' </summary>
    Public Function GetFailuresOBJ(Optional ByVal PortalID As Integer = -1) As beldaVan.Transport.Failures()

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetFailuresOBJ(PortalID)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetFailuresOBJ(PortalID)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' CreatedDate is required and PortalID is optional with -1. ReadDataSet has no case for
    ''' "getfailuresbytimeds", so asking it to cache this function stores nothing and raises
    ''' nothing.
    ''' </summary>
    Public Function GetFailuresByTimeDS(ByVal CreatedDate As Date, Optional ByVal PortalID As Integer = -1) As System.Data.DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetFailuresByTimeDS(CreatedDate, PortalID)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetFailuresByTimeDS(CreatedDate, PortalID)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Array form of GetFailuresByTimeDS, with the same argument order and defaults.
    ''' </summary>
    Public Function GetFailuresByTimeOBJ(ByVal CreatedDate As Date, Optional ByVal PortalID As Integer = -1) As beldaVan.Transport.Failures()

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetFailuresByTimeOBJ(CreatedDate, PortalID)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetFailuresByTimeOBJ(CreatedDate, PortalID)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' ReadRecord calls this for the table name "failures" and caches the resulting DataSet.
    ''' </summary>
    Public Function GetSingleFailuresDS(ByVal IDFailures As Integer) As System.Data.DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetSingleFailuresDS(IDFailures)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetSingleFailuresDS(IDFailures)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Object form. It returns Nothing when no connection branch matches.
    ''' </summary>
    Public Function GetSingleFailuresOBJ(ByVal IDFailures As Integer) As beldaVan.Transport.Failures

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetSingleFailuresOBJ(IDFailures)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetSingleFailuresOBJ(IDFailures)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

#End Region

#Region "Directories Methods"

    ''' <summary>
    ''' The two branches treat the key differently. The WS branch sends the raw key to the service.
    ''' The LAN branch first resolves the key locally through Settings.Context and passes only the
    ''' resulting path to PortalDB.
    ''' </summary>
    Public Function GetDirectories(ByVal key As String) As String

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Dim objHTTPUtil As New Web.HttpUtility
                    ' The service reply is HTML-decoded before it is returned, so text such as
                    ' "&amp;" in the reply reaches the caller as "&". The LAN result is returned
                    ' as PortalDB gives it, with no decoding.
                    Return Web.HttpUtility.HtmlDecode(objProxy.GetDirectories(key))
                Case "LAN"
                    ' An empty key leaves path as an empty string, and that empty path is what
                    ' PortalDB receives.
                    Dim path As String = ""
                    ' key.Length is used as a Boolean, so any nonzero length counts as True. A key
                    ' of Nothing throws on the Length call, and that exception leaves this method
                    ' as an ApplicationException.
                    If key.Length Then path = Settings.Context.Item(key, Nothing).Value
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetDirectories(path)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Combines a base location looked up by key with a relative path. The slash normalisation is
    ''' shared by both backends, but only the LAN branch joins the two parts here; the WS branch
    ''' sends key and path separately.
    ''' </summary>
    Public Function GetDirectory(ByVal key As String, ByVal path As String) As String

        Try
            ' Runs before the branch, so both backends receive backslashes; for example,
            ' "img/icons" becomes "img\icons". A path of Nothing fails at this line and is wrapped
            ' like any other error.
            path = path.Replace("/", "\")
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Dim objHTTPUtil As New Web.HttpUtility
                    ' The service reply is HTML-decoded before it is returned, exactly as in
                    ' GetDirectories.
                    Return Web.HttpUtility.HtmlDecode(objProxy.GetDirectory(key, path))
                Case "LAN"
                    Dim pathIn As String = ""
                    ' Same key lookup as in GetDirectories: with an empty key, pathIn stays "" and
                    ' the join below starts from nothing.
                    If key.Length Then pathIn = Settings.Context.Item(key, Nothing).Value

                    ' The join puts exactly one separator between base and path in the common
                    ' cases. For example, base "C:\site\" with "\img" becomes "C:\site\img", and
                    ' base "C:\site" with "img" becomes "C:\site\img".
                    If pathIn.EndsWith("\") Then
                        If path.StartsWith("\") Then
                            ' TrimStart removes every leading backslash, so with base "C:\site\"
                            ' the path "\\img" still yields "C:\site\img".
                            pathIn &= path.TrimStart("\")
                        Else
                            pathIn &= path
                        End If
                    Else
                        If path.StartsWith("\") Then
                            ' The base has no trailing separator and the path already starts with
                            ' one, so they are joined directly. For example, "C:\site" and "\img"
                            ' give "C:\site\img".
                            pathIn &= path
                        Else
                            ' Neither side supplies a separator, so one is inserted. With an empty
                            ' key this gives "\img" for the path "img".
                            pathIn &= "\" & path
                        End If
                    End If
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetDirectory(pathIn)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

#End Region

#Region "UpdateLog Methods"

    ''' <summary>
    ''' Same dispatch as the other delete methods, keyed by IDUpdateLog. Returns False on an
    ''' unmatched connection type.
    ''' </summary>
    Public Function DeleteUpdateLog(ByVal IDUpdateLog As Integer) As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.DeleteUpdateLog(IDUpdateLog)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.DeleteUpdateLog(IDUpdateLog)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Forwards five positional values. CreatedByUsersID, ConfigTablesID, IDValue and Release are
    ''' all Integers, so their order must match in the signature and in both calls.
    ''' </summary>
    Public Function AddUpdateLog(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal ConfigTablesID As Integer, ByVal IDValue As Integer, ByVal Release As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.AddUpdateLog(CreatedByUsersID, CreatedDate, ConfigTablesID, IDValue, Release)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.AddUpdateLog(CreatedByUsersID, CreatedDate, ConfigTablesID, IDValue, Release)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' The ByRef Transport.UpdateLog array goes unchanged to one backend call.
    ''' </summary>
    Public Function SaveAllUpdateLog(ByRef objUpdateLog() As beldaVan.Transport.UpdateLog) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.SaveAllUpdateLog(objUpdateLog)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.SaveAllUpdateLog(objUpdateLog)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Forwards one Transport.UpdateLog by reference and returns the backend's Integer.
    ''' </summary>
    Public Function SaveUpdateLog(ByRef objUpdateLog As beldaVan.Transport.UpdateLog) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.SaveUpdateLog(objUpdateLog)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.SaveUpdateLog(objUpdateLog)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' IDUpdateLog is followed by the five AddUpdateLog fields in the same order.
    ''' </summary>
    Public Function UpdateUpdateLog(ByVal IDUpdateLog As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal ConfigTablesID As Integer, ByVal IDValue As Integer, ByVal Release As Integer) As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.UpdateUpdateLog(IDUpdateLog, CreatedByUsersID, CreatedDate, ConfigTablesID, IDValue, Release)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.UpdateUpdateLog(IDUpdateLog, CreatedByUsersID, CreatedDate, ConfigTablesID, IDValue, Release)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Only the id is sent, and the Integer result is passed through unchanged.
    ''' </summary>
    Public Function FlipUpdateLogRelease(ByVal IDUpdateLog As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.FlipUpdateLogRelease(IDUpdateLog)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.FlipUpdateLogRelease(IDUpdateLog)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Forwards the id. An unknown connection type yields 0.
    ''' </summary>
    Public Function CopyUpdateLog(ByVal IDUpdateLog As Integer) As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.CopyUpdateLog(IDUpdateLog)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.CopyUpdateLog(IDUpdateLog)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Takes no filter at all. ReadDataSet has no case for it, so this list is always read from the
    ''' backend.
    ''' </summary>
    Public Function GetUpdateLogDS() As System.Data.DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetUpdateLogDS()
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetUpdateLogDS()
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Array counterpart of GetUpdateLogDS, also uncached.
    ''' </summary>
    Public Function GetUpdateLogOBJ() As beldaVan.Transport.UpdateLog()

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetUpdateLogOBJ()
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetUpdateLogOBJ()
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' ReadRecord has no "updatelog" case, so single update-log rows are never cached by id.
    ''' </summary>
    Public Function GetSingleUpdateLogDS(ByVal IDUpdateLog As Integer) As System.Data.DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetSingleUpdateLogDS(IDUpdateLog)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetSingleUpdateLogDS(IDUpdateLog)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Object form. It returns Nothing when no connection branch matches.
    ''' </summary>
    Public Function GetSingleUpdateLogOBJ(ByVal IDUpdateLog As Integer) As beldaVan.Transport.UpdateLog

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetSingleUpdateLogOBJ(IDUpdateLog)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    objDB.ThrowErrors = True
                    Return objDB.GetSingleUpdateLogOBJ(IDUpdateLog)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

#End Region

#Region "Other Methods"

    ''' <summary>
    ''' Unlike the methods above, this method and the two that follow it do not set ThrowErrors on
    ''' PortalDB before the call. ReadDataSet uses this method for "getcompleteportals".
    ''' </summary>
    Public Function GetCompletePortals() As System.Data.DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.GetCompletePortals()
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    Return objDB.GetCompletePortals()
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Title and URL are handed on by reference to whichever backend runs. Whether new values come
    ''' back to the caller depends on how the called method declares them. Returns False on an
    ''' unmatched connection type.
    ''' </summary>
    Public Function ReturnPortalInfo(ByVal PortalID As Integer, Optional ByRef Title As String = "", Optional ByRef URL As String = "") As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.ReturnPortalInfo(PortalID, Title, URL)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    Return objDB.ReturnPortalInfo(PortalID, Title, URL)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function

    ''' <summary>
    ''' Returns the String from the chosen backend unchanged, with no HTML decoding on the WS path,
    ''' unlike the directory methods.
    ''' </summary>
    Public Function ReadTerms(ByVal PortalID As Integer) As String

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    Dim objProxy As PortalWS.PortalWse = GetProxy()
                    Return objProxy.ReadTerms(PortalID)
                Case "LAN"
                    Dim objDB As New beldaVan.Data.PortalDB(Settings.LANLocation)
                    Return objDB.ReadTerms(PortalID)
            End Select
        Catch Exp As Exception
            Throw New ApplicationException(Exceptions.HandleError(Exp))
        End Try

    End Function


    ''' <summary>
    ''' Fills the cache for the combinations of table and function it recognises. Both names are
    ''' lowered, so "Portal" with "GetPortalDS" matches. An unknown combination caches nothing and
    ''' raises nothing. There is no Try here, so an ApplicationException from the called reader
    ''' propagates and Cache.Add is not reached.
    ''' </summary>
    Friend Sub ReadDataSet(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As Exception, ByVal Parameters As beldaVan.Cache.funcParameters)

        ' A Table of Nothing throws on ToLower, and since there is no Try, that raw exception goes
        ' straight to the caller without being wrapped.
        Select Case Table.ToLower
            Case "portal"
                Select Case FunctionName.ToLower
                    Case "getportalds"
                        ' The cache key is built from the original, unlowered FunctionName, Table
                        ' and Parameters, while matching is case-insensitive. The second argument
                        ' given to Parameters, True, is the same value as GetPortalDS's own
                        ' default.
                        Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetPortalDS(Parameters(0, True).Value), expInfo)
                    Case "getcompleteportals"
                        Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetCompletePortals(), expInfo)
                End Select

            Case "failures"
                Select Case FunctionName.ToLower
                    Case "getfailuresds"
                        ' The fallback -1 used with Parameters here is the same value as
                        ' GetFailuresDS's default for PortalID.
                        Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetFailuresDS(Parameters(0, -1).Value), expInfo)
                End Select

            Case "language"
                Select Case FunctionName.ToLower
                    Case "getlanguageds"
                        ' Reads two entries with fallbacks -1 and False, the same as
                        ' GetLanguageDS's defaults, and passes them in that order.
                        Me.Cache.Add(beldaVan.Cache.CacheManager.ReturnKey(FunctionName, Table, Parameters), GetLanguageDS(Parameters(0, -1).Value, Parameters(1, False).Value), expInfo)
                End Select
        End Select

    End Sub

    ''' <summary>
    ''' Caches one record as a DataSet for the recognised tables. As in ReadDataSet, there is no
    ''' Try, and an unknown table stores nothing.
    ''' </summary>
    Friend Sub ReadRecord(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As Exception)

        Select Case Table.ToLower
            Case "portal"
                ' The key keeps the caller's spelling of Table while matching ignores case. For
                ' example, Table "Portal" with ID 5 gives the key "Portal:5", whereas "portal"
                ' with 5 gives "portal:5", a separate cache entry for the same row.
                Me.Cache.Add(Table & ":" & ID, GetSinglePortalDS(ID), expInfo)

            Case "failures"
                Me.Cache.Add(Table & ":" & ID, GetSingleFailuresDS(ID), expInfo)

            Case "language"
                Me.Cache.Add(Table & ":" & ID, GetSingleLanguageDS(ID), expInfo)
        End Select

    End Sub

#End Region

End Class
End Namespace
