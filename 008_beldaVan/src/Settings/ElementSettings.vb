' ElementSettings holds one element's settings row, copied from the database into private fields,
' and also acts as a keyed collection of that element's ModuleSettings through its BaseCollection
' base. The LoadElement overloads fill the fields from an element ID, a DataView or an open
' SqlDataReader. With fExtras they also load the active skin, the active face and the modules. The
' LoadModules overloads add one ModuleSettings per row, keyed by IDModules, and the default
' Modules property looks a module up by that ID. Every routine catches its own exceptions,
' publishes them through ExceptionManager and returns False instead of throwing.
Imports PriteLix.Support
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.ExceptionManagement

Namespace Settings
  Public Class ElementSettings : Inherits BaseCollection

    ''' <summary>
    ''' Assembly-visible link to the owning portal settings; no routine in this class assigns it.
    ''' </summary>
    Friend Parent As PortalSettings

    Private _ElementID As Integer
    Private _TabID As Integer
    Private _TitleBarID As Integer
    Private _ElTypeID As Integer
    Private _ElItemID As Integer
    Private _TabListID As Integer
    ''' <summary>
    ''' String fields start as empty strings, so their getters return "" rather than Nothing before
    ''' any load.
    ''' </summary>
    Private _ElementName As String = ""
    Private _ElementOrder As Integer
    Private _AuthorizedRoles As String = ""
    Private _ElImgOff As String = ""
    Private _ElImgOn As String = ""
    Private _ElURL As String = ""
    Private _ElStatus As Integer
    Private _RequireLogin As Boolean
    Private _Release As Integer
    Private _ShowMobile As Boolean
    Private _MobileElName As String = ""
    ''' <summary>
    ''' Face and skin objects are created up front because LoadElement calls LoadFace and LoadSkin
    ''' on them directly, without a null check; SetActiveFace and SetActiveSkin replace them.
    ''' </summary>
    Private _ActiveFace As New FaceSettings
    Private _ActiveSkin As New SkinSettings
    Private _FacesID As Integer
    Private _IsSecure As Boolean
    Private _IsStart As Boolean
    Private _MenuBarID As Integer
    ''' <summary>
    ''' Created eagerly for the same reason: LoadElement calls LoadMeta on this instance rather than
    ''' creating a new one.
    ''' </summary>
    Private _MetaTag As New MetaTag
    Private _OnPageLoad As String = ""
    Private _OnPageRefresh As String = ""
    Private _PageTop As Integer
    Private _PortalID As Integer
    Private _SkinsID As Integer
    Private _StatusBarID As Integer
    Private _PopupBarID As Integer
    ''' <summary>
    ''' Layout values come in four parallel groups (ElCol strings, ElColA integers, ElColV integers,
    ''' Elcss strings), each with center, left, right, header and footer entries; only LoadElement
    ''' writes them.
    ''' </summary>
    Private _ElColCenter As String = ""
    Private _ElColLeft As String = ""
    Private _ElColRight As String = ""
    Private _ElColHeader As String = ""
    Private _ElColFooter As String = ""
    Private _ElColACenter As Integer
    Private _ElColALeft As Integer
    Private _ElColARight As Integer
    Private _ElColAHeader As Integer
    Private _ElColAFooter As Integer
    Private _ElColVCenter As Integer
    Private _ElColVLeft As Integer
    Private _ElColVRight As Integer
    Private _ElColVHeader As Integer
    Private _ElColVFooter As Integer
    Private _ElcssCenter As String = ""
    Private _ElcssRight As String = ""
    Private _ElcssLeft As String = ""
    Private _ElcssHeader As String = ""
    Private _ElcssFooter As String = ""

    ''' <summary>
    ''' These layout properties are read-only, so the only way to change them is to reload the
    ''' element from a data source.
    ''' </summary>
    Public ReadOnly Property ElColVHeader() As Integer
      Get
        Return _ElColVHeader
      End Get
    End Property

    Public ReadOnly Property ElColVFooter() As Integer
      Get
        Return _ElColVFooter
      End Get
    End Property

    Public ReadOnly Property ElColVCenter() As Integer
      Get
        Return _ElColVCenter
      End Get
    End Property

    Public ReadOnly Property ElColVRight() As Integer
      Get
        Return _ElColVRight
      End Get
    End Property

    Public ReadOnly Property ElColVLeft() As Integer
      Get
        Return _ElColVLeft
      End Get
    End Property

    Public ReadOnly Property ElColAHeader() As Integer
      Get
        Return _ElColAHeader
      End Get
    End Property

    Public ReadOnly Property ElColAFooter() As Integer
      Get
        Return _ElColAFooter
      End Get
    End Property

    Public ReadOnly Property ElColACenter() As Integer
      Get
        Return _ElColACenter
      End Get
    End Property

    Public ReadOnly Property ElColARight() As Integer
      Get
        Return _ElColARight
      End Get
    End Property

    Public ReadOnly Property ElColALeft() As Integer
      Get
        Return _ElColALeft
      End Get
    End Property

    Public ReadOnly Property ElColHeader() As String
      Get
        Return _ElColHeader
      End Get
    End Property

    Public ReadOnly Property ElColFooter() As String
      Get
        Return _ElColFooter
      End Get
    End Property

    Public ReadOnly Property ElColCenter() As String
      Get
        Return _ElColCenter
      End Get
    End Property

    Public ReadOnly Property ElColLeft() As String
      Get
        Return _ElColLeft
      End Get
    End Property

    Public ReadOnly Property ElColRight() As String
      Get
        Return _ElColRight
      End Get
    End Property

    Public ReadOnly Property ElcssCenter() As String
      Get
        Return _ElcssCenter
      End Get
    End Property

    Public ReadOnly Property ElcssRight() As String
      Get
        Return _ElcssRight
      End Get
    End Property

    Public ReadOnly Property ElcssLeft() As String
      Get
        Return _ElcssLeft
      End Get
    End Property

    Public ReadOnly Property ElcssHeader() As String
      Get
        Return _ElcssHeader
      End Get
    End Property

    Public ReadOnly Property ElcssFooter() As String
      Get
        Return _ElcssFooter
      End Get
    End Property

    Public Property ElementID() As Integer
      Get
        Return _ElementID
      End Get
      Set(ByVal Value As Integer)
        _ElementID = Value
      End Set
    End Property

    Public Property TabID() As Integer
      Get
        Return _TabID
      End Get
      Set(ByVal Value As Integer)
        _TabID = Value
      End Set
    End Property

    Public Property TitleBarID() As Integer
      Get
        Return _TitleBarID
      End Get
      Set(ByVal Value As Integer)
        _TitleBarID = Value
      End Set
    End Property

    Public Property ElTypeID() As Integer
      Get
        Return _ElTypeID
      End Get
      Set(ByVal Value As Integer)
        _ElTypeID = Value
      End Set
    End Property

    Public Property ElItemID() As Integer
      Get
        Return _ElItemID
      End Get
      Set(ByVal Value As Integer)
        _ElItemID = Value
      End Set
    End Property

    Public Property TabListID() As Integer
      Get
        Return _TabListID
      End Get
      Set(ByVal Value As Integer)
        _TabListID = Value
      End Set
    End Property

    Public Property ElementName() As String
      Get
        Return _ElementName
      End Get
      Set(ByVal Value As String)
        _ElementName = Value
      End Set
    End Property

    Public Property ElementOrder() As Integer
      Get
        Return _ElementOrder
      End Get
      Set(ByVal Value As Integer)
        _ElementOrder = Value
      End Set
    End Property

    Public Property AuthorizedRoles() As String
      Get
        Return _AuthorizedRoles
      End Get
      Set(ByVal Value As String)
        _AuthorizedRoles = Value
      End Set
    End Property

    Public Property ElImgOff() As String
      Get
        Return _ElImgOff
      End Get
      Set(ByVal Value As String)
        _ElImgOff = Value
      End Set
    End Property

    Public Property ElImgOn() As String
      Get
        Return _ElImgOn
      End Get
      Set(ByVal Value As String)
        _ElImgOn = Value
      End Set
    End Property

    Public Property ElURL() As String
      Get
        Return _ElURL
      End Get
      Set(ByVal Value As String)
        _ElURL = Value
      End Set
    End Property

    Public Property ElStatus() As Integer
      Get
        Return _ElStatus
      End Get
      Set(ByVal Value As Integer)
        _ElStatus = Value
      End Set
    End Property

    Public Property RequireLogin() As Boolean
      Get
        Return _RequireLogin
      End Get
      Set(ByVal Value As Boolean)
        _RequireLogin = Value
      End Set
    End Property

    Public Property Release() As Integer
      Get
        Return _Release
      End Get
      Set(ByVal Value As Integer)
        _Release = Value
      End Set
    End Property

    Public Property ShowMobile() As Boolean
      Get
        Return _ShowMobile
      End Get
      Set(ByVal Value As Boolean)
        _ShowMobile = Value
      End Set
    End Property

    ''' <summary>
    ''' Backed by the field filled from the MobileElName column, so PublicTitle and that column are
    ''' the same value.
    ''' </summary>
    Public Property PublicTitle() As String
      Get
        Return _MobileElName
      End Get
      Set(ByVal Value As String)
        _MobileElName = Value
      End Set
    End Property

    ''' <summary>
    ''' No setter; the instance is replaced only by SetActiveFace, or filled in place by LoadElement
    ''' when fExtras is True.
    ''' </summary>
    Public ReadOnly Property ActiveFace() As FaceSettings
      Get
        Return _ActiveFace
      End Get
    End Property

    Public ReadOnly Property ActiveSkin() As SkinSettings
      Get
        Return _ActiveSkin
      End Get
    End Property

    Public Property FacesID() As Integer
      Get
        Return _FacesID
      End Get
      Set(ByVal Value As Integer)
        _FacesID = Value
      End Set
    End Property

    Public Property IsSecure() As Boolean
      Get
        Return _IsSecure
      End Get
      Set(ByVal Value As Boolean)
        _IsSecure = Value
      End Set
    End Property

    Public Property IsStart() As Boolean
      Get
        Return _IsStart
      End Get
      Set(ByVal Value As Boolean)
        _IsStart = Value
      End Set
    End Property

    Public Property MenuBarID() As Integer
      Get
        Return _MenuBarID
      End Get
      Set(ByVal Value As Integer)
        _MenuBarID = Value
      End Set
    End Property

    ''' <summary>
    ''' A replacement assigned here is the object later LoadElement calls fill through LoadMeta;
    ''' assigning Nothing makes the next load throw at LoadMeta, which is caught and turns that
    ''' load's result into False.
    ''' </summary>
    Public Property MetaTag() As MetaTag
      Get
        Return _MetaTag
      End Get
      Set(ByVal Value As MetaTag)
        _MetaTag = Value
      End Set
    End Property

    Public Property OnPageLoad() As String
      Get
        Return _OnPageLoad
      End Get
      Set(ByVal Value As String)
        _OnPageLoad = Value
      End Set
    End Property

    Public Property OnPageRefresh() As String
      Get
        Return _OnPageRefresh
      End Get
      Set(ByVal Value As String)
        _OnPageRefresh = Value
      End Set
    End Property

    Public Property PageTop() As Integer
      Get
        Return _PageTop
      End Get
      Set(ByVal Value As Integer)
        _PageTop = Value
      End Set
    End Property

    Public Property PortalID() As Integer
      Get
        Return _PortalID
      End Get
      Set(ByVal Value As Integer)
        _PortalID = Value
      End Set
    End Property

    Public Property SkinsID() As Integer
      Get
        Return _SkinsID
      End Get
      Set(ByVal Value As Integer)
        _SkinsID = Value
      End Set
    End Property

    Public Property StatusBarID() As Integer
      Get
        Return _StatusBarID
      End Get
      Set(ByVal Value As Integer)
        _StatusBarID = Value
      End Set
    End Property

    Public Property PopupBarID() As Integer
      Get
        Return _PopupBarID
      End Get
      Set(ByVal Value As Integer)
        _PopupBarID = Value
      End Set
    End Property

#Region "Constructor"

#End Region

#Region "Routine"

    ''' <summary>
    ''' Looks the element up by ID through ElementsDB.GetSingleElements, then passes the reader to
    ''' the reader overload with fExtras left False, so skin and face are not loaded on this path.
    ''' Modules are loaded afterwards only when fLoadModules is True. The result is True only if the
    ''' row loads and, when requested, the module load also succeeds.
    ''' </summary>
    Public Function LoadElement(ByVal IDElements As Integer, ByVal ConnectionString As String, Optional ByVal fLoadModules As Boolean = True) As Boolean

      Dim fSuccess As Boolean = True

      Try

        Dim aDb As New Data.ElementsDB(ConnectionString)
        Dim aSR As SqlDataReader

        aSR = aDb.GetSingleElements(IDElements)
        ' fExtras is not passed, so the reader overload does not load modules itself and they are
        ' not loaded twice when fLoadModules is True.
        If LoadElement(aSR, ConnectionString) Then
          If fLoadModules Then
            ' The reader overload of LoadModules returns False when the element has no module
            ' rows, so an element with zero modules makes this whole call return False even though
            ' its fields loaded.
            fSuccess = LoadModules(IDElements, ConnectionString)
          End If
        Else
          fSuccess = False
        End If
        ' The element reader is closed only after both loads have run; the module query opens its
        ' own reader through ModulesDB.
        If Not aSR Is Nothing Then aSR.Close()
        aDb = Nothing

      Catch ex As Exception
        ExceptionManager.Publish(ex)
        fSuccess = False
      End Try

      Return fSuccess

    End Function

    ''' <summary>
    ''' Reads only the first row of the view, aDR(0). An empty view makes that index throw; the
    ''' exception is caught and the call returns False. A Nothing view returns False through the
    ''' outer Else.
    ''' </summary>
    Public Function LoadElement(ByRef aDR As DataView, ByVal ConnectionString As String, Optional ByVal fExtras As Boolean = False) As Boolean

      Dim fSuccess As Boolean = True

      Try

        ' Runs before any input check, so the collection reset happens even when the load then
        ' fails; fields from an earlier load stay until a successful column assignment overwrites
        ' them.
        ResetCollection()

        If Not aDR Is Nothing Then

          Dim aDRV As DataRowView = aDR(0)

          If Not aDRV Is Nothing Then

            ' Each column is converted implicitly from Object to the field's type. A DBNull in any
            ' column throws here and is caught below, so the call returns False and the fields
            ' before that column already hold the new row's values.
            _ElementID = aDRV("IDElements")
            _TabID = aDRV("TabID")
            _TitleBarID = aDRV("TitleBarID")
            ' Several column names differ from the field names: ElType feeds _ElTypeID, ElName
            ' feeds _ElementName, ElOrder feeds _ElementOrder, and PageOnLoad and PageOnRefresh
            ' feed the page event fields.
            _ElTypeID = aDRV("ElType")
            _ElItemID = aDRV("ElItemID")
            _TabListID = aDRV("TabListID")
            _ElementName = aDRV("ElName")
            _ElementOrder = aDRV("ElOrder")
            _AuthorizedRoles = aDRV("AuthorizedRoles")
            _ElImgOff = aDRV("ElImgOff")
            _ElImgOn = aDRV("ElImgOn")
            _ElColCenter = aDRV("ElColCenter")
            _ElColLeft = aDRV("ElColLeft")
            _ElColRight = aDRV("ElColRight")
            _ElcssCenter = aDRV("ElcssCenter")
            _ElcssRight = aDRV("ElcssRight")
            _ElcssLeft = aDRV("ElcssLeft")
            _ElcssHeader = aDRV("ElcssHeader")
            _ElcssFooter = aDRV("ElcssFooter")
            _ElColHeader = aDRV("ElColHeader")
            _ElColFooter = aDRV("ElColFooter")
            _ElColACenter = aDRV("ElColACenter")
            _ElColALeft = aDRV("ElColALeft")
            _ElColARight = aDRV("ElColARight")
            _ElColAHeader = aDRV("ElColAHeader")
            _ElColAFooter = aDRV("ElColAFooter")
            _ElColVCenter = aDRV("ElColVCenter")
            _ElColVLeft = aDRV("ElColVLeft")
            _ElColVRight = aDRV("ElColVRight")
            _ElColVHeader = aDRV("ElColVHeader")
            _ElColVFooter = aDRV("ElColVFooter")
            _ElURL = aDRV("ElURL")
            _ElStatus = aDRV("ElStatus")
            _RequireLogin = aDRV("RequireLogin")
            _ShowMobile = aDRV("ShowMobile")
            _MobileElName = aDRV("MobileElName")
            _FacesID = aDRV("FacesID")
            _IsSecure = aDRV("IsSecure")
            _IsStart = aDRV("IsStart")
            _MenuBarID = aDRV("MenuBarID")
            _OnPageLoad = aDRV("PageOnLoad")
            _OnPageRefresh = aDRV("PageOnRefresh")
            _PageTop = aDRV("PageTop")
            _PortalID = aDRV("PortalID")
            _SkinsID = aDRV("SkinsID")
            _Release = aDRV("Release")
            _StatusBarID = aDRV("StatusBarID")
            _PopupBarID = aDRV("PopupBarID")

            ' The ten meta columns are passed by position, so their order here must match
            ' LoadMeta's parameter list.
            _MetaTag.LoadMeta(aDRV("MetaDesc"), aDRV("MetaKeyword"), aDRV("MetaAbstract"), aDRV("MetaAuthor"), _
             aDRV("MetaCopyright"), aDRV("MetaRevisit"), aDRV("MetaRobots"), _
             aDRV("MetaExpire"), aDRV("MetaRefresh"), aDRV("MetaLocation"))

            ' Skin, face and modules are each attempted even if an earlier one fails; any failure
            ' only sets the result to False. LoadFace receives _ElementID, which is why these
            ' calls must follow the field assignments above.
            If fExtras Then

              If Not _ActiveSkin.LoadSkin(aDRV("SkinsID"), ConnectionString) Then
                fSuccess = False
              End If
              If Not _ActiveFace.LoadFace(aDRV("FacesID"), ConnectionString, _ElementID) Then
                fSuccess = False
              End If
              ' Modules come from a fresh query by element ID, not from this DataView, which holds
              ' only the element row.
              If Not LoadModules(aDRV("IDElements"), ConnectionString) Then
                fSuccess = False
              End If

            End If

          Else

            fSuccess = False

          End If

        Else

          fSuccess = False

        End If


      Catch ex As Exception
        ExceptionManager.Publish(ex)
        fSuccess = False
      End Try

      Return fSuccess

    End Function

    ''' <summary>
    ''' Advances the caller's reader by exactly one Read and copies that row; the reader is not
    ''' closed here, so the caller still owns it. This is how the ID overload uses it. If the reader
    ''' has no row, Read returns False and the call returns False with the collection already reset.
    ''' </summary>
    Public Function LoadElement(ByRef aSR As SqlDataReader, ByVal ConnectionString As String, Optional ByVal fExtras As Boolean = False) As Boolean

      Dim fSuccess As Boolean = True

      Try

        ResetCollection()

        If aSR IsNot Nothing Then

          If aSR IsNot Nothing AndAlso aSR.Read() Then

            _ElementID = aSR("IDElements")
            _TabID = aSR("TabID")
            _TitleBarID = aSR("TitleBarID")
            _ElTypeID = aSR("ElType")
            _ElItemID = aSR("ElItemID")
            _TabListID = aSR("TabListID")
            _ElementName = aSR("ElName")
            _ElementOrder = aSR("ElOrder")
            _AuthorizedRoles = aSR("AuthorizedRoles")
            _ElImgOff = aSR("ElImgOff")
            _ElImgOn = aSR("ElImgOn")
            _ElColCenter = aSR("ElColCenter")
            _ElColLeft = aSR("ElColLeft")
            _ElColRight = aSR("ElColRight")
            _ElcssCenter = aSR("ElcssCenter")
            _ElcssRight = aSR("ElcssRight")
            _ElcssLeft = aSR("ElcssLeft")
            _ElcssHeader = aSR("ElcssHeader")
            _ElcssFooter = aSR("ElcssFooter")
            _ElColHeader = aSR("ElColHeader")
            _ElColFooter = aSR("ElColFooter")
            _ElColACenter = aSR("ElColACenter")
            _ElColALeft = aSR("ElColALeft")
            _ElColARight = aSR("ElColARight")
            _ElColAHeader = aSR("ElColAHeader")
            _ElColAFooter = aSR("ElColAFooter")
            _ElColVCenter = aSR("ElColVCenter")
            _ElColVLeft = aSR("ElColVLeft")
            _ElColVRight = aSR("ElColVRight")
            _ElColVHeader = aSR("ElColVHeader")
            _ElColVFooter = aSR("ElColVFooter")
            _ElURL = aSR("ElURL")
            _ElStatus = aSR("ElStatus")
            _RequireLogin = aSR("RequireLogin")
            _ShowMobile = aSR("ShowMobile")
            _MobileElName = aSR("MobileElName")
            _FacesID = aSR("FacesID")
            _IsSecure = aSR("IsSecure")
            _IsStart = aSR("IsStart")
            _MenuBarID = aSR("MenuBarID")
            _OnPageLoad = aSR("PageOnLoad")
            _OnPageRefresh = aSR("PageOnRefresh")
            _PageTop = aSR("PageTop")
            _PortalID = aSR("PortalID")
            _SkinsID = aSR("SkinsID")
            _Release = aSR("Release")
            _StatusBarID = aSR("StatusBarID")
            _PopupBarID = aSR("PopupBarID")

            _MetaTag.LoadMeta(aSR("MetaDesc"), aSR("MetaKeyword"), aSR("MetaAbstract"), aSR("MetaAuthor"), _
              aSR("MetaCopyright"), aSR("MetaRevisit"), aSR("MetaRobots"), _
               aSR("MetaExpire"), aSR("MetaRefresh"), aSR("MetaLocation"))

            ' Same optional loading as the DataView overload; the face load uses the _ElementID
            ' just read from this row.
            If fExtras Then

              If Not _ActiveSkin.LoadSkin(aSR("SkinsID"), ConnectionString) Then
                fSuccess = False
              End If
              If Not _ActiveFace.LoadFace(aSR("FacesID"), ConnectionString, _ElementID) Then
                fSuccess = False
              End If
              ' The module query runs while the caller's element reader is still open, because
              ' this method does not close it.
              If Not LoadModules(aSR("IDElements"), ConnectionString) Then
                fSuccess = False
              End If

            End If

          Else

            fSuccess = False

          End If

        Else

          fSuccess = False

        End If


      Catch ex As Exception
        ExceptionManager.Publish(ex)
        fSuccess = False
      End Try

      Return fSuccess

    End Function

    ''' <summary>
    ''' Replaces the face held by this element. The guarded code is only a field assignment, so the
    ''' published-exception path exists for consistency with the other routines.
    ''' </summary>
    Public Function SetActiveFace(ByRef aFace As FaceSettings) As Boolean

      Dim fSuccess As Boolean = True

      Try

        _ActiveFace = aFace

      Catch ex As Exception
        ExceptionManager.Publish(ex)
        fSuccess = False
      End Try

      Return fSuccess

    End Function

    ''' <summary>
    ''' Replaces the skin held by this element; returns the same success flag pattern as
    ''' SetActiveFace.
    ''' </summary>
    Public Function SetActiveSkin(ByRef aSkin As SkinSettings) As Boolean

      Dim fSuccess As Boolean = True

      Try

        _ActiveSkin = aSkin

      Catch ex As Exception
        ExceptionManager.Publish(ex)
        fSuccess = False
      End Try

      Return fSuccess

    End Function

#Region "MODULES"

    ''' <summary>
    ''' Adds one ModuleSettings per view row, keyed by its IDModules, on top of whatever the
    ''' collection already holds; it does not reset first. A failed Add sets the result to False but
    ''' the loop continues. An empty view returns True, unlike the reader overload. A Nothing view
    ''' throws in For Each and is caught, giving False.
    ''' </summary>
    Public Function LoadModules(ByRef aDR As DataView) As Boolean

      Dim fSuccess As Boolean = True

      Try

        For Each aRow As DataRowView In aDR
          Dim aModule As New ModuleSettings(aRow)
          If Not Add(aModule, aModule.IDModules) Then
            fSuccess = False
          End If
        Next

      Catch ex As Exception
        ExceptionManager.Publish(ex)
        fSuccess = False
      End Try

      Return fSuccess

    End Function

    ''' <summary>
    ''' Reads every remaining row of the reader and adds a module for each. A reader with no rows
    ''' returns False, so "no modules" counts as failure on this path. The reader is left open for
    ''' the caller to close.
    ''' </summary>
    Public Function LoadModules(ByRef aSR As SqlDataReader) As Boolean
      Dim fSuccess As Boolean = True

      Try

        If Not aSR Is Nothing AndAlso aSR.HasRows Then

          While aSR.Read

            ' Each ModuleSettings is built from the reader's current row, so it must be
            ' constructed before the next Read moves the reader.
            Dim aModule As New ModuleSettings(aSR)

            ' The module's own IDModules is the key, which is what the default Modules property
            ' later looks up.
            If Not Add(aModule, aModule.IDModules) Then
              fSuccess = False
            End If

          End While

        Else

          fSuccess = False

        End If

      Catch ex As Exception
        ExceptionManager.Publish(ex)
        fSuccess = False
      End Try

      Return fSuccess
    End Function

    ''' <summary>
    ''' Opens a module reader for the element through ModulesDB, passing -1 as the second argument,
    ''' fills the collection from it and closes it. fSuccess has no initializer, but every path
    ''' assigns it, either from LoadModules or in the Catch block.
    ''' </summary>
    Public Function LoadModules(ByVal ElementID As Integer, ByVal ConnectionString As String) As Boolean

      Dim fSuccess As Boolean

      Try

        Dim aDb As New Data.ModulesDB(ConnectionString)
        Dim aSR As SqlDataReader
        aSR = aDb.GetModulesByElementIDSR(ElementID, -1)
        fSuccess = LoadModules(aSR)
        ' Closed here because LoadModules(SqlDataReader) only reads and never closes the reader it
        ' is given.
        If Not aSR Is Nothing Then aSR.Close()
        aDb = Nothing

      Catch ex As Exception
        ExceptionManager.Publish(ex)
        fSuccess = False
      End Try

      Return fSuccess

    End Function

    ''' <summary>
    ''' Default indexer, hidden from designer property grids by BrowsableAttribute(False); el(12)
    ''' returns the module added with IDModules 12.
    ''' </summary>
    <System.ComponentModel.BrowsableAttribute(False)> _
   Default Public ReadOnly Property Modules(ByVal ModuleID As Integer) As ModuleSettings
      Get
        Try
          ' The key is matched in string form. For ModuleID 12, the string "12" is looked up in
          ' _Value, which yields an index into _Items, and that item is cast to ModuleSettings.
          If _Value.ContainsKey(CStr(ModuleID)) Then
            Return CType(_Items(_Value(CStr(ModuleID))), ModuleSettings)
          Else
            ' An unknown ID returns Nothing instead of throwing, so callers must check the result.
            Return Nothing
          End If
        Catch ex As Exception

          ' Any exception during lookup or cast also returns Nothing, and unlike the other
          ' routines it is not published.
          Return Nothing

        End Try

      End Get
    End Property

#End Region

#End Region

  End Class
End Namespace
