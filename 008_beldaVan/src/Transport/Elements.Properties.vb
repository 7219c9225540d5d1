Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace Transport
Partial Public Class Elements
	Inherits Base
	Implements IConvertible

#Region "Properties"
	''' <summary>
	''' XmlSerializer fills an object through these public setters. Deserializing runs
	''' PropertyChange, sets _IsDirty and calls Validate once for each attribute whose value differs
	''' from the field default. The XmlAttribute name is what gets written and read. Changing it
	''' stops existing XML from loading into this property, even if the property name stays the
	''' same.
	''' </summary>
	<XmlAttribute("ReturnTo")> _
	<Description("")> _
	Public Property ReturnTo() As Integer
		Get
			' The getter returns the field as stored, so reading never calls PropertyChange, never
			' sets _IsDirty and never runs Validate. After a vetoed assignment it still returns
			' the previous value.
			Return _ReturnTo
		End Get
		Set(ByVal value As Integer)
			' This guard stops a reassignment of the current value from reaching the base class,
			' setting the dirty flag or revalidating.
			If value <> _ReturnTo Then
				' This is reset to False before every call, and the base class vetoes the change
				' by setting it to True. Every setter below uses the same pattern.
				Dim IsHandled As Boolean = False
				' The new value is passed before the old one. The field still holds the old value
				' while the base class runs, so both can be compared. The property name is a
				' string literal, so renaming the property does not update it.
				Me.PropertyChange(Me, "ReturnTo", value, _ReturnTo, IsHandled)
				' A veto leaves the field, _IsDirty and validation untouched. The setter reports
				' nothing to its caller, so a vetoed assignment shows only by reading the property
				' back.
				If IsHandled = False Then
					' No code in this class sets _IsDirty back to False, so it stays True even
					' when a later assignment restores the first value. Starting at 0, ReturnTo =
					' 5 and then ReturnTo = 0 both pass the guard, and the object ends with
					' ReturnTo back at 0 and _IsDirty still True.
					_IsDirty = True
					' This assignment runs after PropertyChange returns without a veto. Any value
					' the base class wrote to _ReturnTo during that call is replaced by value
					' here.
					_ReturnTo = value
					' Validate runs after the field is assigned, so it sees the new value. If it
					' throws, the new value and the dirty flag are already in place. It runs once
					' per accepted change, so setting several properties in a row revalidates each
					' time.
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' Attribute order has no effect in .NET, so listing Description before XmlAttribute behaves
	''' exactly like the reverse order on ReturnTo. The empty DescriptionAttribute text is what a
	''' PropertyGrid shows for this property.
	''' </summary>
	<Description("")> _
	<XmlAttribute("ElStatus")> _
	Public Property ElStatus() As Integer
		Get
			' The setter has no range check. Any Integer, negative included, passes the guard
			' whenever it differs from the current value.
			Return _ElStatus
		End Get
		Set(ByVal value As Integer)
			' Integer comparison is exact. With _ElStatus at 2, assigning 2 returns here without
			' any call, while assigning 3 reaches PropertyChange with 3 as the new value and 2 as
			' the old one.
			If value <> _ElStatus Then
				' IsHandled is a fresh local on each call, so a veto of one assignment never
				' carries over to a later assignment of this or any other property.
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "ElStatus", value, _ElStatus, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_ElStatus = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' XmlSerializer leaves out a string attribute whose value is Nothing, and writes an empty
	''' string as an empty attribute. Reading an empty attribute back calls this setter with "",
	''' which equals the Nothing default, so the field stays Nothing. A round trip can therefore
	''' turn "" into Nothing.
	''' </summary>
	<XmlAttribute("Title")> _
	<Description("")> _
	Public Property Title() As String
		Get
			' Callers cannot assume a non-Nothing string. Assigning "" to a field that holds
			' Nothing leaves it Nothing, because the guard below treats the two as equal.
			Return _Title
		End Get
		Set(ByVal value As String)
			' VB's <> on strings treats Nothing and "" as equal, so changing Title between Nothing
			' and an empty string is not a change. PropertyChange is not raised, _IsDirty is not
			' touched and the field keeps its old value. This holds for every String property in
			' this class. Case sensitivity follows the file's Option Compare setting.
			If value <> _Title Then
				Dim IsHandled As Boolean = False
				' When a caller assigns Nothing to a Title holding non-empty text, the guard
				' passes. The base class then receives Nothing as the new value and the old text
				' as the old one.
				Me.PropertyChange(Me, "Title", value, _Title, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_Title = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' The &lt;Description("")&gt; attribute resolves to System.ComponentModel.DescriptionAttribute
	''' through the Imports, not to this Description property. Renaming the property leaves the
	''' attribute alone, and the XML name stays "Description" as written in XmlAttribute.
	''' </summary>
	<XmlAttribute("Description")> _
	<Description("")> _
	Public Property Description() As String
		Get
			Return _Description
		End Get
		Set(ByVal value As String)
			' As with Title, assigning "" to a Description that is Nothing, or Nothing to one that
			' is "", is not a change. Later saves therefore omit or write the attribute exactly as
			' before.
			If value <> _Description Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "Description", value, _Description, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_Description = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' Reading TabListID="0" into an object whose field is already 0 fails the guard and leaves
	''' _IsDirty untouched, while reading "7" runs PropertyChange with 7 as new and 0 as old. Text
	''' that is not an Integer, such as "abc", makes XmlSerializer throw before this setter is
	''' called.
	''' </summary>
	<XmlAttribute("TabListID")> _
	<Description("")> _
	Public Property TabListID() As Integer
		Get
			Return _TabListID
		End Get
		Set(ByVal value As Integer)
			If value <> _TabListID Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "TabListID", value, _TabListID, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_TabListID = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("StatusBarID")> _
	<Description("")> _
	Public Property StatusBarID() As Integer
		Get
			Return _StatusBarID
		End Get
		Set(ByVal value As Integer)
			If value <> _StatusBarID Then
				Dim IsHandled As Boolean = False
				' The literal passed here and the XmlAttribute name are separate strings that
				' happen to be equal. Editing one leaves the other as it was.
				Me.PropertyChange(Me, "StatusBarID", value, _StatusBarID, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_StatusBarID = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("MenuBarID")> _
	Public Property MenuBarID() As Integer
		Get
			Return _MenuBarID
		End Get
		Set(ByVal value As Integer)
			If value <> _MenuBarID Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "MenuBarID", value, _MenuBarID, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_MenuBarID = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("IsSecure")> _
	Public Property IsSecure() As Boolean
		Get
			Return _IsSecure
		End Get
		Set(ByVal value As Boolean)
			' For a Boolean only a flip of the current value reaches PropertyChange. The unset
			' value is False, so assigning False to a fresh object does nothing.
			If value <> _IsSecure Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "IsSecure", value, _IsSecure, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_IsSecure = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("LinkInternal")> _
	Public Property LinkInternal() As Boolean
		Get
			Return _LinkInternal
		End Get
		Set(ByVal value As Boolean)
			' A Boolean has only two states. With _LinkInternal True, assigning True ends at the
			' guard, and assigning False reaches PropertyChange with False as new and True as old,
			' so each accepted assignment toggles the value.
			If value <> _LinkInternal Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "LinkInternal", value, _LinkInternal, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_LinkInternal = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("LinkTabID")> _
	<Description("")> _
	Public Property LinkTabID() As Integer
		Get
			Return _LinkTabID
		End Get
		Set(ByVal value As Integer)
			If value <> _LinkTabID Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "LinkTabID", value, _LinkTabID, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_LinkTabID = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' XmlSerializer matches attribute names case-sensitively, as XML does. An attribute spelled
	''' "LinkElID" or "linkelid" is not bound to this property, and the field keeps its value.
	''' </summary>
	<Description("")> _
	<XmlAttribute("LinkelID")> _
	Public Property LinkelID() As Integer
		Get
			Return _LinkelID
		End Get
		Set(ByVal value As Integer)
			If value <> _LinkelID Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "LinkelID", value, _LinkelID, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_LinkelID = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("LinkPortalID")> _
	<Description("")> _
	Public Property LinkPortalID() As Integer
		Get
			Return _LinkPortalID
		End Get
		Set(ByVal value As Integer)
			If value <> _LinkPortalID Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "LinkPortalID", value, _LinkPortalID, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_LinkPortalID = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("SearchText")> _
	<Description("")> _
	Public Property SearchText() As String
		Get
			Return _SearchText
		End Get
		Set(ByVal value As String)
			' Under Option Compare Text, changing only letter case, such as "abc" to "ABC", fails
			' this guard and keeps the old text. Under the default Binary setting it counts as a
			' change and marks the object dirty.
			If value <> _SearchText Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "SearchText", value, _SearchText, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_SearchText = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("MetaDesc")> _
	<Description("")> _
	Public Property MetaDesc() As String
		Get
			Return _MetaDesc
		End Get
		Set(ByVal value As String)
			If value <> _MetaDesc Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "MetaDesc", value, _MetaDesc, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_MetaDesc = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("MetaKeyword")> _
	<Description("")> _
	Public Property MetaKeyword() As String
		Get
			Return _MetaKeyword
		End Get
		Set(ByVal value As String)
			' The string is stored exactly as given, with no trimming. "a" and "a " therefore
			' count as different values, and both are written to XML unchanged.
			If value <> _MetaKeyword Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "MetaKeyword", value, _MetaKeyword, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_MetaKeyword = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("MetaAbstract")> _
	Public Property MetaAbstract() As String
		Get
			Return _MetaAbstract
		End Get
		Set(ByVal value As String)
			If value <> _MetaAbstract Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "MetaAbstract", value, _MetaAbstract, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_MetaAbstract = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("MetaAuthor")> _
	<Description("")> _
	Public Property MetaAuthor() As String
		Get
			Return _MetaAuthor
		End Get
		Set(ByVal value As String)
			If value <> _MetaAuthor Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "MetaAuthor", value, _MetaAuthor, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_MetaAuthor = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' MetaRevisit is an Integer, so its XML attribute must hold a whole number. Text such as "1.5"
	''' or "" fails to parse while reading, before the setter runs.
	''' </summary>
	<XmlAttribute("MetaRevisit")> _
	<Description("")> _
	Public Property MetaRevisit() As Integer
		Get
			Return _MetaRevisit
		End Get
		Set(ByVal value As Integer)
			If value <> _MetaRevisit Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "MetaRevisit", value, _MetaRevisit, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_MetaRevisit = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("MetaRobots")> _
	Public Property MetaRobots() As Integer
		Get
			Return _MetaRobots
		End Get
		Set(ByVal value As Integer)
			If value <> _MetaRobots Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "MetaRobots", value, _MetaRobots, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_MetaRobots = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("MetaCopyright")> _
	Public Property MetaCopyright() As String
		Get
			Return _MetaCopyright
		End Get
		Set(ByVal value As String)
			If value <> _MetaCopyright Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "MetaCopyright", value, _MetaCopyright, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_MetaCopyright = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' A value outside Integer range, such as "3000000000", makes XmlSerializer throw while
	''' reading, so this setter never receives it.
	''' </summary>
	<XmlAttribute("MetaExpire")> _
	<Description("")> _
	Public Property MetaExpire() As Integer
		Get
			Return _MetaExpire
		End Get
		Set(ByVal value As Integer)
			If value <> _MetaExpire Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "MetaExpire", value, _MetaExpire, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_MetaExpire = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("IsStart")> _
	Public Property IsStart() As Boolean
		Get
			Return _IsStart
		End Get
		Set(ByVal value As Boolean)
			If value <> _IsStart Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "IsStart", value, _IsStart, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_IsStart = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("MetaRefresh")> _
	<Description("")> _
	Public Property MetaRefresh() As Integer
		Get
			Return _MetaRefresh
		End Get
		Set(ByVal value As Integer)
			If value <> _MetaRefresh Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "MetaRefresh", value, _MetaRefresh, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_MetaRefresh = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("MetaLocation")> _
	<Description("")> _
	Public Property MetaLocation() As String
		Get
			Return _MetaLocation
		End Get
		Set(ByVal value As String)
			' The setter stores whatever text it is given, with no format check. Any check on the
			' shape of MetaLocation can only happen in PropertyChange or Validate.
			If value <> _MetaLocation Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "MetaLocation", value, _MetaLocation, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_MetaLocation = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("PageTop")> _
	<Description("")> _
	Public Property PageTop() As Integer
		Get
			Return _PageTop
		End Get
		Set(ByVal value As Integer)
			If value <> _PageTop Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "PageTop", value, _PageTop, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_PageTop = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' Characters such as &lt; and &amp; in PageOnLoad are escaped by XmlSerializer when the
	''' attribute is written and restored when it is read, so the setter receives the original text.
	''' </summary>
	<XmlAttribute("PageOnLoad")> _
	<Description("")> _
	Public Property PageOnLoad() As String
		Get
			Return _PageOnLoad
		End Get
		Set(ByVal value As String)
			If value <> _PageOnLoad Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "PageOnLoad", value, _PageOnLoad, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_PageOnLoad = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("PageOnRefresh")> _
	Public Property PageOnRefresh() As String
		Get
			Return _PageOnRefresh
		End Get
		Set(ByVal value As String)
			If value <> _PageOnRefresh Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "PageOnRefresh", value, _PageOnRefresh, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_PageOnRefresh = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("SkinsID")> _
	Public Property SkinsID() As Integer
		Get
			Return _SkinsID
		End Get
		Set(ByVal value As Integer)
			If value <> _SkinsID Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "SkinsID", value, _SkinsID, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_SkinsID = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("FacesID")> _
	<Description("")> _
	Public Property FacesID() As Integer
		Get
			Return _FacesID
		End Get
		Set(ByVal value As Integer)
			If value <> _FacesID Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "FacesID", value, _FacesID, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_FacesID = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' Assigning the same value twice calls PropertyChange only once. With _PageTypeID at 1,
	''' setting 3 and then 3 again produces one PropertyChange call and one Validate.
	''' </summary>
	<XmlAttribute("PageTypeID")> _
	<Description("")> _
	Public Property PageTypeID() As Integer
		Get
			Return _PageTypeID
		End Get
		Set(ByVal value As Integer)
			If value <> _PageTypeID Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "PageTypeID", value, _PageTypeID, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_PageTypeID = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' Nothing in this class sets LastUpdated when other properties change. It changes only when
	''' assigned, through the same veto and dirty-flag path as every other property.
	''' </summary>
	<XmlAttribute("LastUpdated")> _
	<Description("The last time the record was updated")> _
	Public Property LastUpdated() As Date
		Get
			Return _LastUpdated
		End Get
		Set(ByVal value As Date)
			' Date <> compares the stored ticks and ignores DateTime.Kind. Two values with the
			' same ticks but different Kind count as unchanged, and the new Kind is not stored. An
			' unset LastUpdated is Date.MinValue.
			If value <> _LastUpdated Then
				' During reading, this point is reached only with a Date that XmlSerializer has
				' already parsed from the attribute text. Text that cannot be parsed as a date
				' throws before the setter is called.
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "LastUpdated", value, _LastUpdated, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_LastUpdated = value
					' LastUpdated goes through Validate like any other property. Setting it at the
					' end of a batch of edits therefore adds one more validation pass.
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("ElColHeader")> _
	Public Property ElColHeader() As String
		Get
			Return _ElColHeader
		End Get
		Set(ByVal value As String)
			If value <> _ElColHeader Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "ElColHeader", value, _ElColHeader, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_ElColHeader = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("ElColFooter")> _
	<Description("")> _
	Public Property ElColFooter() As String
		Get
			Return _ElColFooter
		End Get
		Set(ByVal value As String)
			If value <> _ElColFooter Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "ElColFooter", value, _ElColFooter, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_ElColFooter = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' Each ElColA and ElColV setter writes only its own field. Setting ElColALeft to 1 leaves
	''' ElColARight, ElColACenter and the rest at their values unless PropertyChange or Validate
	''' changes them.
	''' </summary>
	<XmlAttribute("ElColALeft")> _
	<Description("")> _
	Public Property ElColALeft() As Integer
		Get
			Return _ElColALeft
		End Get
		Set(ByVal value As Integer)
			If value <> _ElColALeft Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "ElColALeft", value, _ElColALeft, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_ElColALeft = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("ElColARight")> _
	Public Property ElColARight() As Integer
		Get
			Return _ElColARight
		End Get
		Set(ByVal value As Integer)
			If value <> _ElColARight Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "ElColARight", value, _ElColARight, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_ElColARight = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("ElColACenter")> _
	<Description("")> _
	Public Property ElColACenter() As Integer
		Get
			Return _ElColACenter
		End Get
		Set(ByVal value As Integer)
			If value <> _ElColACenter Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "ElColACenter", value, _ElColACenter, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_ElColACenter = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("ElColAHeader")> _
	<Description("")> _
	Public Property ElColAHeader() As Integer
		Get
			Return _ElColAHeader
		End Get
		Set(ByVal value As Integer)
			If value <> _ElColAHeader Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "ElColAHeader", value, _ElColAHeader, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_ElColAHeader = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("ElColAFooter")> _
	<Description("")> _
	Public Property ElColAFooter() As Integer
		Get
			Return _ElColAFooter
		End Get
		Set(ByVal value As Integer)
			If value <> _ElColAFooter Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "ElColAFooter", value, _ElColAFooter, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_ElColAFooter = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("ElColVLeft")> _
	Public Property ElColVLeft() As Integer
		Get
			Return _ElColVLeft
		End Get
		Set(ByVal value As Integer)
			' With _ElColVLeft at 0, a loaded document that omits ElColVLeft and one that has
			' ElColVLeft="0" give the same result, because neither reaches PropertyChange.
			If value <> _ElColVLeft Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "ElColVLeft", value, _ElColVLeft, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_ElColVLeft = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("ElColVCenter")> _
	<Description("")> _
	Public Property ElColVCenter() As Integer
		Get
			Return _ElColVCenter
		End Get
		Set(ByVal value As Integer)
			If value <> _ElColVCenter Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "ElColVCenter", value, _ElColVCenter, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_ElColVCenter = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("ElColVRight")> _
	<Description("")> _
	Public Property ElColVRight() As Integer
		Get
			Return _ElColVRight
		End Get
		Set(ByVal value As Integer)
			If value <> _ElColVRight Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "ElColVRight", value, _ElColVRight, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_ElColVRight = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("ElColVHeader")> _
	Public Property ElColVHeader() As Integer
		Get
			Return _ElColVHeader
		End Get
		Set(ByVal value As Integer)
			If value <> _ElColVHeader Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "ElColVHeader", value, _ElColVHeader, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_ElColVHeader = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	<Description("")> _
	<XmlAttribute("ElColVFooter")> _
	Public Property ElColVFooter() As Integer
		Get
			Return _ElColVFooter
		End Get
		Set(ByVal value As Integer)
			If value <> _ElColVFooter Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "ElColVFooter", value, _ElColVFooter, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_ElColVFooter = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' Both the property and its XML name begin with a lower-case letter. Because XML names are
	''' case-sensitive, an attribute written as "LockFormat" does not load into this property.
	''' </summary>
	<XmlAttribute("lockFormat")> _
	<Description("")> _
	Public Property lockFormat() As Integer
		Get
			Return _lockFormat
		End Get
		Set(ByVal value As Integer)
			If value <> _lockFormat Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "lockFormat", value, _lockFormat, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_lockFormat = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' AutoKeyword is an Integer, not a Boolean, so the XML must hold a number such as "1". A value
	''' such as "true" fails to parse when XmlSerializer reads it.
	''' </summary>
	<Description("")> _
	<XmlAttribute("AutoKeyword")> _
	Public Property AutoKeyword() As Integer
		Get
			Return _AutoKeyword
		End Get
		Set(ByVal value As Integer)
			If value <> _AutoKeyword Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "AutoKeyword", value, _AutoKeyword, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					_AutoKeyword = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' Every property here is an XmlAttribute, so Elements serializes as a single element with
	''' attributes only. String values are written as attribute text rather than as child elements.
	''' </summary>
	<XmlAttribute("PopupBarID")> _
	<Description("")> _
	Public Property PopupBarID() As Integer
		Get
			Return _PopupBarID
		End Get
		Set(ByVal value As Integer)
			If value <> _PopupBarID Then
				Dim IsHandled As Boolean = False
				Me.PropertyChange(Me, "PopupBarID", value, _PopupBarID, IsHandled)
				If IsHandled = False Then
					_IsDirty = True
					' With _PopupBarID at 4, assigning 9 while the base class sets IsHandled to
					' True never reaches this line. The field stays 4, _IsDirty is unchanged and
					' Validate does not run.
					_PopupBarID = value
					Me.Validate()
				End If
			End If
		End Set
	End Property
#End Region

End Class
End Namespace
