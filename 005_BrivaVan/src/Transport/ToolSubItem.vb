' Keeps one ToolSubItem record as a serializable data object of 63 values: an ID, a ToolItemID
' link, text, ordering numbers, access fields, a timestamp and many string, integer and Boolean
' settings. Values are loaded in bulk by the long constructor or by Fill, which write the fields
' directly, or one at a time through the properties. Every property setter shown takes the same
' path: it ignores a value equal to the current one, offers the change to the inherited
' PropertyChange with a cancel flag, and only if the change is not cancelled sets _IsDirty, stores
' the value and calls Validate. The XML serializer writes the object under a ToolSubItem root
' element with each persisted property as an attribute. Both equality and ToString depend only on
' IDToolSubItem.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports beldaVan.Transport
Imports beldaVan.Interfaces
Imports beldaVan

Namespace Transport
<Serializable(), XmlRoot("ToolSubItem")> _
Partial Public Class ToolSubItem : Inherits beldaVan.Transport.Base : Implements System.IConvertible
    ''' <summary>
    ''' Each backing field starts at 0, an empty string or False, so an object made by either short
    ''' constructor holds no Nothing strings until Nothing is passed in. The properties below read
    ''' and write these fields, and Fill and the long constructor overwrite all of them at once.
    ''' </summary>
    Private _IDToolSubItem As Integer = 0
    Private _ToolItemID As Integer = 0
    Private _iName As String = ""
    Private _Title As String = ""
    Private _iAlt As String = ""
    Private _Sort As Integer = 0
    Private _AppendVars As String = ""
    Private _tabType As Integer = 0
    Private _tabItemID As Integer = 0
    Private _Selected As Integer = 0
    ''' <summary>
    ''' No initializer is needed here: a Boolean field defaults to False, as do _ShowTitle,
    ''' _ShowImage, _iCausesValidation, _iIsDisabled and _NoWrap.
    ''' </summary>
    Private _Internal As Boolean
    Private _TabID As Integer = 0
    Private _ElementsID As Integer = 0
    Private _PortalID As Integer = 0
    Private _EnableCounts As Integer = 0
    Private _spCountType As String = ""
    Private _AuthorizedRoles As String = ""
    Private _RequireLogin As Integer = 0
    Private _Release As Integer = 0
    ''' <summary>
    ''' Now is read when the object is created, so an object built by either short constructor
    ''' carries its creation time until LastUpdated is set. Fill and the long constructor replace it
    ''' with the value passed in.
    ''' </summary>
    Private _LastUpdated As DateTime = Now
    Private _iURL As String = ""
    Private _ShowTitle As Boolean
    Private _ShowImage As Boolean
    Private _iCausesValidation As Boolean
    Private _iClientSideOnClick As String = ""
    Private _iCssDown As String = ""
    Private _iCssOver As String = ""
    Private _iHeight As String = ""
    Private _iID As String = ""
    Private _iImage As String = ""
    Private _iImageDown As String = ""
    Private _iImageOver As String = ""
    Private _iIsDisabled As Boolean
    Private _iItemType As Integer = 0
    Private _iShortCut As String = ""
    Private _iLIcon As String = ""
    Private _iLIconDown As String = ""
    Private _iLIconOver As String = ""
    Private _iLIconWidth As Integer = 0
    Private _iLIconHeight As Integer = 0
    Private _iRIcon As String = ""
    Private _iRIconDown As String = ""
    Private _iRIconOver As String = ""
    Private _iRIconWidth As Integer = 0
    Private _iRIconHeight As Integer = 0
    Private _NoWrap As Boolean
    Private _iSearchText As String = ""
    Private _iSCssDown As String = ""
    Private _iSCssOver As String = ""
    Private _iSImage As String = ""
    Private _iSImageDown As String = ""
    Private _iSImageOver As String = ""
    Private _iSLIcon As String = ""
    Private _iSLIconDown As String = ""
    Private _iSLIconOver As String = ""
    Private _iSRIcon As String = ""
    Private _iSRIconDown As String = ""
    Private _iSRIconOver As String = ""
    Private _iURLTarget As String = ""
    Private _iCss As String = ""
    Private _iSCss As String = ""
    Private _iTextAlign As Integer = 0
    Private _iWidth As String = ""

    ''' <summary>
    ''' Sets the inherited _Valid flag to True with no checks, so every instance counts as valid
    ''' after any constructor, Fill or accepted property change. A rule added here runs at each of
    ''' those points, because they all end by calling Validate.
    ''' </summary>
    Public Overrides Sub Validate()
       _Valid = True
    End Sub

    ''' <summary>
    ''' Passes "ToolSubItem" to the base constructor and leaves every field at its initial value, so
    ''' the object has IDToolSubItem 0. The XML serializer needs this parameterless constructor to
    ''' rebuild the object before it applies attributes through the property setters.
    ''' </summary>
    Public Sub New()
   MyBase.New("ToolSubItem")
       Validate()
    End Sub


    ''' <summary>
    ''' Does the same as the parameterless constructor and also sets the inherited Cache member.
    ''' aCache is declared ByRef, but only its value is stored, so the caller's variable is left as
    ''' it was.
    ''' </summary>
    Public Sub New(ByRef aCache As beldaVan.Cache.CacheManager)
   MyBase.New("ToolSubItem")
      ' Cache is stored before Validate runs, so any rule added to Validate can already use it.
      Cache = aCache
      Validate()
    End Sub

    ''' <summary>
    ''' Loads all 63 values in one call, in the same order as the field list. It assigns fields
    ''' directly and does not go through the setters, so PropertyChange is never raised and no
    ''' change can be cancelled. _IsDirty is not set by this class, so the new object is not marked
    ''' dirty by this class.
    ''' </summary>
    Public Sub New(ByVal IDToolSubItem As Integer, ByVal ToolItemID As Integer, ByVal iName As String, ByVal Title As String, ByVal iAlt As String, ByVal Sort As Integer, ByVal AppendVars As String, ByVal tabType As Integer, ByVal tabItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal RequireLogin As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime, ByVal iURL As String, ByVal ShowTitle As Boolean, ByVal ShowImage As Boolean, ByVal iCausesValidation As Boolean, ByVal iClientSideOnClick As String, ByVal iCssDown As String, ByVal iCssOver As String, ByVal iHeight As String, ByVal iID As String, ByVal iImage As String, ByVal iImageDown As String, ByVal iImageOver As String, ByVal iIsDisabled As Boolean, ByVal iItemType As Integer, ByVal iShortCut As String, ByVal iLIcon As String, ByVal iLIconDown As String, ByVal iLIconOver As String, ByVal iLIconWidth As Integer, ByVal iLIconHeight As Integer, ByVal iRIcon As String, ByVal iRIconDown As String, ByVal iRIconOver As String, ByVal iRIconWidth As Integer, ByVal iRIconHeight As Integer, ByVal NoWrap As Boolean, ByVal iSearchText As String, ByVal iSCssDown As String, ByVal iSCssOver As String, ByVal iSImage As String, ByVal iSImageDown As String, ByVal iSImageOver As String, ByVal iSLIcon As String, ByVal iSLIconDown As String, ByVal iSLIconOver As String, ByVal iSRIcon As String, ByVal iSRIconDown As String, ByVal iSRIconOver As String, ByVal iURLTarget As String, ByVal iCss As String, ByVal iSCss As String, ByVal iTextAlign As Integer, ByVal iWidth As String)
   ' The base constructor runs first, so Cache is not set on this path; use the aCache constructor
   ' or set Cache afterwards when a cache is needed.
   MyBase.New("ToolSubItem")
      _IDToolSubItem = IDToolSubItem
      _ToolItemID = ToolItemID
      _iName = iName
      _Title = Title
      _iAlt = iAlt
      _Sort = Sort
      _AppendVars = AppendVars
      _tabType = tabType
      _tabItemID = tabItemID
      _Selected = Selected
      _Internal = Internal
      _TabID = TabID
      _ElementsID = ElementsID
      _PortalID = PortalID
      _EnableCounts = EnableCounts
      _spCountType = spCountType
      _AuthorizedRoles = AuthorizedRoles
      _RequireLogin = RequireLogin
      _Release = Release
      _LastUpdated = LastUpdated
      _iURL = iURL
      _ShowTitle = ShowTitle
      _ShowImage = ShowImage
      _iCausesValidation = iCausesValidation
      _iClientSideOnClick = iClientSideOnClick
      _iCssDown = iCssDown
      _iCssOver = iCssOver
      _iHeight = iHeight
      _iID = iID
      _iImage = iImage
      _iImageDown = iImageDown
      _iImageOver = iImageOver
      _iIsDisabled = iIsDisabled
      _iItemType = iItemType
      _iShortCut = iShortCut
      _iLIcon = iLIcon
      _iLIconDown = iLIconDown
      _iLIconOver = iLIconOver
      _iLIconWidth = iLIconWidth
      _iLIconHeight = iLIconHeight
      _iRIcon = iRIcon
      _iRIconDown = iRIconDown
      _iRIconOver = iRIconOver
      _iRIconWidth = iRIconWidth
      _iRIconHeight = iRIconHeight
      _NoWrap = NoWrap
      _iSearchText = iSearchText
      _iSCssDown = iSCssDown
      _iSCssOver = iSCssOver
      _iSImage = iSImage
      _iSImageDown = iSImageDown
      _iSImageOver = iSImageOver
      _iSLIcon = iSLIcon
      _iSLIconDown = iSLIconDown
      _iSLIconOver = iSLIconOver
      _iSRIcon = iSRIcon
      _iSRIconDown = iSRIconDown
      _iSRIconOver = iSRIconOver
      _iURLTarget = iURLTarget
      _iCss = iCss
      _iSCss = iSCss
      _iTextAlign = iTextAlign
      _iWidth = iWidth
    ' Validate is called once, after the last field is assigned, so it always sees the complete
    ' record and never a partly loaded one.
    Validate()
  End Sub

  ''' <summary>
  ''' Reloads an existing instance with the same 63 values in the same order as the long
  ''' constructor. Like the constructor it writes fields directly, so no PropertyChange is raised,
  ''' nothing can be cancelled and _IsDirty is left as it was; for example, an object already marked
  ''' dirty stays dirty after Fill. Only the Cache already set on the instance is kept.
  ''' </summary>
  Public Sub Fill(ByVal IDToolSubItem As Integer, ByVal ToolItemID As Integer, ByVal iName As String, ByVal Title As String, ByVal iAlt As String, ByVal Sort As Integer, ByVal AppendVars As String, ByVal tabType As Integer, ByVal tabItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal RequireLogin As Integer, ByVal Release As Integer, ByVal LastUpdated As DateTime, ByVal iURL As String, ByVal ShowTitle As Boolean, ByVal ShowImage As Boolean, ByVal iCausesValidation As Boolean, ByVal iClientSideOnClick As String, ByVal iCssDown As String, ByVal iCssOver As String, ByVal iHeight As String, ByVal iID As String, ByVal iImage As String, ByVal iImageDown As String, ByVal iImageOver As String, ByVal iIsDisabled As Boolean, ByVal iItemType As Integer, ByVal iShortCut As String, ByVal iLIcon As String, ByVal iLIconDown As String, ByVal iLIconOver As String, ByVal iLIconWidth As Integer, ByVal iLIconHeight As Integer, ByVal iRIcon As String, ByVal iRIconDown As String, ByVal iRIconOver As String, ByVal iRIconWidth As Integer, ByVal iRIconHeight As Integer, ByVal NoWrap As Boolean, ByVal iSearchText As String, ByVal iSCssDown As String, ByVal iSCssOver As String, ByVal iSImage As String, ByVal iSImageDown As String, ByVal iSImageOver As String, ByVal iSLIcon As String, ByVal iSLIconDown As String, ByVal iSLIconOver As String, ByVal iSRIcon As String, ByVal iSRIconDown As String, ByVal iSRIconOver As String, ByVal iURLTarget As String, ByVal iCss As String, ByVal iSCss As String, ByVal iTextAlign As Integer, ByVal iWidth As String)
    _IDToolSubItem = IDToolSubItem
    _ToolItemID = ToolItemID
    _iName = iName
    _Title = Title
    _iAlt = iAlt
    _Sort = Sort
    _AppendVars = AppendVars
    _tabType = tabType
    _tabItemID = tabItemID
    _Selected = Selected
    _Internal = Internal
    _TabID = TabID
    _ElementsID = ElementsID
    _PortalID = PortalID
    _EnableCounts = EnableCounts
    _spCountType = spCountType
    _AuthorizedRoles = AuthorizedRoles
    _RequireLogin = RequireLogin
    _Release = Release
    _LastUpdated = LastUpdated
    _iURL = iURL
    _ShowTitle = ShowTitle
    _ShowImage = ShowImage
    _iCausesValidation = iCausesValidation
    _iClientSideOnClick = iClientSideOnClick
    _iCssDown = iCssDown
    _iCssOver = iCssOver
    _iHeight = iHeight
    _iID = iID
    _iImage = iImage
    _iImageDown = iImageDown
    _iImageOver = iImageOver
    _iIsDisabled = iIsDisabled
    _iItemType = iItemType
    _iShortCut = iShortCut
    _iLIcon = iLIcon
    _iLIconDown = iLIconDown
    _iLIconOver = iLIconOver
    _iLIconWidth = iLIconWidth
    _iLIconHeight = iLIconHeight
    _iRIcon = iRIcon
    _iRIconDown = iRIconDown
    _iRIconOver = iRIconOver
    _iRIconWidth = iRIconWidth
    _iRIconHeight = iRIconHeight
    _NoWrap = NoWrap
    _iSearchText = iSearchText
    _iSCssDown = iSCssDown
    _iSCssOver = iSCssOver
    _iSImage = iSImage
    _iSImageDown = iSImageDown
    _iSImageOver = iSImageOver
    _iSLIcon = iSLIcon
    _iSLIconDown = iSLIconDown
    _iSLIconOver = iSLIconOver
    _iSRIcon = iSRIcon
    _iSRIconDown = iSRIconDown
    _iSRIconOver = iSRIconOver
    _iURLTarget = iURLTarget
    _iCss = iCss
    _iSCss = iSCss
    _iTextAlign = iTextAlign
    _iWidth = iWidth
    ' Validate runs once after all fields are replaced, just as at the end of the long
    ' constructor.
    Validate()
  End Sub

  ''' <summary>
  ''' Returns only the record id as text; for example, an item with IDToolSubItem 42 gives "42", and
  ''' a new unsaved item gives "0".
  ''' </summary>
  Public Overloads Function ToString() As String
    Return _IDToolSubItem.ToString
  End Function

  ''' <summary>
  ''' Two objects are equal when they have the same runtime type and the same IDToolSubItem; every
  ''' other field is ignored. So two new items, both still at id 0, compare as equal even if all
  ''' their other values differ.
  ''' </summary>
  Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
    ' GetType is compared exactly, so an instance of a class derived from ToolSubItem is never
    ' equal to a plain ToolSubItem, even when the ids match. A Nothing argument returns False
    ' before obj.GetType could fail.
    If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then
      Return False
    End If
    ' The cast cannot fail, because the check above has already confirmed that obj has this same
    ' type.
    Return CType(obj, ToolSubItem).IDToolSubItem = IDToolSubItem
  End Function

  ''' <summary>
  ''' Overrides the base ID so shared base code reads and writes this record's key. XmlIgnore keeps
  ''' the key from being written twice, since IDToolSubItem already serializes it as an attribute.
  ''' </summary>
  <XmlIgnore(), Browsable(False)> _
  Public Overrides Property ID() As Integer
    Get
      ID = _IDToolSubItem
    End Get
    Set(ByVal Value As Integer)
      ' Setting the current id again returns here, so no PropertyChange is raised and the object
      ' is not marked dirty.
      If Value <> _IDToolSubItem Then
        Dim cancel As Boolean = False
        ' The change is reported under the name "IDToolSubItem", not "ID", so a handler sees the
        ' same name whichever of the two properties was set. The new value is passed before the
        ' old one, the same order used in every setter below.
        PropertyChange(Me, "IDToolSubItem", Value, _IDToolSubItem, cancel)
        ' cancel is a local that starts False, so it can only become True if PropertyChange sets
        ' it through its parameter; when it does, the field keeps its old value and the dirty flag
        ' is not set.
        If Not cancel Then
          _IsDirty = True
          _IDToolSubItem = Value
          Validate()
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' This is the serialized form of the record key. It has no logic of its own, so every
  ''' assignment, including the XML serializer's, goes through ID and follows one path for change,
  ''' cancel and dirty.
  ''' </summary>
  <System.Xml.Serialization.XmlAttribute("IDToolSubItem"), Description("The unique id assigned to the record")> _
  Property IDToolSubItem() As Integer
    Get
      IDToolSubItem = _IDToolSubItem
    End Get
    Set(ByVal Value As Integer)
      ' The ID setter compares with _IDToolSubItem, so setting this property to its current value
      ' does nothing.
      ID = Value
    End Set
  End Property


  ''' <summary>
  ''' Same guarded pattern as ID: a changed value is offered to PropertyChange and is stored, marked
  ''' dirty and validated only if not cancelled.
  ''' </summary>
  <Description(""), XmlAttribute("ToolItemID")> _
  Public Property ToolItemID() As Integer
    Get
      ToolItemID = _ToolItemID
    End Get
    Set(ByVal Value As Integer)
      If Value <> _ToolItemID Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "ToolItemID", Value, _ToolItemID, cancel)
        If Not cancel Then
          _IsDirty = True
          _ToolItemID = Value
          Validate()
        End If
      End If
    End Set
  End Property
  ''' <summary>
  ''' In Visual Basic, a Nothing string is equal to "" under &lt;&gt;, so setting Nothing while the
  ''' field holds "" is skipped as unchanged; setting Nothing over text such as "Menu" is stored as
  ''' Nothing, not as "".
  ''' </summary>
  <System.Xml.Serialization.XmlAttribute("iName"), Description("")> _
  Property iName() As String
    Get
      iName = _iName
    End Get
    Set(ByVal Value As String)
      If Value <> _iName Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "iName", Value, _iName, cancel)
        If Not cancel Then
          _IsDirty = True
          _iName = Value
          Validate()
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' The event name passed to PropertyChange matches the property name and the XmlAttribute name,
  ''' the same as the other properties below; a renamed property should keep all three matching.
  ''' </summary>
  <Description(""), XmlAttribute("Title")> _
  Public Property Title() As String
    Get
      Title = _Title
    End Get
    Set(ByVal Value As String)
      If Value <> _Title Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "Title", Value, _Title, cancel)
        If Not cancel Then
          _IsDirty = True
          _Title = Value
          Validate()
        End If
      End If
    End Set
  End Property
  ''' <summary>
  ''' As with iName, Nothing and "" count as equal here, so moving between them raises no
  ''' PropertyChange and does not mark the object dirty.
  ''' </summary>
  <Description(""), XmlAttribute("iAlt")> _
  Public Property iAlt() As String
    Get
      iAlt = _iAlt
    End Get
    Set(ByVal Value As String)
      If Value <> _iAlt Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "iAlt", Value, _iAlt, cancel)
        If Not cancel Then
          _IsDirty = True
          _iAlt = Value
          Validate()
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Only a real change is reported: setting Sort from 3 to 3 does nothing, and from 3 to 4 raises
  ''' PropertyChange with 4 and 3.
  ''' </summary>
  <Description(""), XmlAttribute("Sort")> _
  Public Property Sort() As Integer
    Get
      Sort = _Sort
    End Get
    Set(ByVal Value As Integer)
      If Value <> _Sort Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "Sort", Value, _Sort, cancel)
        If Not cancel Then
          _IsDirty = True
          _Sort = Value
          Validate()
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Stored as given, with no trimming or format check; Validate accepts any string.
  ''' </summary>
  <Description(""), XmlAttribute("AppendVars")> _
  Public Property AppendVars() As String
    Get
      AppendVars = _AppendVars
    End Get
    Set(ByVal Value As String)
      If Value <> _AppendVars Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "AppendVars", Value, _AppendVars, cancel)
        If Not cancel Then
          _IsDirty = True
          _AppendVars = Value
          Validate()
        End If
      End If
    End Set
  End Property


  ''' <summary>
  ''' Integer setters like this one accept any Integer, including 0 and negatives, because Validate
  ''' sets _Valid to True without checking the value.
  ''' </summary>
  <Description(""), XmlAttribute("tabType")> _
  Public Property tabType() As Integer
    Get
      tabType = _tabType
    End Get
    Set(ByVal Value As Integer)
      If Value <> _tabType Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "tabType", Value, _tabType, cancel)
        If Not cancel Then
          _IsDirty = True
          _tabType = Value
          Validate()
        End If
      End If
    End Set
  End Property

  <Description(""), XmlAttribute("tabItemID")> _
  Public Property tabItemID() As Integer
    Get
      tabItemID = _tabItemID
    End Get
    Set(ByVal Value As Integer)
      If Value <> _tabItemID Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "tabItemID", Value, _tabItemID, cancel)
        If Not cancel Then
          _IsDirty = True
          _tabItemID = Value
          Validate()
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Kept as an Integer rather than a Boolean, so values other than 0 and 1 are stored unchanged.
  ''' </summary>
  <Description(""), XmlAttribute("Selected")> _
  Public Property Selected() As Integer
    Get
      Selected = _Selected
    End Get
    Set(ByVal Value As Integer)
      If Value <> _Selected Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "Selected", Value, _Selected, cancel)
        If Not cancel Then
          _IsDirty = True
          _Selected = Value
          Validate()
        End If
      End If
    End Set
  End Property


  ''' <summary>
  ''' The Boolean compare means only a real flip, False to True or True to False, reaches
  ''' PropertyChange.
  ''' </summary>
  <Description(""), XmlAttribute("Internal")> _
  Public Property Internal() As Boolean
    Get
      Internal = _Internal
    End Get
    Set(ByVal Value As Boolean)
      If Value <> _Internal Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "Internal", Value, _Internal, cancel)
        If Not cancel Then
          _IsDirty = True
          _Internal = Value
          Validate()
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' TabID, ElementsID and PortalID each use the same guarded setter; none is checked against any
  ''' other field.
  ''' </summary>
  <Description(""), XmlAttribute("TabID")> _
  Public Property TabID() As Integer
    Get
      TabID = _TabID
    End Get
    Set(ByVal Value As Integer)
      If Value <> _TabID Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "TabID", Value, _TabID, cancel)
        If Not cancel Then
          _IsDirty = True
          _TabID = Value
          Validate()
        End If
      End If
    End Set
  End Property

  <Description(""), XmlAttribute("ElementsID")> _
  Public Property ElementsID() As Integer
    Get
      ElementsID = _ElementsID
    End Get
    Set(ByVal Value As Integer)
      If Value <> _ElementsID Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "ElementsID", Value, _ElementsID, cancel)
        If Not cancel Then
          _IsDirty = True
          _ElementsID = Value
          Validate()
        End If
      End If
    End Set
  End Property

  <Description(""), XmlAttribute("PortalID")> _
  Public Property PortalID() As Integer
    Get
      PortalID = _PortalID
    End Get
    Set(ByVal Value As Integer)
      If Value <> _PortalID Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "PortalID", Value, _PortalID, cancel)
        If Not cancel Then
          _IsDirty = True
          _PortalID = Value
          Validate()
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' An Integer like Selected and RequireLogin, so any number is kept as given and can be cancelled
  ''' through PropertyChange.
  ''' </summary>
  <Description(""), XmlAttribute("EnableCounts")> _
  Public Property EnableCounts() As Integer
    Get
      EnableCounts = _EnableCounts
    End Get
    Set(ByVal Value As Integer)
      If Value <> _EnableCounts Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "EnableCounts", Value, _EnableCounts, cancel)
        If Not cancel Then
          _IsDirty = True
          _EnableCounts = Value
          Validate()
        End If
      End If
    End Set
  End Property

  <Description(""), XmlAttribute("spCountType")> _
  Public Property spCountType() As String
    Get
      spCountType = _spCountType
    End Get
    Set(ByVal Value As String)
      If Value <> _spCountType Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "spCountType", Value, _spCountType, cancel)
        If Not cancel Then
          _IsDirty = True
          _spCountType = Value
          Validate()
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Kept as one plain string; this class does not split it or check its contents.
  ''' </summary>
  <Description(""), XmlAttribute("AuthorizedRoles")> _
  Public Property AuthorizedRoles() As String
    Get
      AuthorizedRoles = _AuthorizedRoles
    End Get
    Set(ByVal Value As String)
      If Value <> _AuthorizedRoles Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "AuthorizedRoles", Value, _AuthorizedRoles, cancel)
        If Not cancel Then
          _IsDirty = True
          _AuthorizedRoles = Value
          Validate()
        End If
      End If
    End Set
  End Property

  <Description(""), XmlAttribute("RequireLogin")> _
  Public Property RequireLogin() As Integer
    Get
      RequireLogin = _RequireLogin
    End Get
    Set(ByVal Value As Integer)
      If Value <> _RequireLogin Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "RequireLogin", Value, _RequireLogin, cancel)
        If Not cancel Then
          _IsDirty = True
          _RequireLogin = Value
          Validate()
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Same guarded pattern; a cancelled change leaves both the value and the dirty flag as they
  ''' were.
  ''' </summary>
  <Description(""), XmlAttribute("Release")> _
  Public Property Release() As Integer
    Get
      Release = _Release
    End Get
    Set(ByVal Value As Integer)
      If Value <> _Release Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "Release", Value, _Release, cancel)
        If Not cancel Then
          _IsDirty = True
          _Release = Value
          Validate()
        End If
      End If
    End Set
  End Property

  ''' <summary>
  ''' Setting another property does not refresh this timestamp; it changes only when this setter,
  ''' Fill or the long constructor assigns it. The DateTime compare is exact, so a value that
  ''' differs only by a fraction of a second still counts as a change.
  ''' </summary>
  <System.Xml.Serialization.XmlAttribute("LastUpdated"), Description("The last time the record was updated")> _
  Property LastUpdated() As DateTime
    Get
      LastUpdated = _LastUpdated
    End Get
    Set(ByVal Value As DateTime)
      If Value <> _LastUpdated Then
        Dim cancel As Boolean = False
        PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
        If Not cancel Then
          _IsDirty = True
          _LastUpdated = Value
          Validate()
        End If
      End If
    End Set
  End Property


   ''' <summary>
   ''' String setters from here to the end of the class follow the same pattern as iName, so Nothing
   ''' and "" count as the same value.
   ''' </summary>
   <Description(""), XmlAttribute("iURL")> _
   Public Property iURL() As String
      Get
         iURL = _iURL
      End Get
      Set(ByVal Value As String)
         If Value <> _iURL Then
            Dim cancel As Boolean = False
            PropertyChange(Me, "iURL", Value, _iURL, cancel)
            If Not cancel Then
               _IsDirty = True
               _iURL = Value
               Validate()
            End If
         End If
      End Set
   End Property


   ''' <summary>
   ''' ShowTitle and ShowImage are Booleans defaulting to False, so they serialize as false unless
   ''' set.
   ''' </summary>
   <Description(""), XmlAttribute("ShowTitle")> _
   Public Property ShowTitle() As Boolean
      Get
         ShowTitle = _ShowTitle
      End Get
      Set(ByVal Value As Boolean)
         If Value <> _ShowTitle Then
            Dim cancel As Boolean = False
            PropertyChange(Me, "ShowTitle", Value, _ShowTitle, cancel)
            If Not cancel Then
               _IsDirty = True
               _ShowTitle = Value
               Validate()
            End If
         End If
      End Set
   End Property


   <Description(""), XmlAttribute("ShowImage")> _
   Public Property ShowImage() As Boolean
      Get
         ShowImage = _ShowImage
      End Get
      Set(ByVal Value As Boolean)
         If Value <> _ShowImage Then
            Dim cancel As Boolean = False
            PropertyChange(Me, "ShowImage", Value, _ShowImage, cancel)
            If Not cancel Then
               _IsDirty = True
               _ShowImage = Value
               Validate()
            End If
         End If
      End Set
   End Property


   ''' <summary>
   ''' Stored only; nothing in this class reads the flag.
   ''' </summary>
   <Description(""), XmlAttribute("iCausesValidation")> _
   Public Property iCausesValidation() As Boolean
      Get
         iCausesValidation = _iCausesValidation
      End Get
      Set(ByVal Value As Boolean)
         If Value <> _iCausesValidation Then
            Dim cancel As Boolean = False
            PropertyChange(Me, "iCausesValidation", Value, _iCausesValidation, cancel)
            If Not cancel Then
               _IsDirty = True
               _iCausesValidation = Value
               Validate()
            End If
         End If
      End Set
   End Property


   ''' <summary>
   ''' The string is kept exactly as given, and this class never parses or runs it.
   ''' </summary>
   <Description(""), XmlAttribute("iClientSideOnClick")> _
   Public Property iClientSideOnClick() As String
      Get
         iClientSideOnClick = _iClientSideOnClick
      End Get
      Set(ByVal Value As String)
         If Value <> _iClientSideOnClick Then
            Dim cancel As Boolean = False
            PropertyChange(Me, "iClientSideOnClick", Value, _iClientSideOnClick, cancel)
            If Not cancel Then
               _IsDirty = True
               _iClientSideOnClick = Value
               Validate()
            End If
         End If
      End Set
   End Property


   ''' <summary>
   ''' The normal, Down and Over string triples, here and in the iS-prefixed fields, are
   ''' independent: setting one never changes its partners.
   ''' </summary>
   <Description(""), XmlAttribute("iCssDown")> _
   Public Property iCssDown() As String
      Get
         iCssDown = _iCssDown
      End Get
      Set(ByVal Value As String)
         If Value <> _iCssDown Then
            Dim cancel As Boolean = False
            PropertyChange(Me, "iCssDown", Value, _iCssDown, cancel)
            If Not cancel Then
               _IsDirty = True
               _iCssDown = Value
               Validate()
            End If
         End If
      End Set
   End Property

   <Description(""), XmlAttribute("iCssOver")> _
   Public Property iCssOver() As String
      Get
         iCssOver = _iCssOver
      End Get
      Set(ByVal Value As String)
         If Value <> _iCssOver Then
            Dim cancel As Boolean = False
            PropertyChange(Me, "iCssOver", Value, _iCssOver, cancel)
            If Not cancel Then
               _IsDirty = True
               _iCssOver = Value
               Validate()
            End If
         End If
      End Set
   End Property

   ''' <summary>
   ''' Held as a string, not a number, so a value such as "20px" or "" is stored as given without
   ''' conversion.
   ''' </summary>
   <Description(""), XmlAttribute("iHeight")> _
   Public Property iHeight() As String
      Get
         iHeight = _iHeight
      End Get
      Set(ByVal Value As String)
         If Value <> _iHeight Then
            Dim cancel As Boolean = False
            PropertyChange(Me, "iHeight", Value, _iHeight, cancel)
            If Not cancel Then
               _IsDirty = True
               _iHeight = Value
               Validate()
            End If
         End If
      End Set
   End Property

End Class
End Namespace
