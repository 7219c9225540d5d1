#Region "Imports"
Imports System
Imports System.Data
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Collections
Imports Microsoft.ApplicationBlocks.ExceptionManagement
Imports beldaVan.Core
Imports beldaVan.Cache
Imports beldaVan.Transport

#End Region
Namespace Transport
''' <summary>
''' Transport object for one menu bar record. Every public property raises PropertyChange before a
''' change is applied, and the change can be cancelled. The data set and bag methods convert between
''' this shape and ADO.NET tables or editable and read-only property bags. Identity, equality and
''' all IConvertible results rest on IDMenuBar alone.
''' </summary>
<System.Serializable(), XmlRootAttribute("MenuBar")> _
Public Class MenuBar
Inherits beldaVan.Transport.Base
Implements IConvertible

#Region "Member Variables"

	''' <summary>
	''' Integer fields initialised to Nothing start at 0. An object not yet loaded has IDMenuBar 0,
	''' which ToBoolean reads as False and Equals treats as a shared value.
	''' </summary>
	Private _IDMenuBar As Integer = Nothing
	''' <summary>
	''' Starts at 0. Nothing in this class fills it in automatically, so a MenuBar built with the
	''' parameterless constructor carries 0 here until a caller, a setter or a load path supplies a
	''' value.
	''' </summary>
	Private _CreatedByUsersID As Integer = Nothing
	''' <summary>
	''' CreatedDate starts at a fixed literal, while LastUpdated starts at the moment of
	''' construction. Every load path overwrites both.
	''' </summary>
	Private _CreatedDate As DateTime = #1/1/1970#
	''' <summary>
	''' Strings start as "" rather than Nothing, so ToDataSet writes empty text for fields never
	''' set, and the setters' Nothing-equals-"" comparison starts from a defined value.
	''' </summary>
	Private _Title  As String = ""
	''' <summary>
	''' Like every integer field here, it takes any Int32 the setter is given. Validate places no
	''' bound on it, so 0, negatives and large values are all kept as they are.
	''' </summary>
	Private _StartItemID As Integer = Nothing
	''' <summary>
	''' A 0 loaded from a row cannot be told apart from a field that was never set. Only the
	''' setter's equality guard filters writes.
	''' </summary>
	Private _PortalID As Integer = Nothing
	''' <summary>
	''' A plain integer. Both bag builders give it a PropertySpec typed Integer, and FromPropertyBag
	''' reads it back through Value with an implicit conversion.
	''' </summary>
	Private _Release As Integer = Nothing
	''' <summary>
	''' The editable bag builds a PropertyTextSpec for it with "" and 150, the same two arguments
	''' Title gets. The preview bag gives it a role spec instead.
	''' </summary>
	Private _AppendVars  As String = ""
	''' <summary>
	''' Now is evaluated per instance, so two objects built at different moments differ here until
	''' they are loaded.
	''' </summary>
	Private _LastUpdated As DateTime =  Now 
	''' <summary>
	''' Held as a bare Integer with no enumeration, so any number round-trips through the data set,
	''' the bags and XML unchanged.
	''' </summary>
	Private _Alignment As Integer = Nothing
	''' <summary>
	''' Booleans without an initialiser start as False.
	''' </summary>
	Private _CauseValiation As Boolean
	''' <summary>
	''' This field and the next twelve are handled alike: each starts as "", gets a PropertyTextSpec
	''' with final argument 50 in the editable bag and a PropertyRoleSpec in the preview bag, and
	''' uses a String column in the data set.
	''' </summary>
	Private _DefaultGChildSelectedCss  As String = ""
	Private _DefaultIChildExpandedCss  As String = ""
	Private _DefaultIChildSelectedCss  As String = ""
	Private _DefaultISelectedCssDown  As String = ""
	Private _DefaultISelectedCssOver  As String = ""
	Private _DefaultGroupCss  As String = ""
	Private _DefaultGroupSelectedCss  As String = ""
	Private _DefaultItemCss  As String = ""
	Private _DefaultItemCssDown  As String = ""
	Private _DefaultItemCssOver  As String = ""
	Private _DefaultISelectCss  As String = ""
	Private _DefaultISelectCssDown  As String = ""
	Private _DefaultISelectCssOver  As String = ""
	''' <summary>
	''' Its place in the field list matters only to the positional parameter lists of the full
	''' constructor and Fill. The data set and the bags address it by name.
	''' </summary>
	Private _DefaultItemSpacing As Integer = Nothing
	''' <summary>
	''' Shares the CSS fields' handling, with final argument 50 in its editable text spec.
	''' </summary>
	Private _DefaultTarget  As String = ""
	''' <summary>
	''' This field and the two after it are plain integers. No unit or range is enforced anywhere in
	''' this class.
	''' </summary>
	Private _EffectDuration As Integer = Nothing
	Private _ExpandDelay As Integer = Nothing
	Private _ExpandEffect As Integer = Nothing
	Private _FloatingAlignment As Integer = Nothing
	''' <summary>
	''' The two floating offsets accept negative values. A setter call with -10 replaces the initial
	''' 0 and marks the object dirty.
	''' </summary>
	Private _FloatingOffsetX As Integer = Nothing
	Private _FloatingOffsetY As Integer = Nothing
	''' <summary>
	''' Held as text, not as a number. Its editable text spec uses 4, the smallest final argument in
	''' CreatePropertyBag, the same one _mWidth gets.
	''' </summary>
	Private _mHeight  As String = ""
	''' <summary>
	''' This Boolean and the four after it start False. CreateDataset gives each a Boolean column,
	''' so ToDataSet writes True or False and never DBNull.
	''' </summary>
	Private _HideSelectElements As Boolean
	Private _HighlightExpandPath As Boolean
	Private _HighlightSelectedPath As Boolean
	Private _IsContextMenu As Boolean
	Private _IsMovable As Boolean
	''' <summary>
	''' Its editable text spec uses 400, the largest final argument in CreatePropertyBag.
	''' </summary>
	Private _MenuData  As String = ""
	Private _MenuStyle As Integer = Nothing
	Private _OffsetX As Integer = Nothing
	Private _OffsetY As Integer = Nothing
	''' <summary>
	''' Its editable text spec uses 6 as its final argument. The preview bag gives it a role spec
	''' like every other string.
	''' </summary>
	Private _ShadowColor  As String = ""
	Private _ShadowEnabled As Boolean
	Private _ShadowOffset As Integer = Nothing
	''' <summary>
	''' Mirrors _mHeight: text rather than a number, with 4 as its editable spec's final argument.
	''' </summary>
	Private _mWidth  As String = ""
	''' <summary>
	''' Last in every ordered list. A new field has to be added to the full constructor and Fill in
	''' the same position, to both ToDataSet branches, to both FromDataSet branches, to
	''' CreateDataset, to every bag filler, to both FromPropertyBag branches, to both bag builders
	''' and to LoadProperties.
	''' </summary>
	Private _CssClass  As String = ""
#End Region

#Region "Methods"
''' <summary>
''' Accepts every state. The constructors, Fill and each accepted setter change call it, so a rule
''' added here runs on all those paths. FromDataSet's single-row path and FromPropertyBag's
''' direct-field path do not call it.
''' </summary>
Public Overrides Sub Validate()
    ' _Valid is a base-class field. Because this assignment is unconditional, each call overwrites
    ' whatever value it held before.
    _Valid = True
End Sub
#End Region

#Region "Constructors"
''' <summary>
''' Leaves every field at its initial value, with no cache manager. FromDataSet's array path builds
''' each row's object this way before calling Fill.
''' </summary>
Public Sub New()
    ' In VB the field initialisers run right after this call returns. That is the moment
    ' _LastUpdated captures Now.
    MyBase.New("MenuBar")
    ' Runs after the initialisers, so a rule added to Validate would see the default values
    ' described on the fields.
    Validate()
End Sub
''' <summary>
''' Stores the cache manager before Validate runs, so a validation rule could rely on it. Nothing
''' here reassigns the caller's variable.
''' </summary>
Public Sub New(ByRef aCache As CacheManager)
    ' Same base call and type name as the parameterless constructor. The field initialisers run
    ' between this line and the next.
    MyBase.New("MenuBar")
    Cache = aCache
    Validate()
End Sub
''' <summary>
''' Sets every field directly, without PropertyChange or the dirty flag, then validates once.
''' Arguments are positional, so callers must keep exactly this order.
''' </summary>
Public Sub New(IDMenuBar As Integer, CreatedByUsersID As Integer, CreatedDate As DateTime, Title As String, StartItemID As Integer, PortalID As Integer, Release As Integer, AppendVars As String, LastUpdated As DateTime, Alignment As Integer, CauseValiation As Boolean, DefaultGChildSelectedCss As String, DefaultIChildExpandedCss As String, DefaultIChildSelectedCss As String, DefaultISelectedCssDown As String, DefaultISelectedCssOver As String, DefaultGroupCss As String, DefaultGroupSelectedCss As String, DefaultItemCss As String, DefaultItemCssDown As String, DefaultItemCssOver As String, DefaultISelectCss As String, DefaultISelectCssDown As String, DefaultISelectCssOver As String, DefaultItemSpacing As Integer, DefaultTarget As String, EffectDuration As Integer, ExpandDelay As Integer, ExpandEffect As Integer, FloatingAlignment As Integer, FloatingOffsetX As Integer, FloatingOffsetY As Integer, mHeight As String, HideSelectElements As Boolean, HighlightExpandPath As Boolean, HighlightSelectedPath As Boolean, IsContextMenu As Boolean, IsMovable As Boolean, MenuData As String, MenuStyle As Integer, OffsetX As Integer, OffsetY As Integer, ShadowColor As String, ShadowEnabled As Boolean, ShadowOffset As Integer, mWidth As String, CssClass As String)
    ' Field initialisers run between this call and the first assignment below, so _LastUpdated
    ' holds Now only until the LastUpdated argument replaces it.
    MyBase.New("MenuBar")
    ' The key is taken unchecked. A 0 or negative ID is accepted and Validate does not object.
    _IDMenuBar = IDMenuBar
	_CreatedByUsersID = CreatedByUsersID
	_CreatedDate = CreatedDate
	' A Nothing argument is stored as Nothing and replaces the "" initial value. A setter cannot
	' make that change from "", because its guard treats Nothing and "" as equal.
	_Title = Title
	_StartItemID = StartItemID
	_PortalID = PortalID
	_Release = Release
	_AppendVars = AppendVars
	' Replaces the construction-time Now taken by the field initialiser with the value the caller
	' passed.
	_LastUpdated = LastUpdated
	_Alignment = Alignment
	_CauseValiation = CauseValiation
	_DefaultGChildSelectedCss = DefaultGChildSelectedCss
	_DefaultIChildExpandedCss = DefaultIChildExpandedCss
	_DefaultIChildSelectedCss = DefaultIChildSelectedCss
	_DefaultISelectedCssDown = DefaultISelectedCssDown
	_DefaultISelectedCssOver = DefaultISelectedCssOver
	_DefaultGroupCss = DefaultGroupCss
	_DefaultGroupSelectedCss = DefaultGroupSelectedCss
	_DefaultItemCss = DefaultItemCss
	_DefaultItemCssDown = DefaultItemCssDown
	_DefaultItemCssOver = DefaultItemCssOver
	_DefaultISelectCss = DefaultISelectCss
	_DefaultISelectCssDown = DefaultISelectCssDown
	_DefaultISelectCssOver = DefaultISelectCssOver
	_DefaultItemSpacing = DefaultItemSpacing
	_DefaultTarget = DefaultTarget
	_EffectDuration = EffectDuration
	_ExpandDelay = ExpandDelay
	_ExpandEffect = ExpandEffect
	_FloatingAlignment = FloatingAlignment
	_FloatingOffsetX = FloatingOffsetX
	_FloatingOffsetY = FloatingOffsetY
	_mHeight = mHeight
	_HideSelectElements = HideSelectElements
	_HighlightExpandPath = HighlightExpandPath
	_HighlightSelectedPath = HighlightSelectedPath
	_IsContextMenu = IsContextMenu
	_IsMovable = IsMovable
	_MenuData = MenuData
	_MenuStyle = MenuStyle
	_OffsetX = OffsetX
	_OffsetY = OffsetY
	_ShadowColor = ShadowColor
	_ShadowEnabled = ShadowEnabled
	_ShadowOffset = ShadowOffset
	_mWidth = mWidth
	' Last positional parameter. A field added here must be added to Fill at the same position, or
	' FromDataSet's argument list shifts and values land one slot off.
	_CssClass = CssClass
    ' Runs once, after every field is in place, so a rule comparing two fields sees a complete
    ' record rather than a half-assigned one.
    Validate()
End Sub
''' <summary>
''' Makes the same assignments as the full constructor, on an existing instance. It overwrites every
''' field, raises no PropertyChange and leaves _IsDirty as it was. FromDataSet passes row cells in
''' this exact order, so reordering these parameters means changing that call too.
''' </summary>
Public Sub Fill(IDMenuBar As Integer, CreatedByUsersID As Integer, CreatedDate As DateTime, Title As String, StartItemID As Integer, PortalID As Integer, Release As Integer, AppendVars As String, LastUpdated As DateTime, Alignment As Integer, CauseValiation As Boolean, DefaultGChildSelectedCss As String, DefaultIChildExpandedCss As String, DefaultIChildSelectedCss As String, DefaultISelectedCssDown As String, DefaultISelectedCssOver As String, DefaultGroupCss As String, DefaultGroupSelectedCss As String, DefaultItemCss As String, DefaultItemCssDown As String, DefaultItemCssOver As String, DefaultISelectCss As String, DefaultISelectCssDown As String, DefaultISelectCssOver As String, DefaultItemSpacing As Integer, DefaultTarget As String, EffectDuration As Integer, ExpandDelay As Integer, ExpandEffect As Integer, FloatingAlignment As Integer, FloatingOffsetX As Integer, FloatingOffsetY As Integer, mHeight As String, HideSelectElements As Boolean, HighlightExpandPath As Boolean, HighlightSelectedPath As Boolean, IsContextMenu As Boolean, IsMovable As Boolean, MenuData As String, MenuStyle As Integer, OffsetX As Integer, OffsetY As Integer, ShadowColor As String, ShadowEnabled As Boolean, ShadowOffset As Integer, mWidth As String, CssClass As String)
  	' Each argument is already converted before this body runs. When FromDataSet passes Object
  	' cells, a DBNull cell fails that conversion with InvalidCastException, the call never starts,
  	' and this object keeps the defaults it was built with. The cache manager is not touched here.
  	_IDMenuBar = IDMenuBar
	_CreatedByUsersID = CreatedByUsersID
	_CreatedDate = CreatedDate
	' A Nothing Title argument is stored as Nothing here too, just as in the full constructor.
	_Title = Title
	_StartItemID = StartItemID
	_PortalID = PortalID
	_Release = Release
	_AppendVars = AppendVars
	' LastUpdated takes exactly the value passed. Fill never stamps the current time.
	_LastUpdated = LastUpdated
	_Alignment = Alignment
	_CauseValiation = CauseValiation
	_DefaultGChildSelectedCss = DefaultGChildSelectedCss
	_DefaultIChildExpandedCss = DefaultIChildExpandedCss
	_DefaultIChildSelectedCss = DefaultIChildSelectedCss
	_DefaultISelectedCssDown = DefaultISelectedCssDown
	_DefaultISelectedCssOver = DefaultISelectedCssOver
	_DefaultGroupCss = DefaultGroupCss
	_DefaultGroupSelectedCss = DefaultGroupSelectedCss
	_DefaultItemCss = DefaultItemCss
	_DefaultItemCssDown = DefaultItemCssDown
	_DefaultItemCssOver = DefaultItemCssOver
	_DefaultISelectCss = DefaultISelectCss
	_DefaultISelectCssDown = DefaultISelectCssDown
	_DefaultISelectCssOver = DefaultISelectCssOver
	_DefaultItemSpacing = DefaultItemSpacing
	_DefaultTarget = DefaultTarget
	_EffectDuration = EffectDuration
	_ExpandDelay = ExpandDelay
	_ExpandEffect = ExpandEffect
	_FloatingAlignment = FloatingAlignment
	_FloatingOffsetX = FloatingOffsetX
	_FloatingOffsetY = FloatingOffsetY
	_mHeight = mHeight
	_HideSelectElements = HideSelectElements
	_HighlightExpandPath = HighlightExpandPath
	_HighlightSelectedPath = HighlightSelectedPath
	_IsContextMenu = IsContextMenu
	_IsMovable = IsMovable
	_MenuData = MenuData
	_MenuStyle = MenuStyle
	_OffsetX = OffsetX
	_OffsetY = OffsetY
	_ShadowColor = ShadowColor
	_ShadowEnabled = ShadowEnabled
	_ShadowOffset = ShadowOffset
	_mWidth = mWidth
	_CssClass = CssClass
    ' Validate is the only call Fill makes. A Fill on an object with a pending edit therefore
    ' leaves it marked dirty, even though its values now match the source row.
    Validate()
End Sub
''' <summary>
''' Returns only the ID as text, so an object that was never loaded prints "0".
''' </summary>
Public Overrides Function ToString() As String
    ' Int32.ToString uses the current culture, so this matches the IConvertible ToString(provider)
    ' overload below, which also ignores its provider.
    ToString = _IDMenuBar.ToString
End Function
''' <summary>
''' Two MenuBars are equal when their runtime types match exactly and their IDMenuBar values match.
''' Every other property is ignored, so two unsaved objects at ID 0 count as equal, and a subclass
''' instance never equals a plain MenuBar.
''' </summary>
Public Overrides Function Equals(ByVal obj As Object) As Boolean
	' GetType on both sides gives the runtime types, so concrete classes are compared, not
	' declared types. Passing an Integer 5 returns False here rather than comparing 5 with the ID.
	If obj Is Nothing OrElse Not Me.GetType() Is obj.GetType() Then 
	    Return false
  	End If
     	' The exact type check above makes this cast always succeed.
     	return CType(obj,Transport.MenuBar).IDMenuBar = IDMenuBar
End Function
#End Region

#Region "Properties"

#Region " Public "

	''' <summary>
	''' Hidden from XML and the designer. IDMenuBar carries the serialized value and delegates its
	''' setter here, so both names raise PropertyChange as "IDMenuBar". Changing it changes Equals,
	''' ToString and every IConvertible result.
	''' </summary>
	<XmlIgnore(), System.ComponentModel.Browsable(False)> _
	Public Overrides Property ID() As Integer
		Get
			' ID and IDMenuBar both return this field. Because ID is overridable, a subclass that
			' overrides it changes what ToDataSet's array branch writes, since that branch reads
			' aMenuBar.ID.
			Return _IDMenuBar
		End Get
		Set(ByVal Value As Integer)
			' An unchanged value raises no event and leaves _IsDirty alone. The same guard appears
			' in every setter below.
			If Value <> _IDMenuBar Then
				' A fresh False on each attempt, so a veto on an earlier change never carries over
				' to this one.
				Dim aCancel As Boolean = False
				' The arguments are the new value, then the old one. The field still holds the old
				' value while this runs. If aCancel comes back True, the field, _IsDirty and
				' validation are all left as they were.
				PropertyChange(Me, "IDMenuBar", Value, _IDMenuBar, aCancel)
				If Not aCancel Then
					' The dirty flag is set only when the change is kept, and before the field
					' takes the new value.
					_IsDirty = True
					_IDMenuBar = Value
					Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' If a MenuBar is read back with XmlSerializer, the new object is filled through these public
	''' setters. Each attribute that differs from the field defaults then calls PropertyChange and
	''' sets _IsDirty, so a freshly deserialized object can come out dirty.
	''' </summary>
	<XmlAttribute("IDMenuBar"), System.ComponentModel.Description("The unique id assigned to the record")> _
	Public Property IDMenuBar() As Integer
		Get
			' Same backing field as ID. Reading either property calls nothing and changes nothing.
			Return _IDMenuBar
		End Get
		Set(ByVal Value As Integer)
			' Routed through ID so there is one place that raises the event, sets the flag and
			' validates for the key.
			ID = Value
		End Set
	End Property
	''' <summary>
	''' The empty Description leaves no designer text on the property itself. The text the bags show
	''' comes from Me.Properties, not from this attribute.
	''' </summary>
	<XmlAttribute("CreatedByUsersID"), System.ComponentModel.Description("")> _
	Public Property CreatedByUsersID() As Integer
		Get
			Return _CreatedByUsersID
		End Get
		Set(ByVal Value As Integer)
			' Integer comparison: setting 7 while the field already holds 7 skips the whole block.
			If Value <> _CreatedByUsersID Then
				Dim aCancel As Boolean = False
				' The name passed here is the same literal used for the XML attribute, the data
				' set column, the bag spec and the LoadProperties key. Renaming the property means
				' changing all of them together.
				PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_CreatedByUsersID = Value
					Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' Nothing in this class stamps CreatedDate. The 1970 initial value stays until a caller or a
	''' load path sets it.
	''' </summary>
	<XmlAttribute("CreatedDate"), System.ComponentModel.Description("")> _
	Public Property CreatedDate() As DateTime
		Get
			Return _CreatedDate
		End Get
		Set(ByVal Value As DateTime)
			' DateTime inequality compares ticks only. Assigning the same instant with a different
			' DateTimeKind counts as no change, and the stored Kind is kept.
			If Value <> _CreatedDate Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "CreatedDate", Value, _CreatedDate, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_CreatedDate = Value
					Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' Besides its own column and spec, Title supplies the fallback label in ToPreviewBags when no
	''' aHash entry exists for the row.
	''' </summary>
	<XmlAttribute("Title"), System.ComponentModel.Description("")> _
	Public Property Title() As String
		Get
			' Can return Nothing if a constructor, Fill or a setter stored Nothing. Code that
			' assumes "" has to allow for that.
			Return _Title
		End Get
		Set(ByVal Value As String)
			' VB string comparison treats Nothing and "" as equal. Assigning Nothing to an empty
			' Title raises nothing and leaves the field as "". The same holds for every string
			' property.
			If Value <> _Title Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "Title", Value, _Title, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_Title = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("StartItemID"), System.ComponentModel.Description("")> _
	Public Property StartItemID() As Integer
		Get
			Return _StartItemID
		End Get
		Set(ByVal Value As Integer)
			' No check that the value refers to anything. Any Int32, including 0, is kept.
			If Value <> _StartItemID Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "StartItemID", Value, _StartItemID, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_StartItemID = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("PortalID"), System.ComponentModel.Description("")> _
	Public Property PortalID() As Integer
		Get
			Return _PortalID
		End Get
		Set(ByVal Value As Integer)
			If Value <> _PortalID Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "PortalID", Value, _PortalID, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_PortalID = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("Release"), System.ComponentModel.Description("")> _
	Public Property Release() As Integer
		Get
			Return _Release
		End Get
		Set(ByVal Value As Integer)
			' Release = 3 on a field of 3 does nothing. Release = 4 calls PropertyChange with 4
			' and then 3.
			If Value <> _Release Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "Release", Value, _Release, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_Release = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("AppendVars"), System.ComponentModel.Description("")> _
	Public Property AppendVars() As String
		Get
			Return _AppendVars
		End Get
		Set(ByVal Value As String)
			' With _AppendVars at "abc", setting "" calls PropertyChange with "" and "abc".
			' Setting Nothing does the same, and the field then holds Nothing.
			If Value <> _AppendVars Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "AppendVars", Value, _AppendVars, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_AppendVars = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("LastUpdated"), System.ComponentModel.Description("The last time the record was updated")> _
	Public Property LastUpdated() As DateTime
		Get
			Return _LastUpdated
		End Get
		Set(ByVal Value As DateTime)
			' Changing other properties does not touch LastUpdated. Callers must set it
			' themselves. ToDateTime returns this value.
			If Value <> _LastUpdated Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "LastUpdated", Value, _LastUpdated, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_LastUpdated = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("Alignment"), System.ComponentModel.Description("")> _
	Public Property Alignment() As Integer
		Get
			Return _Alignment
		End Get
		Set(ByVal Value As Integer)
			If Value <> _Alignment Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "Alignment", Value, _Alignment, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_Alignment = Value
					Validate()
				End If
			End If
		End Set
	End Property
	''' <summary>
	''' The XML attribute, the data set column and the bag key all use this exact spelling. Renaming
	''' the property alone would break round trips with data written under the old name.
	''' </summary>
	<XmlAttribute("CauseValiation"), System.ComponentModel.Description("")> _
	Public Property CauseValiation() As Boolean
		Get
			Return _CauseValiation
		End Get
		Set(ByVal Value As Boolean)
			' A Boolean has only two values, so any call that gets past this guard flips the
			' stored flag.
			If Value <> _CauseValiation Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "CauseValiation", Value, _CauseValiation, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_CauseValiation = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultGChildSelectedCss"), System.ComponentModel.Description("")> _
	Public Property DefaultGChildSelectedCss() As String
		Get
			Return _DefaultGChildSelectedCss
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultGChildSelectedCss Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultGChildSelectedCss", Value, _DefaultGChildSelectedCss, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultGChildSelectedCss = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultIChildExpandedCss"), System.ComponentModel.Description("")> _
	Public Property DefaultIChildExpandedCss() As String
		Get
			Return _DefaultIChildExpandedCss
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultIChildExpandedCss Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultIChildExpandedCss", Value, _DefaultIChildExpandedCss, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultIChildExpandedCss = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultIChildSelectedCss"), System.ComponentModel.Description("")> _
	Public Property DefaultIChildSelectedCss() As String
		Get
			Return _DefaultIChildSelectedCss
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultIChildSelectedCss Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultIChildSelectedCss", Value, _DefaultIChildSelectedCss, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultIChildSelectedCss = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultISelectedCssDown"), System.ComponentModel.Description("")> _
	Public Property DefaultISelectedCssDown() As String
		Get
			Return _DefaultISelectedCssDown
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultISelectedCssDown Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultISelectedCssDown", Value, _DefaultISelectedCssDown, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultISelectedCssDown = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultISelectedCssOver"), System.ComponentModel.Description("")> _
	Public Property DefaultISelectedCssOver() As String
		Get
			Return _DefaultISelectedCssOver
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultISelectedCssOver Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultISelectedCssOver", Value, _DefaultISelectedCssOver, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultISelectedCssOver = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultGroupCss"), System.ComponentModel.Description("")> _
	Public Property DefaultGroupCss() As String
		Get
			Return _DefaultGroupCss
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultGroupCss Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultGroupCss", Value, _DefaultGroupCss, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultGroupCss = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultGroupSelectedCss"), System.ComponentModel.Description("")> _
	Public Property DefaultGroupSelectedCss() As String
		Get
			Return _DefaultGroupSelectedCss
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultGroupSelectedCss Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultGroupSelectedCss", Value, _DefaultGroupSelectedCss, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultGroupSelectedCss = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultItemCss"), System.ComponentModel.Description("")> _
	Public Property DefaultItemCss() As String
		Get
			Return _DefaultItemCss
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultItemCss Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultItemCss", Value, _DefaultItemCss, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultItemCss = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultItemCssDown"), System.ComponentModel.Description("")> _
	Public Property DefaultItemCssDown() As String
		Get
			Return _DefaultItemCssDown
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultItemCssDown Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultItemCssDown", Value, _DefaultItemCssDown, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultItemCssDown = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultItemCssOver"), System.ComponentModel.Description("")> _
	Public Property DefaultItemCssOver() As String
		Get
			Return _DefaultItemCssOver
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultItemCssOver Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultItemCssOver", Value, _DefaultItemCssOver, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultItemCssOver = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultISelectCss"), System.ComponentModel.Description("")> _
	Public Property DefaultISelectCss() As String
		Get
			Return _DefaultISelectCss
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultISelectCss Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultISelectCss", Value, _DefaultISelectCss, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultISelectCss = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultISelectCssDown"), System.ComponentModel.Description("")> _
	Public Property DefaultISelectCssDown() As String
		Get
			Return _DefaultISelectCssDown
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultISelectCssDown Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultISelectCssDown", Value, _DefaultISelectCssDown, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultISelectCssDown = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultISelectCssOver"), System.ComponentModel.Description("")> _
	Public Property DefaultISelectCssOver() As String
		Get
			Return _DefaultISelectCssOver
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultISelectCssOver Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultISelectCssOver", Value, _DefaultISelectCssOver, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultISelectCssOver = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultItemSpacing"), System.ComponentModel.Description("")> _
	Public Property DefaultItemSpacing() As Integer
		Get
			Return _DefaultItemSpacing
		End Get
		Set(ByVal Value As Integer)
			If Value <> _DefaultItemSpacing Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultItemSpacing", Value, _DefaultItemSpacing, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultItemSpacing = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("DefaultTarget"), System.ComponentModel.Description("")> _
	Public Property DefaultTarget() As String
		Get
			Return _DefaultTarget
		End Get
		Set(ByVal Value As String)
			If Value <> _DefaultTarget Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "DefaultTarget", Value, _DefaultTarget, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_DefaultTarget = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("EffectDuration"), System.ComponentModel.Description("")> _
	Public Property EffectDuration() As Integer
		Get
			Return _EffectDuration
		End Get
		Set(ByVal Value As Integer)
			' A negative duration such as -1 is stored as given. Validate raises no objection.
			If Value <> _EffectDuration Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "EffectDuration", Value, _EffectDuration, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_EffectDuration = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("ExpandDelay"), System.ComponentModel.Description("")> _
	Public Property ExpandDelay() As Integer
		Get
			Return _ExpandDelay
		End Get
		Set(ByVal Value As Integer)
			' Any Int32 passes, including 0 and negatives. The equality guard is the only filter.
			If Value <> _ExpandDelay Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "ExpandDelay", Value, _ExpandDelay, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_ExpandDelay = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("ExpandEffect"), System.ComponentModel.Description("")> _
	Public Property ExpandEffect() As Integer
		Get
			Return _ExpandEffect
		End Get
		Set(ByVal Value As Integer)
			If Value <> _ExpandEffect Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "ExpandEffect", Value, _ExpandEffect, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_ExpandEffect = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("FloatingAlignment"), System.ComponentModel.Description("")> _
	Public Property FloatingAlignment() As Integer
		Get
			Return _FloatingAlignment
		End Get
		Set(ByVal Value As Integer)
			If Value <> _FloatingAlignment Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "FloatingAlignment", Value, _FloatingAlignment, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_FloatingAlignment = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("FloatingOffsetX"), System.ComponentModel.Description("")> _
	Public Property FloatingOffsetX() As Integer
		Get
			Return _FloatingOffsetX
		End Get
		Set(ByVal Value As Integer)
			' Negative offsets are kept, so -10 replaces 0 and marks the object dirty.
			If Value <> _FloatingOffsetX Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "FloatingOffsetX", Value, _FloatingOffsetX, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_FloatingOffsetX = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("FloatingOffsetY"), System.ComponentModel.Description("")> _
	Public Property FloatingOffsetY() As Integer
		Get
			Return _FloatingOffsetY
		End Get
		Set(ByVal Value As Integer)
			If Value <> _FloatingOffsetY Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "FloatingOffsetY", Value, _FloatingOffsetY, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_FloatingOffsetY = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("mHeight"), System.ComponentModel.Description("")> _
	Public Property mHeight() As String
		Get
			Return _mHeight
		End Get
		Set(ByVal Value As String)
			If Value <> _mHeight Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "mHeight", Value, _mHeight, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_mHeight = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("HideSelectElements"), System.ComponentModel.Description("")> _
	Public Property HideSelectElements() As Boolean
		Get
			Return _HideSelectElements
		End Get
		Set(ByVal Value As Boolean)
			If Value <> _HideSelectElements Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "HideSelectElements", Value, _HideSelectElements, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_HideSelectElements = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("HighlightExpandPath"), System.ComponentModel.Description("")> _
	Public Property HighlightExpandPath() As Boolean
		Get
			Return _HighlightExpandPath
		End Get
		Set(ByVal Value As Boolean)
			If Value <> _HighlightExpandPath Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "HighlightExpandPath", Value, _HighlightExpandPath, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_HighlightExpandPath = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("HighlightSelectedPath"), System.ComponentModel.Description("")> _
	Public Property HighlightSelectedPath() As Boolean
		Get
			Return _HighlightSelectedPath
		End Get
		Set(ByVal Value As Boolean)
			If Value <> _HighlightSelectedPath Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "HighlightSelectedPath", Value, _HighlightSelectedPath, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_HighlightSelectedPath = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("IsContextMenu"), System.ComponentModel.Description("")> _
	Public Property IsContextMenu() As Boolean
		Get
			Return _IsContextMenu
		End Get
		Set(ByVal Value As Boolean)
			If Value <> _IsContextMenu Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "IsContextMenu", Value, _IsContextMenu, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_IsContextMenu = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("IsMovable"), System.ComponentModel.Description("")> _
	Public Property IsMovable() As Boolean
		Get
			Return _IsMovable
		End Get
		Set(ByVal Value As Boolean)
			If Value <> _IsMovable Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "IsMovable", Value, _IsMovable, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_IsMovable = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("MenuData"), System.ComponentModel.Description("")> _
	Public Property MenuData() As String
		Get
			Return _MenuData
		End Get
		Set(ByVal Value As String)
			' Both the whole old text and the whole new text are handed to PropertyChange on each
			' accepted change.
			If Value <> _MenuData Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "MenuData", Value, _MenuData, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_MenuData = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("MenuStyle"), System.ComponentModel.Description("")> _
	Public Property MenuStyle() As Integer
		Get
			Return _MenuStyle
		End Get
		Set(ByVal Value As Integer)
			If Value <> _MenuStyle Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "MenuStyle", Value, _MenuStyle, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_MenuStyle = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("OffsetX"), System.ComponentModel.Description("")> _
	Public Property OffsetX() As Integer
		Get
			Return _OffsetX
		End Get
		Set(ByVal Value As Integer)
			If Value <> _OffsetX Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "OffsetX", Value, _OffsetX, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_OffsetX = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("OffsetY"), System.ComponentModel.Description("")> _
	Public Property OffsetY() As Integer
		Get
			Return _OffsetY
		End Get
		Set(ByVal Value As Integer)
			If Value <> _OffsetY Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "OffsetY", Value, _OffsetY, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_OffsetY = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("ShadowColor"), System.ComponentModel.Description("")> _
	Public Property ShadowColor() As String
		Get
			Return _ShadowColor
		End Get
		Set(ByVal Value As String)
			' The colour text is stored exactly as given. No format check happens in this class.
			If Value <> _ShadowColor Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "ShadowColor", Value, _ShadowColor, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_ShadowColor = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("ShadowEnabled"), System.ComponentModel.Description("")> _
	Public Property ShadowEnabled() As Boolean
		Get
			Return _ShadowEnabled
		End Get
		Set(ByVal Value As Boolean)
			If Value <> _ShadowEnabled Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "ShadowEnabled", Value, _ShadowEnabled, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_ShadowEnabled = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("ShadowOffset"), System.ComponentModel.Description("")> _
	Public Property ShadowOffset() As Integer
		Get
			Return _ShadowOffset
		End Get
		Set(ByVal Value As Integer)
			If Value <> _ShadowOffset Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "ShadowOffset", Value, _ShadowOffset, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_ShadowOffset = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("mWidth"), System.ComponentModel.Description("")> _
	Public Property mWidth() As String
		Get
			Return _mWidth
		End Get
		Set(ByVal Value As String)
			' Like mHeight, a String. Setting "" over Nothing counts as no change and calls
			' nothing.
			If Value <> _mWidth Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "mWidth", Value, _mWidth, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_mWidth = Value
					Validate()
				End If
			End If
		End Set
	End Property
	<XmlAttribute("CssClass"), System.ComponentModel.Description("")> _
	Public Property CssClass() As String
		Get
			Return _CssClass
		End Get
		Set(ByVal Value As String)
			If Value <> _CssClass Then
				Dim aCancel As Boolean = False
				PropertyChange(Me, "CssClass", Value, _CssClass, aCancel)
				If Not aCancel Then
					_IsDirty = True
					_CssClass = Value
					' Validate runs after the last property too. Since it accepts every state, no
					' setter ever rejects a value once it has been stored.
					Validate()
				End If
			End If
		End Set
	End Property
	
#End Region

#End Region

#Region "Datasets and PropertyBags"

#Region "Dataset"
    ''' <summary>
    ''' Builds a fresh one-table data set shaped by CreateDataset. With no array, it writes a single
    ''' row from this object's fields. With an array, it writes one row per element, read through
    ''' the public properties, and ignores this object's own values. Returns Nothing when the schema
    ''' cannot be built or any row fails.
    ''' </summary>
    Public Function ToDataSet(Optional ByRef objMenuBar() As Transport.MenuBar = Nothing) As DataSet
        ' Dimension the local DataSet
        Dim dsMenuBar As DataSet

        ' Creates the DataSet schema
        Try
            ' CreateDataset creates dsMenuBar through its ByRef parameter. A False result means
            ' the schema was not built, and the call falls through to Return Nothing.
            If CreateDataset(dsMenuBar) Then
                ' Loop variable for the array branch only. In the single-row branch it stays
                ' Nothing and is never read.
                Dim aMenuBar As Transport.MenuBar
                ' Every column name written below must match a column added in CreateDataset. An
                ' unknown name throws ArgumentException, and so does a value the column type
                ' cannot hold.
                Dim dRow As DataRow
                ' Check to see if a MenuBar array was provided
                If objMenuBar Is Nothing Then
                    ' Create a new row
                    dRow = dsMenuBar.Tables("MenuBar").NewRow()
                    ' Sets the DataRow value from the intrinsic property
                    dRow("IDMenuBar") = _IDMenuBar
                    ' Columns are addressed by name, so the order of these assignments has no
                    ' effect on the row that results.
                    dRow("CreatedByUsersID") = _CreatedByUsersID
                    dRow("CreatedDate") = _CreatedDate
                    ' A Title left at "" is written as an empty string, not DBNull, so FromDataSet
                    ' can convert it back into a String field.
                    dRow("Title") = _Title
                    ' StartItemID, PortalID and Release go into Int32 columns with no conversion,
                    ' since the field and column types match.
                    dRow("StartItemID") = _StartItemID
                    dRow("PortalID") = _PortalID
                    dRow("Release") = _Release
                    dRow("AppendVars") = _AppendVars
                    ' _LastUpdated is copied as is. Producing a data set never refreshes it to the
                    ' current time.
                    dRow("LastUpdated") = _LastUpdated
                    dRow("Alignment") = _Alignment
                    dRow("CauseValiation") = _CauseValiation
                    dRow("DefaultGChildSelectedCss") = _DefaultGChildSelectedCss
                    dRow("DefaultIChildExpandedCss") = _DefaultIChildExpandedCss
                    dRow("DefaultIChildSelectedCss") = _DefaultIChildSelectedCss
                    dRow("DefaultISelectedCssDown") = _DefaultISelectedCssDown
                    dRow("DefaultISelectedCssOver") = _DefaultISelectedCssOver
                    dRow("DefaultGroupCss") = _DefaultGroupCss
                    dRow("DefaultGroupSelectedCss") = _DefaultGroupSelectedCss
                    dRow("DefaultItemCss") = _DefaultItemCss
                    dRow("DefaultItemCssDown") = _DefaultItemCssDown
                    dRow("DefaultItemCssOver") = _DefaultItemCssOver
                    dRow("DefaultISelectCss") = _DefaultISelectCss
                    dRow("DefaultISelectCssDown") = _DefaultISelectCssDown
                    dRow("DefaultISelectCssOver") = _DefaultISelectCssOver
                    dRow("DefaultItemSpacing") = _DefaultItemSpacing
                    dRow("DefaultTarget") = _DefaultTarget
                    dRow("EffectDuration") = _EffectDuration
                    dRow("ExpandDelay") = _ExpandDelay
                    dRow("ExpandEffect") = _ExpandEffect
                    dRow("FloatingAlignment") = _FloatingAlignment
                    dRow("FloatingOffsetX") = _FloatingOffsetX
                    dRow("FloatingOffsetY") = _FloatingOffsetY
                    dRow("mHeight") = _mHeight
                    ' Boolean fields go into Boolean columns, so False is written explicitly
                    ' rather than left empty.
                    dRow("HideSelectElements") = _HideSelectElements
                    dRow("HighlightExpandPath") = _HighlightExpandPath
                    dRow("HighlightSelectedPath") = _HighlightSelectedPath
                    dRow("IsContextMenu") = _IsContextMenu
                    dRow("IsMovable") = _IsMovable
                    dRow("MenuData") = _MenuData
                    dRow("MenuStyle") = _MenuStyle
                    dRow("OffsetX") = _OffsetX
                    dRow("OffsetY") = _OffsetY
                    dRow("ShadowColor") = _ShadowColor
                    dRow("ShadowEnabled") = _ShadowEnabled
                    dRow("ShadowOffset") = _ShadowOffset
                    dRow("mWidth") = _mWidth
                    ' CssClass is the last column. When no string field is Nothing, every cell now
                    ' has a value, so FromDataSet can convert each one back.
                    dRow("CssClass") = _CssClass

                    'Add the row to the MenuBarTable
                    dsMenuBar.Tables("MenuBar").Rows.Add(dRow)
                Else
                    ' IDMenuBar is the table's primary key, so two elements with the same ID make
                    ' Rows.Add throw ConstraintException. Two unsaved objects both still at ID 0
                    ' are enough to fail the whole call. A Nothing element fails with
                    ' NullReferenceException. An empty array yields a table with no rows.
                    For Each aMenuBar In objMenuBar

                        ' Create a new row
                        dRow = dsMenuBar.Tables("MenuBar").NewRow()
                        ' Sets the DataRow value from the intrinsic property
                        dRow("IDMenuBar") = aMenuBar.ID
                        ' Each element is read through its getters, so unsaved edits are included.
                        ' The element's dirty flag is neither read nor cleared.
                        dRow("CreatedByUsersID") = aMenuBar.CreatedByUsersID
                        dRow("CreatedDate") = aMenuBar.CreatedDate
                        ' Element Title values follow the same rule as the single-row branch: an
                        ' empty Title is written as "".
                        dRow("Title") = aMenuBar.Title
                        dRow("StartItemID") = aMenuBar.StartItemID
                        dRow("PortalID") = aMenuBar.PortalID
                        dRow("Release") = aMenuBar.Release
                        dRow("AppendVars") = aMenuBar.AppendVars
                        dRow("LastUpdated") = aMenuBar.LastUpdated
                        dRow("Alignment") = aMenuBar.Alignment
                        dRow("CauseValiation") = aMenuBar.CauseValiation
                        dRow("DefaultGChildSelectedCss") = aMenuBar.DefaultGChildSelectedCss
                        dRow("DefaultIChildExpandedCss") = aMenuBar.DefaultIChildExpandedCss
                        dRow("DefaultIChildSelectedCss") = aMenuBar.DefaultIChildSelectedCss
                        dRow("DefaultISelectedCssDown") = aMenuBar.DefaultISelectedCssDown
                        dRow("DefaultISelectedCssOver") = aMenuBar.DefaultISelectedCssOver
                        dRow("DefaultGroupCss") = aMenuBar.DefaultGroupCss
                        dRow("DefaultGroupSelectedCss") = aMenuBar.DefaultGroupSelectedCss
                        dRow("DefaultItemCss") = aMenuBar.DefaultItemCss
                        dRow("DefaultItemCssDown") = aMenuBar.DefaultItemCssDown
                        dRow("DefaultItemCssOver") = aMenuBar.DefaultItemCssOver
                        dRow("DefaultISelectCss") = aMenuBar.DefaultISelectCss
                        dRow("DefaultISelectCssDown") = aMenuBar.DefaultISelectCssDown
                        dRow("DefaultISelectCssOver") = aMenuBar.DefaultISelectCssOver
                        dRow("DefaultItemSpacing") = aMenuBar.DefaultItemSpacing
                        dRow("DefaultTarget") = aMenuBar.DefaultTarget
                        dRow("EffectDuration") = aMenuBar.EffectDuration
                        dRow("ExpandDelay") = aMenuBar.ExpandDelay
                        dRow("ExpandEffect") = aMenuBar.ExpandEffect
                        dRow("FloatingAlignment") = aMenuBar.FloatingAlignment
                        dRow("FloatingOffsetX") = aMenuBar.FloatingOffsetX
                        dRow("FloatingOffsetY") = aMenuBar.FloatingOffsetY
                        dRow("mHeight") = aMenuBar.mHeight
                        dRow("HideSelectElements") = aMenuBar.HideSelectElements
                        dRow("HighlightExpandPath") = aMenuBar.HighlightExpandPath
                        dRow("HighlightSelectedPath") = aMenuBar.HighlightSelectedPath
                        dRow("IsContextMenu") = aMenuBar.IsContextMenu
                        dRow("IsMovable") = aMenuBar.IsMovable
                        dRow("MenuData") = aMenuBar.MenuData
                        dRow("MenuStyle") = aMenuBar.MenuStyle
                        dRow("OffsetX") = aMenuBar.OffsetX
                        dRow("OffsetY") = aMenuBar.OffsetY
                        dRow("ShadowColor") = aMenuBar.ShadowColor
                        dRow("ShadowEnabled") = aMenuBar.ShadowEnabled
                        dRow("ShadowOffset") = aMenuBar.ShadowOffset
                        dRow("mWidth") = aMenuBar.mWidth
                        ' With three elements, three rows are added in array order, each keyed by
                        ' its element's ID.
                        dRow("CssClass") = aMenuBar.CssClass

                        ' Add the row to the MenuBarTable
                        dsMenuBar.Tables("MenuBar").Rows.Add(dRow)
                    Next aMenuBar
                End If

                ' Returns the ds
                Return dsMenuBar
            End If
        Catch ex As Exception
            ' With ThrowErrors off, the exception is published through the Exception Management
            ' Application Block and the method goes on to its failure result. With it on, the
            ' exception is passed to RaiseError. The same pattern closes every method below.
            If ThrowErrors = True Then
                ' If RaiseError returns instead of throwing, execution still reaches the Return
                ' Nothing after the Try block.
                RaiseError(Me, ex)
            Else
                ' Publish records ex and nothing is rethrown, so the caller sees only the Nothing
                ' result.
                ExceptionManager.Publish(ex)
            End If
        End Try
        ' Reached after a caught exception, and also when CreateDataset returns False, so callers
        ' must handle Nothing.
        Return Nothing
    End Function
    ''' <summary>
    ''' Loads from table TableIndex of the data set. If objMenuBar is omitted or Nothing, only the
    ''' first row is copied into this object's own fields. If any array is passed, even an empty
    ''' one, it is replaced by one new MenuBar per row. Returns False when the data set is Nothing,
    ''' the table has no rows, or a conversion fails.
    ''' </summary>
    Public Function FromDataSet(ByRef dsMenuBar As DataSet, Optional ByRef objMenuBar() As Transport.MenuBar = Nothing, Optional TableIndex As Integer = 0) As Boolean

        ' Make sure the MenuBar DataSet is not nothing
        If dsMenuBar Is Nothing Then
            ' Returns before the array parameter is touched. In the empty-table case, by contrast,
            ' the array is set to Nothing.
            Return False
        Else
            ' Set to True up front. Each failure path below resets it, so a caller sees True only
            ' when rows were read without an exception.
            FromDataSet = True

            ' An out-of-range TableIndex makes Tables(TableIndex) throw IndexOutOfRangeException,
            ' which ends in the Catch with a False result like every other failure here.
            Try
                ' The view keeps DataView's default row-state filter, CurrentRows, so rows marked
                ' deleted are skipped and dv.Item(0) is the first current row, not necessarily the
                ' table's first row.
                Dim tmpMenuBar As DataRowView
                ' Dimension the local DataView
                Dim dv As DataView = New DataView(dsMenuBar.Tables(TableIndex))
                ' Make sure there are rows in the dataview
                If dv.Count > 0 Then

                    ' Dimension the local RowIndex counter
                    Dim RowIndex As Integer = 0
                    ' This branch assigns fields directly. No PropertyChange is raised, no handler
                    ' can cancel anything, and _IsDirty is left as it was. Only the first row of
                    ' the view is read; any further rows are ignored.
                    If objMenuBar Is Nothing Then
                        ' Get the RowIndex record from the DataView
                        tmpMenuBar = dv.Item(0)
                        ' Populate the intrinsic property from the DataValue
                        _IDMenuBar = tmpMenuBar("IDMenuBar")
                        ' Cells are read by column name, so any table with these names works
                        ' whatever its column order, and extra columns are ignored. A missing
                        ' column throws and ends the load.
                        _CreatedByUsersID = tmpMenuBar("CreatedByUsersID")
                        ' Each cell is converted implicitly from Object to the field type. A
                        ' DBNull cell throws InvalidCastException at the field where it occurs.
                        _CreatedDate = tmpMenuBar("CreatedDate")
                        ' A String field accepts any text cell. A DBNull Title cell still fails,
                        ' because DBNull does not convert to String.
                        _Title = tmpMenuBar("Title")
                        _StartItemID = tmpMenuBar("StartItemID")
                        _PortalID = tmpMenuBar("PortalID")
                        _Release = tmpMenuBar("Release")
                        _AppendVars = tmpMenuBar("AppendVars")
                        ' Unlike the constructors, this branch leaves _LastUpdated exactly as
                        ' stored in the row.
                        _LastUpdated = tmpMenuBar("LastUpdated")
                        _Alignment = tmpMenuBar("Alignment")
                        _CauseValiation = tmpMenuBar("CauseValiation")
                        _DefaultGChildSelectedCss = tmpMenuBar("DefaultGChildSelectedCss")
                        _DefaultIChildExpandedCss = tmpMenuBar("DefaultIChildExpandedCss")
                        _DefaultIChildSelectedCss = tmpMenuBar("DefaultIChildSelectedCss")
                        _DefaultISelectedCssDown = tmpMenuBar("DefaultISelectedCssDown")
                        _DefaultISelectedCssOver = tmpMenuBar("DefaultISelectedCssOver")
                        _DefaultGroupCss = tmpMenuBar("DefaultGroupCss")
                        _DefaultGroupSelectedCss = tmpMenuBar("DefaultGroupSelectedCss")
                        _DefaultItemCss = tmpMenuBar("DefaultItemCss")
                        _DefaultItemCssDown = tmpMenuBar("DefaultItemCssDown")
                        _DefaultItemCssOver = tmpMenuBar("DefaultItemCssOver")
                        _DefaultISelectCss = tmpMenuBar("DefaultISelectCss")
                        _DefaultISelectCssDown = tmpMenuBar("DefaultISelectCssDown")
                        _DefaultISelectCssOver = tmpMenuBar("DefaultISelectCssOver")
                        _DefaultItemSpacing = tmpMenuBar("DefaultItemSpacing")
                        _DefaultTarget = tmpMenuBar("DefaultTarget")
                        _EffectDuration = tmpMenuBar("EffectDuration")
                        _ExpandDelay = tmpMenuBar("ExpandDelay")
                        _ExpandEffect = tmpMenuBar("ExpandEffect")
                        _FloatingAlignment = tmpMenuBar("FloatingAlignment")
                        _FloatingOffsetX = tmpMenuBar("FloatingOffsetX")
                        _FloatingOffsetY = tmpMenuBar("FloatingOffsetY")
                        _mHeight = tmpMenuBar("mHeight")
                        _HideSelectElements = tmpMenuBar("HideSelectElements")
                        _HighlightExpandPath = tmpMenuBar("HighlightExpandPath")
                        _HighlightSelectedPath = tmpMenuBar("HighlightSelectedPath")
                        _IsContextMenu = tmpMenuBar("IsContextMenu")
                        _IsMovable = tmpMenuBar("IsMovable")
                        _MenuData = tmpMenuBar("MenuData")
                        _MenuStyle = tmpMenuBar("MenuStyle")
                        _OffsetX = tmpMenuBar("OffsetX")
                        _OffsetY = tmpMenuBar("OffsetY")
                        _ShadowColor = tmpMenuBar("ShadowColor")
                        _ShadowEnabled = tmpMenuBar("ShadowEnabled")
                        _ShadowOffset = tmpMenuBar("ShadowOffset")
                        _mWidth = tmpMenuBar("mWidth")
                        ' Loading ends here without a Validate call and without touching the cache
                        ' manager. The True set before the Try stands.
                        _CssClass = tmpMenuBar("CssClass")

                    Else
                        ' ReDim discards whatever the caller's array held. Three rows give a new
                        ' array with indexes 0 to 2, whatever its earlier size.
                        ReDim objMenuBar(0 To dv.Count - 1)
                        ' Enumerating a DataView yields DataRowView items in view order. For three
                        ' rows the loop fills objMenuBar(0) to objMenuBar(2). If one row's
                        ' conversion fails, its slot holds a default MenuBar and later slots stay
                        ' Nothing.
                        For Each tmpMenuBar In dv
                            ' Each row gets a fresh MenuBar from the parameterless constructor, so
                            ' it has no cache manager. Fill then sets its fields without raising
                            ' PropertyChange.
                            objMenuBar(RowIndex) = New Transport.MenuBar
                            ' The cells are passed positionally in Fill's parameter order.
                            ' Inserting or moving a Fill parameter means this argument list must
                            ' change in step, or values land in the wrong properties.
                            objMenuBar(RowIndex).Fill(tmpMenuBar("IDMenuBar"), _
tmpMenuBar("CreatedByUsersID"), _
tmpMenuBar("CreatedDate"), _
tmpMenuBar("Title"), _
tmpMenuBar("StartItemID"), _
tmpMenuBar("PortalID"), _
tmpMenuBar("Release"), _
tmpMenuBar("AppendVars"), _
tmpMenuBar("LastUpdated"), _
tmpMenuBar("Alignment"), _
tmpMenuBar("CauseValiation"), _
tmpMenuBar("DefaultGChildSelectedCss"), _
tmpMenuBar("DefaultIChildExpandedCss"), _
tmpMenuBar("DefaultIChildSelectedCss"), _
tmpMenuBar("DefaultISelectedCssDown"), _
tmpMenuBar("DefaultISelectedCssOver"), _
tmpMenuBar("DefaultGroupCss"), _
tmpMenuBar("DefaultGroupSelectedCss"), _
tmpMenuBar("DefaultItemCss"), _
tmpMenuBar("DefaultItemCssDown"), _
tmpMenuBar("DefaultItemCssOver"), _
tmpMenuBar("DefaultISelectCss"), _
tmpMenuBar("DefaultISelectCssDown"), _
tmpMenuBar("DefaultISelectCssOver"), _
tmpMenuBar("DefaultItemSpacing"), _
tmpMenuBar("DefaultTarget"), _
tmpMenuBar("EffectDuration"), _
tmpMenuBar("ExpandDelay"), _
tmpMenuBar("ExpandEffect"), _
tmpMenuBar("FloatingAlignment"), _
tmpMenuBar("FloatingOffsetX"), _
tmpMenuBar("FloatingOffsetY"), _
tmpMenuBar("mHeight"), _
tmpMenuBar("HideSelectElements"), _
tmpMenuBar("HighlightExpandPath"), _
tmpMenuBar("HighlightSelectedPath"), _
tmpMenuBar("IsContextMenu"), _
tmpMenuBar("IsMovable"), _
tmpMenuBar("MenuData"), _
tmpMenuBar("MenuStyle"), _
tmpMenuBar("OffsetX"), _
tmpMenuBar("OffsetY"), _
tmpMenuBar("ShadowColor"), _
tmpMenuBar("ShadowEnabled"), _
tmpMenuBar("ShadowOffset"), _
tmpMenuBar("mWidth"), _
tmpMenuBar("CssClass"))
                            ' RowIndex follows the DataView's enumeration order, which is the
                            ' table's row order because no sort or filter is set.
                            RowIndex = RowIndex + 1
                        Next
                    End If
                Else
                    ' An empty table also clears the caller's array reference. Callers must not
                    ' keep using the array they passed in after a False result.
                    objMenuBar = Nothing
                    ' Together with the Nothing array, False tells the caller the view had no
                    ' current rows. A table whose rows are all marked deleted lands here too.
                    FromDataSet = False
                End If

            Catch ex As Exception
                If ThrowErrors = True Then
                    RaiseError(Me, ex)
                Else
                    ExceptionManager.Publish(ex)
                End If
                ' A failure leaves partly loaded state behind. Fields or array entries set before
                ' the failing cell keep their new values.
                FromDataSet = False
            End Try
        End If
    End Function
    ''' <summary>
    ''' Builds an empty data set holding one table named "MenuBar", with one typed column per
    ''' property, and replaces the caller's reference. Returns True unless an exception occurs. No
    ''' rows are added here.
    ''' </summary>
    Public Function CreateDataset(ByRef dsMenuBar As DataSet) As Boolean
        ' True up front. Only the Catch returns False.
        CreateDataset = True

        Try

            ' Dimension the local Column and DataColumn
            Dim Column As DataColumn
            Dim TableColumn As DataColumn

            ' Creates a new dataset
            dsMenuBar = New DataSet

            ' Create a new DataTable, MenuBar
            Dim tblMenuBar As DataTable = dsMenuBar.Tables.Add("MenuBar")

            ' Add the columns to the table
            ' Setting the primary key, we will assume it will be the ID column
            Column = tblMenuBar.Columns.Add("IDMenuBar", Type.GetType("System.Int32"))
            ' Column types must stay in step with the field types, because FromDataSet converts
            ' each cell back implicitly. A String column feeding an Integer field would fail on
            ' any non-numeric text.
            tblMenuBar.Columns.Add("CreatedByUsersID", Type.GetType("System.Int32"))
            ' A System.DateTime column matching _CreatedDate, so ToDataSet's value goes in without
            ' conversion.
            tblMenuBar.Columns.Add("CreatedDate", Type.GetType("System.DateTime"))
            ' String columns keep DataColumn's default MaxLength of -1, so the table enforces no
            ' length. The numbers passed to the text specs in CreatePropertyBag are not applied
            ' here.
            tblMenuBar.Columns.Add("Title", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("StartItemID", Type.GetType("System.Int32"))
            tblMenuBar.Columns.Add("PortalID", Type.GetType("System.Int32"))
            tblMenuBar.Columns.Add("Release", Type.GetType("System.Int32"))
            tblMenuBar.Columns.Add("AppendVars", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("LastUpdated", Type.GetType("System.DateTime"))
            tblMenuBar.Columns.Add("Alignment", Type.GetType("System.Int32"))
            ' Boolean columns accept the Boolean fields directly. ToDataSet passes them straight
            ' in.
            tblMenuBar.Columns.Add("CauseValiation", Type.GetType("System.Boolean"))
            tblMenuBar.Columns.Add("DefaultGChildSelectedCss", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("DefaultIChildExpandedCss", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("DefaultIChildSelectedCss", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("DefaultISelectedCssDown", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("DefaultISelectedCssOver", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("DefaultGroupCss", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("DefaultGroupSelectedCss", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("DefaultItemCss", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("DefaultItemCssDown", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("DefaultItemCssOver", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("DefaultISelectCss", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("DefaultISelectCssDown", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("DefaultISelectCssOver", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("DefaultItemSpacing", Type.GetType("System.Int32"))
            tblMenuBar.Columns.Add("DefaultTarget", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("EffectDuration", Type.GetType("System.Int32"))
            tblMenuBar.Columns.Add("ExpandDelay", Type.GetType("System.Int32"))
            tblMenuBar.Columns.Add("ExpandEffect", Type.GetType("System.Int32"))
            tblMenuBar.Columns.Add("FloatingAlignment", Type.GetType("System.Int32"))
            tblMenuBar.Columns.Add("FloatingOffsetX", Type.GetType("System.Int32"))
            tblMenuBar.Columns.Add("FloatingOffsetY", Type.GetType("System.Int32"))
            ' A String column, matching the String field, not an Int32 column.
            tblMenuBar.Columns.Add("mHeight", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("HideSelectElements", Type.GetType("System.Boolean"))
            tblMenuBar.Columns.Add("HighlightExpandPath", Type.GetType("System.Boolean"))
            tblMenuBar.Columns.Add("HighlightSelectedPath", Type.GetType("System.Boolean"))
            tblMenuBar.Columns.Add("IsContextMenu", Type.GetType("System.Boolean"))
            tblMenuBar.Columns.Add("IsMovable", Type.GetType("System.Boolean"))
            tblMenuBar.Columns.Add("MenuData", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("MenuStyle", Type.GetType("System.Int32"))
            tblMenuBar.Columns.Add("OffsetX", Type.GetType("System.Int32"))
            tblMenuBar.Columns.Add("OffsetY", Type.GetType("System.Int32"))
            tblMenuBar.Columns.Add("ShadowColor", Type.GetType("System.String"))
            tblMenuBar.Columns.Add("ShadowEnabled", Type.GetType("System.Boolean"))
            tblMenuBar.Columns.Add("ShadowOffset", Type.GetType("System.Int32"))
            tblMenuBar.Columns.Add("mWidth", Type.GetType("System.String"))
            ' Last column added. Once the key is set next, the schema is complete and the table
            ' still holds no rows.
            tblMenuBar.Columns.Add("CssClass", Type.GetType("System.String"))
            ' Making IDMenuBar the primary key forces unique, non-null IDs within the table and
            ' allows Rows.Find by ID. ToDataSet's duplicate check comes from this key.
            tblMenuBar.PrimaryKey = New DataColumn() {Column}

            ' Nothing else to do here because we will add a row to the table elsewhere

        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' On failure, dsMenuBar may already point at a partly built data set, so a caller must
            ' go by the False result, not by the reference.
            Return False
        End Try
    End Function
#End Region

#Region "PropertyBag"
    ''' <summary>
    ''' Builds an editable bag and fills it from objMenuBar when one is given, otherwise from this
    ''' object. Titles, categories and descriptions always come from this object's Properties, not
    ''' from objMenuBar. Returns Nothing if the bag cannot be built or a value fails to load.
    ''' </summary>
    Public Function ToPropertyBag(Optional ByRef objMenuBar As Transport.MenuBar = Nothing, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        ' Create the PropertyBag
        Try
            ' CreatePropertyBag stores the new bag in ToPropertyBag through its ByRef parameter,
            ' so the function's return variable is already set once this test passes.
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                ' CreatePropertyBag has already published or raised its own error, so this returns
                ' Nothing without reporting it a second time.
                Return Nothing
            End If

            ' Nothing is the default, so ToPropertyBag() with no arguments describes this object.
            If objMenuBar Is Nothing Then
                ' Fill the Bag
                ToPropertyBag.Properties.Item("IDMenuBar").InitializeValues(_IDMenuBar)
                ' Values come straight from the fields, so the bag shows exactly what ToDataSet's
                ' single-row branch would write.
                ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(_CreatedByUsersID)
                ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(_CreatedDate)
                ToPropertyBag.Properties.Item("Title").InitializeValues(_Title)
                ToPropertyBag.Properties.Item("StartItemID").InitializeValues(_StartItemID)
                ToPropertyBag.Properties.Item("PortalID").InitializeValues(_PortalID)
                ToPropertyBag.Properties.Item("Release").InitializeValues(_Release)
                ToPropertyBag.Properties.Item("AppendVars").InitializeValues(_AppendVars)
                ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(_LastUpdated)
                ToPropertyBag.Properties.Item("Alignment").InitializeValues(_Alignment)
                ToPropertyBag.Properties.Item("CauseValiation").InitializeValues(_CauseValiation)
                ToPropertyBag.Properties.Item("DefaultGChildSelectedCss").InitializeValues(_DefaultGChildSelectedCss)
                ToPropertyBag.Properties.Item("DefaultIChildExpandedCss").InitializeValues(_DefaultIChildExpandedCss)
                ToPropertyBag.Properties.Item("DefaultIChildSelectedCss").InitializeValues(_DefaultIChildSelectedCss)
                ToPropertyBag.Properties.Item("DefaultISelectedCssDown").InitializeValues(_DefaultISelectedCssDown)
                ToPropertyBag.Properties.Item("DefaultISelectedCssOver").InitializeValues(_DefaultISelectedCssOver)
                ToPropertyBag.Properties.Item("DefaultGroupCss").InitializeValues(_DefaultGroupCss)
                ToPropertyBag.Properties.Item("DefaultGroupSelectedCss").InitializeValues(_DefaultGroupSelectedCss)
                ToPropertyBag.Properties.Item("DefaultItemCss").InitializeValues(_DefaultItemCss)
                ToPropertyBag.Properties.Item("DefaultItemCssDown").InitializeValues(_DefaultItemCssDown)
                ToPropertyBag.Properties.Item("DefaultItemCssOver").InitializeValues(_DefaultItemCssOver)
                ToPropertyBag.Properties.Item("DefaultISelectCss").InitializeValues(_DefaultISelectCss)
                ToPropertyBag.Properties.Item("DefaultISelectCssDown").InitializeValues(_DefaultISelectCssDown)
                ToPropertyBag.Properties.Item("DefaultISelectCssOver").InitializeValues(_DefaultISelectCssOver)
                ToPropertyBag.Properties.Item("DefaultItemSpacing").InitializeValues(_DefaultItemSpacing)
                ToPropertyBag.Properties.Item("DefaultTarget").InitializeValues(_DefaultTarget)
                ToPropertyBag.Properties.Item("EffectDuration").InitializeValues(_EffectDuration)
                ToPropertyBag.Properties.Item("ExpandDelay").InitializeValues(_ExpandDelay)
                ToPropertyBag.Properties.Item("ExpandEffect").InitializeValues(_ExpandEffect)
                ToPropertyBag.Properties.Item("FloatingAlignment").InitializeValues(_FloatingAlignment)
                ToPropertyBag.Properties.Item("FloatingOffsetX").InitializeValues(_FloatingOffsetX)
                ToPropertyBag.Properties.Item("FloatingOffsetY").InitializeValues(_FloatingOffsetY)
                ToPropertyBag.Properties.Item("mHeight").InitializeValues(_mHeight)
                ToPropertyBag.Properties.Item("HideSelectElements").InitializeValues(_HideSelectElements)
                ToPropertyBag.Properties.Item("HighlightExpandPath").InitializeValues(_HighlightExpandPath)
                ToPropertyBag.Properties.Item("HighlightSelectedPath").InitializeValues(_HighlightSelectedPath)
                ToPropertyBag.Properties.Item("IsContextMenu").InitializeValues(_IsContextMenu)
                ToPropertyBag.Properties.Item("IsMovable").InitializeValues(_IsMovable)
                ToPropertyBag.Properties.Item("MenuData").InitializeValues(_MenuData)
                ToPropertyBag.Properties.Item("MenuStyle").InitializeValues(_MenuStyle)
                ToPropertyBag.Properties.Item("OffsetX").InitializeValues(_OffsetX)
                ToPropertyBag.Properties.Item("OffsetY").InitializeValues(_OffsetY)
                ToPropertyBag.Properties.Item("ShadowColor").InitializeValues(_ShadowColor)
                ToPropertyBag.Properties.Item("ShadowEnabled").InitializeValues(_ShadowEnabled)
                ToPropertyBag.Properties.Item("ShadowOffset").InitializeValues(_ShadowOffset)
                ToPropertyBag.Properties.Item("mWidth").InitializeValues(_mWidth)
                ' After the last value the Try ends, and the return variable already holds the
                ' finished bag, which is what the function returns.
                ToPropertyBag.Properties.Item("CssClass").InitializeValues(_CssClass)
            Else
                ' Read through objMenuBar's public getters. Its cache manager and dirty state play
                ' no part in the bag.
                ToPropertyBag.Properties.Item("IDMenuBar").InitializeValues(objMenuBar.IDMenuBar)
                ' These are objMenuBar's getters, not Me's. Each getter returns its field, so the
                ' values match what objMenuBar's own ToPropertyBag() would load.
                ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(objMenuBar.CreatedByUsersID)
                ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(objMenuBar.CreatedDate)
                ToPropertyBag.Properties.Item("Title").InitializeValues(objMenuBar.Title)
                ToPropertyBag.Properties.Item("StartItemID").InitializeValues(objMenuBar.StartItemID)
                ToPropertyBag.Properties.Item("PortalID").InitializeValues(objMenuBar.PortalID)
                ToPropertyBag.Properties.Item("Release").InitializeValues(objMenuBar.Release)
                ToPropertyBag.Properties.Item("AppendVars").InitializeValues(objMenuBar.AppendVars)
                ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(objMenuBar.LastUpdated)
                ToPropertyBag.Properties.Item("Alignment").InitializeValues(objMenuBar.Alignment)
                ToPropertyBag.Properties.Item("CauseValiation").InitializeValues(objMenuBar.CauseValiation)
                ToPropertyBag.Properties.Item("DefaultGChildSelectedCss").InitializeValues(objMenuBar.DefaultGChildSelectedCss)
                ToPropertyBag.Properties.Item("DefaultIChildExpandedCss").InitializeValues(objMenuBar.DefaultIChildExpandedCss)
                ToPropertyBag.Properties.Item("DefaultIChildSelectedCss").InitializeValues(objMenuBar.DefaultIChildSelectedCss)
                ToPropertyBag.Properties.Item("DefaultISelectedCssDown").InitializeValues(objMenuBar.DefaultISelectedCssDown)
                ToPropertyBag.Properties.Item("DefaultISelectedCssOver").InitializeValues(objMenuBar.DefaultISelectedCssOver)
                ToPropertyBag.Properties.Item("DefaultGroupCss").InitializeValues(objMenuBar.DefaultGroupCss)
                ToPropertyBag.Properties.Item("DefaultGroupSelectedCss").InitializeValues(objMenuBar.DefaultGroupSelectedCss)
                ToPropertyBag.Properties.Item("DefaultItemCss").InitializeValues(objMenuBar.DefaultItemCss)
                ToPropertyBag.Properties.Item("DefaultItemCssDown").InitializeValues(objMenuBar.DefaultItemCssDown)
                ToPropertyBag.Properties.Item("DefaultItemCssOver").InitializeValues(objMenuBar.DefaultItemCssOver)
                ToPropertyBag.Properties.Item("DefaultISelectCss").InitializeValues(objMenuBar.DefaultISelectCss)
                ToPropertyBag.Properties.Item("DefaultISelectCssDown").InitializeValues(objMenuBar.DefaultISelectCssDown)
                ToPropertyBag.Properties.Item("DefaultISelectCssOver").InitializeValues(objMenuBar.DefaultISelectCssOver)
                ToPropertyBag.Properties.Item("DefaultItemSpacing").InitializeValues(objMenuBar.DefaultItemSpacing)
                ToPropertyBag.Properties.Item("DefaultTarget").InitializeValues(objMenuBar.DefaultTarget)
                ToPropertyBag.Properties.Item("EffectDuration").InitializeValues(objMenuBar.EffectDuration)
                ToPropertyBag.Properties.Item("ExpandDelay").InitializeValues(objMenuBar.ExpandDelay)
                ToPropertyBag.Properties.Item("ExpandEffect").InitializeValues(objMenuBar.ExpandEffect)
                ToPropertyBag.Properties.Item("FloatingAlignment").InitializeValues(objMenuBar.FloatingAlignment)
                ToPropertyBag.Properties.Item("FloatingOffsetX").InitializeValues(objMenuBar.FloatingOffsetX)
                ToPropertyBag.Properties.Item("FloatingOffsetY").InitializeValues(objMenuBar.FloatingOffsetY)
                ToPropertyBag.Properties.Item("mHeight").InitializeValues(objMenuBar.mHeight)
                ToPropertyBag.Properties.Item("HideSelectElements").InitializeValues(objMenuBar.HideSelectElements)
                ToPropertyBag.Properties.Item("HighlightExpandPath").InitializeValues(objMenuBar.HighlightExpandPath)
                ToPropertyBag.Properties.Item("HighlightSelectedPath").InitializeValues(objMenuBar.HighlightSelectedPath)
                ToPropertyBag.Properties.Item("IsContextMenu").InitializeValues(objMenuBar.IsContextMenu)
                ToPropertyBag.Properties.Item("IsMovable").InitializeValues(objMenuBar.IsMovable)
                ToPropertyBag.Properties.Item("MenuData").InitializeValues(objMenuBar.MenuData)
                ToPropertyBag.Properties.Item("MenuStyle").InitializeValues(objMenuBar.MenuStyle)
                ToPropertyBag.Properties.Item("OffsetX").InitializeValues(objMenuBar.OffsetX)
                ToPropertyBag.Properties.Item("OffsetY").InitializeValues(objMenuBar.OffsetY)
                ToPropertyBag.Properties.Item("ShadowColor").InitializeValues(objMenuBar.ShadowColor)
                ToPropertyBag.Properties.Item("ShadowEnabled").InitializeValues(objMenuBar.ShadowEnabled)
                ToPropertyBag.Properties.Item("ShadowOffset").InitializeValues(objMenuBar.ShadowOffset)
                ToPropertyBag.Properties.Item("mWidth").InitializeValues(objMenuBar.mWidth)
                ToPropertyBag.Properties.Item("CssClass").InitializeValues(objMenuBar.CssClass)
            End If
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Clears the partly filled bag, so callers never receive one with only some values
            ' loaded.
            ToPropertyBag = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Fills an editable bag from row RowIndex of table TableIndex. A Nothing data set gives an
    ''' empty bag whose default property is IDMenuBar; the DefaultProperty and DisplayProperty
    ''' arguments are not used in that case.
    ''' </summary>
    Public Function ToPropertyBag(ByRef dsMenuBar As DataSet, Optional RowIndex As Integer = 0, Optional TableIndex As Integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        ' Is and = share precedence and group left to right, so this reads as (dsMenuBar Is
        ' Nothing) = True.
        If dsMenuBar Is Nothing = True Then
            ' The bag returned here has every spec but no values. If CreatePropertyBag fails
            ' inside, the result is Nothing instead.
            Return CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
        End If

        Dim IsSuccessful As Boolean = True

        ' From here, a bad TableIndex, a missing column or a bag failure all end in the Catch, and
        ' the method returns Nothing.
        Try
            ' Create a new propertybag
            If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                ' The builder has already reported its own failure, so this returns Nothing
                ' without a second report.
                Return Nothing
            End If

            ' Check to see if the dataview RowIndex exists
            Dim dv As DataView = New DataView(dsMenuBar.Tables(TableIndex))
            ' A RowIndex past the end returns the bag with its specs but no values loaded, not
            ' Nothing. A negative RowIndex passes this test, since any count is greater than -1,
            ' but dv.Item then throws, so the result is Nothing.
            If dv.Count > RowIndex Then
                ' Get the RowIndex record from the DataView
                Dim row As DataRowView = dv.Item(RowIndex)
                ' Populate the bag from the DataValue
                ToPropertyBag.Properties.Item("IDMenuBar").InitializeValues(row("IDMenuBar"))
                ' Unlike FromDataSet, no field of this object changes. The row only feeds the bag.
                ToPropertyBag.Properties.Item("CreatedByUsersID").InitializeValues(row("CreatedByUsersID"))
                ToPropertyBag.Properties.Item("CreatedDate").InitializeValues(row("CreatedDate"))
                ToPropertyBag.Properties.Item("Title").InitializeValues(row("Title"))
                ToPropertyBag.Properties.Item("StartItemID").InitializeValues(row("StartItemID"))
                ToPropertyBag.Properties.Item("PortalID").InitializeValues(row("PortalID"))
                ToPropertyBag.Properties.Item("Release").InitializeValues(row("Release"))
                ToPropertyBag.Properties.Item("AppendVars").InitializeValues(row("AppendVars"))
                ToPropertyBag.Properties.Item("LastUpdated").InitializeValues(row("LastUpdated"))
                ToPropertyBag.Properties.Item("Alignment").InitializeValues(row("Alignment"))
                ToPropertyBag.Properties.Item("CauseValiation").InitializeValues(row("CauseValiation"))
                ToPropertyBag.Properties.Item("DefaultGChildSelectedCss").InitializeValues(row("DefaultGChildSelectedCss"))
                ToPropertyBag.Properties.Item("DefaultIChildExpandedCss").InitializeValues(row("DefaultIChildExpandedCss"))
                ToPropertyBag.Properties.Item("DefaultIChildSelectedCss").InitializeValues(row("DefaultIChildSelectedCss"))
                ToPropertyBag.Properties.Item("DefaultISelectedCssDown").InitializeValues(row("DefaultISelectedCssDown"))
                ToPropertyBag.Properties.Item("DefaultISelectedCssOver").InitializeValues(row("DefaultISelectedCssOver"))
                ToPropertyBag.Properties.Item("DefaultGroupCss").InitializeValues(row("DefaultGroupCss"))
                ToPropertyBag.Properties.Item("DefaultGroupSelectedCss").InitializeValues(row("DefaultGroupSelectedCss"))
                ToPropertyBag.Properties.Item("DefaultItemCss").InitializeValues(row("DefaultItemCss"))
                ToPropertyBag.Properties.Item("DefaultItemCssDown").InitializeValues(row("DefaultItemCssDown"))
                ToPropertyBag.Properties.Item("DefaultItemCssOver").InitializeValues(row("DefaultItemCssOver"))
                ToPropertyBag.Properties.Item("DefaultISelectCss").InitializeValues(row("DefaultISelectCss"))
                ToPropertyBag.Properties.Item("DefaultISelectCssDown").InitializeValues(row("DefaultISelectCssDown"))
                ToPropertyBag.Properties.Item("DefaultISelectCssOver").InitializeValues(row("DefaultISelectCssOver"))
                ToPropertyBag.Properties.Item("DefaultItemSpacing").InitializeValues(row("DefaultItemSpacing"))
                ToPropertyBag.Properties.Item("DefaultTarget").InitializeValues(row("DefaultTarget"))
                ToPropertyBag.Properties.Item("EffectDuration").InitializeValues(row("EffectDuration"))
                ToPropertyBag.Properties.Item("ExpandDelay").InitializeValues(row("ExpandDelay"))
                ToPropertyBag.Properties.Item("ExpandEffect").InitializeValues(row("ExpandEffect"))
                ToPropertyBag.Properties.Item("FloatingAlignment").InitializeValues(row("FloatingAlignment"))
                ToPropertyBag.Properties.Item("FloatingOffsetX").InitializeValues(row("FloatingOffsetX"))
                ToPropertyBag.Properties.Item("FloatingOffsetY").InitializeValues(row("FloatingOffsetY"))
                ToPropertyBag.Properties.Item("mHeight").InitializeValues(row("mHeight"))
                ToPropertyBag.Properties.Item("HideSelectElements").InitializeValues(row("HideSelectElements"))
                ToPropertyBag.Properties.Item("HighlightExpandPath").InitializeValues(row("HighlightExpandPath"))
                ToPropertyBag.Properties.Item("HighlightSelectedPath").InitializeValues(row("HighlightSelectedPath"))
                ToPropertyBag.Properties.Item("IsContextMenu").InitializeValues(row("IsContextMenu"))
                ToPropertyBag.Properties.Item("IsMovable").InitializeValues(row("IsMovable"))
                ToPropertyBag.Properties.Item("MenuData").InitializeValues(row("MenuData"))
                ToPropertyBag.Properties.Item("MenuStyle").InitializeValues(row("MenuStyle"))
                ToPropertyBag.Properties.Item("OffsetX").InitializeValues(row("OffsetX"))
                ToPropertyBag.Properties.Item("OffsetY").InitializeValues(row("OffsetY"))
                ToPropertyBag.Properties.Item("ShadowColor").InitializeValues(row("ShadowColor"))
                ToPropertyBag.Properties.Item("ShadowEnabled").InitializeValues(row("ShadowEnabled"))
                ToPropertyBag.Properties.Item("ShadowOffset").InitializeValues(row("ShadowOffset"))
                ToPropertyBag.Properties.Item("mWidth").InitializeValues(row("mWidth"))
                ' With RowIndex 2 on a three-row view, this is the last row. RowIndex 3 skips the
                ' whole block and leaves the bag unfilled.
                ToPropertyBag.Properties.Item("CssClass").InitializeValues(row("CssClass"))
            End If
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Clears the result on any failure, so callers get either a fully loaded bag or
            ' Nothing.
            ToPropertyBag = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Works like the data set overload of ToPropertyBag, but the bag comes from CreatePreviewBag
    ''' with IsReadOnly True. String fields get the role specs, and the whole bag is read-only.
    ''' </summary>
    Public Function ToPreviewBag(ByRef dsMenuBar As DataSet, Optional RowIndex As Integer = 0, Optional TableIndex As Integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag
        ' Same left-to-right reading of Is and = as in ToPropertyBag.
        If dsMenuBar Is Nothing = True Then
            ' A Nothing data set still gives a bag with no values, read-only because True is
            ' passed for IsReadOnly.
            Return CreatePreviewBag(ToPreviewBag, True, Nothing, Nothing)
        End If

        Dim IsSuccessful As Boolean = True

        Try
            ' Create a new propertybag
            If CreatePreviewBag(ToPreviewBag, True, DefaultProperty, DisplayProperty) Is Nothing Then
                Return Nothing
            End If

            ' Check to see if the dataview RowIndex exists
            Dim dv As DataView = New DataView(dsMenuBar.Tables(TableIndex))
            ' The same range rules as ToPropertyBag apply. Past the end gives an unfilled bag; a
            ' negative index ends in the Catch and returns Nothing.
            If dv.Count > RowIndex Then
                ' Get the RowIndex record from the DataView
                Dim row As DataRowView = dv.Item(RowIndex)
                ' Populate the bag from the DataValue
                ToPreviewBag.Properties.Item("IDMenuBar").InitializeValues(row("IDMenuBar"))
                ' These values are loaded after CreatePreviewBag has already set the bag's
                ' IsReadOnly.
                ToPreviewBag.Properties.Item("CreatedByUsersID").InitializeValues(row("CreatedByUsersID"))
                ToPreviewBag.Properties.Item("CreatedDate").InitializeValues(row("CreatedDate"))
                ToPreviewBag.Properties.Item("Title").InitializeValues(row("Title"))
                ToPreviewBag.Properties.Item("StartItemID").InitializeValues(row("StartItemID"))
                ToPreviewBag.Properties.Item("PortalID").InitializeValues(row("PortalID"))
                ToPreviewBag.Properties.Item("Release").InitializeValues(row("Release"))
                ToPreviewBag.Properties.Item("AppendVars").InitializeValues(row("AppendVars"))
                ToPreviewBag.Properties.Item("LastUpdated").InitializeValues(row("LastUpdated"))
                ToPreviewBag.Properties.Item("Alignment").InitializeValues(row("Alignment"))
                ToPreviewBag.Properties.Item("CauseValiation").InitializeValues(row("CauseValiation"))
                ToPreviewBag.Properties.Item("DefaultGChildSelectedCss").InitializeValues(row("DefaultGChildSelectedCss"))
                ToPreviewBag.Properties.Item("DefaultIChildExpandedCss").InitializeValues(row("DefaultIChildExpandedCss"))
                ToPreviewBag.Properties.Item("DefaultIChildSelectedCss").InitializeValues(row("DefaultIChildSelectedCss"))
                ToPreviewBag.Properties.Item("DefaultISelectedCssDown").InitializeValues(row("DefaultISelectedCssDown"))
                ToPreviewBag.Properties.Item("DefaultISelectedCssOver").InitializeValues(row("DefaultISelectedCssOver"))
                ToPreviewBag.Properties.Item("DefaultGroupCss").InitializeValues(row("DefaultGroupCss"))
                ToPreviewBag.Properties.Item("DefaultGroupSelectedCss").InitializeValues(row("DefaultGroupSelectedCss"))
                ToPreviewBag.Properties.Item("DefaultItemCss").InitializeValues(row("DefaultItemCss"))
                ToPreviewBag.Properties.Item("DefaultItemCssDown").InitializeValues(row("DefaultItemCssDown"))
                ToPreviewBag.Properties.Item("DefaultItemCssOver").InitializeValues(row("DefaultItemCssOver"))
                ToPreviewBag.Properties.Item("DefaultISelectCss").InitializeValues(row("DefaultISelectCss"))
                ToPreviewBag.Properties.Item("DefaultISelectCssDown").InitializeValues(row("DefaultISelectCssDown"))
                ToPreviewBag.Properties.Item("DefaultISelectCssOver").InitializeValues(row("DefaultISelectCssOver"))
                ToPreviewBag.Properties.Item("DefaultItemSpacing").InitializeValues(row("DefaultItemSpacing"))
                ToPreviewBag.Properties.Item("DefaultTarget").InitializeValues(row("DefaultTarget"))
                ToPreviewBag.Properties.Item("EffectDuration").InitializeValues(row("EffectDuration"))
                ToPreviewBag.Properties.Item("ExpandDelay").InitializeValues(row("ExpandDelay"))
                ToPreviewBag.Properties.Item("ExpandEffect").InitializeValues(row("ExpandEffect"))
                ToPreviewBag.Properties.Item("FloatingAlignment").InitializeValues(row("FloatingAlignment"))
                ToPreviewBag.Properties.Item("FloatingOffsetX").InitializeValues(row("FloatingOffsetX"))
                ToPreviewBag.Properties.Item("FloatingOffsetY").InitializeValues(row("FloatingOffsetY"))
                ToPreviewBag.Properties.Item("mHeight").InitializeValues(row("mHeight"))
                ToPreviewBag.Properties.Item("HideSelectElements").InitializeValues(row("HideSelectElements"))
                ToPreviewBag.Properties.Item("HighlightExpandPath").InitializeValues(row("HighlightExpandPath"))
                ToPreviewBag.Properties.Item("HighlightSelectedPath").InitializeValues(row("HighlightSelectedPath"))
                ToPreviewBag.Properties.Item("IsContextMenu").InitializeValues(row("IsContextMenu"))
                ToPreviewBag.Properties.Item("IsMovable").InitializeValues(row("IsMovable"))
                ToPreviewBag.Properties.Item("MenuData").InitializeValues(row("MenuData"))
                ToPreviewBag.Properties.Item("MenuStyle").InitializeValues(row("MenuStyle"))
                ToPreviewBag.Properties.Item("OffsetX").InitializeValues(row("OffsetX"))
                ToPreviewBag.Properties.Item("OffsetY").InitializeValues(row("OffsetY"))
                ToPreviewBag.Properties.Item("ShadowColor").InitializeValues(row("ShadowColor"))
                ToPreviewBag.Properties.Item("ShadowEnabled").InitializeValues(row("ShadowEnabled"))
                ToPreviewBag.Properties.Item("ShadowOffset").InitializeValues(row("ShadowOffset"))
                ToPreviewBag.Properties.Item("mWidth").InitializeValues(row("mWidth"))
                ToPreviewBag.Properties.Item("CssClass").InitializeValues(row("CssClass"))
            End If
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Clears the result on any failure, so callers get either a fully loaded bag or
            ' Nothing.
            ToPreviewBag = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns a Hashtable keyed by one read-only preview bag per row, with a display label as each
    ''' value. A Nothing data set or an empty table gives an empty Hashtable.
    ''' </summary>
    Public Function ToPreviewBags(ByRef dsMenuBar As DataSet, Optional aHash As beldaVan.Core.Support.SerialHashTable = Nothing, Optional TableIndex As Integer = 0, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As Hashtable
        ' Created up front so the Nothing data set case can return it empty.
        Dim aReturn As New Hashtable
        If dsMenuBar Is Nothing = True Then
            Return aReturn
        End If

        Dim IsSuccessful As Boolean = True

        ' A bad TableIndex throws on the next line and ends in the Catch with an empty Hashtable.
        Try
            ' Create a new propertybag
            Dim dv As DataView = New DataView(dsMenuBar.Tables(TableIndex))
            Dim row As DataRowView
            ' Reassigned through CreatePreviewBag's ByRef parameter on each pass, so every key
            ' added below is a different bag object.
            Dim aItem As beldaVan.Core.Support.PropertyBag
            ' A Hashtable keeps no insertion order, so code that enumerates the result must not
            ' expect rows in view order.
            For Each row In dv
                ' A bag that cannot be built makes the whole call return Nothing, while an
                ' exception returns an empty Hashtable. Callers must check for both.
                If CreatePreviewBag(aItem, True, DefaultProperty, DisplayProperty) Is Nothing Then
                    ' Bags already added are dropped along with aReturn when this returns.
                    Return Nothing
                End If

                ' Each bag is filled from its row before it is added, so no key changes after it
                ' goes into the Hashtable.
                aItem.Properties.Item("IDMenuBar").InitializeValues(row("IDMenuBar"))
                aItem.Properties.Item("CreatedByUsersID").InitializeValues(row("CreatedByUsersID"))
                aItem.Properties.Item("CreatedDate").InitializeValues(row("CreatedDate"))
                aItem.Properties.Item("Title").InitializeValues(row("Title"))
                aItem.Properties.Item("StartItemID").InitializeValues(row("StartItemID"))
                aItem.Properties.Item("PortalID").InitializeValues(row("PortalID"))
                aItem.Properties.Item("Release").InitializeValues(row("Release"))
                aItem.Properties.Item("AppendVars").InitializeValues(row("AppendVars"))
                aItem.Properties.Item("LastUpdated").InitializeValues(row("LastUpdated"))
                aItem.Properties.Item("Alignment").InitializeValues(row("Alignment"))
                aItem.Properties.Item("CauseValiation").InitializeValues(row("CauseValiation"))
                aItem.Properties.Item("DefaultGChildSelectedCss").InitializeValues(row("DefaultGChildSelectedCss"))
                aItem.Properties.Item("DefaultIChildExpandedCss").InitializeValues(row("DefaultIChildExpandedCss"))
                aItem.Properties.Item("DefaultIChildSelectedCss").InitializeValues(row("DefaultIChildSelectedCss"))
                aItem.Properties.Item("DefaultISelectedCssDown").InitializeValues(row("DefaultISelectedCssDown"))
                aItem.Properties.Item("DefaultISelectedCssOver").InitializeValues(row("DefaultISelectedCssOver"))
                aItem.Properties.Item("DefaultGroupCss").InitializeValues(row("DefaultGroupCss"))
                aItem.Properties.Item("DefaultGroupSelectedCss").InitializeValues(row("DefaultGroupSelectedCss"))
                aItem.Properties.Item("DefaultItemCss").InitializeValues(row("DefaultItemCss"))
                aItem.Properties.Item("DefaultItemCssDown").InitializeValues(row("DefaultItemCssDown"))
                aItem.Properties.Item("DefaultItemCssOver").InitializeValues(row("DefaultItemCssOver"))
                aItem.Properties.Item("DefaultISelectCss").InitializeValues(row("DefaultISelectCss"))
                aItem.Properties.Item("DefaultISelectCssDown").InitializeValues(row("DefaultISelectCssDown"))
                aItem.Properties.Item("DefaultISelectCssOver").InitializeValues(row("DefaultISelectCssOver"))
                aItem.Properties.Item("DefaultItemSpacing").InitializeValues(row("DefaultItemSpacing"))
                aItem.Properties.Item("DefaultTarget").InitializeValues(row("DefaultTarget"))
                aItem.Properties.Item("EffectDuration").InitializeValues(row("EffectDuration"))
                aItem.Properties.Item("ExpandDelay").InitializeValues(row("ExpandDelay"))
                aItem.Properties.Item("ExpandEffect").InitializeValues(row("ExpandEffect"))
                aItem.Properties.Item("FloatingAlignment").InitializeValues(row("FloatingAlignment"))
                aItem.Properties.Item("FloatingOffsetX").InitializeValues(row("FloatingOffsetX"))
                aItem.Properties.Item("FloatingOffsetY").InitializeValues(row("FloatingOffsetY"))
                aItem.Properties.Item("mHeight").InitializeValues(row("mHeight"))
                aItem.Properties.Item("HideSelectElements").InitializeValues(row("HideSelectElements"))
                aItem.Properties.Item("HighlightExpandPath").InitializeValues(row("HighlightExpandPath"))
                aItem.Properties.Item("HighlightSelectedPath").InitializeValues(row("HighlightSelectedPath"))
                aItem.Properties.Item("IsContextMenu").InitializeValues(row("IsContextMenu"))
                aItem.Properties.Item("IsMovable").InitializeValues(row("IsMovable"))
                aItem.Properties.Item("MenuData").InitializeValues(row("MenuData"))
                aItem.Properties.Item("MenuStyle").InitializeValues(row("MenuStyle"))
                aItem.Properties.Item("OffsetX").InitializeValues(row("OffsetX"))
                aItem.Properties.Item("OffsetY").InitializeValues(row("OffsetY"))
                aItem.Properties.Item("ShadowColor").InitializeValues(row("ShadowColor"))
                aItem.Properties.Item("ShadowEnabled").InitializeValues(row("ShadowEnabled"))
                aItem.Properties.Item("ShadowOffset").InitializeValues(row("ShadowOffset"))
                aItem.Properties.Item("mWidth").InitializeValues(row("mWidth"))
                aItem.Properties.Item("CssClass").InitializeValues(row("CssClass"))
                ' The label comes from aHash's entry for the row's IDMenuBar when aHash is given
                ' and holds that key. Otherwise the row's Title is used.
                If Not aHash Is Nothing AndAlso aHash.ContainsKey(row("IDMenuBar")) Then
                    ' The label is the value member of aHash's entry for this row's ID. The lookup
                    ' uses the cell's boxed Integer.
                    aReturn.Add(aItem, aHash.Items(row("IDMenuBar")).value)
                Else
                    ' With no aHash entry, an empty Title gives an empty label.
                    aReturn.Add(aItem, row("Title"))
                End If
            Next
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' An exception discards every bag built so far and returns an empty Hashtable, not
            ' Nothing.
            Return New Hashtable
        End Try
        ' Reached after the loop. An empty table gives the same empty Hashtable as a Nothing data
        ' set.
        Return aReturn
    End Function
    ''' <summary>
    ''' Copies bag values into objMenuBar when one is passed or created, otherwise into this object.
    ''' Returns False for a Nothing bag or on any failure. Values copied before the failing property
    ''' stay assigned.
    ''' </summary>
    Public Function FromPropertyBag(ByRef pbMenuBar As beldaVan.Core.Support.PropertyBag, Optional ByRef objMenuBar As Transport.MenuBar = Nothing, Optional CreateIfNothing As Boolean = False) As Boolean
        ' Make sure the PropertyBag exists
        If pbMenuBar Is Nothing Then
            ' Returns before the target is resolved, so even with CreateIfNothing True no new
            ' MenuBar is made for a Nothing bag.
            Return False
        End If

        ' Set to True first. Only a Nothing bag or the Catch turns it False.
        FromPropertyBag = True

        Try
            ' If CreateIfNothing is set and no target is given, a new MenuBar is created and
            ' handed back through the ByRef parameter, and this object is left untouched. Without
            ' CreateIfNothing, a Nothing target means this object is loaded instead.
            If CreateIfNothing And objMenuBar Is Nothing Then
                ' The new object starts from the field defaults, so in the setter branch only
                ' values that differ from those defaults call PropertyChange. A bag with IDMenuBar
                ' 12 calls it for the ID. A bag with 0 leaves the ID untouched and clean.
                objMenuBar = New Transport.MenuBar
            End If

            ' This branch writes fields directly: no PropertyChange, no veto, no change to
            ' _IsDirty, and no Validate call.
            If objMenuBar Is Nothing Then
                ' Popluate the intrinsic property from the DataValue
                _IDMenuBar = pbMenuBar.Properties.Item("IDMenuBar").Value
                ' CreatedByUsersID, StartItemID and PortalID are read through RawValue.ToInt32,
                ' while the other properties use Value. Keep both branches reading each property
                ' the same way so the two targets get identical values.
                _CreatedByUsersID = pbMenuBar.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                ' Each bag value is converted implicitly to the field's type. A value the type
                ' cannot take throws, and the method returns False.
                _CreatedDate = pbMenuBar.Properties.Item("CreatedDate").Value
                _Title = pbMenuBar.Properties.Item("Title").Value
                _StartItemID = pbMenuBar.Properties.Item("StartItemID").RawValue.ToInt32
                _PortalID = pbMenuBar.Properties.Item("PortalID").RawValue.ToInt32
                _Release = pbMenuBar.Properties.Item("Release").Value
                _AppendVars = pbMenuBar.Properties.Item("AppendVars").Value
                ' LastUpdated is taken from the bag as is. Nothing here stamps the current time.
                _LastUpdated = pbMenuBar.Properties.Item("LastUpdated").Value
                _Alignment = pbMenuBar.Properties.Item("Alignment").Value
                _CauseValiation = pbMenuBar.Properties.Item("CauseValiation").Value
                _DefaultGChildSelectedCss = pbMenuBar.Properties.Item("DefaultGChildSelectedCss").Value
                _DefaultIChildExpandedCss = pbMenuBar.Properties.Item("DefaultIChildExpandedCss").Value
                _DefaultIChildSelectedCss = pbMenuBar.Properties.Item("DefaultIChildSelectedCss").Value
                _DefaultISelectedCssDown = pbMenuBar.Properties.Item("DefaultISelectedCssDown").Value
                _DefaultISelectedCssOver = pbMenuBar.Properties.Item("DefaultISelectedCssOver").Value
                _DefaultGroupCss = pbMenuBar.Properties.Item("DefaultGroupCss").Value
                _DefaultGroupSelectedCss = pbMenuBar.Properties.Item("DefaultGroupSelectedCss").Value
                _DefaultItemCss = pbMenuBar.Properties.Item("DefaultItemCss").Value
                _DefaultItemCssDown = pbMenuBar.Properties.Item("DefaultItemCssDown").Value
                _DefaultItemCssOver = pbMenuBar.Properties.Item("DefaultItemCssOver").Value
                _DefaultISelectCss = pbMenuBar.Properties.Item("DefaultISelectCss").Value
                _DefaultISelectCssDown = pbMenuBar.Properties.Item("DefaultISelectCssDown").Value
                _DefaultISelectCssOver = pbMenuBar.Properties.Item("DefaultISelectCssOver").Value
                _DefaultItemSpacing = pbMenuBar.Properties.Item("DefaultItemSpacing").Value
                _DefaultTarget = pbMenuBar.Properties.Item("DefaultTarget").Value
                _EffectDuration = pbMenuBar.Properties.Item("EffectDuration").Value
                _ExpandDelay = pbMenuBar.Properties.Item("ExpandDelay").Value
                _ExpandEffect = pbMenuBar.Properties.Item("ExpandEffect").Value
                _FloatingAlignment = pbMenuBar.Properties.Item("FloatingAlignment").Value
                _FloatingOffsetX = pbMenuBar.Properties.Item("FloatingOffsetX").Value
                _FloatingOffsetY = pbMenuBar.Properties.Item("FloatingOffsetY").Value
                _mHeight = pbMenuBar.Properties.Item("mHeight").Value
                _HideSelectElements = pbMenuBar.Properties.Item("HideSelectElements").Value
                _HighlightExpandPath = pbMenuBar.Properties.Item("HighlightExpandPath").Value
                _HighlightSelectedPath = pbMenuBar.Properties.Item("HighlightSelectedPath").Value
                _IsContextMenu = pbMenuBar.Properties.Item("IsContextMenu").Value
                _IsMovable = pbMenuBar.Properties.Item("IsMovable").Value
                _MenuData = pbMenuBar.Properties.Item("MenuData").Value
                _MenuStyle = pbMenuBar.Properties.Item("MenuStyle").Value
                _OffsetX = pbMenuBar.Properties.Item("OffsetX").Value
                _OffsetY = pbMenuBar.Properties.Item("OffsetY").Value
                _ShadowColor = pbMenuBar.Properties.Item("ShadowColor").Value
                _ShadowEnabled = pbMenuBar.Properties.Item("ShadowEnabled").Value
                _ShadowOffset = pbMenuBar.Properties.Item("ShadowOffset").Value
                _mWidth = pbMenuBar.Properties.Item("mWidth").Value
                ' This branch ends without Validate, so the validation state stays whatever it was
                ' before the call.
                _CssClass = pbMenuBar.Properties.Item("CssClass").Value
            Else
                ' Popluate the intrinsic property from the DataValue
                objMenuBar.IDMenuBar = pbMenuBar.Properties.Item("IDMenuBar").Value
                ' Each assignment here goes through a setter. A changed value calls PropertyChange
                ' on objMenuBar, can be vetoed, sets objMenuBar's dirty flag and runs Validate. A
                ' vetoed value is skipped silently, and the method still returns True.
                objMenuBar.CreatedByUsersID = pbMenuBar.Properties.Item("CreatedByUsersID").RawValue.ToInt32
                objMenuBar.CreatedDate = pbMenuBar.Properties.Item("CreatedDate").Value
                ' A bag Title of "" against a Title of Nothing, or the reverse, counts as no
                ' change under the setter's string comparison.
                objMenuBar.Title = pbMenuBar.Properties.Item("Title").Value
                objMenuBar.StartItemID = pbMenuBar.Properties.Item("StartItemID").RawValue.ToInt32
                objMenuBar.PortalID = pbMenuBar.Properties.Item("PortalID").RawValue.ToInt32
                objMenuBar.Release = pbMenuBar.Properties.Item("Release").Value
                objMenuBar.AppendVars = pbMenuBar.Properties.Item("AppendVars").Value
                objMenuBar.LastUpdated = pbMenuBar.Properties.Item("LastUpdated").Value
                objMenuBar.Alignment = pbMenuBar.Properties.Item("Alignment").Value
                objMenuBar.CauseValiation = pbMenuBar.Properties.Item("CauseValiation").Value
                objMenuBar.DefaultGChildSelectedCss = pbMenuBar.Properties.Item("DefaultGChildSelectedCss").Value
                objMenuBar.DefaultIChildExpandedCss = pbMenuBar.Properties.Item("DefaultIChildExpandedCss").Value
                objMenuBar.DefaultIChildSelectedCss = pbMenuBar.Properties.Item("DefaultIChildSelectedCss").Value
                objMenuBar.DefaultISelectedCssDown = pbMenuBar.Properties.Item("DefaultISelectedCssDown").Value
                objMenuBar.DefaultISelectedCssOver = pbMenuBar.Properties.Item("DefaultISelectedCssOver").Value
                objMenuBar.DefaultGroupCss = pbMenuBar.Properties.Item("DefaultGroupCss").Value
                objMenuBar.DefaultGroupSelectedCss = pbMenuBar.Properties.Item("DefaultGroupSelectedCss").Value
                objMenuBar.DefaultItemCss = pbMenuBar.Properties.Item("DefaultItemCss").Value
                objMenuBar.DefaultItemCssDown = pbMenuBar.Properties.Item("DefaultItemCssDown").Value
                objMenuBar.DefaultItemCssOver = pbMenuBar.Properties.Item("DefaultItemCssOver").Value
                objMenuBar.DefaultISelectCss = pbMenuBar.Properties.Item("DefaultISelectCss").Value
                objMenuBar.DefaultISelectCssDown = pbMenuBar.Properties.Item("DefaultISelectCssDown").Value
                objMenuBar.DefaultISelectCssOver = pbMenuBar.Properties.Item("DefaultISelectCssOver").Value
                objMenuBar.DefaultItemSpacing = pbMenuBar.Properties.Item("DefaultItemSpacing").Value
                objMenuBar.DefaultTarget = pbMenuBar.Properties.Item("DefaultTarget").Value
                objMenuBar.EffectDuration = pbMenuBar.Properties.Item("EffectDuration").Value
                objMenuBar.ExpandDelay = pbMenuBar.Properties.Item("ExpandDelay").Value
                objMenuBar.ExpandEffect = pbMenuBar.Properties.Item("ExpandEffect").Value
                objMenuBar.FloatingAlignment = pbMenuBar.Properties.Item("FloatingAlignment").Value
                objMenuBar.FloatingOffsetX = pbMenuBar.Properties.Item("FloatingOffsetX").Value
                objMenuBar.FloatingOffsetY = pbMenuBar.Properties.Item("FloatingOffsetY").Value
                objMenuBar.mHeight = pbMenuBar.Properties.Item("mHeight").Value
                objMenuBar.HideSelectElements = pbMenuBar.Properties.Item("HideSelectElements").Value
                objMenuBar.HighlightExpandPath = pbMenuBar.Properties.Item("HighlightExpandPath").Value
                objMenuBar.HighlightSelectedPath = pbMenuBar.Properties.Item("HighlightSelectedPath").Value
                objMenuBar.IsContextMenu = pbMenuBar.Properties.Item("IsContextMenu").Value
                objMenuBar.IsMovable = pbMenuBar.Properties.Item("IsMovable").Value
                objMenuBar.MenuData = pbMenuBar.Properties.Item("MenuData").Value
                objMenuBar.MenuStyle = pbMenuBar.Properties.Item("MenuStyle").Value
                objMenuBar.OffsetX = pbMenuBar.Properties.Item("OffsetX").Value
                objMenuBar.OffsetY = pbMenuBar.Properties.Item("OffsetY").Value
                objMenuBar.ShadowColor = pbMenuBar.Properties.Item("ShadowColor").Value
                objMenuBar.ShadowEnabled = pbMenuBar.Properties.Item("ShadowEnabled").Value
                objMenuBar.ShadowOffset = pbMenuBar.Properties.Item("ShadowOffset").Value
                objMenuBar.mWidth = pbMenuBar.Properties.Item("mWidth").Value
                ' Once every setter has run, objMenuBar is dirty if at least one value differed
                ' and was not vetoed.
                objMenuBar.CssClass = pbMenuBar.Properties.Item("CssClass").Value
            End If
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Returns False, but the values copied before the failing property remain on the
            ' target.
            FromPropertyBag = False
        End Try
    End Function
    ''' <summary>
    ''' Builds an editable bag with one spec per property, stores it in pbBag and also returns it.
    ''' Each spec takes its title, category and description from Me.Properties, so every name used
    ''' here must have been registered by LoadProperties. On failure, pbBag is set to Nothing and
    ''' Nothing is returned.
    ''' </summary>
    Public Function CreatePropertyBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        ' pbBag is replaced at once, so the caller's earlier bag is dropped on every path: it
        ' becomes the new bag on success and Nothing on failure.
        Try
            ' Create the PropertyBag
            pbBag = New beldaVan.Core.Support.PropertyBag

            ' Populate the PropertyBag
            Dim aProp As beldaVan.Core.Support.PropertySpec

            ' Me.Properties must already hold each name looked up here, as registered by
            ' LoadProperties.
            aProp = New beldaVan.Core.Support.PropertySpec("IDMenuBar", Me.Properties("IDMenuBar").Title, GetType(Integer), Me.Properties("IDMenuBar").Category, Me.Properties("IDMenuBar").Description)
            ' IDMenuBar is shown but cannot be edited. Every other spec in this bag stays
            ' editable.
            aProp.IsReadOnly = True
            ' Set before any spec is added. A DisplayProperty that names no spec is not checked
            ' here.
            pbBag.DisplayProperty = DisplayProperty
            ' A Nothing DefaultProperty makes IDMenuBar the bag's default. DisplayProperty is
            ' passed through even when it is Nothing.
            If DefaultProperty Is Nothing Then
                ' IDMenuBar is also the read-only spec, so by default the bag's default property
                ' is one it marks read-only.
                pbBag.DefaultProperty = "IDMenuBar"
            Else
                ' A caller-supplied name is used without checking that a spec of that name exists.
                pbBag.DefaultProperty = DefaultProperty
            End If
            ' The ID spec is added only after the bag's default and display names are set.
            pbBag.Properties.Add(aProp)
            ' CreatedByUsersID uses the user spec rather than the plain spec, in both bag
            ' builders.
            aProp = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(Integer), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(DateTime), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
            pbBag.Properties.Add(aProp)
            ' Text specs pass "" and a number. Title and AppendVars get 150, the CSS, target and
            ' class strings 50, ShadowColor 6, mHeight and mWidth 4, and MenuData 400.
            aProp = New beldaVan.Core.Support.PropertyTextSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, "", 150)
            pbBag.Properties.Add(aProp)
            ' Integer fields other than CreatedByUsersID use the plain PropertySpec with
            ' GetType(Integer).
            aProp = New beldaVan.Core.Support.PropertySpec("StartItemID", Me.Properties("StartItemID").Title, GetType(Integer), Me.Properties("StartItemID").Category, Me.Properties("StartItemID").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Integer), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("AppendVars", Me.Properties("AppendVars").Title, GetType(String), Me.Properties("AppendVars").Category, Me.Properties("AppendVars").Description, "", 150)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("Alignment", Me.Properties("Alignment").Title, GetType(Integer), Me.Properties("Alignment").Category, Me.Properties("Alignment").Description)
            pbBag.Properties.Add(aProp)
            ' Boolean fields use the plain PropertySpec with GetType(Boolean).
            aProp = New beldaVan.Core.Support.PropertySpec("CauseValiation", Me.Properties("CauseValiation").Title, GetType(Boolean), Me.Properties("CauseValiation").Category, Me.Properties("CauseValiation").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultGChildSelectedCss", Me.Properties("DefaultGChildSelectedCss").Title, GetType(String), Me.Properties("DefaultGChildSelectedCss").Category, Me.Properties("DefaultGChildSelectedCss").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultIChildExpandedCss", Me.Properties("DefaultIChildExpandedCss").Title, GetType(String), Me.Properties("DefaultIChildExpandedCss").Category, Me.Properties("DefaultIChildExpandedCss").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultIChildSelectedCss", Me.Properties("DefaultIChildSelectedCss").Title, GetType(String), Me.Properties("DefaultIChildSelectedCss").Category, Me.Properties("DefaultIChildSelectedCss").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultISelectedCssDown", Me.Properties("DefaultISelectedCssDown").Title, GetType(String), Me.Properties("DefaultISelectedCssDown").Category, Me.Properties("DefaultISelectedCssDown").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultISelectedCssOver", Me.Properties("DefaultISelectedCssOver").Title, GetType(String), Me.Properties("DefaultISelectedCssOver").Category, Me.Properties("DefaultISelectedCssOver").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultGroupCss", Me.Properties("DefaultGroupCss").Title, GetType(String), Me.Properties("DefaultGroupCss").Category, Me.Properties("DefaultGroupCss").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultGroupSelectedCss", Me.Properties("DefaultGroupSelectedCss").Title, GetType(String), Me.Properties("DefaultGroupSelectedCss").Category, Me.Properties("DefaultGroupSelectedCss").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultItemCss", Me.Properties("DefaultItemCss").Title, GetType(String), Me.Properties("DefaultItemCss").Category, Me.Properties("DefaultItemCss").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultItemCssDown", Me.Properties("DefaultItemCssDown").Title, GetType(String), Me.Properties("DefaultItemCssDown").Category, Me.Properties("DefaultItemCssDown").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultItemCssOver", Me.Properties("DefaultItemCssOver").Title, GetType(String), Me.Properties("DefaultItemCssOver").Category, Me.Properties("DefaultItemCssOver").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultISelectCss", Me.Properties("DefaultISelectCss").Title, GetType(String), Me.Properties("DefaultISelectCss").Category, Me.Properties("DefaultISelectCss").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultISelectCssDown", Me.Properties("DefaultISelectCssDown").Title, GetType(String), Me.Properties("DefaultISelectCssDown").Category, Me.Properties("DefaultISelectCssDown").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultISelectCssOver", Me.Properties("DefaultISelectCssOver").Title, GetType(String), Me.Properties("DefaultISelectCssOver").Category, Me.Properties("DefaultISelectCssOver").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("DefaultItemSpacing", Me.Properties("DefaultItemSpacing").Title, GetType(Integer), Me.Properties("DefaultItemSpacing").Category, Me.Properties("DefaultItemSpacing").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("DefaultTarget", Me.Properties("DefaultTarget").Title, GetType(String), Me.Properties("DefaultTarget").Category, Me.Properties("DefaultTarget").Description, "", 50)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("EffectDuration", Me.Properties("EffectDuration").Title, GetType(Integer), Me.Properties("EffectDuration").Category, Me.Properties("EffectDuration").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("ExpandDelay", Me.Properties("ExpandDelay").Title, GetType(Integer), Me.Properties("ExpandDelay").Category, Me.Properties("ExpandDelay").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("ExpandEffect", Me.Properties("ExpandEffect").Title, GetType(Integer), Me.Properties("ExpandEffect").Category, Me.Properties("ExpandEffect").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("FloatingAlignment", Me.Properties("FloatingAlignment").Title, GetType(Integer), Me.Properties("FloatingAlignment").Category, Me.Properties("FloatingAlignment").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("FloatingOffsetX", Me.Properties("FloatingOffsetX").Title, GetType(Integer), Me.Properties("FloatingOffsetX").Category, Me.Properties("FloatingOffsetX").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("FloatingOffsetY", Me.Properties("FloatingOffsetY").Title, GetType(Integer), Me.Properties("FloatingOffsetY").Category, Me.Properties("FloatingOffsetY").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("mHeight", Me.Properties("mHeight").Title, GetType(String), Me.Properties("mHeight").Category, Me.Properties("mHeight").Description, "", 4)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("HideSelectElements", Me.Properties("HideSelectElements").Title, GetType(Boolean), Me.Properties("HideSelectElements").Category, Me.Properties("HideSelectElements").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("HighlightExpandPath", Me.Properties("HighlightExpandPath").Title, GetType(Boolean), Me.Properties("HighlightExpandPath").Category, Me.Properties("HighlightExpandPath").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("HighlightSelectedPath", Me.Properties("HighlightSelectedPath").Title, GetType(Boolean), Me.Properties("HighlightSelectedPath").Category, Me.Properties("HighlightSelectedPath").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("IsContextMenu", Me.Properties("IsContextMenu").Title, GetType(Boolean), Me.Properties("IsContextMenu").Category, Me.Properties("IsContextMenu").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("IsMovable", Me.Properties("IsMovable").Title, GetType(Boolean), Me.Properties("IsMovable").Category, Me.Properties("IsMovable").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("MenuData", Me.Properties("MenuData").Title, GetType(String), Me.Properties("MenuData").Category, Me.Properties("MenuData").Description, "", 400)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("MenuStyle", Me.Properties("MenuStyle").Title, GetType(Integer), Me.Properties("MenuStyle").Category, Me.Properties("MenuStyle").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("OffsetX", Me.Properties("OffsetX").Title, GetType(Integer), Me.Properties("OffsetX").Category, Me.Properties("OffsetX").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("OffsetY", Me.Properties("OffsetY").Title, GetType(Integer), Me.Properties("OffsetY").Category, Me.Properties("OffsetY").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("ShadowColor", Me.Properties("ShadowColor").Title, GetType(String), Me.Properties("ShadowColor").Category, Me.Properties("ShadowColor").Description, "", 6)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("ShadowEnabled", Me.Properties("ShadowEnabled").Title, GetType(Boolean), Me.Properties("ShadowEnabled").Category, Me.Properties("ShadowEnabled").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("ShadowOffset", Me.Properties("ShadowOffset").Title, GetType(Integer), Me.Properties("ShadowOffset").Category, Me.Properties("ShadowOffset").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("mWidth", Me.Properties("mWidth").Title, GetType(String), Me.Properties("mWidth").Category, Me.Properties("mWidth").Description, "", 4)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyTextSpec("CssClass", Me.Properties("CssClass").Title, GetType(String), Me.Properties("CssClass").Category, Me.Properties("CssClass").Description, "", 50)
            ' Last spec. This builder never sets the bag's IsReadOnly, unlike CreatePreviewBag.
            pbBag.Properties.Add(aProp)
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Clears pbBag on failure, so the caller's reference never points at a partly filled
            ' bag.
            pbBag = Nothing
        End Try
        ' Reached on both paths. After a failure pbBag is Nothing, so the return value and the
        ' ByRef argument always agree.
        Return pbBag
    End Function
    ''' <summary>
    ''' Uses the same property list and order as CreatePropertyBag, but string properties use
    ''' PropertyRoleSpec with True instead of the text specs, and the bag's IsReadOnly comes from
    ''' the argument. A new property needs a spec here, a spec in CreatePropertyBag, and a
    ''' definition in LoadProperties.
    ''' </summary>
    Public Function CreatePreviewBag(ByRef pbBag As beldaVan.Core.Support.PropertyBag, Optional IsReadOnly As Boolean = True, Optional DefaultProperty As String = Nothing, Optional DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

        Try
            ' Create the PropertyBag
            pbBag = New beldaVan.Core.Support.PropertyBag

            ' Populate the PropertyBag
            Dim aProp As beldaVan.Core.Support.PropertySpec

            ' Same read-only ID spec as in CreatePropertyBag. The whole bag's read-only flag is
            ' applied only at the end.
            aProp = New beldaVan.Core.Support.PropertySpec("IDMenuBar", Me.Properties("IDMenuBar").Title, GetType(Integer), Me.Properties("IDMenuBar").Category, Me.Properties("IDMenuBar").Description)
            aProp.IsReadOnly = True
            pbBag.DisplayProperty = DisplayProperty
            If DefaultProperty Is Nothing Then
                pbBag.DefaultProperty = "IDMenuBar"
            Else
                pbBag.DefaultProperty = DefaultProperty
            End If
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyUserSpec("CreatedByUsersID", Me.Properties("CreatedByUsersID").Title, GetType(Integer), Me.Properties("CreatedByUsersID").Category, Me.Properties("CreatedByUsersID").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("CreatedDate", Me.Properties("CreatedDate").Title, GetType(DateTime), Me.Properties("CreatedDate").Category, Me.Properties("CreatedDate").Description)
            pbBag.Properties.Add(aProp)
            ' String properties switch from text specs to role specs here, while the non-string
            ' specs match CreatePropertyBag.
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("Title", Me.Properties("Title").Title, GetType(String), Me.Properties("Title").Category, Me.Properties("Title").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("StartItemID", Me.Properties("StartItemID").Title, GetType(Integer), Me.Properties("StartItemID").Category, Me.Properties("StartItemID").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("PortalID", Me.Properties("PortalID").Title, GetType(Integer), Me.Properties("PortalID").Category, Me.Properties("PortalID").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("Release", Me.Properties("Release").Title, GetType(Integer), Me.Properties("Release").Category, Me.Properties("Release").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("AppendVars", Me.Properties("AppendVars").Title, GetType(String), Me.Properties("AppendVars").Category, Me.Properties("AppendVars").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("LastUpdated", Me.Properties("LastUpdated").Title, GetType(DateTime), Me.Properties("LastUpdated").Category, Me.Properties("LastUpdated").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("Alignment", Me.Properties("Alignment").Title, GetType(Integer), Me.Properties("Alignment").Category, Me.Properties("Alignment").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("CauseValiation", Me.Properties("CauseValiation").Title, GetType(Boolean), Me.Properties("CauseValiation").Category, Me.Properties("CauseValiation").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultGChildSelectedCss", Me.Properties("DefaultGChildSelectedCss").Title, GetType(String), Me.Properties("DefaultGChildSelectedCss").Category, Me.Properties("DefaultGChildSelectedCss").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultIChildExpandedCss", Me.Properties("DefaultIChildExpandedCss").Title, GetType(String), Me.Properties("DefaultIChildExpandedCss").Category, Me.Properties("DefaultIChildExpandedCss").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultIChildSelectedCss", Me.Properties("DefaultIChildSelectedCss").Title, GetType(String), Me.Properties("DefaultIChildSelectedCss").Category, Me.Properties("DefaultIChildSelectedCss").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultISelectedCssDown", Me.Properties("DefaultISelectedCssDown").Title, GetType(String), Me.Properties("DefaultISelectedCssDown").Category, Me.Properties("DefaultISelectedCssDown").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultISelectedCssOver", Me.Properties("DefaultISelectedCssOver").Title, GetType(String), Me.Properties("DefaultISelectedCssOver").Category, Me.Properties("DefaultISelectedCssOver").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultGroupCss", Me.Properties("DefaultGroupCss").Title, GetType(String), Me.Properties("DefaultGroupCss").Category, Me.Properties("DefaultGroupCss").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultGroupSelectedCss", Me.Properties("DefaultGroupSelectedCss").Title, GetType(String), Me.Properties("DefaultGroupSelectedCss").Category, Me.Properties("DefaultGroupSelectedCss").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultItemCss", Me.Properties("DefaultItemCss").Title, GetType(String), Me.Properties("DefaultItemCss").Category, Me.Properties("DefaultItemCss").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultItemCssDown", Me.Properties("DefaultItemCssDown").Title, GetType(String), Me.Properties("DefaultItemCssDown").Category, Me.Properties("DefaultItemCssDown").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultItemCssOver", Me.Properties("DefaultItemCssOver").Title, GetType(String), Me.Properties("DefaultItemCssOver").Category, Me.Properties("DefaultItemCssOver").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultISelectCss", Me.Properties("DefaultISelectCss").Title, GetType(String), Me.Properties("DefaultISelectCss").Category, Me.Properties("DefaultISelectCss").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultISelectCssDown", Me.Properties("DefaultISelectCssDown").Title, GetType(String), Me.Properties("DefaultISelectCssDown").Category, Me.Properties("DefaultISelectCssDown").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultISelectCssOver", Me.Properties("DefaultISelectCssOver").Title, GetType(String), Me.Properties("DefaultISelectCssOver").Category, Me.Properties("DefaultISelectCssOver").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("DefaultItemSpacing", Me.Properties("DefaultItemSpacing").Title, GetType(Integer), Me.Properties("DefaultItemSpacing").Category, Me.Properties("DefaultItemSpacing").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("DefaultTarget", Me.Properties("DefaultTarget").Title, GetType(String), Me.Properties("DefaultTarget").Category, Me.Properties("DefaultTarget").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("EffectDuration", Me.Properties("EffectDuration").Title, GetType(Integer), Me.Properties("EffectDuration").Category, Me.Properties("EffectDuration").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("ExpandDelay", Me.Properties("ExpandDelay").Title, GetType(Integer), Me.Properties("ExpandDelay").Category, Me.Properties("ExpandDelay").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("ExpandEffect", Me.Properties("ExpandEffect").Title, GetType(Integer), Me.Properties("ExpandEffect").Category, Me.Properties("ExpandEffect").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("FloatingAlignment", Me.Properties("FloatingAlignment").Title, GetType(Integer), Me.Properties("FloatingAlignment").Category, Me.Properties("FloatingAlignment").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("FloatingOffsetX", Me.Properties("FloatingOffsetX").Title, GetType(Integer), Me.Properties("FloatingOffsetX").Category, Me.Properties("FloatingOffsetX").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("FloatingOffsetY", Me.Properties("FloatingOffsetY").Title, GetType(Integer), Me.Properties("FloatingOffsetY").Category, Me.Properties("FloatingOffsetY").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("mHeight", Me.Properties("mHeight").Title, GetType(String), Me.Properties("mHeight").Category, Me.Properties("mHeight").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("HideSelectElements", Me.Properties("HideSelectElements").Title, GetType(Boolean), Me.Properties("HideSelectElements").Category, Me.Properties("HideSelectElements").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("HighlightExpandPath", Me.Properties("HighlightExpandPath").Title, GetType(Boolean), Me.Properties("HighlightExpandPath").Category, Me.Properties("HighlightExpandPath").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("HighlightSelectedPath", Me.Properties("HighlightSelectedPath").Title, GetType(Boolean), Me.Properties("HighlightSelectedPath").Category, Me.Properties("HighlightSelectedPath").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("IsContextMenu", Me.Properties("IsContextMenu").Title, GetType(Boolean), Me.Properties("IsContextMenu").Category, Me.Properties("IsContextMenu").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("IsMovable", Me.Properties("IsMovable").Title, GetType(Boolean), Me.Properties("IsMovable").Category, Me.Properties("IsMovable").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("MenuData", Me.Properties("MenuData").Title, GetType(String), Me.Properties("MenuData").Category, Me.Properties("MenuData").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("MenuStyle", Me.Properties("MenuStyle").Title, GetType(Integer), Me.Properties("MenuStyle").Category, Me.Properties("MenuStyle").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("OffsetX", Me.Properties("OffsetX").Title, GetType(Integer), Me.Properties("OffsetX").Category, Me.Properties("OffsetX").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("OffsetY", Me.Properties("OffsetY").Title, GetType(Integer), Me.Properties("OffsetY").Category, Me.Properties("OffsetY").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("ShadowColor", Me.Properties("ShadowColor").Title, GetType(String), Me.Properties("ShadowColor").Category, Me.Properties("ShadowColor").Description, True)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("ShadowEnabled", Me.Properties("ShadowEnabled").Title, GetType(Boolean), Me.Properties("ShadowEnabled").Category, Me.Properties("ShadowEnabled").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertySpec("ShadowOffset", Me.Properties("ShadowOffset").Title, GetType(Integer), Me.Properties("ShadowOffset").Category, Me.Properties("ShadowOffset").Description)
            pbBag.Properties.Add(aProp)
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("mWidth", Me.Properties("mWidth").Title, GetType(String), Me.Properties("mWidth").Category, Me.Properties("mWidth").Description, True)
            pbBag.Properties.Add(aProp)
            ' CssClass closes the list, matching the order used everywhere else in the class.
            aProp = New beldaVan.Core.Support.PropertyRoleSpec("CssClass", Me.Properties("CssClass").Title, GetType(String), Me.Properties("CssClass").Category, Me.Properties("CssClass").Description, True)
            pbBag.Properties.Add(aProp)
            ' Set only after every spec has been added. A failure before this point returns
            ' Nothing, so no half-built bag reaches the caller.
            pbBag.IsReadOnly = IsReadOnly
        Catch ex As Exception
            If ThrowErrors = True Then
                RaiseError(Me, ex)
            Else
                ExceptionManager.Publish(ex)
            End If
            ' Clears pbBag on failure, so the caller's reference never points at a partly filled
            ' bag.
            pbBag = Nothing
        End Try
        ' As in CreatePropertyBag, the return value and pbBag are either the same bag or both
        ' Nothing.
        Return pbBag
    End Function
    ''' <summary>
    ''' Registers one definition per property name. These keys are what CreatePropertyBag and
    ''' CreatePreviewBag look up through Me.Properties, so the lists must use exactly the same
    ''' spelling, including CauseValiation, mHeight and mWidth.
    ''' </summary>
    Protected Overrides Sub LoadProperties()
        ' Each PropertyDefinition is built from its name alone. The Title, Category and
        ' Description that the bag builders read come from these definitions, not from the
        ' Description attributes on the properties.
        Properties.Add("IDMenuBar", New beldaVan.Core.Support.PropertyDefinition("IDMenuBar"))
        Properties.Add("CreatedByUsersID", New beldaVan.Core.Support.PropertyDefinition("CreatedByUsersID"))
        Properties.Add("CreatedDate", New beldaVan.Core.Support.PropertyDefinition("CreatedDate"))
        Properties.Add("Title", New beldaVan.Core.Support.PropertyDefinition("Title"))
        Properties.Add("StartItemID", New beldaVan.Core.Support.PropertyDefinition("StartItemID"))
        Properties.Add("PortalID", New beldaVan.Core.Support.PropertyDefinition("PortalID"))
        Properties.Add("Release", New beldaVan.Core.Support.PropertyDefinition("Release"))
        Properties.Add("AppendVars", New beldaVan.Core.Support.PropertyDefinition("AppendVars"))
        Properties.Add("LastUpdated", New beldaVan.Core.Support.PropertyDefinition("LastUpdated"))
        Properties.Add("Alignment", New beldaVan.Core.Support.PropertyDefinition("Alignment"))
        Properties.Add("CauseValiation", New beldaVan.Core.Support.PropertyDefinition("CauseValiation"))
        Properties.Add("DefaultGChildSelectedCss", New beldaVan.Core.Support.PropertyDefinition("DefaultGChildSelectedCss"))
        Properties.Add("DefaultIChildExpandedCss", New beldaVan.Core.Support.PropertyDefinition("DefaultIChildExpandedCss"))
        Properties.Add("DefaultIChildSelectedCss", New beldaVan.Core.Support.PropertyDefinition("DefaultIChildSelectedCss"))
        Properties.Add("DefaultISelectedCssDown", New beldaVan.Core.Support.PropertyDefinition("DefaultISelectedCssDown"))
        Properties.Add("DefaultISelectedCssOver", New beldaVan.Core.Support.PropertyDefinition("DefaultISelectedCssOver"))
        Properties.Add("DefaultGroupCss", New beldaVan.Core.Support.PropertyDefinition("DefaultGroupCss"))
        Properties.Add("DefaultGroupSelectedCss", New beldaVan.Core.Support.PropertyDefinition("DefaultGroupSelectedCss"))
        Properties.Add("DefaultItemCss", New beldaVan.Core.Support.PropertyDefinition("DefaultItemCss"))
        Properties.Add("DefaultItemCssDown", New beldaVan.Core.Support.PropertyDefinition("DefaultItemCssDown"))
        Properties.Add("DefaultItemCssOver", New beldaVan.Core.Support.PropertyDefinition("DefaultItemCssOver"))
        Properties.Add("DefaultISelectCss", New beldaVan.Core.Support.PropertyDefinition("DefaultISelectCss"))
        Properties.Add("DefaultISelectCssDown", New beldaVan.Core.Support.PropertyDefinition("DefaultISelectCssDown"))
        Properties.Add("DefaultISelectCssOver", New beldaVan.Core.Support.PropertyDefinition("DefaultISelectCssOver"))
        Properties.Add("DefaultItemSpacing", New beldaVan.Core.Support.PropertyDefinition("DefaultItemSpacing"))
        Properties.Add("DefaultTarget", New beldaVan.Core.Support.PropertyDefinition("DefaultTarget"))
        Properties.Add("EffectDuration", New beldaVan.Core.Support.PropertyDefinition("EffectDuration"))
        Properties.Add("ExpandDelay", New beldaVan.Core.Support.PropertyDefinition("ExpandDelay"))
        Properties.Add("ExpandEffect", New beldaVan.Core.Support.PropertyDefinition("ExpandEffect"))
        Properties.Add("FloatingAlignment", New beldaVan.Core.Support.PropertyDefinition("FloatingAlignment"))
        Properties.Add("FloatingOffsetX", New beldaVan.Core.Support.PropertyDefinition("FloatingOffsetX"))
        Properties.Add("FloatingOffsetY", New beldaVan.Core.Support.PropertyDefinition("FloatingOffsetY"))
        Properties.Add("mHeight", New beldaVan.Core.Support.PropertyDefinition("mHeight"))
        Properties.Add("HideSelectElements", New beldaVan.Core.Support.PropertyDefinition("HideSelectElements"))
        Properties.Add("HighlightExpandPath", New beldaVan.Core.Support.PropertyDefinition("HighlightExpandPath"))
        Properties.Add("HighlightSelectedPath", New beldaVan.Core.Support.PropertyDefinition("HighlightSelectedPath"))
        Properties.Add("IsContextMenu", New beldaVan.Core.Support.PropertyDefinition("IsContextMenu"))
        Properties.Add("IsMovable", New beldaVan.Core.Support.PropertyDefinition("IsMovable"))
        Properties.Add("MenuData", New beldaVan.Core.Support.PropertyDefinition("MenuData"))
        Properties.Add("MenuStyle", New beldaVan.Core.Support.PropertyDefinition("MenuStyle"))
        Properties.Add("OffsetX", New beldaVan.Core.Support.PropertyDefinition("OffsetX"))
        Properties.Add("OffsetY", New beldaVan.Core.Support.PropertyDefinition("OffsetY"))
        Properties.Add("ShadowColor", New beldaVan.Core.Support.PropertyDefinition("ShadowColor"))
        Properties.Add("ShadowEnabled", New beldaVan.Core.Support.PropertyDefinition("ShadowEnabled"))
        Properties.Add("ShadowOffset", New beldaVan.Core.Support.PropertyDefinition("ShadowOffset"))
        Properties.Add("mWidth", New beldaVan.Core.Support.PropertyDefinition("mWidth"))
        ' Last registration. Every name either builder looks up must be added here. An extra key
        ' would not be looked up by anything in this class.
        Properties.Add("CssClass", New beldaVan.Core.Support.PropertyDefinition("CssClass"))
    End Sub

#End Region
#End Region

#Region "ICovertible"
	''' <summary>
	''' Every conversion below ignores provider and works from IDMenuBar, except ToDateTime, which
	''' returns LastUpdated.
	''' </summary>
	Public Overloads Function GetTypeCode() As System.TypeCode Implements System.IConvertible.GetTypeCode
		' Convert methods given a MenuBar call the members below, so Convert.ToInt32(aMenuBar)
		' returns its ID. The Object type code tells callers the value is not a primitive.
		Return TypeCode.Object
	End Function
	Public Overloads Function ToBoolean(ByVal provider As System.IFormatProvider) As Boolean Implements System.IConvertible.ToBoolean
        ' Only a positive ID converts to True. ID 0, the value of an unloaded object, and negative
        ' IDs give False.
        If _IDMenuBar > 0 Then
            Return True
        Else
            Return False
        End If
	End Function
	Public Overloads Function ToByte(ByVal provider As System.IFormatProvider) As Byte Implements System.IConvertible.toByte
		' Convert.ToByte throws OverflowException outside 0 to 255, so an ID of 300 fails.
		Return Convert.ToByte(_IDMenuBar)
	End Function
	Public Overloads Function ToChar(ByVal provider As System.IFormatProvider) As Char Implements System.IConvertible.toChar
		' Convert.ToChar treats the ID as a UTF-16 code unit. 65 gives "A", and a negative ID or
		' one above 65535 throws OverflowException.
		Return Convert.ToChar(_IDMenuBar)
	End Function
	Public Overloads Function ToDateTime(ByVal provider As System.IFormatProvider) As DateTime Implements System.IConvertible.toDateTime
		' Returns LastUpdated, not anything derived from the ID.
		Return _LastUpdated
	End Function
	''' <summary>
	''' Decimal holds every Int32 exactly, so this never throws. 42 gives 42D.
	''' </summary>
	Public Overloads Function ToDecimal(ByVal provider As System.IFormatProvider) As Decimal Implements System.IConvertible.toDecimal
		Return Convert.ToDecimal(_IDMenuBar)
	End Function
	''' <summary>
	''' Double is exact for every Int32. 2147483647 converts without loss.
	''' </summary>
	Public Overloads Function ToDouble(ByVal provider As System.IFormatProvider) As Double Implements System.IConvertible.toDouble
		Return Convert.ToDouble(_IDMenuBar)
	End Function
	Public Overloads Function ToInt16(ByVal provider As System.IFormatProvider) As Short Implements System.IConvertible.toInt16
		' Throws OverflowException above 32767 or below -32768.
		Return Convert.ToInt16(_IDMenuBar)
	End Function
	Public Overloads Function ToInt32(ByVal provider As System.IFormatProvider) As Integer Implements System.IConvertible.toInt32
		' Returned directly; this is the one integer conversion here that cannot fail.
		Return _IDMenuBar
	End Function
	''' <summary>
	''' Widening to Long, exact for every ID.
	''' </summary>
	Public Overloads Function ToInt64(ByVal provider As System.IFormatProvider) As Long Implements System.IConvertible.toInt64
		Return Convert.ToInt64(_IDMenuBar)
	End Function
	Public Overloads Function ToSByte(ByVal provider As System.IFormatProvider) As SByte Implements System.IConvertible.toSByte
		' Throws OverflowException outside -128 to 127.
		Return Convert.ToSByte(_IDMenuBar)
	End Function
	Public Overloads Function ToSingle(ByVal provider As System.IFormatProvider) As Single Implements System.IConvertible.toSingle
		' Single holds every integer exactly only up to 16777216. An ID of 16777217 comes back as
		' 16777216.
		Return Convert.ToSingle(_IDMenuBar)
	End Function
	Public Overloads Function ToString(ByVal provider As System.IFormatProvider) As String Implements System.IConvertible.toString
		' With provider ignored, the text follows the current culture's number formatting.
		Return Convert.ToString(_IDMenuBar)
	End Function
	''' <summary>
	''' Convert.ChangeType with GetType(String) gives the ID text, and with GetType(Double) a
	''' Double. GetType(DateTime) throws InvalidCastException, even though ToDateTime above returns
	''' LastUpdated.
	''' </summary>
	Public Overloads Function ToType(ByVal conversionType As System.Type, ByVal provider As System.IFormatProvider) As Object Implements System.IConvertible.toType
		' A Nothing conversionType throws ArgumentNullException. A target type the Int32 ID cannot
		' convert to throws InvalidCastException.
		Return Convert.ChangeType(_IDMenuBar, conversionType)
	End Function
	Public Overloads Function ToUInt16(ByVal provider As System.IFormatProvider) As UShort Implements System.IConvertible.toUInt16
		' Throws OverflowException for any negative ID or one above 65535.
		Return Convert.ToUInt16(_IDMenuBar)
	End Function
	Public Overloads Function ToUInt32(ByVal provider As System.IFormatProvider) As UInteger Implements System.IConvertible.toUInt32
		' Throws OverflowException for any negative ID.
		Return Convert.ToUInt32(_IDMenuBar)
	End Function
	Public Overloads Function ToUInt64(ByVal provider As System.IFormatProvider) As ULong Implements System.IConvertible.toUInt64
		' Throws OverflowException for any negative ID.
		Return Convert.ToUInt64(_IDMenuBar)
	End Function
#End Region

End Class
End Namespace
