' Holds one row of the Elements record as a serializable object, where each public column property
' maps to an XML attribute of the same name under an Elements root. Every property setter takes
' the same path. It compares the new value with the stored field and passes the property name, new
' value and old value to PropertyChange. Only when that call leaves its success flag False does it
' store the value, set _IsDirty and rerun Validate. The column-list constructor and Fill skip that
' path: they write every field declared here directly and call Validate once, so loading a record
' does not mark it dirty. Equality and the text form depend on the IDElements key alone.
#Region " Namespaces "
Imports System
Imports System.ComponentModel
Imports System.Xml.Serialization

Imports beldaVan.Cache
Imports beldaVan.Utilities
#End Region

Namespace Transport
#Region " Elements "
	<Serializable(), XmlRootAttribute("Elements")> _
  Partial Public Class Elements
    Inherits Base
    Implements IConvertible

#Region " Private members "
		#Region " Instances "
    	''' <summary>
    	''' Backing field for the record key, read and written through both ID and IDElements, and
    	''' the only value Equals and ToString look at.
    	''' </summary>
    	Private _IDElements As Integer = 0
    	''' <summary>
    	''' Integer columns start at 0, so an object built with the default or cache constructor
    	''' reports 0 for every numeric column until Fill or a setter changes it.
    	''' </summary>
    	Private _ElOrder As Integer = 0
    	Private _TabID As Integer = 0
    	''' <summary>
    	''' String columns start as "" rather than Nothing, so a getter on a fresh object returns
    	''' empty text that callers can use without a null check.
    	''' </summary>
    	Private _ElName As String = ""
    	Private _MobileElName As String = ""
    	Private _AuthorizedRoles As String = ""
    	''' <summary>
    	''' Boolean columns have no initializer and so start as False under the language default.
    	''' </summary>
    	Private _ShowMobile As Boolean
    	Private _ElImgOff As String = ""
    	Private _ElImgOn As String = ""
    	''' <summary>
    	''' Stored and serialized like the other numeric columns; nothing in this class checks it
    	''' against any other record.
    	''' </summary>
    	Private _PortalID As Integer = 0
    	Private _Release As Integer = 0
    	Private _ElColLeft As String = ""
    	Private _ElColRight As String = ""
    	Private _ElColCenter As String = ""
    	Private _ElCSSLeft As String = ""
    	Private _ElCSSRight As String = ""
    	Private _ElCSSCenter As String = ""
    	Private _ElCSSHeader As String = ""
    	Private _ElCSSFooter As String = ""
    	Private _ElURL As String = ""
    	''' <summary>
    	''' The numeric identifiers from here on are plain integers; this class never resolves them
    	''' to other objects.
    	''' </summary>
    	Private _TitleBarID As Integer = 0
    	Private _ElType As Integer = 0
    	Private _ElItemID As Integer = 0
    	Private _RequireLogin As Integer = 0
    	Private _ReturnTo As Integer = 0
    	Private _ElStatus As Integer = 0
    	''' <summary>
    	''' Title and Description are stored like the other string columns; the Description field
    	''' has the same name as the DescriptionAttribute applied to the properties.
    	''' </summary>
    	Private _Title As String = ""
    	Private _Description As String = ""
    	Private _TabListID As Integer = 0
    	Private _StatusBarID As Integer = 0
    	Private _MenuBarID As Integer = 0
    	''' <summary>
    	''' IsSecure, LinkInternal and IsStart follow the same False default as ShowMobile.
    	''' </summary>
    	Private _IsSecure As Boolean
    	Private _LinkInternal As Boolean
    	Private _LinkTabID As Integer = 0
    	Private _LinkelID As Integer = 0
    	Private _LinkPortalID As Integer = 0
    	Private _SearchText As String = ""
    	Private _MetaDesc As String = ""
    	Private _MetaKeyword As String = ""
    	Private _MetaAbstract As String = ""
    	Private _MetaAuthor As String = ""
    	Private _MetaRevisit As Integer = 0
    	Private _MetaRobots As Integer = 0
    	Private _MetaCopyright As String = ""
    	Private _MetaExpire As Integer = 0
    	Private _IsStart As Boolean
    	Private _MetaRefresh As Integer = 0
    	Private _MetaLocation As String = ""
    	Private _PageTop As Integer = 0
    	Private _PageOnLoad As String = ""
    	Private _PageOnRefresh As String = ""
    	Private _SkinsID As Integer = 0
    	Private _FacesID As Integer = 0
    	Private _PageTypeID As Integer = 0
    	''' <summary>
    	''' Captures the local clock (Now) when the object is created, so a fresh object carries its
    	''' creation time until the column-list constructor or Fill overwrites it with the stored
    	''' value.
    	''' </summary>
    	Private _LastUpdated As DateTime = Now
    	Private _ElColHeader As String = ""
    	Private _ElColFooter As String = ""
    	Private _ElColALeft As Integer = 0
    	Private _ElColARight As Integer = 0
    	Private _ElColACenter As Integer = 0
    	Private _ElColAHeader As Integer = 0
    	Private _ElColAFooter As Integer = 0
    	Private _ElColVLeft As Integer = 0
    	Private _ElColVCenter As Integer = 0
    	Private _ElColVRight As Integer = 0
    	Private _ElColVHeader As Integer = 0
    	Private _ElColVFooter As Integer = 0
    	''' <summary>
    	''' The last three integer columns also start at 0 and are set only by the column-list
    	''' constructor and Fill in this code.
    	''' </summary>
    	Private _lockFormat As Integer = 0
    	Private _AutoKeyword As Integer = 0
    	Private _PopupBarID As Integer = 0
    #End Region
#End Region

#Region " Validation "
     ''' <summary>
     ''' Every constructor, every setter that stores a value, and Fill calls this method.
     ''' </summary>
     Public Overrides Sub Validate()
      ' No column is checked, so _Valid is True after every call whatever the values are. For
      ' example, ElOrder = -5 or an empty ElName still leaves the object valid.
      _Valid = True
    End Sub
#End Region

#Region " Public Members "
#Region " Properties "
	''' <summary>
	''' Friendly method to set/get the primary key
	''' </summary>
	<Browsable(False), XmlIgnore()> _
	Public Overrides Property ID() As Integer
		Get
			' Both ID and IDElements read this same field, so they can never disagree.
			Return _IDElements
		End Get
		Set(ByVal Value As Integer)
			' Assigning the value already held returns at once. No PropertyChange call is made,
			' _IsDirty is left alone and Validate is not rerun.
			If Value <> _IDElements Then
        Dim bSuccess As Boolean = False
        ' The property name passed here is "IDElements", not "ID", so handlers see the column name
        ' whichever of the two properties was used to make the change.
        Me.PropertyChange(Me, "IDElements", Value, _IDElements, bSuccess)

        ' The new key is stored only when bSuccess is still False after PropertyChange returns. If
        ' it comes back True, _IDElements keeps its old value and the object is not marked dirty.
        If Not bSuccess Then
  				' _IsDirty is set before the field is written, and it is never cleared by any code
  				' in this class.
  				_IsDirty = True
          _IDElements = Value
          ' Validate runs after the field holds the new value.
          Validate()
        End If
			End If
		End Set
	End Property

#Region " Columns Structure "
	''' <summary>
	''' The unique id assigned to the record
	''' </summary>
	<XmlAttribute("IDElements"), Description("The unique id assigned to the record")> _
		Public Property IDElements() As Integer
			Get
				Return _IDElements
			End Get
			Set(ByVal Value As Integer)
				' Sends the value through ID, so it gets the same unchanged-value check, the same
				' PropertyChange call and the same dirty marking. Changing the key from either
				' property has the same effect.
				ID = Value
			End Set
		End Property

	''' <summary>
	''' Written as an XML attribute named ElOrder. The Description text is empty for this and every
	''' later column property.
	''' </summary>
	<XmlAttribute("ElOrder"), Description("")> _
		Public Property ElOrder() As Integer
			Get
				Return _ElOrder
			End Get
			Set(ByVal Value As Integer)
			  ' For example, with _ElOrder at 3, assigning 3 returns at once. Assigning 4 calls
			  ' PropertyChange with "ElOrder", 4 and 3, and stores 4 and sets _IsDirty only if
			  ' bSuccess comes back False.
			  If Value <> _ElOrder Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElOrder", Value, _ElOrder, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElOrder = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' TabID follows the same setter pattern. The name passed to PropertyChange matches the XML
	''' attribute name.
	''' </summary>
	<XmlAttribute("TabID"), Description("")> _
		Public Property TabID() As Integer
			Get
				Return _TabID
			End Get
			Set(ByVal Value As Integer)
			  ' An integer comparison, so any different number, including a negative one, counts
			  ' as a change.
			  If Value <> _TabID Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "TabID", Value, _TabID, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _TabID = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' First string column using the shared setter pattern.
	''' </summary>
	<XmlAttribute("ElName"), Description("")> _
		Public Property ElName() As String
			Get
				Return _ElName
			End Get
			Set(ByVal Value As String)
			  ' VB's string <> treats Nothing and "" as equal. Assigning Nothing while _ElName is
			  ' "" is therefore skipped, and the field keeps "" instead of becoming Nothing.
			  If Value <> _ElName Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElName", Value, _ElName, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            ' When the new value is Nothing and the old one was non-empty, Nothing is stored here
            ' and the getter returns Nothing afterwards.
            _ElName = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Separate from ElName; setting one never changes the other.
	''' </summary>
	<XmlAttribute("MobileElName"), Description("")> _
		Public Property MobileElName() As String
			Get
				Return _MobileElName
			End Get
			Set(ByVal Value As String)
			  If Value <> _MobileElName Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "MobileElName", Value, _MobileElName, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _MobileElName = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Stored as one string; this class does not split or check its contents.
	''' </summary>
	<XmlAttribute("AuthorizedRoles"), Description("")> _
		Public Property AuthorizedRoles() As String
			Get
				Return _AuthorizedRoles
			End Get
			Set(ByVal Value As String)
			  ' The same Nothing-equals-"" rule applies, so clearing an empty AuthorizedRoles to
			  ' Nothing has no effect.
			  If Value <> _AuthorizedRoles Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "AuthorizedRoles", Value, _AuthorizedRoles, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _AuthorizedRoles = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Boolean column with the shared setter pattern. Reassigning the current value does not mark
	''' the object dirty.
	''' </summary>
	<XmlAttribute("ShowMobile"), Description("")> _
		Public Property ShowMobile() As Boolean
			Get
				Return _ShowMobile
			End Get
			Set(ByVal Value As Boolean)
			  ' With _ShowMobile False, assigning False returns at once, while assigning True goes
			  ' through PropertyChange.
			  If Value <> _ShowMobile Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ShowMobile", Value, _ShowMobile, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ShowMobile = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' ElImgOff and ElImgOn are independent string columns with the same change handling.
	''' </summary>
	<XmlAttribute("ElImgOff"), Description("")> _
		Public Property ElImgOff() As String
			Get
				Return _ElImgOff
			End Get
			Set(ByVal Value As String)
			  If Value <> _ElImgOff Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElImgOff", Value, _ElImgOff, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElImgOff = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Same pattern as ElImgOff, with the name "ElImgOn" passed to PropertyChange.
	''' </summary>
	<XmlAttribute("ElImgOn"), Description("")> _
		Public Property ElImgOn() As String
			Get
				Return _ElImgOn
			End Get
			Set(ByVal Value As String)
			  If Value <> _ElImgOn Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElImgOn", Value, _ElImgOn, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElImgOn = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' PortalID is a plain integer column here; no other field is kept in step with it.
	''' </summary>
	<XmlAttribute("PortalID"), Description("")> _
		Public Property PortalID() As Integer
			Get
				Return _PortalID
			End Get
			Set(ByVal Value As Integer)
			  If Value <> _PortalID Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "PortalID", Value, _PortalID, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _PortalID = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Integer column with the shared setter pattern.
	''' </summary>
	<XmlAttribute("Release"), Description("")> _
		Public Property Release() As Integer
			Get
				Return _Release
			End Get
			Set(ByVal Value As Integer)
			  If Value <> _Release Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "Release", Value, _Release, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _Release = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' ElColLeft, ElColRight and ElColCenter are three independent string columns, each changed
	''' separately through PropertyChange.
	''' </summary>
	<XmlAttribute("ElColLeft"), Description("")> _
		Public Property ElColLeft() As String
			Get
				Return _ElColLeft
			End Get
			Set(ByVal Value As String)
			  If Value <> _ElColLeft Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElColLeft", Value, _ElColLeft, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElColLeft = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Same pattern as ElColLeft, reported under the name "ElColRight".
	''' </summary>
	<XmlAttribute("ElColRight"), Description("")> _
		Public Property ElColRight() As String
			Get
				Return _ElColRight
			End Get
			Set(ByVal Value As String)
			  If Value <> _ElColRight Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElColRight", Value, _ElColRight, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElColRight = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Same pattern as ElColLeft, reported under the name "ElColCenter".
	''' </summary>
	<XmlAttribute("ElColCenter"), Description("")> _
		Public Property ElColCenter() As String
			Get
				Return _ElColCenter
			End Get
			Set(ByVal Value As String)
			  If Value <> _ElColCenter Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElColCenter", Value, _ElColCenter, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElColCenter = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' The five ElCSS columns are independent strings. Setting one never touches the ElCol value
	''' with the same suffix.
	''' </summary>
	<XmlAttribute("ElCSSLeft"), Description("")> _
		Public Property ElCSSLeft() As String
			Get
				Return _ElCSSLeft
			End Get
			Set(ByVal Value As String)
			  If Value <> _ElCSSLeft Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElCSSLeft", Value, _ElCSSLeft, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElCSSLeft = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Same pattern as ElCSSLeft, under the name "ElCSSRight".
	''' </summary>
	<XmlAttribute("ElCSSRight"), Description("")> _
		Public Property ElCSSRight() As String
			Get
				Return _ElCSSRight
			End Get
			Set(ByVal Value As String)
			  If Value <> _ElCSSRight Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElCSSRight", Value, _ElCSSRight, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElCSSRight = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Same pattern as ElCSSLeft, under the name "ElCSSCenter".
	''' </summary>
	<XmlAttribute("ElCSSCenter"), Description("")> _
		Public Property ElCSSCenter() As String
			Get
				Return _ElCSSCenter
			End Get
			Set(ByVal Value As String)
			  If Value <> _ElCSSCenter Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElCSSCenter", Value, _ElCSSCenter, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElCSSCenter = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Same pattern as ElCSSLeft, under the name "ElCSSHeader".
	''' </summary>
	<XmlAttribute("ElCSSHeader"), Description("")> _
		Public Property ElCSSHeader() As String
			Get
				Return _ElCSSHeader
			End Get
			Set(ByVal Value As String)
			  If Value <> _ElCSSHeader Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElCSSHeader", Value, _ElCSSHeader, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElCSSHeader = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Same pattern as ElCSSLeft, under the name "ElCSSFooter".
	''' </summary>
	<XmlAttribute("ElCSSFooter"), Description("")> _
		Public Property ElCSSFooter() As String
			Get
				Return _ElCSSFooter
			End Get
			Set(ByVal Value As String)
			  If Value <> _ElCSSFooter Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElCSSFooter", Value, _ElCSSFooter, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElCSSFooter = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Stored as given; this class does not parse or check the text.
	''' </summary>
	<XmlAttribute("ElURL"), Description("")> _
		Public Property ElURL() As String
			Get
				Return _ElURL
			End Get
			Set(ByVal Value As String)
			  If Value <> _ElURL Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElURL", Value, _ElURL, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElURL = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Integer column with the shared setter pattern.
	''' </summary>
	<XmlAttribute("TitleBarID"), Description("")> _
		Public Property TitleBarID() As Integer
			Get
				Return _TitleBarID
			End Get
			Set(ByVal Value As Integer)
			  If Value <> _TitleBarID Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "TitleBarID", Value, _TitleBarID, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _TitleBarID = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Integer column; this class gives no meaning to its values and accepts any number.
	''' </summary>
	<XmlAttribute("ElType"), Description("")> _
		Public Property ElType() As Integer
			Get
				Return _ElType
			End Get
			Set(ByVal Value As Integer)
			  If Value <> _ElType Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElType", Value, _ElType, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElType = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Integer column with the shared setter pattern.
	''' </summary>
	<XmlAttribute("ElItemID"), Description("")> _
		Public Property ElItemID() As Integer
			Get
				Return _ElItemID
			End Get
			Set(ByVal Value As Integer)
			  If Value <> _ElItemID Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "ElItemID", Value, _ElItemID, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _ElItemID = Value
            Validate()
          End If
			  End If
			End Set
		End Property

	''' <summary>
	''' Held as an Integer rather than a Boolean, so any number is accepted and stored.
	''' </summary>
	<XmlAttribute("RequireLogin"), Description("")> _
		Public Property RequireLogin() As Integer
			Get
				Return _RequireLogin
			End Get
			Set(ByVal Value As Integer)
			  ' For example, with _RequireLogin at 0, assigning 1 goes through PropertyChange, and
			  ' assigning 0 again does nothing.
			  If Value <> _RequireLogin Then
          Dim bSuccess As Boolean = False
          Me.PropertyChange(Me, "RequireLogin", Value, _RequireLogin, bSuccess)

          If Not bSuccess Then
    				_IsDirty = True
            _RequireLogin = Value
            Validate()
          End If
			  End If
			End Set
		End Property

#End Region
#End Region
#End Region

#Region " Constructor "
    '''<summary>
    ''' The default constructor
    '''</summary>
    Public Sub New()
      ' Passes the text "Elements" to Base, the same name used for the XML root element.
      MyBase.New("Elements")

      ' Validate runs here so _Valid is already True before any property is set.
      Validate()
    End Sub

    '''<summary>
    ''' Accepts the cache as a parameter.  Will be used to update the cached collection after inserts, updates and deletes
    '''</summary>
    '''<param name="aCache">The client applications cache</param>
    Public Sub New(ByRef aCache As CacheManager)
      ' Same base call as the default constructor. Base receives the name before Cache is
      ' assigned.
      MyBase.New("Elements")

      ' The cache is assigned directly rather than through a column setter, so it is neither
      ' reported to PropertyChange nor counted as a change.
      Me.Cache = aCache

      ' Runs after Cache is set. It reads no columns, so this order does not change its result.
      Validate()
    End Sub

#Region " Clean Construct "
    '''<summary>
    ''' Accepts the column values as parameters
    '''</summary>
    '''<param name="IDElements">The unique id assigned to the record</param>
    Public Sub New( _
         ByVal IDElements As Integer, _
         ByVal ElOrder As Integer, _
         ByVal TabID As Integer, _
         ByVal ElName As String, _
         ByVal MobileElName As String, _
         ByVal AuthorizedRoles As String, _
         ByVal ShowMobile As Boolean, _
         ByVal ElImgOff As String, _
         ByVal ElImgOn As String, _
         ByVal PortalID As Integer, _
         ByVal Release As Integer, _
         ByVal ElColLeft As String, _
         ByVal ElColRight As String, _
         ByVal ElColCenter As String, _
         ByVal ElCSSLeft As String, _
         ByVal ElCSSRight As String, _
         ByVal ElCSSCenter As String, _
         ByVal ElCSSHeader As String, _
         ByVal ElCSSFooter As String, _
         ByVal ElURL As String, _
         ByVal TitleBarID As Integer, _
         ByVal ElType As Integer, _
         ByVal ElItemID As Integer, _
         ByVal RequireLogin As Integer, _
         ByVal ReturnTo As Integer, _
         ByVal ElStatus As Integer, _
         ByVal Title As String, _
         ByVal Description As String, _
         ByVal TabListID As Integer, _
         ByVal StatusBarID As Integer, _
         ByVal MenuBarID As Integer, _
         ByVal IsSecure As Boolean, _
         ByVal LinkInternal As Boolean, _
         ByVal LinkTabID As Integer, _
         ByVal LinkelID As Integer, _
         ByVal LinkPortalID As Integer, _
         ByVal SearchText As String, _
         ByVal MetaDesc As String, _
         ByVal MetaKeyword As String, _
         ByVal MetaAbstract As String, _
         ByVal MetaAuthor As String, _
         ByVal MetaRevisit As Integer, _
         ByVal MetaRobots As Integer, _
         ByVal MetaCopyright As String, _
         ByVal MetaExpire As Integer, _
         ByVal IsStart As Boolean, _
         ByVal MetaRefresh As Integer, _
         ByVal MetaLocation As String, _
         ByVal PageTop As Integer, _
         ByVal PageOnLoad As String, _
         ByVal PageOnRefresh As String, _
         ByVal SkinsID As Integer, _
         ByVal FacesID As Integer, _
         ByVal PageTypeID As Integer, _
         ByVal LastUpdated As DateTime, _
         ByVal ElColHeader As String, _
         ByVal ElColFooter As String, _
         ByVal ElColALeft As Integer, _
         ByVal ElColARight As Integer, _
         ByVal ElColACenter As Integer, _
         ByVal ElColAHeader As Integer, _
         ByVal ElColAFooter As Integer, _
         ByVal ElColVLeft As Integer, _
         ByVal ElColVCenter As Integer, _
         ByVal ElColVRight As Integer, _
         ByVal ElColVHeader As Integer, _
         ByVal ElColVFooter As Integer, _
         ByVal lockFormat As Integer, _
         ByVal AutoKeyword As Integer, _
         ByVal PopupBarID As Integer _
      )
      ' The base call must come first in a VB constructor, before any of the field assignments
      ' below.
      MyBase.New("Elements")

      ' Each argument goes straight into its field. No PropertyChange call is made and _IsDirty is
      ' not set, so a freshly loaded object does not look modified.
      _IDElements = IDElements
      _ElOrder = ElOrder
      _TabID = TabID
      _ElName = ElName
      _MobileElName = MobileElName
      _AuthorizedRoles = AuthorizedRoles
      _ShowMobile = ShowMobile
      _ElImgOff = ElImgOff
      _ElImgOn = ElImgOn
      _PortalID = PortalID
      _Release = Release
      _ElColLeft = ElColLeft
      _ElColRight = ElColRight
      _ElColCenter = ElColCenter
      _ElCSSLeft = ElCSSLeft
      _ElCSSRight = ElCSSRight
      _ElCSSCenter = ElCSSCenter
      _ElCSSHeader = ElCSSHeader
      _ElCSSFooter = ElCSSFooter
      _ElURL = ElURL
      _TitleBarID = TitleBarID
      _ElType = ElType
      _ElItemID = ElItemID
      _RequireLogin = RequireLogin
      _ReturnTo = ReturnTo
      _ElStatus = ElStatus
      _Title = Title
      _Description = Description
      _TabListID = TabListID
      _StatusBarID = StatusBarID
      _MenuBarID = MenuBarID
      _IsSecure = IsSecure
      _LinkInternal = LinkInternal
      _LinkTabID = LinkTabID
      _LinkelID = LinkelID
      _LinkPortalID = LinkPortalID
      _SearchText = SearchText
      _MetaDesc = MetaDesc
      _MetaKeyword = MetaKeyword
      _MetaAbstract = MetaAbstract
      _MetaAuthor = MetaAuthor
      _MetaRevisit = MetaRevisit
      _MetaRobots = MetaRobots
      _MetaCopyright = MetaCopyright
      _MetaExpire = MetaExpire
      _IsStart = IsStart
      _MetaRefresh = MetaRefresh
      _MetaLocation = MetaLocation
      _PageTop = PageTop
      _PageOnLoad = PageOnLoad
      _PageOnRefresh = PageOnRefresh
      _SkinsID = SkinsID
      _FacesID = FacesID
      _PageTypeID = PageTypeID
      ' Replaces the creation time captured by the field initializer with the value passed in.
      _LastUpdated = LastUpdated
      _ElColHeader = ElColHeader
      _ElColFooter = ElColFooter
      _ElColALeft = ElColALeft
      _ElColARight = ElColARight
      _ElColACenter = ElColACenter
      _ElColAHeader = ElColAHeader
      _ElColAFooter = ElColAFooter
      _ElColVLeft = ElColVLeft
      _ElColVCenter = ElColVCenter
      _ElColVRight = ElColVRight
      _ElColVHeader = ElColVHeader
      _ElColVFooter = ElColVFooter
      _lockFormat = lockFormat
      _AutoKeyword = AutoKeyword
      _PopupBarID = PopupBarID

      ' One Validate call covers all the assignments above, instead of one per column as the
      ' setters do.
      Validate()
    End Sub
#End Region

#Region " Methods "
    ''' <summary>
    ''' Reloads every column of an existing instance in one call. It takes the same 70 values in the
    ''' same order as the column-list constructor, so a caller can switch between them without
    ''' reordering arguments.
    ''' </summary>
    Public Sub Fill( _
         ByVal IDElements As Integer, _
         ByVal ElOrder As Integer, _
         ByVal TabID As Integer, _
         ByVal ElName As String, _
         ByVal MobileElName As String, _
         ByVal AuthorizedRoles As String, _
         ByVal ShowMobile As Boolean, _
         ByVal ElImgOff As String, _
         ByVal ElImgOn As String, _
         ByVal PortalID As Integer, _
         ByVal Release As Integer, _
         ByVal ElColLeft As String, _
         ByVal ElColRight As String, _
         ByVal ElColCenter As String, _
         ByVal ElCSSLeft As String, _
         ByVal ElCSSRight As String, _
         ByVal ElCSSCenter As String, _
         ByVal ElCSSHeader As String, _
         ByVal ElCSSFooter As String, _
         ByVal ElURL As String, _
         ByVal TitleBarID As Integer, _
         ByVal ElType As Integer, _
         ByVal ElItemID As Integer, _
         ByVal RequireLogin As Integer, _
         ByVal ReturnTo As Integer, _
         ByVal ElStatus As Integer, _
         ByVal Title As String, _
         ByVal Description As String, _
         ByVal TabListID As Integer, _
         ByVal StatusBarID As Integer, _
         ByVal MenuBarID As Integer, _
         ByVal IsSecure As Boolean, _
         ByVal LinkInternal As Boolean, _
         ByVal LinkTabID As Integer, _
         ByVal LinkelID As Integer, _
         ByVal LinkPortalID As Integer, _
         ByVal SearchText As String, _
         ByVal MetaDesc As String, _
         ByVal MetaKeyword As String, _
         ByVal MetaAbstract As String, _
         ByVal MetaAuthor As String, _
         ByVal MetaRevisit As Integer, _
         ByVal MetaRobots As Integer, _
         ByVal MetaCopyright As String, _
         ByVal MetaExpire As Integer, _
         ByVal IsStart As Boolean, _
         ByVal MetaRefresh As Integer, _
         ByVal MetaLocation As String, _
         ByVal PageTop As Integer, _
         ByVal PageOnLoad As String, _
         ByVal PageOnRefresh As String, _
         ByVal SkinsID As Integer, _
         ByVal FacesID As Integer, _
         ByVal PageTypeID As Integer, _
         ByVal LastUpdated As DateTime, _
         ByVal ElColHeader As String, _
         ByVal ElColFooter As String, _
         ByVal ElColALeft As Integer, _
         ByVal ElColARight As Integer, _
         ByVal ElColACenter As Integer, _
         ByVal ElColAHeader As Integer, _
         ByVal ElColAFooter As Integer, _
         ByVal ElColVLeft As Integer, _
         ByVal ElColVCenter As Integer, _
         ByVal ElColVRight As Integer, _
         ByVal ElColVHeader As Integer, _
         ByVal ElColVFooter As Integer, _
         ByVal lockFormat As Integer, _
         ByVal AutoKeyword As Integer, _
         ByVal PopupBarID As Integer _
      )

      ' Like the constructor, it assigns the fields directly. No PropertyChange call is made,
      ' _IsDirty keeps whatever value it had, and Cache is left as it was.
      _IDElements = IDElements
      _ElOrder = ElOrder
      _TabID = TabID
      _ElName = ElName
      _MobileElName = MobileElName
      _AuthorizedRoles = AuthorizedRoles
      _ShowMobile = ShowMobile
      _ElImgOff = ElImgOff
      _ElImgOn = ElImgOn
      _PortalID = PortalID
      _Release = Release
      _ElColLeft = ElColLeft
      _ElColRight = ElColRight
      _ElColCenter = ElColCenter
      _ElCSSLeft = ElCSSLeft
      _ElCSSRight = ElCSSRight
      _ElCSSCenter = ElCSSCenter
      _ElCSSHeader = ElCSSHeader
      _ElCSSFooter = ElCSSFooter
      _ElURL = ElURL
      _TitleBarID = TitleBarID
      _ElType = ElType
      _ElItemID = ElItemID
      _RequireLogin = RequireLogin
      _ReturnTo = ReturnTo
      _ElStatus = ElStatus
      _Title = Title
      _Description = Description
      _TabListID = TabListID
      _StatusBarID = StatusBarID
      _MenuBarID = MenuBarID
      _IsSecure = IsSecure
      _LinkInternal = LinkInternal
      _LinkTabID = LinkTabID
      _LinkelID = LinkelID
      _LinkPortalID = LinkPortalID
      _SearchText = SearchText
      _MetaDesc = MetaDesc
      _MetaKeyword = MetaKeyword
      _MetaAbstract = MetaAbstract
      _MetaAuthor = MetaAuthor
      _MetaRevisit = MetaRevisit
      _MetaRobots = MetaRobots
      _MetaCopyright = MetaCopyright
      _MetaExpire = MetaExpire
      _IsStart = IsStart
      _MetaRefresh = MetaRefresh
      _MetaLocation = MetaLocation
      _PageTop = PageTop
      _PageOnLoad = PageOnLoad
      _PageOnRefresh = PageOnRefresh
      _SkinsID = SkinsID
      _FacesID = FacesID
      _PageTypeID = PageTypeID
      ' The incoming value replaces whatever LastUpdated held; Fill does not stamp the current
      ' time.
      _LastUpdated = LastUpdated
      _ElColHeader = ElColHeader
      _ElColFooter = ElColFooter
      _ElColALeft = ElColALeft
      _ElColARight = ElColARight
      _ElColACenter = ElColACenter
      _ElColAHeader = ElColAHeader
      _ElColAFooter = ElColAFooter
      _ElColVLeft = ElColVLeft
      _ElColVCenter = ElColVCenter
      _ElColVRight = ElColVRight
      _ElColVHeader = ElColVHeader
      _ElColVFooter = ElColVFooter
      _lockFormat = lockFormat
      _AutoKeyword = AutoKeyword
      _PopupBarID = PopupBarID

      ' Validate runs once after all fields are written, so it sees the complete new row.
      Validate()
    End Sub
#End Region
#End Region

#Region " Equality "
    ''' <summary>
    ''' Returns only the key as text, for example "42" for IDElements 42. Because it shadows rather
    ''' than overrides, a call through a variable typed as Base or Object binds to that type's
    ''' ToString instead.
    ''' </summary>
    Public Shadows Function ToString() As String
      Return _IDElements.ToString()
    End Function

    ''' <summary>
    ''' Two records are equal when they have exactly the same runtime type and the same key; no
    ''' other column is compared.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
      ' GetType is compared with IsNot, so an instance of a class derived from Elements is never
      ' equal to a plain Elements, even with the same key.
      If obj Is Nothing OrElse Me.GetType() IsNot obj.GetType() Then Return False
      ' For example, two objects with IDElements 7 are equal even if their ElName values differ.
      ' Two new objects that both still have key 0 also compare equal.
      Return CType(obj, Elements).IDElements = IDElements
    End Function
#End Region

  End Class
#End Region

End Namespace
