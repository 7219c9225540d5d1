' Holds one module's placement and display settings for a page: pane, order, title, images, roles,
' CSS classes, alignment, size and the controls that render it. Objects are filled by one of four
' LoadModule overloads (by module ID through ModulesDB, from a positioned SqlDataReader, from a
' DataRowView, or from explicit arguments), which the constructors call. LoadDefinition separately
' fills only the definition fields for a module-definition GUID. Every loader catches its own
' exceptions, publishes them through the Exception Management Application Block and reports
' failure as a False return, so fields assigned before a failing column keep their new values.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Data


Namespace Settings

Public Class ModuleSettings

    ''' <summary>
    ''' Numeric and Boolean fields start at 0 or False until a loader or setter assigns them.
    ''' </summary>
    Private _IDModules As Integer
    Private _ModuleDefID As Integer
    Private _FacesID As Integer
    Private _CacheTime As Integer
    Private _ModuleOrder As Integer
    ''' <summary>
    ''' String fields start as empty strings so getters return "" on a freshly built object; a
    ''' loader that fails part-way leaves the remaining strings at "".
    ''' </summary>
    Private _PaneName As String = ""
    Private _ModuleTitle As String = ""
    Private _FriendlyName As String = ""
    Private _ModuleImage As String = ""
    Private _ModuleImgTitle As String = ""
    Private _ModuleImgBody As String = ""
    Private _AuthorizedEditRoles As String = ""
    Private _AuthorizedViewRoles As String = ""
    ''' <summary>
    ''' Filled from the ShowMobile column or argument, but exposed only through the RequireLogin
    ''' property.
    ''' </summary>
    Private _ShowMobile As Integer
    Private _DesktopSrc As String = ""
    Private _MobileSrc As String = ""
    Private _DefaultMod As Boolean
    Private _ElementId As Integer
    Private _ModuleAlign As Integer
    Private _ModuleVAlign As Integer
    Private _ModuleWidth As String = ""
    Private _ModuleHeight As String = ""
    Private _TitleVisible As Boolean
    Private _ModuleVisible As Boolean
    Private _cssTitle As String = ""
    Private _cssBody As String = ""

    ''' <summary>
    ''' No loader in this class assigns _OrderBy, _FromField, _WhereField, _TitleField or
    ''' _PortalField; they change only through their setters.
    ''' </summary>
    Private _OrderBy As String = ""
    Private _FromField As String = ""
    ''' <summary>
    ''' Assigned by LoadDefinition from its argument and by the reader and row loaders from the
    ''' mdGUID column.
    ''' </summary>
    Private _mdGUID As String = ""
    Private _WhereField As String = ""
    Private _TitleField As String = ""
    Private _PortalField As String = ""
    Private _Release As Integer
    Private _hrSep As Integer
    Private _ItemID As Integer
    ''' <summary>
    ''' Set by the title/element constructor and by every LoadModule overload.
    ''' </summary>
    Private _SingleItem As Boolean
    ''' <summary>
    ''' _AllowConfig, _AllowDelete and _AllowEdit are changed only through their setters, never by a
    ''' loader here.
    ''' </summary>
    Private _AllowConfig As Boolean
    Private _AllowDelete As Boolean
    Private _AllowEdit As Boolean
    Private _EditSrc As String = ""
    Private _Movable As Integer
    Private _Collapsible As Integer
    ''' <summary>
    ''' Default wrapper control name, kept unless a loader or the setter replaces it; the reader and
    ''' row loaders always overwrite it from the WrapperSrc column.
    ''' </summary>
    Private _WrapperSrc As String = "dModulePlain.ascx"
    Private _HideAdmin As Boolean

    ''' <summary>
    ''' Definition-level values; only LoadDefinition and the reader and row loaders assign them, and
    ''' their properties are read-only.
    ''' </summary>
    Private _DefInternal As Boolean
    Private _DefTabID As Integer
    Private _DefElementsID As Integer
    Private _DefPortalID As Integer

    ''' <summary>
    ''' Leaves every field at its initializer value, so ModuleVisible is False here, unlike every
    ''' other constructor and loader path, which sets it to True.
    ''' </summary>
    Public Sub New()
        ' do nothing
    End Sub

    ''' <summary>
    ''' The reader must already be positioned on a row; the Boolean result of LoadModule is
    ''' discarded, so a failed load only shows up as a published exception.
    ''' </summary>
    Public Sub New(ByRef aSR As SqlDataReader)
        LoadModule(aSR)
    End Sub

    ''' <summary>
    ''' Same as the reader constructor but reads the columns of a DataRowView; a Nothing row leaves
    ''' the object at its defaults with ModuleVisible False.
    ''' </summary>
    Public Sub New(ByRef aSR As DataRowView)
        LoadModule(aSR)
    End Sub

    ''' <summary>
    ''' Queries the module by ID through ModulesDB; when no row comes back, the object keeps its
    ''' defaults and nothing tells the caller.
    ''' </summary>
    Public Sub New(ByVal tModuleID As Integer, ByVal ConnectionString As String)
        LoadModule(tModuleID, ConnectionString)
    End Sub

    ''' <summary>
    ''' Builds a settings object without touching the database, for callers that need only a title,
    ''' a single-item flag and an element ID.
    ''' </summary>
    Public Sub New(ByVal tModuleTitle As String, ByVal tSingleItem As Boolean, ByVal tElementID As Integer)
        ' Marks the module visible, matching what the loaders do; the string blanking that follows
        ' repeats the field initializers.
        _ModuleVisible = True
        _PaneName = ""
        _ModuleTitle = ""
        _ModuleImage = ""
        _ModuleImgTitle = ""
        _ModuleImgBody = ""
        _AuthorizedEditRoles = ""
        _AuthorizedViewRoles = ""
        _ModuleWidth = ""
        _ModuleHeight = ""
        _cssTitle = ""
        _cssBody = ""
        _EditSrc = ""
        _DesktopSrc = ""
        _MobileSrc = ""


        _PaneName = ""
        ' Only title, single-item flag and element ID come from the arguments; every other field
        ' keeps its default, including WrapperSrc.
        _ModuleTitle = tModuleTitle
        _SingleItem = tSingleItem
        _ElementId = tElementID
    End Sub

    ''' <summary>
    ''' Forwards all arguments to the explicit LoadModule overload. The second argument, tTabID,
    ''' lands in that overload's tFacesID slot and is therefore stored as FacesID.
    ''' </summary>
    Public Sub New(ByVal tModuleID As Integer, ByVal tTabID As Integer, ByVal tModuleDefID As Integer, ByVal tModuleOrder As Integer, _
                   ByVal tPaneName As String, ByVal tModuleTitle As String, ByVal tAuthorizedEditRoles As String, ByVal tCacheTime As Integer, _
                   ByVal tShowMobile As Boolean, ByVal tModuleImage As String, ByVal tElementID As Integer, ByVal tAuthorizedViewRoles As String, _
                   ByVal tModuleImgTitle As String, ByVal tModuleImgBody As String, ByVal tModuleAlign As Integer, ByVal tTitleVisible As Boolean, _
                   ByVal tcssTitle As String, ByVal tcssBody As String, ByVal thrSep As Integer, ByVal tModItemID As Integer, _
                   ByVal tSingleItem As Boolean, ByVal tModuleWidth As String, ByVal tModuleHeight As String, _
                   ByVal tRelease As Integer, ByVal tDesktopSrc As String, ByVal tMobileSrc As String, ByVal tEditSrc As String, _
                   ByVal tWrapperSrc As String, ByVal tCollapsible As Integer, ByVal tMovable As Integer, ByVal tFriendlyName As String, _
                   ByVal tModuleVAlign As Integer)
        ' Sets visibility before loading, because the explicit LoadModule overload never assigns
        ' _ModuleVisible.
        _ModuleVisible = True
        _PaneName = ""
        _ModuleTitle = ""
        _ModuleImage = ""
        _ModuleImgTitle = ""
        _ModuleImgBody = ""
        _AuthorizedEditRoles = ""
        _AuthorizedViewRoles = ""
        _ModuleWidth = ""
        _ModuleHeight = ""
        _cssTitle = ""
        _cssBody = ""
        _EditSrc = ""
        _DesktopSrc = ""
        _MobileSrc = ""
        ' Argument order differs from this constructor's parameter list: tFriendlyName is passed
        ' before tWrapperSrc, tCollapsible and tMovable to match the LoadModule signature, so any
        ' reordering must be kept in step on both sides.
        LoadModule(tModuleID, tTabID, tModuleDefID, tModuleOrder, tPaneName, tModuleTitle, _
                    tAuthorizedEditRoles, tCacheTime, tShowMobile, tModuleImage, _
                    tElementID, tAuthorizedViewRoles, tModuleImgTitle, tModuleImgBody, _
                    tModuleAlign, tTitleVisible, tcssTitle, tcssBody, thrSep, _
                    tModItemID, tSingleItem, tModuleWidth, tModuleHeight, tRelease, _
                    tDesktopSrc, tMobileSrc, tEditSrc, tFriendlyName, tWrapperSrc, _
                    tCollapsible, tMovable, tModuleVAlign)
    End Sub

    ''' <summary>
    ''' Returns the stored integer unchanged, unlike Movable, which converts its integer to Boolean.
    ''' </summary>
    ReadOnly Property Collapsible() As Integer
        Get
            Collapsible = _Collapsible
        End Get
    End Property

    ''' <summary>
    ''' Any nonzero stored value reads as True; for example 0 gives False, while 1 or -1 both give
    ''' True.
    ''' </summary>
    ReadOnly Property Movable() As Boolean
        Get
            Movable = CBool(_Movable)
        End Get
    End Property


    ''' <summary>
    ''' Lets callers swap the wrapper control after loading; a later reader or row load overwrites
    ''' it again from the database.
    ''' </summary>
    Property WrapperSrc() As String
        Get
            WrapperSrc = _WrapperSrc
        End Get
        Set(ByVal Value As String)
            _WrapperSrc = Value
        End Set
    End Property

    ''' <summary>
    ''' The Def* properties have no setters, so only LoadDefinition or a reader or row load can
    ''' change them.
    ''' </summary>
    ReadOnly Property DefInternal() As Boolean
        Get
            DefInternal = _DefInternal
        End Get
    End Property

    ReadOnly Property DefTabID() As Integer
        Get
            DefTabID = _DefTabID
        End Get
    End Property

    ReadOnly Property DefElementsID() As Integer
        Get
            DefElementsID = _DefElementsID
        End Get
    End Property

    ReadOnly Property DefPortalID() As Integer
        Get
            DefPortalID = _DefPortalID
        End Get
    End Property


    ''' <summary>
    ''' True after any constructor except the parameterless one; loading a row resets it to True
    ''' even if a caller had set it False.
    ''' </summary>
    Property ModuleVisible() As Boolean
        Get
            ModuleVisible = _ModuleVisible
        End Get
        Set(ByVal Value As Boolean)
            _ModuleVisible = Value
        End Set
    End Property

    ''' <summary>
    ''' Module record ID; set from the IDModules column or the first argument of the explicit
    ''' loader.
    ''' </summary>
    Property IDModules() As Integer
        Get
            IDModules = _IDModules
        End Get
        Set(ByVal Value As Integer)
            _IDModules = Value
        End Set
    End Property

    Property ModuleDefID() As Integer
        Get
            ModuleDefID = _ModuleDefID
        End Get
        Set(ByVal Value As Integer)
            _ModuleDefID = Value
        End Set
    End Property

    ''' <summary>
    ''' In the explicit loader path this holds whatever the long constructor received as tTabID.
    ''' </summary>
    Property FacesID() As Integer
        Get
            FacesID = _FacesID
        End Get
        Set(ByVal Value As Integer)
            _FacesID = Value
        End Set
    End Property

    Property CacheTime() As Integer
        Get
            CacheTime = _CacheTime
        End Get
        Set(ByVal Value As Integer)
            _CacheTime = Value
        End Set
    End Property

    Property ModuleOrder() As Integer
        Get
            ModuleOrder = _ModuleOrder
        End Get
        Set(ByVal Value As Integer)
            _ModuleOrder = Value
        End Set
    End Property

    Property PaneName() As String
        Get
            PaneName = _PaneName
        End Get
        Set(ByVal Value As String)
            _PaneName = Value
        End Set
    End Property

    Property ModuleTitle() As String
        Get
            ModuleTitle = _ModuleTitle
        End Get
        Set(ByVal Value As String)
            _ModuleTitle = Value
        End Set
    End Property

    Property FriendlyName() As String
        Get
            FriendlyName = _FriendlyName
        End Get
        Set(ByVal Value As String)
            _FriendlyName = Value
        End Set
    End Property

    Property ModuleImage() As String
        Get
            ModuleImage = _ModuleImage
        End Get
        Set(ByVal Value As String)
            _ModuleImage = Value
        End Set
    End Property

    Property ModuleImgTitle() As String
        Get
            ModuleImgTitle = _ModuleImgTitle
        End Get
        Set(ByVal Value As String)
            _ModuleImgTitle = Value
        End Set
    End Property

    Property ModuleImgBody() As String
        Get
            ModuleImgBody = _ModuleImgBody
        End Get
        Set(ByVal Value As String)
            _ModuleImgBody = Value
        End Set
    End Property

    Property AuthorizedEditRoles() As String
        Get
            AuthorizedEditRoles = _AuthorizedEditRoles
        End Get
        Set(ByVal Value As String)
            _AuthorizedEditRoles = Value
        End Set
    End Property

    Property AuthorizedViewRoles() As String
        Get
            AuthorizedViewRoles = _AuthorizedViewRoles
        End Get
        Set(ByVal Value As String)
            _AuthorizedViewRoles = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes _ShowMobile, the field loaded from the ShowMobile column. When loaded
    ''' through the explicit overload, True is stored as -1 and False as 0.
    ''' </summary>
    Property RequireLogin() As Integer
        Get
            RequireLogin = _ShowMobile
        End Get
        Set(ByVal Value As Integer)
            _ShowMobile = Value
        End Set
    End Property

    Property DesktopSrc() As String
        Get
            DesktopSrc = _DesktopSrc
        End Get
        Set(ByVal Value As String)
            _DesktopSrc = Value
        End Set
    End Property

    Property MobileSrc() As String
        Get
            MobileSrc = _MobileSrc
        End Get
        Set(ByVal Value As String)
            _MobileSrc = Value
        End Set
    End Property

    Property DefaultMod() As Boolean
        Get
            DefaultMod = _DefaultMod
        End Get
        Set(ByVal Value As Boolean)
            _DefaultMod = Value
        End Set
    End Property

    ''' <summary>
    ''' Element ID; the title/element constructor and every LoadModule overload set it.
    ''' </summary>
    Property ElementId() As Integer
        Get
            ElementId = _ElementId
        End Get
        Set(ByVal Value As Integer)
            _ElementId = Value
        End Set
    End Property

    Property ModuleAlign() As Integer
        Get
            ModuleAlign = _ModuleAlign
        End Get
        Set(ByVal Value As Integer)
            _ModuleAlign = Value
        End Set
    End Property
    ''' <summary>
    ''' Vertical alignment, loaded from the ModuleVAlign column or the last argument of the explicit
    ''' loader.
    ''' </summary>
    Property ModuleVAlign() As Integer
        Get
            ModuleVAlign = _ModuleVAlign
        End Get
        Set(ByVal Value As Integer)
            _ModuleVAlign = Value
        End Set
    End Property

    Property ModuleWidth() As String
        Get
            ModuleWidth = _ModuleWidth
        End Get
        Set(ByVal Value As String)
            _ModuleWidth = Value
        End Set
    End Property

    Property ModuleHeight() As String
        Get
            ModuleHeight = _ModuleHeight
        End Get
        Set(ByVal Value As String)
            _ModuleHeight = Value
        End Set
    End Property

    Property TitleVisible() As Boolean
        Get
            TitleVisible = _TitleVisible
        End Get
        Set(ByVal Value As Boolean)
            _TitleVisible = Value
        End Set
    End Property

    Property cssTitle() As String
        Get
            cssTitle = _cssTitle
        End Get
        Set(ByVal Value As String)
            _cssTitle = Value
        End Set
    End Property

    Property cssBody() As String
        Get
            cssBody = _cssBody
        End Get
        Set(ByVal Value As String)
            _cssBody = Value
        End Set
    End Property

    Property OrderBy() As String
        Get
            OrderBy = _OrderBy
        End Get
        Set(ByVal Value As String)
            _OrderBy = Value
        End Set
    End Property

    ''' <summary>
    ''' Definition GUID; the explicit LoadModule overload leaves it unchanged.
    ''' </summary>
    Property mdGUID() As String
        Get
            mdGUID = _mdGUID
        End Get
        Set(ByVal Value As String)
            _mdGUID = Value
        End Set
    End Property

    Property FromField() As String
        Get
            FromField = _FromField
        End Get
        Set(ByVal Value As String)
            _FromField = Value
        End Set
    End Property

    Property WhereField() As String
        Get
            WhereField = _WhereField
        End Get
        Set(ByVal Value As String)
            _WhereField = Value
        End Set
    End Property

    Property TitleField() As String
        Get
            TitleField = _TitleField
        End Get
        Set(ByVal Value As String)
            _TitleField = Value
        End Set
    End Property

    Property PortalField() As String
        Get
            PortalField = _PortalField
        End Get
        Set(ByVal Value As String)
            _PortalField = Value
        End Set
    End Property

    Property Release() As Integer
        Get
            Release = _Release
        End Get
        Set(ByVal Value As Integer)
            _Release = Value
        End Set
    End Property

    Property hrSep() As Integer
        Get
            hrSep = _hrSep
        End Get
        Set(ByVal Value As Integer)
            _hrSep = Value
        End Set
    End Property

    ''' <summary>
    ''' Loaded from the ModItemID column, not from a column named ItemID.
    ''' </summary>
    Property ItemID() As Integer
        Get
            ItemID = _ItemID
        End Get
        Set(ByVal Value As Integer)
            _ItemID = Value
        End Set
    End Property

    Property SingleItem() As Boolean
        Get
            SingleItem = _SingleItem
        End Get
        Set(ByVal Value As Boolean)
            _SingleItem = Value
        End Set
    End Property

    ''' <summary>
    ''' HideAdmin and DefaultMod are never assigned by a loader here; they keep False unless a
    ''' setter is called.
    ''' </summary>
    Property HideAdmin() As Boolean
        Get
            HideAdmin = _HideAdmin
        End Get
        Set(ByVal Value As Boolean)
            _HideAdmin = Value
        End Set
    End Property

    Property AllowConfig() As Boolean
        Get
            AllowConfig = _AllowConfig
        End Get
        Set(ByVal Value As Boolean)
            _AllowConfig = Value
        End Set
    End Property

    Property AllowDelete() As Boolean
        Get
            AllowDelete = _AllowDelete
        End Get
        Set(ByVal Value As Boolean)
            _AllowDelete = Value
        End Set
    End Property

    Property AllowEdit() As Boolean
        Get
            AllowEdit = _AllowEdit
        End Get
        Set(ByVal Value As Boolean)
            _AllowEdit = Value
        End Set
    End Property

    ''' <summary>
    ''' Edit control source; LoadDefinition and every LoadModule overload can replace it.
    ''' </summary>
    Property EditSrc() As String
        Get
            EditSrc = _EditSrc
        End Get
        Set(ByVal Value As String)
            _EditSrc = Value
        End Set
    End Property

    ''' <summary>
    ''' Looks up one module row by ID and delegates the column copying to the SqlDataReader
    ''' overload. Returns False when the query yields no reader, no row, a failed column copy or an
    ''' exception; True only after a full copy.
    ''' </summary>
    Public Function LoadModule(ByVal IDModule As Integer, ByVal ConnectionString As String) As Boolean
        Dim aRC As Boolean = True
        Try
            Dim aSR As SqlDataReader
            Dim aDB As New ModulesDB(ConnectionString)
            aSR = aDB.GetSingleModules(IDModule)
            ' Read advances to the first row; only that row is used even if the query returns
            ' more.
            If Not aSR Is Nothing AndAlso aSR.Read Then
                ' The reader overload publishes its own errors, so here only its False result is
                ' passed on.
                If Not LoadModule(aSR) Then aRC = False
            Else
                aRC = False
            End If
            ' Closes the reader once the row has been copied, because the settings object keeps no
            ' reference to it.
            If Not aSR Is Nothing Then aSR.Close()
            aDB = Nothing
        Catch tException As Exception
            ExceptionManager.Publish(tException)
            aRC = False
        End Try
        Return aRC
    End Function

    ''' <summary>
    ''' Loads only the definition-level fields for a module-definition GUID, leaving placement,
    ''' title and role fields untouched. When no row matches, the result is still True and nothing
    ''' changes; only an exception gives False.
    ''' </summary>
    Public Function LoadDefinition(ByVal mdGUID As String, ByVal ConnectionString As String) As Boolean
        Dim aRC As Boolean = True
        Dim aDB As ModulesDB
        Dim aSR As SqlDataReader
        Try
            aDB = New ModulesDB(ConnectionString)
            aSR = aDB.GetSingleModuleDef(mdGUID)
            If Not aSR Is Nothing AndAlso aSR.Read Then
                ' The GUID is stored only after a row has been found, so a missed lookup keeps the
                ' previous _mdGUID.
                _mdGUID = mdGUID
                ' The definition row uses the IDModuleDef column for the definition ID, whereas
                ' module rows use ModuleDefID.
                _FriendlyName = aSR("FriendlyName")
                _ModuleDefID = aSR("IDModuleDef")
                _EditSrc = aSR("EditSrc")
                _DesktopSrc = aSR("DesktopSrc")
                _MobileSrc = aSR("MobileSrc")
                ' Column values are converted late-bound to each field's type; a database null or
                ' an unconvertible value throws and ends the copy at that column.
                _DefInternal = aSR("DefInternal")
                _DefTabID = aSR("DefTabID")
                _DefElementsID = aSR("DefElementsID")
                _DefPortalID = aSR("DefPortalID")
            End If
            If Not aSR Is Nothing Then aSR.Close()
            aDB = Nothing
        Catch tException As Exception
            ExceptionManager.Publish(tException)
            aRC = False
        Finally
            ' Runs on the exception path too; closing a SqlDataReader that is already closed has
            ' no effect, so the second Close after a normal run is harmless.
            If Not aSR Is Nothing Then aSR.Close()
            aSR = Nothing
        End Try
        Return aRC
    End Function

    ''' <summary>
    ''' Copies one module row from a DataRowView into the fields, using the same column names as the
    ''' SqlDataReader overload. A Nothing row returns True and changes nothing.
    ''' </summary>
    Public Function LoadModule(ByRef aSR As DataRowView) As Boolean
        Dim aRC As Boolean = True
        Try
            ' Guards only against a Nothing row; a missing column name or a null value throws, is
            ' published, and yields False after the earlier fields have been set.
            If Not aSR Is Nothing Then
                ' Visibility is not a column; every row load marks the module visible.
                _ModuleVisible = True
                _IDModules = aSR("IDModules")
                _FriendlyName = aSR("FriendlyName")
                _ModuleDefID = aSR("ModuleDefID")
                _FacesID = aSR("FacesID")
                _CacheTime = aSR("CacheTime")
                _ModuleOrder = aSR("ModuleOrder")
                _PaneName = aSR("PaneName")
                _ModuleTitle = aSR("ModuleTitle")
                _ModuleImage = aSR("ModuleImage")
                _ModuleImgTitle = aSR("ModuleImgTitle")
                _ModuleImgBody = aSR("ModuleImgBody")
                _AuthorizedEditRoles = aSR("AuthorizedEditRoles")
                _AuthorizedViewRoles = aSR("AuthorizedViewRoles")
                ' The ShowMobile column feeds the field that RequireLogin exposes.
                _ShowMobile = aSR("ShowMobile")
                _ElementId = aSR("ElementId")
                _ModuleAlign = aSR("ModuleAlign")
                _ModuleVAlign = aSR("ModuleVAlign")
                _ModuleWidth = aSR("ModuleWidth")
                _ModuleHeight = aSR("ModuleHeight")
                ' Overwrites the default wrapper name, so a row must carry a usable WrapperSrc
                ' value.
                _WrapperSrc = aSR("WrapperSrc")
                _Collapsible = aSR("Collapsible")
                _Movable = aSR("Movable")
                _TitleVisible = aSR("TitleVisible")
                _cssTitle = aSR("cssTitle")
                _cssBody = aSR("cssBody")
                _Release = aSR("Release")
                _hrSep = aSR("hrSep")
                ' The ModItemID column is stored as ItemID.
                _ItemID = aSR("ModItemID")
                _SingleItem = aSR("SingleItem")
                _EditSrc = aSR("EditSrc")
                _DesktopSrc = aSR("DesktopSrc")
                _mdGUID = aSR("mdGUID")
                _MobileSrc = aSR("MobileSrc")
                ' The definition columns also come with the module row, so a row load makes a
                ' separate LoadDefinition call unnecessary.
                _DefInternal = aSR("DefInternal")
                _DefTabID = aSR("DefTabID")
                _DefElementsID = aSR("DefElementsID")
                _DefPortalID = aSR("DefPortalID")
            End If
        Catch tException As Exception
            ExceptionManager.Publish(tException)
            aRC = False
        End Try
        Return aRC
    End Function

    ''' <summary>
    ''' Expects a reader already positioned on a row by a prior Read; it neither advances nor closes
    ''' the reader, which stays with the caller. The column list mirrors the DataRowView overload
    ''' and must change with it.
    ''' </summary>
    Public Function LoadModule(ByRef aSR As SqlDataReader) As Boolean
        Dim aRC As Boolean = True
        Try
            ' A Nothing reader returns True and leaves every field unchanged.
            If Not aSR Is Nothing Then
                _ModuleVisible = True
                _IDModules = aSR("IDModules")
                _FriendlyName = aSR("FriendlyName")
                _ModuleDefID = aSR("ModuleDefID")
                _FacesID = aSR("FacesID")
                _CacheTime = aSR("CacheTime")
                _ModuleOrder = aSR("ModuleOrder")
                _PaneName = aSR("PaneName")
                _ModuleTitle = aSR("ModuleTitle")
                _ModuleImage = aSR("ModuleImage")
                _ModuleImgTitle = aSR("ModuleImgTitle")
                _ModuleImgBody = aSR("ModuleImgBody")
                _AuthorizedEditRoles = aSR("AuthorizedEditRoles")
                _AuthorizedViewRoles = aSR("AuthorizedViewRoles")
                _ShowMobile = aSR("ShowMobile")
                _ElementId = aSR("ElementId")
                _ModuleAlign = aSR("ModuleAlign")
                _ModuleVAlign = aSR("ModuleVAlign")
                _ModuleWidth = aSR("ModuleWidth")
                _ModuleHeight = aSR("ModuleHeight")
                _WrapperSrc = aSR("WrapperSrc")
                _Collapsible = aSR("Collapsible")
                ' The stored integer is what Movable later converts to Boolean, for example 0 to
                ' False.
                _Movable = aSR("Movable")
                _TitleVisible = aSR("TitleVisible")
                _cssTitle = aSR("cssTitle")
                _cssBody = aSR("cssBody")
                _Release = aSR("Release")
                _hrSep = aSR("hrSep")
                _ItemID = aSR("ModItemID")
                _SingleItem = aSR("SingleItem")
                _EditSrc = aSR("EditSrc")
                _DesktopSrc = aSR("DesktopSrc")
                _mdGUID = aSR("mdGUID")
                _MobileSrc = aSR("MobileSrc")
                _DefInternal = aSR("DefInternal")
                _DefTabID = aSR("DefTabID")
                _DefElementsID = aSR("DefElementsID")
                _DefPortalID = aSR("DefPortalID")
            End If
        Catch tException As Exception
            ExceptionManager.Publish(tException)
            aRC = False
        End Try
        Return aRC
    End Function

    ''' <summary>
    ''' Sets the module fields straight from arguments with no database access. It does not touch
    ''' _ModuleVisible, _mdGUID, _DefaultMod, _HideAdmin, the Allow* flags or the Def* fields, so
    ''' those keep their earlier values.
    ''' </summary>
    Public Function LoadModule(ByVal tIDModules As Integer, ByVal tFacesID As Integer, ByVal tModuleDefID As Integer, ByVal tModuleOrder As Integer, _
                    ByVal tPaneName As String, ByVal tModuleTitle As String, ByVal tAuthorizedEditRoles As String, ByVal tCacheTime As Integer, _
                    ByVal tShowMobile As Boolean, ByVal tModuleImage As String, ByVal tElementID As Integer, ByVal tAuthorizedViewRoles As String, _
                    ByVal tModuleImgTitle As String, ByVal tModuleImgBody As String, ByVal tModuleAlign As Integer, ByVal tTitleVisible As Boolean, _
                    ByVal tcssTitle As String, ByVal tcssBody As String, ByVal thrSep As Integer, ByVal tModItemID As Integer, _
                    ByVal tSingleItem As Boolean, ByVal tModuleWidth As String, ByVal tModuleHeight As String, _
                    ByVal tRelease As Integer, ByVal tDesktopSrc As String, ByVal tMobileSrc As String, ByVal tEditSrc As String, ByVal tFriendlyName As String, _
                    ByVal tWrapperSrc As String, ByVal tCollapsible As Integer, ByVal tMovable As Integer, ByVal tModuleVAlign As Integer) As Boolean
        Dim aRC As Boolean = True
        Try
            _IDModules = tIDModules
            _ModuleDefID = tModuleDefID
            ' The FacesID argument is second in the signature, after the module ID.
            _FacesID = tFacesID
            _CacheTime = tCacheTime
            _ModuleOrder = tModuleOrder
            _PaneName = tPaneName
            _ModuleTitle = tModuleTitle
            _ModuleImage = tModuleImage
            _ModuleImgTitle = tModuleImgTitle
            _ModuleImgBody = tModuleImgBody
            _AuthorizedEditRoles = tAuthorizedEditRoles
            _AuthorizedViewRoles = tAuthorizedViewRoles
            ' A Boolean goes into an Integer field by Visual Basic conversion: True becomes -1 and
            ' False becomes 0, which RequireLogin then returns.
            _ShowMobile = tShowMobile
            _ElementId = tElementID
            _ModuleAlign = tModuleAlign
            _ModuleVAlign = tModuleVAlign
            _ModuleWidth = tModuleWidth
            _ModuleHeight = tModuleHeight
            _TitleVisible = tTitleVisible
            _cssTitle = tcssTitle
            _cssBody = tcssBody
            _Release = tRelease
            _hrSep = thrSep
            _ItemID = tModItemID
            _SingleItem = tSingleItem
            _EditSrc = tEditSrc
            ' Unlike the constructor defaults, the wrapper here is whatever the caller passes,
            ' including an empty string.
            _WrapperSrc = tWrapperSrc
            _Collapsible = tCollapsible
            _Movable = tMovable
            _DesktopSrc = tDesktopSrc
            _MobileSrc = tMobileSrc
            _FriendlyName = tFriendlyName
        Catch tException As Exception
            ExceptionManager.Publish(tException)
            aRC = False
        End Try
        Return aRC
    End Function

End Class
End Namespace
