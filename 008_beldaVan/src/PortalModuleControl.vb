' Base user control for portal modules. A host calls PrepModule with the portal settings and the
' module's settings. That fills the shared fields and builds the Utilities helper that the cache
' and operation-logging methods depend on. The cache methods scope each key to the module by
' prefixing its ID unless Global is set, use the module's cache time unless ForceCacheTime
' overrides it, and turn exceptions into a False or Nothing result. IsEditable and IsViewable
' remember their first answer for the control's lifetime. The context and object accessors fall
' back to the PortalSettings held in the request's Items when PrepModule has not supplied one.
Imports System.ComponentModel
Imports LOGIKERR = Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Data
Imports beldaVan.Security
Imports beldaVan.Settings
Imports beldaVan.Core.Portal
Imports beldaVan.Core.Support
Imports System.Web.UI
Imports System.Web

Public Class PortalModuleControl
    Inherits System.Web.UI.UserControl

#Region "Private Declarations"
    Private _SectionTypes As Sections
    Private _UserProfile As UserProfile
    Private _moduleConfiguration As ModuleSettings
    ''' <summary>
    ''' Set by PrepModule, or lazily from the request's Items("PortalSettings") by the context and
    ''' object accessors; hidden from the designer's property browser.
    ''' </summary>
    <Browsable(False)> Public Shadows PortalSettings As PortalSettings
#End Region

    Delegate Sub RefreshEventHandler()

    Event Refresh As RefreshEventHandler

    ''' <summary>
    ''' Raises Refresh synchronously for each attached handler; with no handler attached, nothing
    ''' happens.
    ''' </summary>
    Public Sub RefreshControl()
        RaiseEvent Refresh()
    End Sub

#Region " Cache Methods "
    ''' <summary>
    ''' Unlike the StoreCache overloads, this one has no guard for a missing Utilities or a zero
    ''' cache time. A zero time is passed on to the helper. An unprepared control ends in the catch
    ''' and returns Nothing; otherwise the helper's DataSet is returned.
    ''' </summary>
    Public Function StoreAllCache(ByVal Key As String, ByRef aSqlDataReader As SqlClient.SqlDataReader, Optional ByVal UpdateIfPresent As Boolean = False, Optional ByVal [Global] As Boolean = False, Optional ByVal ForceCacheTime As Integer = -2, Optional ByRef tDataSet As DataSet = Nothing) As DataSet
        Try
            Dim aCacheTime = _moduleConfiguration.CacheTime
            ' Any value above -2, including -1 and 0, replaces the module's cache time, while the
            ' default -2 keeps it; e.g. CacheTime 300 with ForceCacheTime 0 passes 0 on.
            If (ForceCacheTime > -2) Then aCacheTime = ForceCacheTime

            If Not [Global] Then
                ' Scopes the key to this module so equal key names from different modules do not
                ' collide: module 42 with key "list" becomes "Mod:42:list". Global entries use the
                ' bare key, so reads must pass the same Global flag as the store.
                Key = "Mod:" & _moduleConfiguration.IDModules & ":" & Key
            End If
            Return utilities.StoreAllCache(Key, aSqlDataReader, aCacheTime, UpdateIfPresent, tDataSet)
        Catch Ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Object overload. Returns False when Application or Utilities is missing, which is the case
    ''' before PrepModule has run.
    ''' </summary>
    Public Function StoreCache(ByVal Key As String, ByRef anObject As Object, Optional ByVal UpdateIfPresent As Boolean = False, Optional ByVal [Global] As Boolean = False, Optional ByVal ForceCacheTime As Integer = -2) As Boolean
        If (Application Is Nothing) Or Utilities Is Nothing Then Return False
        Dim aCacheTime = _moduleConfiguration.CacheTime
        If (ForceCacheTime > -2) Then aCacheTime = ForceCacheTime

        ' A zero effective cache time means nothing is stored, yet True is returned, so a disabled
        ' cache counts as success and a later read may find nothing.
        If aCacheTime = 0 Then Return True

        Try
            If Not [Global] Then
                Key = "Mod:" & _moduleConfiguration.IDModules & ":" & Key
            End If
            Return Utilities.StoreAnyCache(Key, anObject, aCacheTime, UpdateIfPresent)
        Catch Ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Reader overload with the same guards, key scoping and time override as the object overload;
    ''' onlyCurrent, CloseReader and tDataSet are forwarded unchanged to the helper.
    ''' </summary>
    Public Function StoreCache(ByVal Key As String, ByRef aSqlDataReader As SqlClient.SqlDataReader, Optional ByVal onlyCurrent As Boolean = True, Optional ByVal CloseReader As Boolean = False, Optional ByVal UpdateIfPresent As Boolean = False, Optional ByVal [Global] As Boolean = False, Optional ByVal ForceCacheTime As Integer = -2, Optional ByRef tDataSet As DataSet = Nothing) As Boolean
        If (Application Is Nothing) Or Utilities Is Nothing Then Return False
        Dim aCacheTime = _moduleConfiguration.CacheTime
        If (ForceCacheTime > -2) Then aCacheTime = ForceCacheTime

        If aCacheTime = 0 Then Return True

        Try
            If Not [Global] Then
                Key = "Mod:" & _moduleConfiguration.IDModules & ":" & Key
            End If
            Return Utilities.StoreCache(Key, aSqlDataReader, aCacheTime, onlyCurrent, CloseReader, UpdateIfPresent, tDataSet)
        Catch Ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' DataSet overload; onlyRecordID, 0 by default, is forwarded to the helper along with the
    ''' optional tDataSet.
    ''' </summary>
    Public Function StoreCache(ByVal Key As String, ByRef aDataSet As DataSet, Optional ByVal onlyRecordID As Integer = 0, Optional ByVal UpdateIfPresent As Boolean = False, Optional ByVal [Global] As Boolean = False, Optional ByVal ForceCacheTime As Integer = -2, Optional ByRef tDataSet As DataSet = Nothing) As Boolean
        If (Application Is Nothing) Or Utilities Is Nothing Then Return False
        Dim aCacheTime = _moduleConfiguration.CacheTime
        If (ForceCacheTime > -2) Then aCacheTime = ForceCacheTime

        If aCacheTime = 0 Then Return True
        Try
            If Not [Global] Then
                Key = "Mod:" & _moduleConfiguration.IDModules & ":" & Key
            End If
            Return Utilities.StoreCache(Key, aDataSet, aCacheTime, onlyRecordID, UpdateIfPresent, tDataSet)
        Catch Ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' The effective cache time is passed to the helper on reads as well. Any exception, including
    ''' one from a control PrepModule never prepared, yields False rather than propagating.
    ''' </summary>
    Public Function ReadCache(ByVal Key As String, ByRef aDataSet As DataSet, Optional ByVal [Global] As Boolean = False, Optional ByVal ForceCacheTime As Integer = -2) As Boolean
        Try
            Dim aCacheTime = _moduleConfiguration.CacheTime
            If (ForceCacheTime > -2) Then aCacheTime = ForceCacheTime
            If Not [Global] Then
                Key = "Mod:" & _moduleConfiguration.IDModules & ":" & Key
            End If
            Return Utilities.ReadCache(Key, aDataSet, aCacheTime)
        Catch Ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Counterpart of the object StoreCache overload, reading through ReadAnyCache.
    ''' </summary>
    Public Function ReadCache(ByVal Key As String, ByRef anObject As Object, Optional ByVal [Global] As Boolean = False, Optional ByVal ForceCacheTime As Integer = -2) As Boolean
        Try
            Dim aCacheTime = _moduleConfiguration.CacheTime
            If (ForceCacheTime > -2) Then aCacheTime = ForceCacheTime
            If Not [Global] Then
                Key = "Mod:" & _moduleConfiguration.IDModules & ":" & Key
            End If
            Return Utilities.ReadAnyCache(Key, anObject, aCacheTime)
        Catch Ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' TableIndex, 0 by default, is forwarded to the helper together with the scoped key and cache
    ''' time.
    ''' </summary>
    Public Function ReadCache(ByVal Key As String, ByRef aDataView As DataView, Optional ByVal TableIndex As Integer = 0, Optional ByVal [Global] As Boolean = False, Optional ByVal ForceCacheTime As Integer = -2) As Boolean
        Try
            Dim aCacheTime = _moduleConfiguration.CacheTime
            If (ForceCacheTime > -2) Then aCacheTime = ForceCacheTime

            If Not [Global] Then
                Key = "Mod:" & _moduleConfiguration.IDModules & ":" & Key
            End If
            Return Utilities.ReadCache(Key, aDataView, aCacheTime, TableIndex)
        Catch Ex As Exception
            Return False
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Must run before the cache and logging methods, which use the module settings and the
    ''' Utilities built here from the portal connection and this control's context, request,
    ''' application and server. On an exception it publishes it and falls through to the function's
    ''' default result, False.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Function PrepModule(ByRef tSettings As PortalSettings, ByRef tModule As ModuleSettings) As Boolean
        Try
            _SectionTypes = tSettings.SectionTypes
            _UserProfile = tSettings.CurrentUser
            PortalSettings = tSettings
            _PortalID = tSettings.IDPortal
            _moduleConfiguration = tModule
            Utilities = New Core.Support.Utilities(tSettings.Connection, MyBase.Context, Me.Request, Me.Application, Me.Server)
            Return True
        Catch Ex As Exception
            LOGIKERR.ExceptionManager.Publish(Ex)
        End Try
    End Function

    Dim _RootModule As PortalModuleControl
    Dim _IsError As Boolean
    Dim _ex As Exception
    Dim _IsSupport As Boolean
    Public Utilities As Utilities = Nothing

    ''' <summary>
    ''' Assigning an exception also sets IsError and publishes it, so one assignment both logs and
    ''' flags a failure; the getter returns the last exception stored.
    ''' </summary>
    Public Property errorException() As Exception
        Get
            Return _ex
        End Get
        Set(ByVal Value As Exception)
            _IsError = True
            LOGIKERR.ExceptionManager.Publish(Value)
            _ex = Value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public ReadOnly Property SectionTypes() As Sections
        Get
            Try
                Return _SectionTypes
            Catch Ex As Exception
                LOGIKERR.ExceptionManager.Publish(Ex)
            End Try
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Function SetSectionTypes(ByRef Value As Sections) As Boolean
        Try
            _SectionTypes = Value
            Return True
        Catch Ex As Exception
            LOGIKERR.ExceptionManager.Publish(Ex)
        End Try
    End Function

    ''' <summary>
    ''' When no profile has been supplied, a new UserProfile is created and kept, so later calls
    ''' return that same object instead of Nothing.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public ReadOnly Property CurrentUser() As UserProfile
        Get
            Try
                If _UserProfile Is Nothing Then
                    _UserProfile = New Security.UserProfile
                    Return _UserProfile
                Else
                    Return _UserProfile
                End If
            Catch Ex As Exception
                LOGIKERR.ExceptionManager.Publish(Ex)
            End Try
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Function SetCurrentProfile(ByRef Value As UserProfile) As Boolean
        Try
            _UserProfile = Value
            Return True
        Catch Ex As Exception
            LOGIKERR.ExceptionManager.Publish(Ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 until a module configuration has been assigned.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public ReadOnly Property IDModules() As Integer
        Get
            If _moduleConfiguration Is Nothing Then
                Return 0
            End If
            Return _moduleConfiguration.IDModules
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Property RootModule() As PortalModuleControl
        Get
            Return _RootModule
        End Get
        Set(ByVal Value As PortalModuleControl)
            _RootModule = Value
        End Set
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Property IsSupport() As Boolean
        Get
            Return _IsSupport
        End Get
        Set(ByVal Value As Boolean)
            _IsSupport = Value
        End Set
    End Property

    Dim _PortalID As Integer = 0

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            _PortalID = Value
        End Set
    End Property

    ''' <summary>
    ''' Tri-state cache held in an Integer initialised from False, i.e. 0: 0 means not yet decided,
    ''' 1 editable, 2 not. The first call decides and later calls reuse the result, so role or
    ''' display-view changes later in the control's life are not reflected.
    ''' </summary>
    Dim _isEditable As Integer = False
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public ReadOnly Property IsEditable() As Boolean
        Get
            Try
                If _isEditable = 0 Then
                    Dim aPortalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)
                    If Not _moduleConfiguration Is Nothing Then
                        ' Editing needs both membership in the module's edit roles and a request
                        ' item "User.DisplayView" other than 0. Without a module configuration the
                        ' answer is fixed at not editable.
                        If UserProfile.IsInRoles(_moduleConfiguration.AuthorizedEditRoles) And Not Context.Items("User.DisplayView") = 0 Then
                            _isEditable = 1
                        Else
                            _isEditable = 2
                        End If
                    Else
                        _isEditable = 2
                    End If
                End If
            Catch Ex As Exception
                LOGIKERR.ExceptionManager.Publish(Ex)
            End Try
            ' If the check threw, the state is still 0, so False is returned now and the next call
            ' evaluates again.
            Return (_isEditable = 1)
        End Get
    End Property

    ''' <summary>
    ''' Same tri-state scheme as IsEditable, but based only on the module's view roles.
    ''' </summary>
    Dim _isViewable As Integer = False
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public ReadOnly Property IsViewable() As Boolean
        Get
            Try
                If _isViewable = 0 Then
                    Dim aPortalSettings As PortalSettings = CType(HttpContext.Current.Items("PortalSettings"), PortalSettings)

                    ' This dereferences the module configuration directly; without one the
                    ' exception is published, False is returned and the state stays 0.
                    If UserProfile.IsInRoles(_moduleConfiguration.AuthorizedViewRoles) Then
                        _isViewable = 1
                    Else
                        _isViewable = 2
                    End If
                End If
            Catch Ex As Exception
                LOGIKERR.ExceptionManager.Publish(Ex)
            End Try
            Return (_isViewable = 1)
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(False)> Public Property ModuleConfiguration() As ModuleSettings
        Get
            Try
                Return _moduleConfiguration
            Catch Ex As Exception
                LOGIKERR.ExceptionManager.Publish(Ex)
            End Try
        End Get
        Set(ByVal Value As ModuleSettings)
            _moduleConfiguration = Value
        End Set
    End Property

    ''' <summary>
    ''' Logs an operation against the portal's active element, the portal's current user and this
    ''' module through Utilities. The result counts as success when it converts to a nonzero
    ''' Integer. PrepModule must have run first.
    ''' </summary>
    Public Function RecordOperation(Optional ByVal Operation As OperationFunction = OperationFunction.System, Optional ByVal Notes As String = "") As Boolean
        If CInt(Utilities.RecordOperation(PortalSettings.ActiveElement.ElementID, PortalSettings.CurrentUser.UserID, Operation, _moduleConfiguration.IDModules, Notes)) <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Shared pass-through to PortalSettings.ReturnInt with the same default of -1.
    ''' </summary>
    Public Shared Function ReturnInt(ByRef obj As Object, Optional ByVal returnVal As Integer = -1) As Integer
        Return PortalSettings.ReturnInt(obj, returnVal)
    End Function

    ''' <summary>
    ''' A SYS user passes when IgnoreState is set or the portal user's StateModule is nonzero.
    ''' Anyone else needs the module's edit roles plus either IgnoreState, or ViewModules of at
    ''' least 1 on this control's user and a nonzero StateModule. Example: IgnoreState False and
    ''' StateModule 0 gives False even for SYS.
    ''' </summary>
    Public Function EditMode(Optional ByVal EditRoles As String = "", Optional ByVal IgnoreState As Boolean = False) As Boolean
        If (UserProfile.IsInRole("SYS") And (IgnoreState Or (Not IgnoreState And PortalSettings.CurrentUser.StateModule <> 0))) Then
            Return True
        ElseIf (((Not IgnoreState And CurrentUser.ViewModules >= 1 And PortalSettings.CurrentUser.StateModule <> 0) Or IgnoreState) And UserProfile.IsInRoles(ModuleConfiguration.AuthorizedEditRoles)) Then
            ' A non-empty EditRoles must also match the user; an empty one adds no further
            ' requirement.
            If EditRoles.Length > 0 AndAlso UserProfile.IsInRoles(EditRoles) Then
                Return True
            ElseIf EditRoles.Length = 0 Then
                Return True
            Else : Return False
            End If
        Else
            Return False
        End If
    End Function

    Dim _Settings As Core.Support.KeyedList
    ''' <summary>
    ''' When PrepModule has not set PortalSettings, it is taken from the request's
    ''' Items("PortalSettings") and kept for later calls; the read itself is delegated.
    ''' </summary>
    Public Function ReadContext(ByVal key As String, Optional ByRef value As Object = Nothing, Optional ByVal FailZeroString As Boolean = True) As Boolean

        If PortalSettings Is Nothing Then PortalSettings = CType(Context.Items("PortalSettings"), PortalSettings)
        Return PortalSettings.ReadContext(key, value, FailZeroString)
    End Function

    ''' <summary>
    ''' Also turned on by assigning errorException; setting it directly publishes nothing.
    ''' </summary>
    Public Property IsError() As Boolean
        Get
            Return _IsError
        End Get
        Set(ByVal Value As Boolean)
            _IsError = Value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy PortalSettings lookup as ReadContext; key, type, value and Index are passed
    ''' through unchanged.
    ''' </summary>
    Public Function ReadObject(ByVal key As String, ByVal aType As Type, ByRef value As Object, Optional ByRef Index As Integer = 0) As Boolean
        If PortalSettings Is Nothing Then PortalSettings = CType(Context.Items("PortalSettings"), PortalSettings)
        Return PortalSettings.ReadObject(key, aType, value, Index)
    End Function

    ''' <summary>
    ''' Same lazy PortalSettings lookup; NotIfExists is forwarded to PortalSettings.SetContext.
    ''' </summary>
    Public Function SetContext(ByVal key As String, ByRef value As Object, Optional ByVal NotIfExists As Boolean = False) As Boolean
        If PortalSettings Is Nothing Then PortalSettings = CType(Context.Items("PortalSettings"), PortalSettings)
        Return PortalSettings.SetContext(key, value, NotIfExists)
    End Function

    ''' <summary>
    ''' Same lazy PortalSettings lookup, returning whatever PortalSettings.SetObject returns.
    ''' </summary>
    Public Function SetObject(ByVal key As String, ByRef value As Object, Optional ByVal Index As Integer = 0) As Object
        If PortalSettings Is Nothing Then PortalSettings = CType(Context.Items("PortalSettings"), PortalSettings)
        Return PortalSettings.SetObject(key, value, Index)
    End Function
End Class
