' Gives callers one set of methods for reading and changing the ModuleLink, ModuleDef, Modules and
' ModuleList record groups, and sends each call either to a web-service proxy or to a directly
' created ModulesDB data object, depending on Settings.TypeOfConnection at the moment of the call.
' Every public method has the same shape: it picks a branch, builds a fresh backend object,
' forwards its arguments in the same order, and returns whatever the backend returns. An exception
' from either branch is caught and rethrown as an ApplicationException whose message comes from
' Exceptions.HandleError. The two Friend routines at the end fill the cache by calling the DS
' readers, either by function name with positional parameters or by table name and record ID. The
' settings object given to the constructor must be in place before any call, because both branches
' read it on every call.
Imports System.Web.HttpContext
Imports System.Web.UI.Page
Imports System.Security.Principal
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web
Imports beldaVan.Data.TypeUtils
Imports beldaVan.Data
Imports beldaVan.Cache
Imports beldaVan.Transport
Imports beldaVan.Utils
Imports System.Security.Cryptography
Imports System.Xml.XPath
Imports System.Web.Mail
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Namespace beldaVan.Connector
''' <summary>
''' Derives from BaseClass, which supplies the Settings member assigned in the constructor and the
''' SetProxy helper used by GetProxy. The class keeps no backend object between calls: each method
''' creates its own proxy or ModulesDB, uses it once and lets it go.
''' </summary>
Public Class Modules
    Inherits BaseClass
    ''' <summary>
    ''' Stores the settings object that every method consults. TypeOfConnection chooses the backend
    ''' and LANLocation is handed to each new ModulesDB. Both are read from here on each call, not
    ''' copied at construction time.
    ''' </summary>
    Sub New(ByRef Settings As AppSettings)
        Me.Settings = Settings
    End Sub
    ''' <summary>
    ''' Builds a new ModulesWse proxy on every call and has the base-class SetProxy set it up for
    ''' the modules service path. No proxy instance is ever shared between two calls in this class.
    ''' </summary>
    Public Function GetProxy() As ModulesWS.ModulesWse
        Dim proxy As New ModulesWS.ModulesWse
        ' This class passes only the relative service path; any further setup of the proxy happens
        ' inside SetProxy. Moving the service therefore means changing this string or the base
        ' class, not the individual methods.
        Me.SetProxy(proxy, "services/modules.asmx")
        Return proxy
    End Function

    'modulelink 
    Public Function DeleteModuleLink(ByVal IDModuleLink As Integer) As Boolean
        '************************************************************
        'initialize variables
        Dim liResult As Boolean

        ' Each public method wraps its whole dispatch in one Try. A failure while reading
        ' Settings, building the proxy or ModulesDB, or running the backend call itself leaves
        ' through the same Catch.
        Try
            ' Only WS and LAN select a backend. For any other TypeOfConnection value neither
            ' branch runs, no error is raised, and the method returns False, the default of
            ' liResult.
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    ' The proxy comes from GetProxy rather than a bare New, so it is already set
                    ' up for the modules service when the call below is made.
                    MyModules = Me.GetProxy
                    ' myModules and MyModules are the same variable, because Visual Basic
                    ' identifiers ignore case.
                    liResult = myModules.DeleteModuleLink(IDModuleLink)
                Case "LAN"
                    'if Using the library:  
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    ' This property is set on each freshly created ModulesDB before its first use.
                    ' The Catch below can only see failures that the data layer actually throws.
                    MyModules.ThrowErrors = True
                    liResult = MyModules.DeleteModuleLink(IDModuleLink)
            End Select
        Catch ex As Exception
            ' The caught exception is replaced by a new ApplicationException that carries only the
            ' string returned by Exceptions.HandleError. Callers that catch by exception type
            ' therefore see ApplicationException whichever branch failed.
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        ' Reached after a successful call, or when no branch matched and liResult still holds its
        ' default.
        Return liResult
    End Function
    ''' <summary>
    ''' Forwards the six link fields, unchanged and in the same order, to whichever backend is
    ''' selected and returns the Integer it gets back. The method returns 0 when TypeOfConnection
    ''' matches neither branch.
    ''' </summary>
    Public Function AddModuleLink(ByVal ModulesID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal ModuleListID As Integer) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    ' Several of these arguments are Integers, so the order must match the backend
                    ' signature exactly. Swapping Sort and Release, for example, would still
                    ' compile and would write each value into the other field.
                    liResult = myModules.AddModuleLink(ModulesID, TreeItemID, AltTitle, Sort, Release, ModuleListID)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    ' Same argument list as the web-service branch. A signature change on either
                    ' backend has to be mirrored in both calls.
                    liResult = MyModules.AddModuleLink(ModulesID, TreeItemID, AltTitle, Sort, Release, ModuleListID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Receives the array ByRef and hands the same variable to either backend. If the backend's own
    ''' parameter is also ByRef and it replaces the array, the caller's variable sees the
    ''' replacement. An empty array or Nothing is forwarded without any check here.
    ''' </summary>
    Public Function SaveAllModuleLink(ByRef objModuleLink() As beldaVan.Transport.ModuleLink) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    ' On this branch the whole array goes through one proxy call, so its size
                    ' directly affects the size of the request.
                    liResult = myModules.SaveAllModuleLink(objModuleLink)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.SaveAllModuleLink(objModuleLink)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Single-object counterpart of SaveAllModuleLink. The object is passed ByRef to the backend
    ''' and the backend's Integer result is returned, or 0 when no branch matched.
    ''' </summary>
    Public Function SaveModuleLink(ByRef objModuleLink As beldaVan.Transport.ModuleLink) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    ' Nothing in this method checks whether objModuleLink is Nothing before it
                    ' reaches the backend; whatever the backend does with it is what the caller
                    ' gets.
                    liResult = myModules.SaveModuleLink(objModuleLink)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.SaveModuleLink(objModuleLink)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Takes the record ID first, then the same six fields in the order AddModuleLink uses. It
    ''' returns the backend's Boolean, or False when TypeOfConnection is neither WS nor LAN.
    ''' </summary>
    Public Function UpdateModuleLink(ByVal IDModuleLink As Integer, ByVal ModulesID As Integer, ByVal TreeItemID As Integer, ByVal AltTitle As String, ByVal Sort As Integer, ByVal Release As Integer, ByVal ModuleListID As Integer) As Boolean
        '************************************************************
        'initialize variables
        Dim liResult As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.UpdateModuleLink(IDModuleLink, ModulesID, TreeItemID, AltTitle, Sort, Release, ModuleListID)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.UpdateModuleLink(IDModuleLink, ModulesID, TreeItemID, AltTitle, Sort, Release, ModuleListID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Forwards only the ID and returns the backend's Integer. Unlike FlipModulesRelease, both
    ''' branches here call with exactly the same arguments.
    ''' </summary>
    Public Function FlipModuleLinkRelease(ByVal IDModuleLink As Integer) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.FlipModuleLinkRelease(IDModuleLink)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.FlipModuleLinkRelease(IDModuleLink)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Returns the Integer produced by the backend's copy operation for the given ID. The method
    ''' returns 0 when no branch matched, so a caller cannot tell a misconfigured connection from a
    ''' backend result of 0.
    ''' </summary>
    Public Function CopyModuleLink(ByVal IDModuleLink As Integer) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.CopyModuleLink(IDModuleLink)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.CopyModuleLink(IDModuleLink)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Returns the backend DataSet, or Nothing when TypeOfConnection selects no branch. ReadDataSet
    ''' calls this method for the getmodulelinkds entry and caches its result.
    ''' </summary>
    Public Function GetModuleLinkDS() As DataSet
        '************************************************************
        'initialize variables
        Dim dsData As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    ' The DataSet arrives through the proxy call on this branch and straight from
                    ' ModulesDB on the other. Callers receive it unchanged either way.
                    dsData = myModules.GetModuleLinkDS()
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    dsData = MyModules.GetModuleLinkDS()
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return dsData
    End Function
    ''' <summary>
    ''' Typed-array form of GetModuleLinkDS. The return type uses the bare name ModuleLink, which
    ''' Visual Basic resolves through the Imports at the top of the file, while other methods spell
    ''' out beldaVan.Transport.ModuleLink.
    ''' </summary>
    Public Function GetModuleLinkOBJ() As ModuleLink()
        '************************************************************
        'initialize variables
        Dim objData() As ModuleLink

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    objData = myModules.GetModuleLinkOBJ()
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    objData = MyModules.GetModuleLinkOBJ()
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return objData
    End Function
    ''' <summary>
    ''' Reads one link record as a DataSet. ReadRecord calls this method for the modulelink table
    ''' and caches the result under the key modulelink-style table name, a colon, and the ID.
    ''' </summary>
    Public Function GetSingleModuleLinkDS(ByVal IDModuleLink As Integer) As DataSet
        '************************************************************
        'initialize variables
        Dim dsData As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    dsData = myModules.GetSingleModuleLinkDS(IDModuleLink)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    dsData = MyModules.GetSingleModuleLinkDS(IDModuleLink)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return dsData
    End Function
    ''' <summary>
    ''' Returns one link record as an object, or Nothing when no branch matched. Nothing is also
    ''' what a caller sees if the backend itself returns Nothing.
    ''' </summary>
    Public Function GetSingleModuleLinkOBJ(ByVal IDModuleLink As Integer) As beldaVan.Transport.ModuleLink
        '************************************************************
        'initialize variables
        Dim objData As beldaVan.Transport.ModuleLink

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    objData = myModules.GetSingleModuleLinkOBJ(IDModuleLink)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    objData = MyModules.GetSingleModuleLinkOBJ(IDModuleLink)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return objData
    End Function
    'moduledef 
    Public Function DeleteModuleDef(ByVal IDModuleDef As Integer) As Boolean
        '************************************************************
        'initialize variables
        Dim liResult As Boolean

        ' The same single-Try dispatch as the link methods, applied to module definitions. The
        ' method returns False both on an unmatched connection type and on a backend False.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.DeleteModuleDef(IDModuleDef)
                Case "LAN"
                    'if Using the library:  
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.DeleteModuleDef(IDModuleDef)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Forwards all 25 definition fields to the backend in a fixed order and returns its Integer
    ''' result. Release and ReleaseVal are separate parameters and are passed separately, and
    ''' CreatedDate travels as a DateTime on both branches.
    ''' </summary>
    Public Function AddModuleDef(ByVal PortalID As Integer, ByVal FriendlyName As String, ByVal DesktopSrc As String, ByVal EditSrc As String, ByVal MobileSrc As String, ByVal Release As Integer, ByVal CreatedDate As DateTime, ByVal OrderBy As String, ByVal TitleField As String, ByVal PortalField As String, ByVal IDField As String, ByVal ConfigID As Integer, ByVal Description As String, ByVal MasterDefID As Integer, ByVal WhereField As String, ByVal FromField As String, ByVal defInternal As Boolean, ByVal defTabID As Integer, ByVal defElementsID As Integer, ByVal defPortalID As Integer, ByVal mdGUID As String, ByVal RequirePack As Integer, ByVal ConfigTablesID As Integer, ByVal defType As Integer, ByVal ReleaseVal As Integer) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    ' With this many adjacent String and Integer parameters, a misplaced argument
                    ' is easy to miss, because neighbours of the same type compile in either
                    ' order.
                    liResult = myModules.AddModuleDef(PortalID, FriendlyName, DesktopSrc, EditSrc, MobileSrc, Release, CreatedDate, OrderBy, TitleField, PortalField, IDField, ConfigID, Description, MasterDefID, WhereField, FromField, defInternal, defTabID, defElementsID, defPortalID, mdGUID, RequirePack, ConfigTablesID, defType, ReleaseVal)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.AddModuleDef(PortalID, FriendlyName, DesktopSrc, EditSrc, MobileSrc, Release, CreatedDate, OrderBy, TitleField, PortalField, IDField, ConfigID, Description, MasterDefID, WhereField, FromField, defInternal, defTabID, defElementsID, defPortalID, mdGUID, RequirePack, ConfigTablesID, defType, ReleaseVal)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Bulk save of definition objects. The array is passed ByRef straight through to either
    ''' backend, and the backend's Integer result, or 0 when no branch matched, is returned.
    ''' </summary>
    Public Function SaveAllModuleDef(ByRef objModuleDef() As beldaVan.Transport.ModuleDef) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.SaveAllModuleDef(objModuleDef)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.SaveAllModuleDef(objModuleDef)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Saves one definition object through the selected backend. The object is passed ByRef, so the
    ''' rule noted for SaveAllModuleLink applies here as well.
    ''' </summary>
    Public Function SaveModuleDef(ByRef objModuleDef As beldaVan.Transport.ModuleDef) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.SaveModuleDef(objModuleDef)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.SaveModuleDef(objModuleDef)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Takes the definition ID followed by the same 25 fields that AddModuleDef takes, in the same
    ''' order. It returns the backend's Boolean, or False when no branch ran.
    ''' </summary>
    Public Function UpdateModuleDef(ByVal IDModuleDef As Integer, ByVal PortalID As Integer, ByVal FriendlyName As String, ByVal DesktopSrc As String, ByVal EditSrc As String, ByVal MobileSrc As String, ByVal Release As Integer, ByVal CreatedDate As DateTime, ByVal OrderBy As String, ByVal TitleField As String, ByVal PortalField As String, ByVal IDField As String, ByVal ConfigID As Integer, ByVal Description As String, ByVal MasterDefID As Integer, ByVal WhereField As String, ByVal FromField As String, ByVal defInternal As Boolean, ByVal defTabID As Integer, ByVal defElementsID As Integer, ByVal defPortalID As Integer, ByVal mdGUID As String, ByVal RequirePack As Integer, ByVal ConfigTablesID As Integer, ByVal defType As Integer, ByVal ReleaseVal As Integer) As Boolean
        '************************************************************
        'initialize variables
        Dim liResult As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.UpdateModuleDef(IDModuleDef, PortalID, FriendlyName, DesktopSrc, EditSrc, MobileSrc, Release, CreatedDate, OrderBy, TitleField, PortalField, IDField, ConfigID, Description, MasterDefID, WhereField, FromField, defInternal, defTabID, defElementsID, defPortalID, mdGUID, RequirePack, ConfigTablesID, defType, ReleaseVal)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.UpdateModuleDef(IDModuleDef, PortalID, FriendlyName, DesktopSrc, EditSrc, MobileSrc, Release, CreatedDate, OrderBy, TitleField, PortalField, IDField, ConfigID, Description, MasterDefID, WhereField, FromField, defInternal, defTabID, defElementsID, defPortalID, mdGUID, RequirePack, ConfigTablesID, defType, ReleaseVal)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Forwards the definition ID unchanged on both branches and returns the backend's Integer.
    ''' </summary>
    Public Function FlipModuleDefRelease(ByVal IDModuleDef As Integer) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.FlipModuleDefRelease(IDModuleDef)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.FlipModuleDefRelease(IDModuleDef)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Copies one definition and returns the backend's Integer. The two branches do not call with
    ''' the same arguments, as the LAN call below shows.
    ''' </summary>
    Public Function CopyModuleDef(ByVal IDModuleDef As Integer) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.CopyModuleDef(IDModuleDef)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    ' The LAN call passes a fixed second string argument that the web-service call
                    ' does not take. A change to copying behaviour has to be checked on both paths
                    ' separately.
                    liResult = MyModules.CopyModuleDef(IDModuleDef, "")
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' All three parameters are Optional, defaulting to -1, -1 and True, and both branches forward
    ''' all three explicitly. ReadDataSet supplies these same three values as the fallbacks when it
    ''' reads Parameters for getmoduledefds.
    ''' </summary>
    Public Function GetModuleDefDS(Optional ByVal ConfigID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As DataSet
        '************************************************************
        'initialize variables
        Dim dsData As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    dsData = myModules.GetModuleDefDS(ConfigID, PortalID, ShowAll)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    ' ConfigID, PortalID and ShowAll are forwarded in the same order as on the
                    ' web-service branch.
                    dsData = MyModules.GetModuleDefDS(ConfigID, PortalID, ShowAll)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return dsData
    End Function
    ''' <summary>
    ''' Typed-array form of GetModuleDefDS, with the same Optional defaults forwarded the same way.
    ''' The method returns Nothing when no branch matched.
    ''' </summary>
    Public Function GetModuleDefOBJ(Optional ByVal ConfigID As Integer = -1, Optional ByVal PortalID As Integer = -1, Optional ByVal ShowAll As Boolean = True) As beldaVan.Transport.ModuleDef()
        '************************************************************
        'initialize variables
        Dim objData() As beldaVan.Transport.ModuleDef

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    objData = myModules.GetModuleDefOBJ(ConfigID, PortalID, ShowAll)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    objData = MyModules.GetModuleDefOBJ(ConfigID, PortalID, ShowAll)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return objData
    End Function
    ''' <summary>
    ''' Reads one definition as a DataSet. ReadRecord calls this method for the moduledef table.
    ''' </summary>
    Public Function GetSingleModuleDefDS(ByVal IDModuleDef As Integer) As DataSet
        '************************************************************
        'initialize variables
        Dim dsData As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    dsData = myModules.GetSingleModuleDefDS(IDModuleDef)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    dsData = MyModules.GetSingleModuleDefDS(IDModuleDef)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return dsData
    End Function
    ''' <summary>
    ''' Returns one definition object from the selected backend, or Nothing when TypeOfConnection
    ''' matches neither branch.
    ''' </summary>
    Public Function GetSingleModuleDefOBJ(ByVal IDModuleDef As Integer) As beldaVan.Transport.ModuleDef
        '************************************************************
        'initialize variables
        Dim objData As beldaVan.Transport.ModuleDef

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    objData = myModules.GetSingleModuleDefOBJ(IDModuleDef)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    objData = MyModules.GetSingleModuleDefOBJ(IDModuleDef)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return objData
    End Function
    'modules 
    Public Function DeleteModules(ByVal IDModules As Integer) As Boolean
        '************************************************************
        'initialize variables
        Dim liResult As Boolean

        ' Deletion for the Modules group, using the same single-Try dispatch. Any failure surfaces
        ' as the wrapped ApplicationException from the Catch below.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.DeleteModules(IDModules)
                Case "LAN"
                    'if Using the library:  
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.DeleteModules(IDModules)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Forwards 29 fields for a new Modules record in a fixed order and returns the backend's
    ''' Integer. TitleVisible and SingleItem are the only Booleans, and CreatedDate is the only
    ''' DateTime; every other field is an Integer or a String, so the order has to be kept exactly.
    ''' </summary>
    Public Function AddModules(ByVal FacesID As Integer, ByVal ModuleDefID As Integer, ByVal ModuleOrder As Integer, ByVal PaneName As String, ByVal ModuleTitle As String, ByVal AuthorizedEditRoles As String, ByVal CacheTime As Integer, ByVal ShowMobile As Integer, ByVal ModuleImage As String, ByVal ElementID As Integer, ByVal AuthorizedViewRoles As String, ByVal ModuleImgTitle As String, ByVal ModuleImgBody As String, ByVal ModuleAlign As Integer, ByVal TitleVisible As Boolean, ByVal cssTitle As String, ByVal cssBody As String, ByVal hrSep As Integer, ByVal ModItemID As Integer, ByVal SingleItem As Boolean, ByVal ModuleWidth As String, ByVal ModuleHeight As String, ByVal Release As Integer, ByVal CreatedByUser As Integer, ByVal CreatedDate As DateTime, ByVal Collapsible As Integer, ByVal Movable As Integer, ByVal WrapperSrc As String, ByVal ModuleVAlign As Integer) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.AddModules(FacesID, ModuleDefID, ModuleOrder, PaneName, ModuleTitle, AuthorizedEditRoles, CacheTime, ShowMobile, ModuleImage, ElementID, AuthorizedViewRoles, ModuleImgTitle, ModuleImgBody, ModuleAlign, TitleVisible, cssTitle, cssBody, hrSep, ModItemID, SingleItem, ModuleWidth, ModuleHeight, Release, CreatedByUser, CreatedDate, Collapsible, Movable, WrapperSrc, ModuleVAlign)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.AddModules(FacesID, ModuleDefID, ModuleOrder, PaneName, ModuleTitle, AuthorizedEditRoles, CacheTime, ShowMobile, ModuleImage, ElementID, AuthorizedViewRoles, ModuleImgTitle, ModuleImgBody, ModuleAlign, TitleVisible, cssTitle, cssBody, hrSep, ModItemID, SingleItem, ModuleWidth, ModuleHeight, Release, CreatedByUser, CreatedDate, Collapsible, Movable, WrapperSrc, ModuleVAlign)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' The parameter type is written as beldaVan.Transport.Modules because, inside this class, the
    ''' bare name Modules would refer to the enclosing Connector class itself. The array is passed
    ''' ByRef to either backend.
    ''' </summary>
    Public Function SaveAllModules(ByRef objModules() As beldaVan.Transport.Modules) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.SaveAllModules(objModules)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.SaveAllModules(objModules)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Saves a single beldaVan.Transport.Modules object through the selected backend and returns
    ''' its Integer, or 0 when no branch ran.
    ''' </summary>
    Public Function SaveModules(ByRef objModules As beldaVan.Transport.Modules) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.SaveModules(objModules)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.SaveModules(objModules)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Takes the record ID followed by the same 29 fields as AddModules, in the same order, and
    ''' returns the backend's Boolean.
    ''' </summary>
    Public Function UpdateModules(ByVal IDModules As Integer, ByVal FacesID As Integer, ByVal ModuleDefID As Integer, ByVal ModuleOrder As Integer, ByVal PaneName As String, ByVal ModuleTitle As String, ByVal AuthorizedEditRoles As String, ByVal CacheTime As Integer, ByVal ShowMobile As Integer, ByVal ModuleImage As String, ByVal ElementID As Integer, ByVal AuthorizedViewRoles As String, ByVal ModuleImgTitle As String, ByVal ModuleImgBody As String, ByVal ModuleAlign As Integer, ByVal TitleVisible As Boolean, ByVal cssTitle As String, ByVal cssBody As String, ByVal hrSep As Integer, ByVal ModItemID As Integer, ByVal SingleItem As Boolean, ByVal ModuleWidth As String, ByVal ModuleHeight As String, ByVal Release As Integer, ByVal CreatedByUser As Integer, ByVal CreatedDate As DateTime, ByVal Collapsible As Integer, ByVal Movable As Integer, ByVal WrapperSrc As String, ByVal ModuleVAlign As Integer) As Boolean
        '************************************************************
        'initialize variables
        Dim liResult As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.UpdateModules(IDModules, FacesID, ModuleDefID, ModuleOrder, PaneName, ModuleTitle, AuthorizedEditRoles, CacheTime, ShowMobile, ModuleImage, ElementID, AuthorizedViewRoles, ModuleImgTitle, ModuleImgBody, ModuleAlign, TitleVisible, cssTitle, cssBody, hrSep, ModItemID, SingleItem, ModuleWidth, ModuleHeight, Release, CreatedByUser, CreatedDate, Collapsible, Movable, WrapperSrc, ModuleVAlign)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.UpdateModules(IDModules, FacesID, ModuleDefID, ModuleOrder, PaneName, ModuleTitle, AuthorizedEditRoles, CacheTime, ShowMobile, ModuleImage, ElementID, AuthorizedViewRoles, ModuleImgTitle, ModuleImgBody, ModuleAlign, TitleVisible, cssTitle, cssBody, hrSep, ModItemID, SingleItem, ModuleWidth, ModuleHeight, Release, CreatedByUser, CreatedDate, Collapsible, Movable, WrapperSrc, ModuleVAlign)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Returns the backend's Integer for the given ID. Unlike the other Flip methods, the two
    ''' branches here do not call with the same arguments.
    ''' </summary>
    Public Function FlipModulesRelease(ByVal IDModules As Integer) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.FlipModulesRelease(IDModules)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    ' The LAN call passes a fixed second argument of -1 that the web-service call
                    ' does not take, so the two backends are called differently for the same
                    ' request.
                    liResult = MyModules.FlipModulesRelease(IDModules, -1)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Both branches forward only the ID and return the backend's Integer result, or 0 when
    ''' TypeOfConnection matches neither.
    ''' </summary>
    Public Function CopyModules(ByVal IDModules As Integer) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.CopyModules(IDModules)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.CopyModules(IDModules)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' ConfigID is required here, unlike in GetModuleDefDS. ReadDataSet calls this method for
    ''' getmodulesds and falls back to -1 when no value is found at position 0.
    ''' </summary>
    Public Function GetModulesDS(ByVal ConfigID As Integer) As DataSet
        '************************************************************
        'initialize variables
        Dim dsData As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    dsData = myModules.GetModulesDS(ConfigID)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    dsData = MyModules.GetModulesDS(ConfigID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return dsData
    End Function
    ''' <summary>
    ''' Typed-array form of GetModulesDS, taking the same required ConfigID. The method returns
    ''' Nothing when no branch matched.
    ''' </summary>
    Public Function GetModulesOBJ(ByVal ConfigID As Integer) As beldaVan.Transport.Modules()
        '************************************************************
        'initialize variables
        Dim objData() As beldaVan.Transport.Modules

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    objData = myModules.GetModulesOBJ(ConfigID)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    objData = MyModules.GetModulesOBJ(ConfigID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return objData
    End Function
    ''' <summary>
    ''' Reads one Modules record as a DataSet. ReadRecord calls this method for the modules table.
    ''' </summary>
    Public Function GetSingleModulesDS(ByVal IDModules As Integer) As DataSet
        '************************************************************
        'initialize variables
        Dim dsData As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    dsData = myModules.GetSingleModulesDS(IDModules)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    dsData = MyModules.GetSingleModulesDS(IDModules)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return dsData
    End Function
    ''' <summary>
    ''' Returns one Modules record as an object from the selected backend, or Nothing when no branch
    ''' ran.
    ''' </summary>
    Public Function GetSingleModulesOBJ(ByVal IDModules As Integer) As beldaVan.Transport.Modules
        '************************************************************
        'initialize variables
        Dim objData As beldaVan.Transport.Modules

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    objData = myModules.GetSingleModulesOBJ(IDModules)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    objData = MyModules.GetSingleModulesOBJ(IDModules)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return objData
    End Function
    'modulelist 
    Public Function DeleteModuleList(ByVal IDModuleList As Integer) As Boolean
        '************************************************************
        'initialize variables
        Dim liResult As Boolean

        ' Deletion for the ModuleList group, using the same single-Try dispatch. False comes back
        ' both for an unmatched connection type and for a backend False.
        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.DeleteModuleList(IDModuleList)
                Case "LAN"
                    'if Using the library:  
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.DeleteModuleList(IDModuleList)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Forwards 14 list fields to the backend in a fixed order and returns its Integer. ShowPaging
    ''' is the only Boolean and CreatedDate the only DateTime.
    ''' </summary>
    Public Function AddModuleList(ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ListType As Integer, ByVal ShowPaging As Boolean, ByVal KeyValue As String, ByVal StartItemID As Integer, ByVal ListTypeID As Integer, ByVal ListFocus As Integer, ByVal iName As String, ByVal igFilter As Integer) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.AddModuleList(CreatedByUsersID, CreatedDate, Title, PortalID, Filter, numElements, ListType, ShowPaging, KeyValue, StartItemID, ListTypeID, ListFocus, iName, igFilter)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.AddModuleList(CreatedByUsersID, CreatedDate, Title, PortalID, Filter, numElements, ListType, ShowPaging, KeyValue, StartItemID, ListTypeID, ListFocus, iName, igFilter)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Bulk save of list objects. The array is passed ByRef straight through to either backend.
    ''' </summary>
    Public Function SaveAllModuleList(ByRef objModuleList() As beldaVan.Transport.ModuleList) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.SaveAllModuleList(objModuleList)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.SaveAllModuleList(objModuleList)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Saves a single list object through the selected backend and returns the backend's Integer,
    ''' or 0 when no branch matched.
    ''' </summary>
    Public Function SaveModuleList(ByRef objModuleList As beldaVan.Transport.ModuleList) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.SaveModuleList(objModuleList)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.SaveModuleList(objModuleList)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Takes the list ID followed by the same 14 fields as AddModuleList, in the same order, and
    ''' returns the backend's Boolean.
    ''' </summary>
    Public Function UpdateModuleList(ByVal IDModuleList As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As DateTime, ByVal Title As String, ByVal PortalID As Integer, ByVal Filter As Integer, ByVal numElements As Integer, ByVal ListType As Integer, ByVal ShowPaging As Boolean, ByVal KeyValue As String, ByVal StartItemID As Integer, ByVal ListTypeID As Integer, ByVal ListFocus As Integer, ByVal iName As String, ByVal igFilter As Integer) As Boolean
        '************************************************************
        'initialize variables
        Dim liResult As Boolean

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.UpdateModuleList(IDModuleList, CreatedByUsersID, CreatedDate, Title, PortalID, Filter, numElements, ListType, ShowPaging, KeyValue, StartItemID, ListTypeID, ListFocus, iName, igFilter)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.UpdateModuleList(IDModuleList, CreatedByUsersID, CreatedDate, Title, PortalID, Filter, numElements, ListType, ShowPaging, KeyValue, StartItemID, ListTypeID, ListFocus, iName, igFilter)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Both branches forward only the list ID and return the backend's Integer.
    ''' </summary>
    Public Function CopyModuleList(ByVal IDModuleList As Integer) As Integer
        '************************************************************
        'initialize variables
        Dim liResult As Integer

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    liResult = myModules.CopyModuleList(IDModuleList)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    liResult = MyModules.CopyModuleList(IDModuleList)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return liResult
    End Function
    ''' <summary>
    ''' Takes no arguments itself, but the two branches call their backends differently. ReadDataSet
    ''' calls this method for getmodulelistds.
    ''' </summary>
    Public Function GetModuleListDS() As DataSet
        '************************************************************
        'initialize variables
        Dim dsData As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    dsData = myModules.GetModuleListDS()
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    dsData = MyModules.GetModuleListDS(-1)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return dsData
    End Function
    ''' <summary>
    ''' Typed-array counterpart of GetModuleListDS. It has the same asymmetry: the LAN branch
    ''' supplies -1 and the web-service branch supplies no argument.
    ''' </summary>
    Public Function GetModuleListOBJ() As ModuleList()
        '************************************************************
        'initialize variables
        Dim objData() As ModuleList

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    objData = myModules.GetModuleListOBJ()
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    objData = MyModules.GetModuleListOBJ(-1)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return objData
    End Function
    ''' <summary>
    ''' Reads one list record as a DataSet. ReadRecord calls this method for the modulelist table.
    ''' </summary>
    Public Function GetSingleModuleListDS(ByVal IDModuleList As Integer) As DataSet
        '************************************************************
        'initialize variables
        Dim dsData As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    dsData = myModules.GetSingleModuleListDS(IDModuleList)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    dsData = MyModules.GetSingleModuleListDS(IDModuleList)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return dsData
    End Function
    ''' <summary>
    ''' Returns one list object from the selected backend, or Nothing when TypeOfConnection matches
    ''' neither branch.
    ''' </summary>
    Public Function GetSingleModuleListOBJ(ByVal IDModuleList As Integer) As beldaVan.Transport.ModuleList
        '************************************************************
        'initialize variables
        Dim objData As beldaVan.Transport.ModuleList

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    objData = myModules.GetSingleModuleListOBJ(IDModuleList)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    objData = MyModules.GetSingleModuleListOBJ(IDModuleList)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return objData
    End Function

    ''' <summary>
    ''' Unlike GetModuleDefDS, both parameters here are required. ReadDataSet fills them from
    ''' positions 0 and 1 of Parameters, with -1 and False as the fallbacks.
    ''' </summary>
    Public Function GetModuleDefByConfigDS(ByVal ConfigID As Integer, ByVal ShowAll As Boolean) As DataSet
        '************************************************************
        'initialize variables
        Dim dsData As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    dsData = MyModules.GetModuleDefByConfigDS(ConfigID, ShowAll)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    dsData = MyModules.GetModuleDefByConfigDS(ConfigID, ShowAll)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return dsData
    End Function
    ''' <summary>
    ''' Forwards ElementID and FacesID in that order to either backend. ReadDataSet reaches this
    ''' method from two different table names.
    ''' </summary>
    Public Function GetModulesByElementIDDS(ByVal ElementID As Integer, ByVal FacesID As Integer) As DataSet
        '************************************************************
        'initialize variables
        Dim dsData As DataSet

        Try
            Select Case Settings.TypeOfConnection
                Case "WS"
                    'if using the webservice:
                    Dim MyModules As ModulesWS.ModulesWse
                    MyModules = Me.GetProxy
                    dsData = MyModules.GetModulesByElementIDDS(ElementID, FacesID)
                Case "LAN"
                    'if Using the library:
                    Dim MyModules As New beldaVan.Data.ModulesDB(Settings.LANLocation)
                    MyModules.ThrowErrors = True
                    dsData = MyModules.GetModulesByElementIDDS(ElementID, FacesID)
            End Select
        Catch ex As Exception
            Throw New ApplicationException(Exceptions.HandleError(ex))
        End Try
        Return dsData
    End Function
    ''' <summary>
    ''' Refills the cache for one named reader. The method picks a Get*DS method from the table and
    ''' function names, calls it with values taken from Parameters by position, and stores the
    ''' DataSet under a key built from all three inputs with the given expiration info. A name pair
    ''' that matches no case adds nothing and raises nothing. An exception from the reader
    ''' propagates out of this routine, because it has no Try, and in that case Cache.Add is never
    ''' reached.
    ''' </summary>
    Friend Sub ReadDataSet(ByVal FunctionName As String, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As Exception, ByVal Parameters As beldaVan.Cache.funcParameters)
        ' Both names are lowercased only for matching, so callers may pass any casing. The
        ' original, unlowered FunctionName and Table are what go into ReturnKey.
        Select Case Table.ToLower
            Case "modulelink"
                Select Case FunctionName.ToLower
                    Case "getmodulelinkds"
                        ' GetModuleLinkDS takes no arguments, so Parameters only contributes to
                        ' the cache key here.
                        Cache.Add(CacheManager.ReturnKey(FunctionName, Table, Parameters), GetModuleLinkDS, expInfo)
                End Select
            Case "moduledef"
                Select Case FunctionName.ToLower
                    Case "getmoduledefds"
                        ' Each Parameters lookup names a position and a fallback that match the
                        ' Optional defaults of GetModuleDefDS. For example, with position 0
                        ' holding 7, the call becomes GetModuleDefDS(7, PortalID, ShowAll), where
                        ' PortalID and ShowAll are whatever Parameters yields for positions 1 and
                        ' 2 given the fallbacks -1 and True; CInt and CBool then convert each
                        ' Value to the type the reader expects.
                        Cache.Add(CacheManager.ReturnKey(FunctionName, Table, Parameters), GetModuleDefDS(CInt(Parameters(0, -1).Value), CInt(Parameters(1, -1).Value), CBool(Parameters(2, True).Value)), expInfo)
                    Case "getmoduledefbyconfigds"
                        ' GetModuleDefByConfigDS has no Optional defaults of its own, so -1 and
                        ' False are chosen here. Position 1 must hold something CBool can convert,
                        ' or the conversion throws before the reader runs.
                        Cache.Add(CacheManager.ReturnKey(FunctionName, Table, Parameters), GetModuleDefByConfigDS(CInt(Parameters(0, -1).Value), CBool(Parameters(1, False).Value)), expInfo)
                    Case "getmodulesbyelementidds"
                        Cache.Add(CacheManager.ReturnKey(FunctionName, Table, Parameters), GetModulesByElementIDDS(CInt(Parameters(0, -1).Value), CInt(Parameters(1, -1).Value)), expInfo)
                End Select
            Case "modules"
                Select Case FunctionName.ToLower
                    Case "getmodulesds"
                        ' Only position 0 is read, with -1 as the fallback for the required
                        ' ConfigID of GetModulesDS.
                        Cache.Add(CacheManager.ReturnKey(FunctionName, Table, Parameters), GetModulesDS(CInt(Parameters(0, -1).Value)), expInfo)
                    Case "getmodulesbyelementidds"
                        Cache.Add(CacheManager.ReturnKey(FunctionName, Table, Parameters), GetModulesByElementIDDS(CInt(Parameters(0, -1).Value), CInt(Parameters(1, -1).Value)), expInfo)
                End Select
            Case "modulelist"
                Select Case FunctionName.ToLower
                    Case "getmodulelistds"
                        ' Called with no arguments, so on the LAN path this ends up as the -1 that
                        ' GetModuleListDS passes to ModulesDB.
                        Cache.Add(CacheManager.ReturnKey(FunctionName, Table, Parameters), GetModuleListDS(), expInfo)
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Caches one record as a DataSet under a key formed from the table name and the ID. A table
    ''' name outside the four cases adds nothing, and an exception from the single-record reader
    ''' propagates because there is no Try here.
    ''' </summary>
    Friend Sub ReadRecord(ByVal ID As Integer, ByVal Table As String, ByVal expInfo As beldaVan.Cache.expParamters, ByRef exError As Exception)
        Select Case Table.ToLower
            Case "modulelink"
                ' The key uses Table as passed, not lowercased. For example, Table ModuleLink with
                ' ID 42 gives the key ModuleLink:42, while modulelink with the same ID gives
                ' modulelink:42, so two casings of one table produce two separate entries.
                Cache.Add(Table & ":" & ID, GetSingleModuleLinkDS(ID), expInfo)
            Case "moduledef"
                Cache.Add(Table & ":" & ID, GetSingleModuleDefDS(ID), expInfo)
            Case "modules"
                Cache.Add(Table & ":" & ID, GetSingleModulesDS(ID), expInfo)
            Case "modulelist"
                Cache.Add(Table & ":" & ID, GetSingleModuleListDS(ID), expInfo)
        End Select
    End Sub
End Class
End Namespace
