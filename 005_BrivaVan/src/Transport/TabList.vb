' Holds one tab list's display settings as a serializable record: its id, creator, creation date,
' title and portal, plus colors, images, sizes, font settings for the button, item and hover
' states, and CSS class names. Values arrive in bulk through the full constructor or Fill, which
' write the fields directly, or one at a time through property setters. Each setter ignores a
' value equal to the current one, raises PropertyChange with a cancel flag, and only when not
' cancelled marks the record dirty, stores the value and revalidates. ID and IDTabList read and
' write the same field, and equality and text output depend on that id alone.
Imports System.Web.HttpContext
Imports beldaVan.Cache
Imports BrivaVan.BusinessLogic
Imports beldaVan.Utils
Imports System.Web.Mail
Imports System.Xml
Imports System.Web.HttpServerUtility
Imports System.Web

Namespace Transport



<System.Serializable(), System.Xml.Serialization.XmlRootAttribute("TabList")> Partial Public Class TabList
    Inherits beldaVan.Transport.Base
    Implements IConvertible


#Region " Base Method Code "

    ''' <summary>
    ''' Returns only the record id as text, so a record with IDTabList 42 gives "42" whatever its
    ''' title or settings are.
    ''' </summary>
    Overloads Function ToString() As String
        Return _IDTabList.ToString
    End Function

    ''' <summary>
    ''' Two records are equal only when their runtime types match exactly and their ids match; a
    ''' subclass instance never equals a TabList, and two fresh instances both left at id 0 compare
    ''' equal even with different titles.
    ''' </summary>
    Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing OrElse Me.GetType IsNot obj.GetType Then Return False
        ' The type check above guarantees this implicit conversion from Object succeeds.
        Dim compare As TabList = obj
        Return (Me.IDTabList = compare.IDTabList)
    End Function
#End Region
    ''' <summary>
    ''' Sets _Valid to True with no checks on the fields, and every constructor, Fill and each
    ''' setter that stores a value call it, so an instance always reports itself valid.
    ''' </summary>
    Overloads Overrides Sub Validate()
        _Valid = True
    End Sub

#Region " Declarations "
    'local variable(s) to hold property value(s)
    Private _IDTabList As Integer = 0
    ''' <summary>
    ''' Each field below starts at 0, an empty string or a fixed date, so the parameterless
    ''' constructors yield a record with no Nothing strings.
    ''' </summary>
    Private _CreatedByUsersID As Integer = 0
    ''' <summary>
    ''' Setters compare against this value with &lt;&gt;, so assigning the same Date again raises no
    ''' change and leaves the dirty flag alone.
    ''' </summary>
    Private _CreatedDate As Date = #1/1/1970#
    ''' <summary>
    ''' String fields start as "" rather than Nothing; because Visual Basic string comparison treats
    ''' Nothing as equal to "", setting Nothing on a field still holding "" counts as no change.
    ''' </summary>
    Private _Title As String = ""
    Private _PortalID As Integer = 0
    Private _BackgroundColor As String = ""
    Private _BackgroundImage As String = ""
    Private _ButtonColor As String = ""
    Private _ButtonInnerHighlightColor As String = ""
    Private _ButtonInnerShadowColor As String = ""
    Private _ButtonOuterHighlightColor As String = ""
    Private _ButtonOuterShadowColor As String = ""
    Private _ClearPixelImage As String = ""
    Private _IconHeight As Integer = 0
    Private _IconWidth As Integer = 0
    Private _ItemSpacing As Integer = 0
    Private _LoadingText As String = ""
    Private _InnerHighlightColor As String = ""
    Private _InnerShadowColor As String = ""
    Private _OuterHighlightColor As String = ""
    Private _OuterShadowColor As String = ""
    Private _ScrollDownActiveImage As String = ""
    Private _ScrollDownDisabledImage As String = ""
    Private _ScrollDownEnabledImage As String = ""
    Private _ScrollUpActiveImage As String = ""
    Private _ScrollUpDisabledImage As String = ""
    Private _ScrollUpEnabledImage As String = ""
    ''' <summary>
    ''' Has no initializer, so it starts as False, the Boolean default.
    ''' </summary>
    Private _AutoSizeToFrame As Boolean
    Private _BorderSize As Integer = 0
    Private _ButtonBorderSize As Integer = 0
    Private _ButtonHeight As Integer = 0
    ''' <summary>
    ''' Kept as text while PanelTop is an Integer, so no numeric conversion happens here for the
    ''' panel's height or width.
    ''' </summary>
    Private _PanelHeight As String = ""
    Private _PanelTop As Integer = 0
    Private _PanelWidth As String = ""
    Private _ButtonFontAlign As Integer = 0
    Private _ButtonFontColor As String = ""
    Private _ButtonFontFamily As String = ""
    Private _ButtonFontSize As String = ""
    Private _ButtonFontWeight As String = ""
    Private _ButtonFontPadLeft As Integer = 0
    Private _ButtonFontStyle As String = ""
    Private _ButtonFontPadRight As Integer = 0
    Private _ItemFontAlign As Integer = 0
    Private _ItemFontColor As String = ""
    Private _ItemFontFamily As String = ""
    Private _ItemFontSize As String = ""
    Private _ItemFontWeight As String = ""
    Private _ItemFontPadLeft As Integer = 0
    Private _ItemFontStyle As String = ""
    Private _ItemFontPadRight As Integer = 0
    Private _HoverFontAlign As Integer = 0
    Private _HoverFontColor As String = ""
    Private _HoverFontFamily As String = ""
    Private _HoverFontSize As String = ""
    Private _HoverFontWeight As String = ""
    Private _HoverFontPadLeft As Integer = 0
    Private _HoverFontStyle As String = ""
    Private _HoverFontPadRight As Integer = 0
    Private _ZIndex As Integer = 0
    Private _DividerHeight As Integer = 0
    Private _DividerColor As String = ""
    Private _Effect As Integer = 0
    Private _ExpandMode As Integer = 0
    Private _ButtonBackgroundImage As String = ""
    Private _SelectButtonBackgroundImage As String = ""
    ''' <summary>
    ''' Also starts as False by the Boolean default.
    ''' </summary>
    Private _FollowYScroll As Boolean
    Private _GenPrefix As String = ""
    Private _SectionHeight As Integer = 0
    Private _BHoverFontAlign As Integer = 0
    Private _BHoverFontColor As String = ""
    Private _BHoverFontFamily As String = ""
    Private _BHoverFontSize As String = ""
    Private _BHoverFontWeight As String = ""
    Private _BHoverFontPadLeft As Integer = 0
    Private _BHoverFontStyle As String = ""
    Private _BHoverFontPadRight As Integer = 0
    Private _IsEdit As Integer = 0
    Private _BorderColor As String = ""
    Private _CssClass As String = ""
    Private _DefaultTabCssOff As String = ""
    Private _DefaultTabCssOn As String = ""
    Private _DefaultItemCssOff As String = ""
    Private _DefaultItemCssOn As String = ""
    Private _IconPosition As Integer = 0
    Private _ScrollMode As Integer = 0
#End Region

#Region " Constructor(s) "
    ''' <summary>
    ''' Passes "TabList" to the base, the same name used as the XML root, and leaves the inherited
    ''' cache as the base sets it.
    ''' </summary>
    Public Sub New()
        MyBase.New("TabList")
        Me.Validate()
    End Sub
    ''' <summary>
    ''' Stores the caller's cache manager in the inherited cache field; ByRef would let this
    ''' constructor reassign the caller's variable, but it only reads it.
    ''' </summary>
    Public Sub New(ByRef aCache As CacheManager)
        MyBase.New("TabList")
        Me.cache = aCache
        Me.Validate()
    End Sub
    ''' <summary>
    ''' Arguments are positional and assigned straight to the fields in the same order they are
    ''' declared, bypassing the property setters, so no PropertyChange is raised and _IsDirty is not
    ''' set.
    ''' </summary>
    Public Sub New(ByVal IDTabList As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal BackgroundColor As String, ByVal BackgroundImage As String, ByVal ButtonColor As String, ByVal ButtonInnerHighlightColor As String, ByVal ButtonInnerShadowColor As String, ByVal ButtonOuterHighlightColor As String, ByVal ButtonOuterShadowColor As String, ByVal ClearPixelImage As String, ByVal IconHeight As Integer, ByVal IconWidth As Integer, ByVal ItemSpacing As Integer, ByVal LoadingText As String, ByVal InnerHighlightColor As String, ByVal InnerShadowColor As String, ByVal OuterHighlightColor As String, ByVal OuterShadowColor As String, ByVal ScrollDownActiveImage As String, ByVal ScrollDownDisabledImage As String, ByVal ScrollDownEnabledImage As String, ByVal ScrollUpActiveImage As String, ByVal ScrollUpDisabledImage As String, ByVal ScrollUpEnabledImage As String, ByVal AutoSizeToFrame As Boolean, ByVal BorderSize As Integer, ByVal ButtonBorderSize As Integer, ByVal ButtonHeight As Integer, ByVal PanelHeight As String, ByVal PanelTop As Integer, ByVal PanelWidth As String, ByVal ButtonFontAlign As Integer, ByVal ButtonFontColor As String, ByVal ButtonFontFamily As String, ByVal ButtonFontSize As String, ByVal ButtonFontWeight As String, ByVal ButtonFontPadLeft As Integer, ByVal ButtonFontStyle As String, ByVal ButtonFontPadRight As Integer, ByVal ItemFontAlign As Integer, ByVal ItemFontColor As String, ByVal ItemFontFamily As String, ByVal ItemFontSize As String, ByVal ItemFontWeight As String, ByVal ItemFontPadLeft As Integer, ByVal ItemFontStyle As String, ByVal ItemFontPadRight As Integer, ByVal HoverFontAlign As Integer, ByVal HoverFontColor As String, ByVal HoverFontFamily As String, ByVal HoverFontSize As String, ByVal HoverFontWeight As String, ByVal HoverFontPadLeft As Integer, ByVal HoverFontStyle As String, ByVal HoverFontPadRight As Integer, ByVal ZIndex As Integer, ByVal DividerHeight As Integer, ByVal DividerColor As String, ByVal Effect As Integer, ByVal ExpandMode As Integer, ByVal ButtonBackgroundImage As String, ByVal SelectButtonBackgroundImage As String, ByVal FollowYScroll As Boolean, ByVal GenPrefix As String, ByVal SectionHeight As Integer, ByVal BHoverFontAlign As Integer, ByVal BHoverFontColor As String, ByVal BHoverFontFamily As String, ByVal BHoverFontSize As String, ByVal BHoverFontWeight As String, ByVal BHoverFontPadLeft As Integer, ByVal BHoverFontStyle As String, ByVal BHoverFontPadRight As Integer, ByVal IsEdit As Integer, ByVal BorderColor As String, ByVal CssClass As String, ByVal DefaultTabCssOff As String, ByVal DefaultTabCssOn As String, ByVal DefaultItemCssOff As String, ByVal DefaultItemCssOn As String, ByVal IconPosition As Integer, ByVal ScrollMode As Integer)
        MyBase.New("TabList")
        _IDTabList = IDTabList
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _Title = Title
        _PortalID = PortalID
        _BackgroundColor = BackgroundColor
        _BackgroundImage = BackgroundImage
        _ButtonColor = ButtonColor
        _ButtonInnerHighlightColor = ButtonInnerHighlightColor
        _ButtonInnerShadowColor = ButtonInnerShadowColor
        _ButtonOuterHighlightColor = ButtonOuterHighlightColor
        _ButtonOuterShadowColor = ButtonOuterShadowColor
        _ClearPixelImage = ClearPixelImage
        _IconHeight = IconHeight
        _IconWidth = IconWidth
        _ItemSpacing = ItemSpacing
        _LoadingText = LoadingText
        _InnerHighlightColor = InnerHighlightColor
        _InnerShadowColor = InnerShadowColor
        _OuterHighlightColor = OuterHighlightColor
        _OuterShadowColor = OuterShadowColor
        _ScrollDownActiveImage = ScrollDownActiveImage
        _ScrollDownDisabledImage = ScrollDownDisabledImage
        _ScrollDownEnabledImage = ScrollDownEnabledImage
        _ScrollUpActiveImage = ScrollUpActiveImage
        _ScrollUpDisabledImage = ScrollUpDisabledImage
        _ScrollUpEnabledImage = ScrollUpEnabledImage
        _AutoSizeToFrame = AutoSizeToFrame
        _BorderSize = BorderSize
        _ButtonBorderSize = ButtonBorderSize
        _ButtonHeight = ButtonHeight
        _PanelHeight = PanelHeight
        _PanelTop = PanelTop
        _PanelWidth = PanelWidth
        _ButtonFontAlign = ButtonFontAlign
        _ButtonFontColor = ButtonFontColor
        _ButtonFontFamily = ButtonFontFamily
        _ButtonFontSize = ButtonFontSize
        _ButtonFontWeight = ButtonFontWeight
        _ButtonFontPadLeft = ButtonFontPadLeft
        _ButtonFontStyle = ButtonFontStyle
        _ButtonFontPadRight = ButtonFontPadRight
        _ItemFontAlign = ItemFontAlign
        _ItemFontColor = ItemFontColor
        _ItemFontFamily = ItemFontFamily
        _ItemFontSize = ItemFontSize
        _ItemFontWeight = ItemFontWeight
        _ItemFontPadLeft = ItemFontPadLeft
        _ItemFontStyle = ItemFontStyle
        _ItemFontPadRight = ItemFontPadRight
        _HoverFontAlign = HoverFontAlign
        _HoverFontColor = HoverFontColor
        _HoverFontFamily = HoverFontFamily
        _HoverFontSize = HoverFontSize
        _HoverFontWeight = HoverFontWeight
        _HoverFontPadLeft = HoverFontPadLeft
        _HoverFontStyle = HoverFontStyle
        _HoverFontPadRight = HoverFontPadRight
        _ZIndex = ZIndex
        _DividerHeight = DividerHeight
        _DividerColor = DividerColor
        _Effect = Effect
        _ExpandMode = ExpandMode
        _ButtonBackgroundImage = ButtonBackgroundImage
        _SelectButtonBackgroundImage = SelectButtonBackgroundImage
        _FollowYScroll = FollowYScroll
        _GenPrefix = GenPrefix
        _SectionHeight = SectionHeight
        _BHoverFontAlign = BHoverFontAlign
        _BHoverFontColor = BHoverFontColor
        _BHoverFontFamily = BHoverFontFamily
        _BHoverFontSize = BHoverFontSize
        _BHoverFontWeight = BHoverFontWeight
        _BHoverFontPadLeft = BHoverFontPadLeft
        _BHoverFontStyle = BHoverFontStyle
        _BHoverFontPadRight = BHoverFontPadRight
        _IsEdit = IsEdit
        _BorderColor = BorderColor
        _CssClass = CssClass
        _DefaultTabCssOff = DefaultTabCssOff
        _DefaultTabCssOn = DefaultTabCssOn
        _DefaultItemCssOff = DefaultItemCssOff
        _DefaultItemCssOn = DefaultItemCssOn
        _IconPosition = IconPosition
        _ScrollMode = ScrollMode
        ' Runs once after every field is assigned, not after each one.
        Me.Validate()
    End Sub
#End Region

#Region " Methods "
    ''' <summary>
    ''' Reloads an existing instance with the same parameter list and order as the full constructor.
    ''' It writes every field directly, so listeners get no PropertyChange, nothing can cancel, and
    ''' _IsDirty keeps whatever value it had before. Many neighbouring parameters share a type, so
    ''' swapping two adjacent string arguments still compiles and silently stores each value in the
    ''' other field.
    ''' </summary>
    Public Sub Fill(ByVal IDTabList As Integer, ByVal CreatedByUsersID As Integer, ByVal CreatedDate As Date, ByVal Title As String, ByVal PortalID As Integer, ByVal BackgroundColor As String, ByVal BackgroundImage As String, ByVal ButtonColor As String, ByVal ButtonInnerHighlightColor As String, ByVal ButtonInnerShadowColor As String, ByVal ButtonOuterHighlightColor As String, ByVal ButtonOuterShadowColor As String, ByVal ClearPixelImage As String, ByVal IconHeight As Integer, ByVal IconWidth As Integer, ByVal ItemSpacing As Integer, ByVal LoadingText As String, ByVal InnerHighlightColor As String, ByVal InnerShadowColor As String, ByVal OuterHighlightColor As String, ByVal OuterShadowColor As String, ByVal ScrollDownActiveImage As String, ByVal ScrollDownDisabledImage As String, ByVal ScrollDownEnabledImage As String, ByVal ScrollUpActiveImage As String, ByVal ScrollUpDisabledImage As String, ByVal ScrollUpEnabledImage As String, ByVal AutoSizeToFrame As Boolean, ByVal BorderSize As Integer, ByVal ButtonBorderSize As Integer, ByVal ButtonHeight As Integer, ByVal PanelHeight As String, ByVal PanelTop As Integer, ByVal PanelWidth As String, ByVal ButtonFontAlign As Integer, ByVal ButtonFontColor As String, ByVal ButtonFontFamily As String, ByVal ButtonFontSize As String, ByVal ButtonFontWeight As String, ByVal ButtonFontPadLeft As Integer, ByVal ButtonFontStyle As String, ByVal ButtonFontPadRight As Integer, ByVal ItemFontAlign As Integer, ByVal ItemFontColor As String, ByVal ItemFontFamily As String, ByVal ItemFontSize As String, ByVal ItemFontWeight As String, ByVal ItemFontPadLeft As Integer, ByVal ItemFontStyle As String, ByVal ItemFontPadRight As Integer, ByVal HoverFontAlign As Integer, ByVal HoverFontColor As String, ByVal HoverFontFamily As String, ByVal HoverFontSize As String, ByVal HoverFontWeight As String, ByVal HoverFontPadLeft As Integer, ByVal HoverFontStyle As String, ByVal HoverFontPadRight As Integer, ByVal ZIndex As Integer, ByVal DividerHeight As Integer, ByVal DividerColor As String, ByVal Effect As Integer, ByVal ExpandMode As Integer, ByVal ButtonBackgroundImage As String, ByVal SelectButtonBackgroundImage As String, ByVal FollowYScroll As Boolean, ByVal GenPrefix As String, ByVal SectionHeight As Integer, ByVal BHoverFontAlign As Integer, ByVal BHoverFontColor As String, ByVal BHoverFontFamily As String, ByVal BHoverFontSize As String, ByVal BHoverFontWeight As String, ByVal BHoverFontPadLeft As Integer, ByVal BHoverFontStyle As String, ByVal BHoverFontPadRight As Integer, ByVal IsEdit As Integer, ByVal BorderColor As String, ByVal CssClass As String, ByVal DefaultTabCssOff As String, ByVal DefaultTabCssOn As String, ByVal DefaultItemCssOff As String, ByVal DefaultItemCssOn As String, ByVal IconPosition As Integer, ByVal ScrollMode As Integer)
        _IDTabList = IDTabList
        _CreatedByUsersID = CreatedByUsersID
        _CreatedDate = CreatedDate
        _Title = Title
        _PortalID = PortalID
        _BackgroundColor = BackgroundColor
        _BackgroundImage = BackgroundImage
        _ButtonColor = ButtonColor
        _ButtonInnerHighlightColor = ButtonInnerHighlightColor
        _ButtonInnerShadowColor = ButtonInnerShadowColor
        _ButtonOuterHighlightColor = ButtonOuterHighlightColor
        _ButtonOuterShadowColor = ButtonOuterShadowColor
        _ClearPixelImage = ClearPixelImage
        _IconHeight = IconHeight
        _IconWidth = IconWidth
        _ItemSpacing = ItemSpacing
        _LoadingText = LoadingText
        _InnerHighlightColor = InnerHighlightColor
        _InnerShadowColor = InnerShadowColor
        _OuterHighlightColor = OuterHighlightColor
        _OuterShadowColor = OuterShadowColor
        _ScrollDownActiveImage = ScrollDownActiveImage
        _ScrollDownDisabledImage = ScrollDownDisabledImage
        _ScrollDownEnabledImage = ScrollDownEnabledImage
        _ScrollUpActiveImage = ScrollUpActiveImage
        _ScrollUpDisabledImage = ScrollUpDisabledImage
        _ScrollUpEnabledImage = ScrollUpEnabledImage
        _AutoSizeToFrame = AutoSizeToFrame
        _BorderSize = BorderSize
        _ButtonBorderSize = ButtonBorderSize
        _ButtonHeight = ButtonHeight
        _PanelHeight = PanelHeight
        _PanelTop = PanelTop
        _PanelWidth = PanelWidth
        _ButtonFontAlign = ButtonFontAlign
        _ButtonFontColor = ButtonFontColor
        _ButtonFontFamily = ButtonFontFamily
        _ButtonFontSize = ButtonFontSize
        _ButtonFontWeight = ButtonFontWeight
        _ButtonFontPadLeft = ButtonFontPadLeft
        _ButtonFontStyle = ButtonFontStyle
        _ButtonFontPadRight = ButtonFontPadRight
        _ItemFontAlign = ItemFontAlign
        _ItemFontColor = ItemFontColor
        _ItemFontFamily = ItemFontFamily
        _ItemFontSize = ItemFontSize
        _ItemFontWeight = ItemFontWeight
        _ItemFontPadLeft = ItemFontPadLeft
        _ItemFontStyle = ItemFontStyle
        _ItemFontPadRight = ItemFontPadRight
        _HoverFontAlign = HoverFontAlign
        _HoverFontColor = HoverFontColor
        _HoverFontFamily = HoverFontFamily
        _HoverFontSize = HoverFontSize
        _HoverFontWeight = HoverFontWeight
        _HoverFontPadLeft = HoverFontPadLeft
        _HoverFontStyle = HoverFontStyle
        _HoverFontPadRight = HoverFontPadRight
        _ZIndex = ZIndex
        _DividerHeight = DividerHeight
        _DividerColor = DividerColor
        _Effect = Effect
        _ExpandMode = ExpandMode
        _ButtonBackgroundImage = ButtonBackgroundImage
        _SelectButtonBackgroundImage = SelectButtonBackgroundImage
        _FollowYScroll = FollowYScroll
        _GenPrefix = GenPrefix
        _SectionHeight = SectionHeight
        _BHoverFontAlign = BHoverFontAlign
        _BHoverFontColor = BHoverFontColor
        _BHoverFontFamily = BHoverFontFamily
        _BHoverFontSize = BHoverFontSize
        _BHoverFontWeight = BHoverFontWeight
        _BHoverFontPadLeft = BHoverFontPadLeft
        _BHoverFontStyle = BHoverFontStyle
        _BHoverFontPadRight = BHoverFontPadRight
        _IsEdit = IsEdit
        _BorderColor = BorderColor
        _CssClass = CssClass
        _DefaultTabCssOff = DefaultTabCssOff
        _DefaultTabCssOn = DefaultTabCssOn
        _DefaultItemCssOff = DefaultItemCssOff
        _DefaultItemCssOn = DefaultItemCssOn
        _IconPosition = IconPosition
        _ScrollMode = ScrollMode
        ' Revalidates once after the whole batch of assignments.
        Me.Validate()

    End Sub
#End Region

#Region " Properties "

    ''' <summary>
    ''' Overrides the base identifier with the same backing field as IDTabList. It is hidden from
    ''' XML and from property grids, so the id is written to XML once, as the IDTabList attribute.
    ''' </summary>
    <System.XML.Serialization.XmlIgnoreAttribute(), System.ComponentModel.Browsable(False)> _
    Public Overrides Property ID() As Integer
        Get
            Return _IDTabList
        End Get
        Set(ByVal Value As Integer)
            ' An equal value returns at once: no event, no dirty flag, no revalidation.
            If Value <> _IDTabList Then
                Dim cancel As Boolean = False
                ' Reports under the name "IDTabList" even when the change comes through ID, so
                ' listeners see one name for both entry points. The new value comes before the old
                ' one, and cancel is read back afterwards.
                Me.PropertyChange(Me, "IDTabList", Value, _IDTabList, cancel)
                ' When a listener hands cancel back as True, the field, the dirty flag and
                ' validity all stay as they were.
                If Not cancel Then
                    ' Marks the record dirty before storing the value, and Validate runs only
                    ' after the new value is in place.
                    _IsDirty = True
                    _IDTabList = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute("IDTabList"), System.ComponentModel.Description("The unique id assigned to the record")> _
    Public Property IDTabList() As Integer
        Get
            ' Same field that ID returns, so the two properties can never disagree.
            Return _IDTabList
        End Get
        Set(ByVal Value As Integer)
            ' Forwards to ID so both properties share one equality check, one change event and one
            ' dirty rule. Setting IDTabList to 7 on a record with id 5 raises a single "IDTabList"
            ' change from 7 back to 5.
            Me.ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Serialized as an XML attribute like the other scalar fields. The empty Description attribute
    ''' only affects what design-time tools display.
    ''' </summary>
    <System.Xml.Serialization.XmlAttributeAttribute("CreatedByUsersID"), System.ComponentModel.Description("")> _
    Public Property CreatedByUsersID() As Integer
        Get
            Return _CreatedByUsersID
        End Get
        Set(ByVal Value As Integer)
            ' Integer comparison, so setting 0 on a new record, whose field already holds 0,
            ' raises nothing.
            If Value <> _CreatedByUsersID Then
                Dim cancel As Boolean = False
                ' Every setter below uses the same pattern: equality guard, PropertyChange with
                ' the field's own name, new and old values and the cancel flag, then dirty, store
                ' and revalidate only if not cancelled.
                Me.PropertyChange(Me, "CreatedByUsersID", Value, _CreatedByUsersID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _CreatedByUsersID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute("CreatedDate"), System.ComponentModel.Description("")> _
    Public Property CreatedDate() As Date
        Get
            Return _CreatedDate
        End Get
        Set(ByVal Value As Date)
            ' Date <> compares the full date and time, so a value that differs only in its time
            ' part still counts as a change.
            If Value <> _CreatedDate Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "CreatedDate", Value, _CreatedDate, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _CreatedDate = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute("Title"), System.ComponentModel.Description("")> _
    Public Property Title() As String
        Get
            Return _Title
        End Get
        Set(ByVal Value As String)
            ' With Title at "" and Value Nothing this comparison is False, so no event fires and
            ' the field keeps "". With Title "Main" and Value "main" it is True, because the
            ' default comparison is case sensitive.
            If Value <> _Title Then
                Dim cancel As Boolean = False
                ' Passes the old title after the new one, so a listener can compare or log both
                ' before deciding to cancel.
                Me.PropertyChange(Me, "Title", Value, _Title, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _Title = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute("PortalID"), System.ComponentModel.Description("")> _
    Public Property PortalID() As Integer
        Get
            Return _PortalID
        End Get
        Set(ByVal Value As Integer)
            ' Integer guard like CreatedByUsersID; changing PortalID from 3 to 4 raises one
            ' "PortalID" event and, if it is not cancelled, sets _IsDirty.
            If Value <> _PortalID Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "PortalID", Value, _PortalID, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _PortalID = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute("BackgroundColor"), System.ComponentModel.Description("")> _
    Public Property BackgroundColor() As String
        Get
            Return _BackgroundColor
        End Get
        Set(ByVal Value As String)
            ' The color is stored as free text; nothing checks its format before it is stored.
            If Value <> _BackgroundColor Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "BackgroundColor", Value, _BackgroundColor, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _BackgroundColor = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute("BackgroundImage"), System.ComponentModel.Description("")> _
    Public Property BackgroundImage() As String
        Get
            Return _BackgroundImage
        End Get
        Set(ByVal Value As String)
            ' The image value is also plain text and is not checked here before it is stored.
            If Value <> _BackgroundImage Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "BackgroundImage", Value, _BackgroundImage, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _BackgroundImage = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute("ButtonColor"), System.ComponentModel.Description("")> _
    Public Property ButtonColor() As String
        Get
            Return _ButtonColor
        End Get
        Set(ByVal Value As String)
            ' Same guard as the other string properties, so rewriting an unchanged color during a
            ' form save raises no events and leaves the record clean.
            If Value <> _ButtonColor Then
                Dim cancel As Boolean = False
                Me.PropertyChange(Me, "ButtonColor", Value, _ButtonColor, cancel)
                If Not cancel Then
                    _IsDirty = True
                    _ButtonColor = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property

    <System.Xml.Serialization.XmlAttributeAttribute("ButtonInnerHighlightColor"), System.ComponentModel.Description("")> _
    Public Property ButtonInnerHighlightColor() As String
        Get
            Return _ButtonInnerHighlightColor
        End Get
        Set(ByVal Value As String)
            ' An empty string and Nothing compare as equal here, so clearing an already empty
            ' highlight color is not a change.
            If Value <> _ButtonInnerHighlightColor Then
                Dim cancel As Boolean = False
                ' The event name matches the XML attribute name, so a listener can pair a change
                ' with its serialized attribute by name.
                Me.PropertyChange(Me, "ButtonInnerHighlightColor", Value, _ButtonInnerHighlightColor, cancel)
                If Not cancel Then
                    ' _IsDirty is set only on this path and never cleared in this class, so once
                    ' any setter stores a value the record stays dirty until something else resets
                    ' the flag.
                    _IsDirty = True
                    _ButtonInnerHighlightColor = Value
                    Me.Validate()
                End If
            End If
        End Set
    End Property
#End Region

End Class
End Namespace
