' Holds one tool item's settings as private fields behind change-tracked properties, and copies
' them into a PropertyBag. Each property setter acts only when the incoming value differs from the
' stored one. It first offers the change through PropertyChange with the new and old values, and
' only if cancel is still False afterwards does it mark the object dirty, store the value and call
' Validate. Fill and the long constructor load every field in one pass without that change path,
' then validate once. The two ToPropertyBag overloads create a bag through CreatePropertyBag and
' initialize each named entry from this instance, from another ToolItem, or from one DataSet row.
Imports System
Imports System.Xml.Serialization
Imports System.Data
Imports System.Data.SqlClient
Imports ActiveUp.WebControls
Imports BrivaVan.BusinessLogic
Imports beldaVan.Core.Users
Imports beldaVan.Core.Common
Imports beldaVan.Core.Common.Base
Imports beldaVan.Core.Common.Security
Imports BrivaVan.Transport.Classes
Imports BrivaVan.BusinessLogic.Classes
Imports BrivaVan.Transport

Namespace Transport
    Partial Public Class ToolItem
        Inherits beldaVan.Transport.Base

#Region " Module Variables "


        ''' <summary>
        ''' Backing fields for the properties below. Until something assigns them, they hold their
        ''' type defaults: 0 for Integer, Nothing for String, False for Boolean and Date.MinValue
        ''' for Date, and that is what the parameterless constructor leaves in place. Fill writes
        ''' these fields directly, so a load through Fill raises no PropertyChange and does not
        ''' itself set _IsDirty.
        ''' </summary>
        Private _IDToolItem As Integer
        Private _ToolBarID As Integer
        Private _iName As String
        Private _Title As String
        Private _iAlt As String
        Private _Sort As Integer
        Private _AppendVars As String
        Private _tabType As Integer
        Private _tabItemID As Integer
        Private _Selected As Integer
        Private _Internal As Boolean
        Private _TabID As Integer
        Private _ElementsID As Integer
        Private _PortalID As Integer
        Private _EnableCounts As Integer
        Private _spCountType As String
        Private _AuthorizedRoles As String
        Private _RequireLogin As Integer
        Private _Release As Integer
        ''' <summary>
        ''' Starts as Date.MinValue (midnight, 1 January of year 1) until a setter or Fill supplies
        ''' a value, so a bag built from a fresh instance carries that value, not an empty one.
        ''' </summary>
        Private _LastUpdated As Date
        Private _iURL As String
        Private _ShowTitle As Boolean
        Private _ShowImage As Boolean
        Private _gCss As String
        Private _gHeight As String
        Private _gItemSpacing As Integer
        Private _gSelectedCss As String

#End Region

        ''' <summary>
        ''' Overrides the base identity. Browsable(False) keeps it out of designer property grids,
        ''' and XmlIgnore keeps XmlSerializer from writing it, so the identity is serialized only
        ''' once, through the IDToolItem attribute below.
        ''' </summary>
        <System.ComponentModel.Browsable(False), System.Xml.Serialization.XmlIgnore()> Public Overrides Property ID() As Integer
            Get
                ' Shares the _IDToolItem field with IDToolItem, so reading either name always
                ' gives the same number.
                Return _IDToolItem
            End Get
            Set(ByVal Value As Integer)
                ' Comparing first makes assigning the current value a no-op: no PropertyChange, no
                ' dirty flag and no Validate call.
                If Value <> _IDToolItem Then
                    Dim cancel As Boolean = False
                    ' The change is reported under the name "IDToolItem", not "ID", so a listener
                    ' sees one name whichever of the two properties the caller used.
                    PropertyChange(Me, "IDToolItem", Value, _IDToolItem, cancel)
                    ' The change is committed only when cancel is still False after PropertyChange
                    ' returns; otherwise the old value, the dirty flag and the validation call are
                    ' all left as they were.
                    If Not cancel Then
                        _IsDirty = True
                        _IDToolItem = Value
                        ' Validate runs after the field is updated, so it examines the new
                        ' identity, not the old one.
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Serialized as an XML attribute named IDToolItem, which stands in for the XmlIgnore'd ID.
        ''' The empty Description gives designers no help text.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("IDToolItem")> _
        Public Property IDToolItem() As Integer
            Get
                Return _IDToolItem
            End Get
            Set(ByVal Value As Integer)
                ' Delegates to ID so both names share one change path. For example, setting
                ' IDToolItem to 12 while the field holds 7 raises a single PropertyChange with 12
                ' as the new value and 7 as the old.
                Me.ID = Value
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("ToolBarID")> _
        Public Property ToolBarID() As Integer
            Get
                Return _ToolBarID
            End Get
            Set(ByVal Value As Integer)
                ' Integer comparison. If ToolBarID is 4, assigning 4 does nothing, while assigning
                ' 9 calls PropertyChange with 9 and 4 before anything is stored.
                If Value <> _ToolBarID Then
                    Dim cancel As Boolean = False
                    ' The arguments run sender, property name, new value, old value, cancel flag;
                    ' every setter in this class keeps that order.
                    PropertyChange(Me, "ToolBarID", Value, _ToolBarID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ToolBarID = Value
                        ' Validation happens only after a committed change; a cancelled change
                        ' skips it entirely.
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Attribute name, property name and PropertyChange name are the same string here and in
        ''' ToPropertyBag, so renaming one without the others splits the XML, change and bag keys.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("iName")> _
        Public Property iName() As String
            Get
                Return _iName
            End Get
            Set(ByVal Value As String)
                ' VB's string <> treats Nothing and "" as equal. After New(), the field is Nothing
                ' and assigning "" is a no-op, so the field stays Nothing. Case sensitivity
                ' follows the Option Compare setting in effect.
                If Value <> _iName Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "iName", Value, _iName, cancel)
                    If Not cancel Then
                        ' The dirty flag is raised before the value is stored, but both happen
                        ' before Validate, so Validate sees a dirty object holding the new value.
                        _IsDirty = True
                        _iName = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Title")> _
        Public Property Title() As String
            Get
                Return _Title
            End Get
            Set(ByVal Value As String)
                ' Same Nothing-versus-"" rule as iName: clearing a Title that was never set raises
                ' no PropertyChange, while clearing "Home" to "" does.
                If Value <> _Title Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Title", Value, _Title, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Title = Value
                        ' Validate is called once per committed property change, so setting
                        ' several properties in a row validates after each one.
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("iAlt")> _
        Public Property iAlt() As String
            Get
                Return _iAlt
            End Get
            Set(ByVal Value As String)
                ' A change only in letter case counts as a change under binary comparison but not
                ' under text comparison, depending on Option Compare.
                If Value <> _iAlt Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "iAlt", Value, _iAlt, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _iAlt = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Sort")> _
        Public Property Sort() As Integer
            Get
                Return _Sort
            End Get
            Set(ByVal Value As Integer)
                ' For example, moving Sort from 10 to 20 raises PropertyChange with 20 and 10.
                ' Nothing here checks range or uniqueness, so negative or duplicate sort values
                ' are stored as given.
                If Value <> _Sort Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Sort", Value, _Sort, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Sort = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("AppendVars")> _
        Public Property AppendVars() As String
            Get
                Return _AppendVars
            End Get
            Set(ByVal Value As String)
                ' AppendVars is stored verbatim; the setter does no trimming or parsing, so " a"
                ' and "a" are different values and both trigger a change.
                If Value <> _AppendVars Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "AppendVars", Value, _AppendVars, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _AppendVars = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("tabType")> _
        Public Property tabType() As Integer
            Get
                Return _tabType
            End Get
            Set(ByVal Value As Integer)
                ' Any Integer is accepted; whatever meaning tabType's numbers carry is not checked
                ' in this setter.
                If Value <> _tabType Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "tabType", Value, _tabType, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _tabType = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("tabItemID")> _
        Public Property tabItemID() As Integer
            Get
                Return _tabItemID
            End Get
            Set(ByVal Value As Integer)
                ' A zero tabItemID is indistinguishable from one never set, since 0 is also the
                ' Integer default.
                If Value <> _tabItemID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "tabItemID", Value, _tabItemID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _tabItemID = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Selected")> _
        Public Property Selected() As Integer
            Get
                Return _Selected
            End Get
            Set(ByVal Value As Integer)
                ' Selected is an Integer, not a Boolean, so values other than 0 and 1 are stored
                ' without complaint.
                If Value <> _Selected Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Selected", Value, _Selected, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Selected = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Internal")> _
        Public Property Internal() As Boolean
            Get
                Return _Internal
            End Get
            Set(ByVal Value As Boolean)
                ' A Boolean has only two states, so this setter acts only on a flip: False to True
                ' raises PropertyChange, and True to True does nothing.
                If Value <> _Internal Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Internal", Value, _Internal, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Internal = Value
                        ' After the flip is committed, Validate sees the new Boolean.
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("TabID")> _
        Public Property TabID() As Integer
            Get
                Return _TabID
            End Get
            Set(ByVal Value As Integer)
                ' TabID compares by value; setting it to its current number never reaches
                ' PropertyChange.
                If Value <> _TabID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "TabID", Value, _TabID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _TabID = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("ElementsID")> _
        Public Property ElementsID() As Integer
            Get
                Return _ElementsID
            End Get
            Set(ByVal Value As Integer)
                ' Same integer rule: 0 stays 0 without a change event, and any other value is
                ' offered to PropertyChange first.
                If Value <> _ElementsID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ElementsID", Value, _ElementsID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ElementsID = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("PortalID")> _
        Public Property PortalID() As Integer
            Get
                Return _PortalID
            End Get
            Set(ByVal Value As Integer)
                ' PortalID is stored as given. No lookup or existence check happens here, only the
                ' change-and-validate sequence.
                If Value <> _PortalID Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "PortalID", Value, _PortalID, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _PortalID = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("EnableCounts")> _
        Public Property EnableCounts() As Integer
            Get
                Return _EnableCounts
            End Get
            Set(ByVal Value As Integer)
                ' EnableCounts is an Integer, so any value is stored after PropertyChange accepts
                ' it.
                If Value <> _EnableCounts Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "EnableCounts", Value, _EnableCounts, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _EnableCounts = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("spCountType")> _
        Public Property spCountType() As String
            Get
                Return _spCountType
            End Get
            Set(ByVal Value As String)
                ' spCountType follows the string rules above: Nothing and "" are equal, and other
                ' strings are compared under Option Compare.
                If Value <> _spCountType Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "spCountType", Value, _spCountType, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _spCountType = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("AuthorizedRoles")> _
        Public Property AuthorizedRoles() As String
            Get
                Return _AuthorizedRoles
            End Get
            Set(ByVal Value As String)
                ' AuthorizedRoles is held as one string and compared as a whole. Reordering the
                ' same roles, such as "A;B" to "B;A", counts as a change.
                If Value <> _AuthorizedRoles Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "AuthorizedRoles", Value, _AuthorizedRoles, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _AuthorizedRoles = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("RequireLogin")> _
        Public Property RequireLogin() As Integer
            Get
                Return _RequireLogin
            End Get
            Set(ByVal Value As Integer)
                ' RequireLogin is an Integer, so this setter does not restrict it to two states.
                If Value <> _RequireLogin Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "RequireLogin", Value, _RequireLogin, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _RequireLogin = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("Release")> _
        Public Property Release() As Integer
            Get
                Return _Release
            End Get
            Set(ByVal Value As Integer)
                ' Release follows the same integer no-op rule when the value is unchanged.
                If Value <> _Release Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "Release", Value, _Release, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _Release = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Serialized as an XML attribute, so XmlSerializer writes the full date-time in its
        ''' dateTime format, not only the date part.
        ''' </summary>
        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("LastUpdated")> _
        Public Property LastUpdated() As Date
            Get
                Return _LastUpdated
            End Get
            Set(ByVal Value As Date)
                ' Dates are compared at full precision, so values that differ only in milliseconds
                ' still count as a change. Assigning Date.MinValue to a fresh instance is a no-op
                ' because that is already the default.
                If Value <> _LastUpdated Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "LastUpdated", Value, _LastUpdated, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _LastUpdated = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("iURL")> _
        Public Property iURL() As String
            Get
                Return _iURL
            End Get
            Set(ByVal Value As String)
                ' iURL is compared as a plain string; two URLs that differ only by a trailing
                ' slash are different values here.
                If Value <> _iURL Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "iURL", Value, _iURL, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _iURL = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("ShowTitle")> _
        Public Property ShowTitle() As Boolean
            Get
                Return _ShowTitle
            End Get
            Set(ByVal Value As Boolean)
                ' Same two-state rule as Internal: only a flip of ShowTitle reaches
                ' PropertyChange.
                If Value <> _ShowTitle Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ShowTitle", Value, _ShowTitle, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ShowTitle = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("ShowImage")> _
        Public Property ShowImage() As Boolean
            Get
                Return _ShowImage
            End Get
            Set(ByVal Value As Boolean)
                ' Same two-state rule again: setting ShowImage to False on a new instance does
                ' nothing because False is already the default.
                If Value <> _ShowImage Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "ShowImage", Value, _ShowImage, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _ShowImage = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("gCss")> _
        Public Property gCss() As String
            Get
                Return _gCss
            End Get
            Set(ByVal Value As String)
                ' gCss is stored as a string without checks; an empty value and a never-set value
                ' compare equal.
                If Value <> _gCss Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "gCss", Value, _gCss, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _gCss = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("gHeight")> _
        Public Property gHeight() As String
            Get
                Return _gHeight
            End Get
            Set(ByVal Value As String)
                ' gHeight is a string, not a number, so "20" and "20px" are different values and
                ' no unit is interpreted here.
                If Value <> _gHeight Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "gHeight", Value, _gHeight, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _gHeight = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("gItemSpacing")> _
        Public Property gItemSpacing() As Integer
            Get
                Return _gItemSpacing
            End Get
            Set(ByVal Value As Integer)
                ' gItemSpacing is an Integer, unlike gHeight. For example, 0 to 5 raises
                ' PropertyChange with 5 and 0.
                If Value <> _gItemSpacing Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "gItemSpacing", Value, _gItemSpacing, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _gItemSpacing = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        <System.ComponentModel.Description(""), System.Xml.Serialization.XmlAttribute("gSelectedCss")> _
        Public Property gSelectedCss() As String
            Get
                Return _gSelectedCss
            End Get
            Set(ByVal Value As String)
                ' The last property set here follows the identical sequence: compare, offer the
                ' change, then on acceptance mark dirty, store and validate.
                If Value <> _gSelectedCss Then
                    Dim cancel As Boolean = False
                    PropertyChange(Me, "gSelectedCss", Value, _gSelectedCss, cancel)
                    If Not cancel Then
                        _IsDirty = True
                        _gSelectedCss = Value
                        Me.Validate()
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The parameterless constructor passes "ToolItem" to the base constructor, then validates
        ''' the all-default state described at the fields.
        ''' </summary>
        Public Sub New()
            MyBase.New("ToolItem")
            ' Validation runs before any caller assignment, so a new object has already been
            ' through Validate once even though no property has been set.
            Validate()
        End Sub

        ''' <summary>
        ''' Takes one argument per stored value and hands them all to Fill. Construction therefore
        ''' skips PropertyChange, and validation happens once, after every field has been loaded.
        ''' </summary>
        Public Sub New(ByVal IDToolItem As Integer, ByVal ToolBarID As Integer, ByVal iName As String, ByVal Title As String, ByVal iAlt As String, ByVal Sort As Integer, ByVal AppendVars As String, ByVal tabType As Integer, ByVal tabItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal RequireLogin As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal iURL As String, ByVal ShowTitle As Boolean, ByVal ShowImage As Boolean, ByVal gCss As String, ByVal gHeight As String, ByVal gItemSpacing As Integer, ByVal gSelectedCss As String, ByVal gWidth As String, ByVal iCausesValidation As Boolean, ByVal iClientSideOnClick As String, ByVal iCssDown As String, ByVal iCssOver As String, ByVal iHeight As String, ByVal GroupID As String, ByVal iID As String, ByVal iImage As String, ByVal iImageDown As String, ByVal iImageOver As String, ByVal iIsDisabled As Boolean, ByVal iItemType As Integer, ByVal iShortCut As String, ByVal iLIcon As String, ByVal iLIconDown As String, ByVal iLIconOver As String, ByVal iLIconWidth As Integer, ByVal iLIconHeight As Integer, ByVal iRIcon As String, ByVal iRIconDown As String, ByVal iRIconOver As String, ByVal iRIconWidth As Integer, ByVal iRIconHeight As Integer, ByVal NoWrap As Boolean, ByVal iSearchText As String, ByVal iSCssDown As String, ByVal iSCssOver As String, ByVal iSImage As String, ByVal iSImageDown As String, ByVal iSImageOver As String, ByVal iSLIcon As String, ByVal iSLIconDown As String, ByVal iSLIconOver As String, ByVal iSRIcon As String, ByVal iSRIconDown As String, ByVal iSRIconOver As String, ByVal iURLTarget As String, ByVal iCss As String, ByVal iSCss As String, ByVal iTextAlign As Integer, ByVal iWidth As String)
            MyBase.New("ToolItem")
            ' Every argument is positional and many neighbours share a type, so swapping two
            ' adjacent strings, such as iCssDown and iCssOver, still compiles and silently stores
            ' each in the other's field.
            Fill(IDToolItem, ToolBarID, iName, Title, iAlt, Sort, AppendVars, tabType, tabItemID, Selected, Internal, TabID, ElementsID, PortalID, EnableCounts, spCountType, AuthorizedRoles, RequireLogin, Release, LastUpdated, iURL, ShowTitle, ShowImage, gCss, gHeight, gItemSpacing, gSelectedCss, gWidth, iCausesValidation, iClientSideOnClick, iCssDown, iCssOver, iHeight, GroupID, iID, iImage, iImageDown, iImageOver, iIsDisabled, iItemType, iShortCut, iLIcon, iLIconDown, iLIconOver, iLIconWidth, iLIconHeight, iRIcon, iRIconDown, iRIconOver, iRIconWidth, iRIconHeight, NoWrap, iSearchText, iSCssDown, iSCssOver, iSImage, iSImageDown, iSImageOver, iSLIcon, iSLIconDown, iSLIconOver, iSRIcon, iSRIconDown, iSRIconOver, iURLTarget, iCss, iSCss, iTextAlign, iWidth)
        End Sub

        ''' <summary>
        ''' Public, so it can also reload an existing instance. It overwrites every field
        ''' unconditionally, without comparing against current values, raising PropertyChange or
        ''' setting _IsDirty itself.
        ''' </summary>
        Public Sub Fill(ByVal IDToolItem As Integer, ByVal ToolBarID As Integer, ByVal iName As String, ByVal Title As String, ByVal iAlt As String, ByVal Sort As Integer, ByVal AppendVars As String, ByVal tabType As Integer, ByVal tabItemID As Integer, ByVal Selected As Integer, ByVal Internal As Boolean, ByVal TabID As Integer, ByVal ElementsID As Integer, ByVal PortalID As Integer, ByVal EnableCounts As Integer, ByVal spCountType As String, ByVal AuthorizedRoles As String, ByVal RequireLogin As Integer, ByVal Release As Integer, ByVal LastUpdated As Date, ByVal iURL As String, ByVal ShowTitle As Boolean, ByVal ShowImage As Boolean, ByVal gCss As String, ByVal gHeight As String, ByVal gItemSpacing As Integer, ByVal gSelectedCss As String, ByVal gWidth As String, ByVal iCausesValidation As Boolean, ByVal iClientSideOnClick As String, ByVal iCssDown As String, ByVal iCssOver As String, ByVal iHeight As String, ByVal GroupID As String, ByVal iID As String, ByVal iImage As String, ByVal iImageDown As String, ByVal iImageOver As String, ByVal iIsDisabled As Boolean, ByVal iItemType As Integer, ByVal iShortCut As String, ByVal iLIcon As String, ByVal iLIconDown As String, ByVal iLIconOver As String, ByVal iLIconWidth As Integer, ByVal iLIconHeight As Integer, ByVal iRIcon As String, ByVal iRIconDown As String, ByVal iRIconOver As String, ByVal iRIconWidth As Integer, ByVal iRIconHeight As Integer, ByVal NoWrap As Boolean, ByVal iSearchText As String, ByVal iSCssDown As String, ByVal iSCssOver As String, ByVal iSImage As String, ByVal iSImageDown As String, ByVal iSImageOver As String, ByVal iSLIcon As String, ByVal iSLIconDown As String, ByVal iSLIconOver As String, ByVal iSRIcon As String, ByVal iSRIconDown As String, ByVal iSRIconOver As String, ByVal iURLTarget As String, ByVal iCss As String, ByVal iSCss As String, ByVal iTextAlign As Integer, ByVal iWidth As String)
            ' The identity is written straight to the field, so neither the ID override's
            ' comparison nor its change event is involved.
            _IDToolItem = IDToolItem
            _ToolBarID = ToolBarID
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
            ' Strings are stored as passed, Nothing included; unlike the setters, no equality
            ' check turns an unchanged value into a skipped step.
            _spCountType = spCountType
            _AuthorizedRoles = AuthorizedRoles
            _RequireLogin = RequireLogin
            _Release = Release
            ' A caller that passes Nothing for a Date argument gets Date.MinValue stored here,
            ' matching the default of a fresh instance.
            _LastUpdated = LastUpdated
            _iURL = iURL
            _ShowTitle = ShowTitle
            _ShowImage = ShowImage
            _gCss = gCss
            _gHeight = gHeight
            _gItemSpacing = gItemSpacing
            _gSelectedCss = gSelectedCss
            _gWidth = gWidth
            _iCausesValidation = iCausesValidation
            _iClientSideOnClick = iClientSideOnClick
            _iCssDown = iCssDown
            _iCssOver = iCssOver
            _iHeight = iHeight
            _GroupID = GroupID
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
            ' Boolean and Integer arguments go straight into their fields, with no range checks,
            ' just like the string ones.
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
            ' Validate runs once, after all fields hold their new values, so it never sees a
            ' half-loaded record; the setters, by contrast, validate after each single change.
            Validate()
        End Sub


#Region " Public Methods "

        ''' <summary>
        ''' Builds a PropertyBag of this item's values, or of objToolItem's values when one is
        ''' passed. DefaultProperty and DisplayProperty only go on to CreatePropertyBag. The result
        ''' is Nothing if creation yields Nothing or if any step throws.
        ''' </summary>
        Public Function ToPropertyBag(Optional ByRef objToolItem As ToolItem = Nothing, _
                        Optional ByVal DefaultProperty As String = Nothing, _
                        Optional ByVal DisplayProperty As String = Nothing) As beldaVan.Core.Support.PropertyBag

            Try

                ' The function's own return variable is passed to CreatePropertyBag, and the lines
                ' below index ToPropertyBag.Properties, so they depend on that call having set it.
                ' A Nothing result ends the method with Nothing.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If
                ' Without an argument, the bag is filled from this instance's private fields. With
                ' one, it is filled from objToolItem's public properties; objToolItem is declared
                ' ByRef but is never reassigned here.
                If objToolItem Is Nothing Then
                    ' Each entry is looked up by the same name used for the XML attribute. If any
                    ' lookup or initialization throws, control jumps to the Catch, and the caller
                    ' gets Nothing rather than a partly filled bag.
                    ToPropertyBag.Properties("IDToolItem").InitializeValues(_IDToolItem)
                    ToPropertyBag.Properties("ToolBarID").InitializeValues(_ToolBarID)
                    ToPropertyBag.Properties("iName").InitializeValues(_iName)
                    ToPropertyBag.Properties("Title").InitializeValues(_Title)
                    ToPropertyBag.Properties("iAlt").InitializeValues(_iAlt)
                    ToPropertyBag.Properties("Sort").InitializeValues(_Sort)
                    ToPropertyBag.Properties("AppendVars").InitializeValues(_AppendVars)
                    ToPropertyBag.Properties("tabType").InitializeValues(_tabType)
                    ToPropertyBag.Properties("tabItemID").InitializeValues(_tabItemID)
                    ToPropertyBag.Properties("Selected").InitializeValues(_Selected)
                    ' Booleans and Integers are passed as their stored values, so an unset flag
                    ' arrives as False and an unset number as 0.
                    ToPropertyBag.Properties("Internal").InitializeValues(_Internal)
                    ToPropertyBag.Properties("TabID").InitializeValues(_TabID)
                    ToPropertyBag.Properties("ElementsID").InitializeValues(_ElementsID)
                    ToPropertyBag.Properties("PortalID").InitializeValues(_PortalID)
                    ToPropertyBag.Properties("EnableCounts").InitializeValues(_EnableCounts)
                    ToPropertyBag.Properties("spCountType").InitializeValues(_spCountType)
                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(_AuthorizedRoles)
                    ToPropertyBag.Properties("RequireLogin").InitializeValues(_RequireLogin)
                    ToPropertyBag.Properties("Release").InitializeValues(_Release)
                    ' For an instance never loaded or assigned, this passes Date.MinValue rather
                    ' than any empty marker.
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(_LastUpdated)
                    ToPropertyBag.Properties("iURL").InitializeValues(_iURL)
                    ToPropertyBag.Properties("ShowTitle").InitializeValues(_ShowTitle)
                    ToPropertyBag.Properties("ShowImage").InitializeValues(_ShowImage)
                    ToPropertyBag.Properties("gCss").InitializeValues(_gCss)
                    ToPropertyBag.Properties("gHeight").InitializeValues(_gHeight)
                    ToPropertyBag.Properties("gItemSpacing").InitializeValues(_gItemSpacing)
                    ToPropertyBag.Properties("gSelectedCss").InitializeValues(_gSelectedCss)
                    ' Fields from gWidth onward are read the same way, directly from this
                    ' instance's storage.
                    ToPropertyBag.Properties("gWidth").InitializeValues(_gWidth)
                    ToPropertyBag.Properties("iCausesValidation").InitializeValues(_iCausesValidation)
                    ToPropertyBag.Properties("iClientSideOnClick").InitializeValues(_iClientSideOnClick)
                    ToPropertyBag.Properties("iCssDown").InitializeValues(_iCssDown)
                    ToPropertyBag.Properties("iCssOver").InitializeValues(_iCssOver)
                    ToPropertyBag.Properties("iHeight").InitializeValues(_iHeight)
                    ToPropertyBag.Properties("GroupID").InitializeValues(_GroupID)
                    ToPropertyBag.Properties("iID").InitializeValues(_iID)
                    ToPropertyBag.Properties("iImage").InitializeValues(_iImage)
                    ToPropertyBag.Properties("iImageDown").InitializeValues(_iImageDown)
                    ToPropertyBag.Properties("iImageOver").InitializeValues(_iImageOver)
                    ToPropertyBag.Properties("iIsDisabled").InitializeValues(_iIsDisabled)
                    ToPropertyBag.Properties("iItemType").InitializeValues(_iItemType)
                    ToPropertyBag.Properties("iShortCut").InitializeValues(_iShortCut)
                    ToPropertyBag.Properties("iLIcon").InitializeValues(_iLIcon)
                    ToPropertyBag.Properties("iLIconDown").InitializeValues(_iLIconDown)
                    ToPropertyBag.Properties("iLIconOver").InitializeValues(_iLIconOver)
                    ToPropertyBag.Properties("iLIconWidth").InitializeValues(_iLIconWidth)
                    ToPropertyBag.Properties("iLIconHeight").InitializeValues(_iLIconHeight)
                    ToPropertyBag.Properties("iRIcon").InitializeValues(_iRIcon)
                    ToPropertyBag.Properties("iRIconDown").InitializeValues(_iRIconDown)
                    ToPropertyBag.Properties("iRIconOver").InitializeValues(_iRIconOver)
                    ToPropertyBag.Properties("iRIconWidth").InitializeValues(_iRIconWidth)
                    ToPropertyBag.Properties("iRIconHeight").InitializeValues(_iRIconHeight)
                    ToPropertyBag.Properties("NoWrap").InitializeValues(_NoWrap)
                    ToPropertyBag.Properties("iSearchText").InitializeValues(_iSearchText)
                    ToPropertyBag.Properties("iSCssDown").InitializeValues(_iSCssDown)
                    ToPropertyBag.Properties("iSCssOver").InitializeValues(_iSCssOver)
                    ToPropertyBag.Properties("iSImage").InitializeValues(_iSImage)
                    ToPropertyBag.Properties("iSImageDown").InitializeValues(_iSImageDown)
                    ToPropertyBag.Properties("iSImageOver").InitializeValues(_iSImageOver)
                    ToPropertyBag.Properties("iSLIcon").InitializeValues(_iSLIcon)
                    ToPropertyBag.Properties("iSLIconDown").InitializeValues(_iSLIconDown)
                    ToPropertyBag.Properties("iSLIconOver").InitializeValues(_iSLIconOver)
                    ToPropertyBag.Properties("iSRIcon").InitializeValues(_iSRIcon)
                    ToPropertyBag.Properties("iSRIconDown").InitializeValues(_iSRIconDown)
                    ToPropertyBag.Properties("iSRIconOver").InitializeValues(_iSRIconOver)
                    ToPropertyBag.Properties("iURLTarget").InitializeValues(_iURLTarget)
                    ToPropertyBag.Properties("iCss").InitializeValues(_iCss)
                    ToPropertyBag.Properties("iSCss").InitializeValues(_iSCss)
                    ToPropertyBag.Properties("iTextAlign").InitializeValues(_iTextAlign)
                    ToPropertyBag.Properties("iWidth").InitializeValues(_iWidth)
                Else
                    ' This branch goes through property getters; those shown here just return
                    ' fields, so passing Me would give the same values as the branch above.
                    ToPropertyBag.Properties("IDToolItem").InitializeValues(objToolItem.IDToolItem)
                    ToPropertyBag.Properties("ToolBarID").InitializeValues(objToolItem.ToolBarID)
                    ToPropertyBag.Properties("iName").InitializeValues(objToolItem.iName)
                    ToPropertyBag.Properties("Title").InitializeValues(objToolItem.Title)
                    ToPropertyBag.Properties("iAlt").InitializeValues(objToolItem.iAlt)
                    ToPropertyBag.Properties("Sort").InitializeValues(objToolItem.Sort)
                    ToPropertyBag.Properties("AppendVars").InitializeValues(objToolItem.AppendVars)
                    ToPropertyBag.Properties("tabType").InitializeValues(objToolItem.tabType)
                    ToPropertyBag.Properties("tabItemID").InitializeValues(objToolItem.tabItemID)
                    ToPropertyBag.Properties("Selected").InitializeValues(objToolItem.Selected)
                    ToPropertyBag.Properties("Internal").InitializeValues(objToolItem.Internal)
                    ToPropertyBag.Properties("TabID").InitializeValues(objToolItem.TabID)
                    ToPropertyBag.Properties("ElementsID").InitializeValues(objToolItem.ElementsID)
                    ToPropertyBag.Properties("PortalID").InitializeValues(objToolItem.PortalID)
                    ToPropertyBag.Properties("EnableCounts").InitializeValues(objToolItem.EnableCounts)
                    ToPropertyBag.Properties("spCountType").InitializeValues(objToolItem.spCountType)
                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(objToolItem.AuthorizedRoles)
                    ToPropertyBag.Properties("RequireLogin").InitializeValues(objToolItem.RequireLogin)
                    ToPropertyBag.Properties("Release").InitializeValues(objToolItem.Release)
                    ' objToolItem's LastUpdated is copied as it stands, including Date.MinValue if
                    ' that item was never given a date.
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(objToolItem.LastUpdated)
                    ToPropertyBag.Properties("iURL").InitializeValues(objToolItem.iURL)
                    ToPropertyBag.Properties("ShowTitle").InitializeValues(objToolItem.ShowTitle)
                    ToPropertyBag.Properties("ShowImage").InitializeValues(objToolItem.ShowImage)
                    ToPropertyBag.Properties("gCss").InitializeValues(objToolItem.gCss)
                    ToPropertyBag.Properties("gHeight").InitializeValues(objToolItem.gHeight)
                    ToPropertyBag.Properties("gItemSpacing").InitializeValues(objToolItem.gItemSpacing)
                    ToPropertyBag.Properties("gSelectedCss").InitializeValues(objToolItem.gSelectedCss)
                    ToPropertyBag.Properties("gWidth").InitializeValues(objToolItem.gWidth)
                    ToPropertyBag.Properties("iCausesValidation").InitializeValues(objToolItem.iCausesValidation)
                    ToPropertyBag.Properties("iClientSideOnClick").InitializeValues(objToolItem.iClientSideOnClick)
                    ToPropertyBag.Properties("iCssDown").InitializeValues(objToolItem.iCssDown)
                    ToPropertyBag.Properties("iCssOver").InitializeValues(objToolItem.iCssOver)
                    ToPropertyBag.Properties("iHeight").InitializeValues(objToolItem.iHeight)
                    ToPropertyBag.Properties("GroupID").InitializeValues(objToolItem.GroupID)
                    ToPropertyBag.Properties("iID").InitializeValues(objToolItem.iID)
                    ToPropertyBag.Properties("iImage").InitializeValues(objToolItem.iImage)
                    ToPropertyBag.Properties("iImageDown").InitializeValues(objToolItem.iImageDown)
                    ToPropertyBag.Properties("iImageOver").InitializeValues(objToolItem.iImageOver)
                    ToPropertyBag.Properties("iIsDisabled").InitializeValues(objToolItem.iIsDisabled)
                    ToPropertyBag.Properties("iItemType").InitializeValues(objToolItem.iItemType)
                    ToPropertyBag.Properties("iShortCut").InitializeValues(objToolItem.iShortCut)
                    ToPropertyBag.Properties("iLIcon").InitializeValues(objToolItem.iLIcon)
                    ToPropertyBag.Properties("iLIconDown").InitializeValues(objToolItem.iLIconDown)
                    ToPropertyBag.Properties("iLIconOver").InitializeValues(objToolItem.iLIconOver)
                    ToPropertyBag.Properties("iLIconWidth").InitializeValues(objToolItem.iLIconWidth)
                    ToPropertyBag.Properties("iLIconHeight").InitializeValues(objToolItem.iLIconHeight)
                    ToPropertyBag.Properties("iRIcon").InitializeValues(objToolItem.iRIcon)
                    ToPropertyBag.Properties("iRIconDown").InitializeValues(objToolItem.iRIconDown)
                    ToPropertyBag.Properties("iRIconOver").InitializeValues(objToolItem.iRIconOver)
                    ToPropertyBag.Properties("iRIconWidth").InitializeValues(objToolItem.iRIconWidth)
                    ToPropertyBag.Properties("iRIconHeight").InitializeValues(objToolItem.iRIconHeight)
                    ToPropertyBag.Properties("NoWrap").InitializeValues(objToolItem.NoWrap)
                    ToPropertyBag.Properties("iSearchText").InitializeValues(objToolItem.iSearchText)
                    ToPropertyBag.Properties("iSCssDown").InitializeValues(objToolItem.iSCssDown)
                    ToPropertyBag.Properties("iSCssOver").InitializeValues(objToolItem.iSCssOver)
                    ToPropertyBag.Properties("iSImage").InitializeValues(objToolItem.iSImage)
                    ToPropertyBag.Properties("iSImageDown").InitializeValues(objToolItem.iSImageDown)
                    ToPropertyBag.Properties("iSImageOver").InitializeValues(objToolItem.iSImageOver)
                    ToPropertyBag.Properties("iSLIcon").InitializeValues(objToolItem.iSLIcon)
                    ToPropertyBag.Properties("iSLIconDown").InitializeValues(objToolItem.iSLIconDown)
                    ToPropertyBag.Properties("iSLIconOver").InitializeValues(objToolItem.iSLIconOver)
                    ToPropertyBag.Properties("iSRIcon").InitializeValues(objToolItem.iSRIcon)
                    ToPropertyBag.Properties("iSRIconDown").InitializeValues(objToolItem.iSRIconDown)
                    ToPropertyBag.Properties("iSRIconOver").InitializeValues(objToolItem.iSRIconOver)
                    ToPropertyBag.Properties("iURLTarget").InitializeValues(objToolItem.iURLTarget)
                    ToPropertyBag.Properties("iCss").InitializeValues(objToolItem.iCss)
                    ToPropertyBag.Properties("iSCss").InitializeValues(objToolItem.iSCss)
                    ToPropertyBag.Properties("iTextAlign").InitializeValues(objToolItem.iTextAlign)
                    ToPropertyBag.Properties("iWidth").InitializeValues(objToolItem.iWidth)
                End If
            Catch ex As Exception
                ' The exception is published through the Exception Management Application Block
                ' and then swallowed. The caller sees only Nothing, the same result as a failed
                ' CreatePropertyBag.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Builds a PropertyBag from a single row of a DataSet table, chosen by TableIndex and
        ''' RowIndex, both 0 by default. Column names must match the bag keys exactly.
        ''' </summary>
        Public Function ToPropertyBag(ByRef dsToolItem As DataSet, _
                    Optional ByVal RowIndex As Integer = 0, _
                    Optional ByVal TableIndex As Integer = 0, _
                    Optional ByVal DefaultProperty As String = Nothing, _
                    Optional ByVal DisplayProperty As String = Nothing) _
                    As beldaVan.Core.Support.PropertyBag

            ' Holds the chosen row once the bounds check below has passed.
            Dim drDataView As DataRowView
            Dim blnOK As Boolean = True

            ' A missing DataSet short-circuits to whatever CreatePropertyBag returns, with
            ' DefaultProperty and DisplayProperty dropped. This call sits outside the Try, so its
            ' exceptions reach the caller rather than being published.
            If dsToolItem Is Nothing Then
                Return CreatePropertyBag(ToPropertyBag, Nothing, Nothing)
            End If
            Try
                ' As in the other overload, the bag comes back through the implicit return
                ' variable, and a Nothing result ends the method with Nothing.
                If CreatePropertyBag(ToPropertyBag, DefaultProperty, DisplayProperty) Is Nothing Then
                    Return Nothing
                End If
                ' A new DataView with no sort or filter lists the table's current rows in table
                ' order and leaves out rows marked Deleted, so RowIndex counts only those rows. A
                ' TableIndex outside the table collection throws, which the Catch turns into
                ' Nothing.
                Dim dvToolItem As New DataView(dsToolItem.Tables(TableIndex))
                ' Row bounds guard. With 3 visible rows, RowIndex 2 passes, but RowIndex 3 fails
                ' because 3 > 3 is False, and the bag is returned as created with no entries
                ' initialized. A negative RowIndex passes the test, then throws on the indexer and
                ' yields Nothing.
                If dvToolItem.Count > RowIndex Then
                    drDataView = dvToolItem(RowIndex)
                    ' Values are passed as raw objects from the row, so a NULL column arrives as
                    ' DBNull.Value without conversion. A column missing from the table makes the
                    ' row indexer throw, and the whole call returns Nothing.
                    ToPropertyBag.Properties("IDToolItem").InitializeValues(drDataView("IDToolItem"))
                    ToPropertyBag.Properties("ToolBarID").InitializeValues(drDataView("ToolBarID"))
                    ToPropertyBag.Properties("iName").InitializeValues(drDataView("iName"))
                    ToPropertyBag.Properties("Title").InitializeValues(drDataView("Title"))
                    ToPropertyBag.Properties("iAlt").InitializeValues(drDataView("iAlt"))
                    ToPropertyBag.Properties("Sort").InitializeValues(drDataView("Sort"))
                    ToPropertyBag.Properties("AppendVars").InitializeValues(drDataView("AppendVars"))
                    ToPropertyBag.Properties("tabType").InitializeValues(drDataView("tabType"))
                    ToPropertyBag.Properties("tabItemID").InitializeValues(drDataView("tabItemID"))
                    ToPropertyBag.Properties("Selected").InitializeValues(drDataView("Selected"))
                    ToPropertyBag.Properties("Internal").InitializeValues(drDataView("Internal"))
                    ToPropertyBag.Properties("TabID").InitializeValues(drDataView("TabID"))
                    ToPropertyBag.Properties("ElementsID").InitializeValues(drDataView("ElementsID"))
                    ToPropertyBag.Properties("PortalID").InitializeValues(drDataView("PortalID"))
                    ToPropertyBag.Properties("EnableCounts").InitializeValues(drDataView("EnableCounts"))
                    ToPropertyBag.Properties("spCountType").InitializeValues(drDataView("spCountType"))
                    ToPropertyBag.Properties("AuthorizedRoles").InitializeValues(drDataView("AuthorizedRoles"))
                    ToPropertyBag.Properties("RequireLogin").InitializeValues(drDataView("RequireLogin"))
                    ToPropertyBag.Properties("Release").InitializeValues(drDataView("Release"))
                    ' A NULL LastUpdated reaches the bag as DBNull.Value, not as Date.MinValue as
                    ' it would from a fresh instance.
                    ToPropertyBag.Properties("LastUpdated").InitializeValues(drDataView("LastUpdated"))
                    ToPropertyBag.Properties("iURL").InitializeValues(drDataView("iURL"))
                    ToPropertyBag.Properties("ShowTitle").InitializeValues(drDataView("ShowTitle"))
                    ToPropertyBag.Properties("ShowImage").InitializeValues(drDataView("ShowImage"))
                    ToPropertyBag.Properties("gCss").InitializeValues(drDataView("gCss"))
                    ToPropertyBag.Properties("gHeight").InitializeValues(drDataView("gHeight"))
                    ToPropertyBag.Properties("gItemSpacing").InitializeValues(drDataView("gItemSpacing"))
                    ToPropertyBag.Properties("gSelectedCss").InitializeValues(drDataView("gSelectedCss"))
                    ' Columns from gWidth onward must exist in the table too; the view has no
                    ' per-column fallback.
                    ToPropertyBag.Properties("gWidth").InitializeValues(drDataView("gWidth"))
                    ToPropertyBag.Properties("iCausesValidation").InitializeValues(drDataView("iCausesValidation"))
                    ToPropertyBag.Properties("iClientSideOnClick").InitializeValues(drDataView("iClientSideOnClick"))
                    ToPropertyBag.Properties("iCssDown").InitializeValues(drDataView("iCssDown"))
                    ToPropertyBag.Properties("iCssOver").InitializeValues(drDataView("iCssOver"))
                    ToPropertyBag.Properties("iHeight").InitializeValues(drDataView("iHeight"))
                    ToPropertyBag.Properties("GroupID").InitializeValues(drDataView("GroupID"))
                    ToPropertyBag.Properties("iID").InitializeValues(drDataView("iID"))
                    ToPropertyBag.Properties("iImage").InitializeValues(drDataView("iImage"))
                    ToPropertyBag.Properties("iImageDown").InitializeValues(drDataView("iImageDown"))
                    ToPropertyBag.Properties("iImageOver").InitializeValues(drDataView("iImageOver"))
                    ToPropertyBag.Properties("iIsDisabled").InitializeValues(drDataView("iIsDisabled"))
                    ToPropertyBag.Properties("iItemType").InitializeValues(drDataView("iItemType"))
                    ToPropertyBag.Properties("iShortCut").InitializeValues(drDataView("iShortCut"))
                    ToPropertyBag.Properties("iLIcon").InitializeValues(drDataView("iLIcon"))
                    ToPropertyBag.Properties("iLIconDown").InitializeValues(drDataView("iLIconDown"))
                    ToPropertyBag.Properties("iLIconOver").InitializeValues(drDataView("iLIconOver"))
                    ToPropertyBag.Properties("iLIconWidth").InitializeValues(drDataView("iLIconWidth"))
                    ToPropertyBag.Properties("iLIconHeight").InitializeValues(drDataView("iLIconHeight"))
                    ToPropertyBag.Properties("iRIcon").InitializeValues(drDataView("iRIcon"))
                    ToPropertyBag.Properties("iRIconDown").InitializeValues(drDataView("iRIconDown"))
                    ToPropertyBag.Properties("iRIconOver").InitializeValues(drDataView("iRIconOver"))
                    ToPropertyBag.Properties("iRIconWidth").InitializeValues(drDataView("iRIconWidth"))
                    ToPropertyBag.Properties("iRIconHeight").InitializeValues(drDataView("iRIconHeight"))
                    ToPropertyBag.Properties("NoWrap").InitializeValues(drDataView("NoWrap"))
                    ToPropertyBag.Properties("iSearchText").InitializeValues(drDataView("iSearchText"))
                    ToPropertyBag.Properties("iSCssDown").InitializeValues(drDataView("iSCssDown"))
                    ToPropertyBag.Properties("iSCssOver").InitializeValues(drDataView("iSCssOver"))
                    ToPropertyBag.Properties("iSImage").InitializeValues(drDataView("iSImage"))
                    ToPropertyBag.Properties("iSImageDown").InitializeValues(drDataView("iSImageDown"))
                    ToPropertyBag.Properties("iSImageOver").InitializeValues(drDataView("iSImageOver"))
                    ToPropertyBag.Properties("iSLIcon").InitializeValues(drDataView("iSLIcon"))
                    ToPropertyBag.Properties("iSLIconDown").InitializeValues(drDataView("iSLIconDown"))
                    ToPropertyBag.Properties("iSLIconOver").InitializeValues(drDataView("iSLIconOver"))
                    ToPropertyBag.Properties("iSRIcon").InitializeValues(drDataView("iSRIcon"))
                    ToPropertyBag.Properties("iSRIconDown").InitializeValues(drDataView("iSRIconDown"))
                    ToPropertyBag.Properties("iSRIconOver").InitializeValues(drDataView("iSRIconOver"))
                    ToPropertyBag.Properties("iURLTarget").InitializeValues(drDataView("iURLTarget"))
                    ToPropertyBag.Properties("iCss").InitializeValues(drDataView("iCss"))
                    ToPropertyBag.Properties("iSCss").InitializeValues(drDataView("iSCss"))
                    ToPropertyBag.Properties("iTextAlign").InitializeValues(drDataView("iTextAlign"))
                    ToPropertyBag.Properties("iWidth").InitializeValues(drDataView("iWidth"))
                End If
            Catch ex As Exception
                ' Publishes the exception and returns Nothing, so a bad table index, a bad row
                ' index or a missing column all look the same to the caller.
                Microsoft.ApplicationBlocks.ExceptionManagement.ExceptionManager.Publish(ex)
                Return Nothing
            End Try
        End Function

#End Region

    End Class
End Namespace
